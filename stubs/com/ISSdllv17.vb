' Stand-in for the COM class ISSdllv17.klasa_racunanje1 (the MELREMEX/ISScad component): its
' installation probe, the machine code, the settings readers and the coefficient writers.
Namespace ISSdllv17
    <ProgId("ISSdllv17.klasa_racunanje1")>
    Public Class klasa_racunanje1
        ''' <summary>Answers when the component is installed: its version.</summary>
        Public Function racunanje_proba() As String
            Return "17"
        End Function

        Public Function racunanje_bc1() As String
            Return MachineCode.OfThisMachine()
        End Function

        Public Function ocitaj_materijal() As String
            Return MachineCode.Setting("ISSdllv17", "materijal")
        End Function

        Public Function ocitaj_pro_kan() As String
            Return MachineCode.Setting("ISSdllv17", "pro_kan")
        End Function

        Public Function ocitaj_tip_kan() As String
            Return MachineCode.Setting("ISSdllv17", "tip_kan")
        End Function

        Public Function ocitaj_saming_K() As String
            Return MachineCode.Setting("ISSdllv17", "saming_K")
        End Function

        Public Function ocitaj_saming_Q() As String
            Return MachineCode.Setting("ISSdllv17", "saming_Q")
        End Function

        Public Function ocitaj_din() As String
            Return MachineCode.Setting("ISSdllv17", "din")
        End Function

        Public Function ocitaj_HRN100() As String
            Return MachineCode.Setting("ISSdllv17", "HRN100")
        End Function

        Public Function ocitaj_HRN70() As String
            Return MachineCode.Setting("ISSdllv17", "HRN70")
        End Function

        Public Function ocitaj_HRN50() As String
            Return MachineCode.Setting("ISSdllv17", "HRN50")
        End Function

        Public Sub upisi_saming_K(ByVal value As String)
            MachineCode.Store("ISSdllv17", "saming_K", value)
        End Sub

        Public Sub upisi_saming_Q(ByVal value As String)
            MachineCode.Store("ISSdllv17", "saming_Q", value)
        End Sub

        Public Sub upisi_din(ByVal value As String)
            MachineCode.Store("ISSdllv17", "din", value)
        End Sub

        Public Sub upisi_HRN100(ByVal value As String)
            MachineCode.Store("ISSdllv17", "HRN100", value)
        End Sub

        Public Sub upisi_HRN70(ByVal value As String)
            MachineCode.Store("ISSdllv17", "HRN70", value)
        End Sub

        Public Sub upisi_HRN50(ByVal value As String)
            MachineCode.Store("ISSdllv17", "HRN50", value)
        End Sub
    End Class
End Namespace
