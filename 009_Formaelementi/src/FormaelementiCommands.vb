Imports Bricscad.ApplicationServices
Imports Bricscad.Windows
Imports Teigha.Runtime

''' <summary>
''' The start of the fittings palette and the commands that its buttons send: nothing else
''' registers them.
''' </summary>
Public Class FormaelementiCommands
    Private Shared paleta As PaletteSet

    ''' <summary>Shows myPalette in a palette window, made the first time.</summary>
    <CommandMethod("Formaelementi")> _
    Public Sub PrikaziPaletu()
        If paleta Is Nothing Then
            paleta = New PaletteSet("Formaelementi")
            paleta.Size = New System.Drawing.Size(430, 750)
            paleta.MinimumSize = New System.Drawing.Size(430, 750)
            paleta.Add("Formaelementi", myPalette)
        End If
        paleta.Visible = True
    End Sub

    <CommandMethod("Vodubaci")> _
    Public Sub Vodubaci()
        ubaci()
    End Sub

    <CommandMethod("Vodtekst1")> _
    Public Sub Vodtekst1()
        ispis_teksta1()
    End Sub

    <CommandMethod("Vodtekst2")> _
    Public Sub Vodtekst2()
        ispis_teksta2()
    End Sub

    <CommandMethod("Vodblok")> _
    Public Sub Vodblok()
        kreiraj_objekt()
    End Sub

    <CommandMethod("Vodzbroj")> _
    Public Sub Vodzbroj()
        specifikacija_cvor()
    End Sub

    <CommandMethod("Vodtekstpost")> _
    Public Sub Vodtekstpost()
        tekst_postavke()
    End Sub
End Class
