' The work of the other commands, which part 2 (issue 11) writes: ISScijevO's pipe form (frm_c),
' ISSpropertiesO's form (frm_P), ISSshemaO, ISSodvodO, ISSvgrupaO, ISSpropertiesO, the two
' counters, ISSodabirO, ISSlinijaO and MELREMEXMaterijalO's Form9. Until then each routine throws
' NotImplementedException.
Partial Module Module1

    Public Sub ISshema()
        Throw New NotImplementedException()
    End Sub

    Public Sub ISshema1()
        Throw New NotImplementedException()
    End Sub

    Public Sub grupa1()
        Throw New NotImplementedException()
    End Sub

    Public Sub grupa2()
        Throw New NotImplementedException()
    End Sub

    Public Sub text()
        Throw New NotImplementedException()
    End Sub

    Public Sub brojac()
        Throw New NotImplementedException()
    End Sub

    Public Sub brojac_san()
        Throw New NotImplementedException()
    End Sub

    Public Sub odabir()
        Throw New NotImplementedException()
    End Sub

    Public Sub linija()
        Throw New NotImplementedException()
    End Sub
End Module

Public Class Form9
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Throw New NotImplementedException()
    End Sub
End Class
