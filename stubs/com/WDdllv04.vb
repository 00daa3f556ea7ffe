' Stand-in for the COM class WDdllv04.klasa_postavke (the SolvoZa component): the machine code.
Namespace WDdllv04
    <ProgId("WDdllv04.klasa_postavke")>
    Public Class klasa_postavke
        Public Function racunanje_bc1() As String
            Return MachineCode.OfThisMachine()
        End Function
    End Class
End Namespace
