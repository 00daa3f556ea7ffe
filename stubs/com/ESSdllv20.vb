' Stand-in for the COM class ESSdllv20.klasa_racunanje1 (the ESScad component): the folder where
' the application is installed, which is the folder of the running program.
Namespace ESSdllv20
    <ProgId("ESSdllv20.klasa_racunanje1")>
    Public Class klasa_racunanje1
        Public Function ocitaj_putanju() As String
            Return AppDomain.CurrentDomain.BaseDirectory
        End Function
    End Class
End Namespace
