Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Windows

''' <summary>
''' The commands of SolvoZa: the palette, and one per job that has a public routine. The module
''' values, forms and palette get their start values before the first command.
''' </summary>
Public Class SolvoZaCommands
    Private Shared paleta As PaletteSet

    Shared Sub New()
        inicijalizacija()
    End Sub

    ''' <summary>
    ''' Shows the palette with the drawing's floors.
    ''' </summary>
    <CommandMethod("Control1_Nivo")>
    Public Sub paleta_nivo()
        If paleta Is Nothing Then
            paleta = New PaletteSet("SolvoZa")
            paleta.Add("SolvoZa", mypalleteWD)
            paleta.Size = New System.Drawing.Size(300, 730)
        End If
        paleta.Visible = True
        mypalleteWD.ucitaj_etaze()
    End Sub

    <CommandMethod("Form_brojac1")>
    Public Sub brojac()
        Gssoft.Gscad.ApplicationServices.Application.ShowModelessDialog(New Form_brojac1)
    End Sub

    <CommandMethod("tekstcijevi")>
    Public Sub tekstcijevi()
        Module1_WD.tekstcijevi()
    End Sub

    <CommandMethod("kopirajnaslojeve")>
    Public Sub kopirajnaslojeve()
        Module1_WD.kopirajnaslojeve()
    End Sub

    <CommandMethod("pomakniobjekte")>
    Public Sub pomakniobjekte()
        Module1_WD.pomakniobjekte()
    End Sub

    <CommandMethod("specijevi")>
    Public Sub specijevi()
        Module1_WD.specijevi()
    End Sub

    <CommandMethod("konvertwd3d")>
    Public Sub konvertwd3d()
        Module1_WD.konvertwd3d()
    End Sub

    <CommandMethod("otkrij_poziciju_luka")>
    Public Sub otkrij_poziciju_luka()
        Module1_WD.otkrij_poziciju_luka()
    End Sub

    <CommandMethod("WDCADCOM2")>
    Public Sub WDCADCOM2()
        Module1_WD.WDCADCOM2()
    End Sub

    <CommandMethod("WDCADCOM3")>
    Public Sub WDCADCOM3()
        Module1_WD.WDCADCOM3()
    End Sub

    <CommandMethod("WDCADCOM4")>
    Public Sub WDCADCOM4()
        Module1_WD.WDCADCOM4()
    End Sub

    <CommandMethod("WDCADCOM5")>
    Public Sub WDCADCOM5()
        Module1_WD.WDCADCOM5()
    End Sub

    <CommandMethod("proracun_")>
    Public Sub proracun_()
        Module1_WD.proracun_()
    End Sub

    <CommandMethod("sanitarije")>
    Public Sub sanitarije()
        Module1_WD_INSERT.sanitarije()
    End Sub

    ''' <summary>
    ''' The pipe drawing, one command per jig: one run (HL), two (HL and TL), three (HL, TL, HT).
    ''' </summary>
    <CommandMethod("jig_din_crtanje_cijevovoda")>
    Public Sub crtanje_1()
        crtaj_cijevovod(1)
    End Sub

    <CommandMethod("jig_din_crtanje_cijevovoda_2")>
    Public Sub crtanje_2()
        crtaj_cijevovod(2)
    End Sub

    <CommandMethod("jig_din_crtanje_cijevovoda_3")>
    Public Sub crtanje_3()
        crtaj_cijevovod(3)
    End Sub

    <CommandMethod("Insert_Block2")>
    Public Sub sanitarni_element()
        ubaci_sanitarni_element()
    End Sub

    <CommandMethod("insertBlock")>
    Public Sub armatura()
        ubaci_armaturu()
    End Sub

    <CommandMethod("jig_granica_obuhvata")>
    Public Sub granica_obuhvata()
        nova_etaza()
    End Sub
End Class
