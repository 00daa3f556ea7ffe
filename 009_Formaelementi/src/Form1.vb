''' <summary>
''' Declares Form1 with an empty body and adds no members or behavior.
''' </summary>
Public Class Form1

End Class
