Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors

''' <summary>
''' The module-wide values that the jigs, commands and forms share, their start values, and the
''' small helpers (points, names, layers, settings). Public, so that 011 uses its GstarCAD
''' PolarPoint and Timedate.
''' </summary>
Public Partial Module Module1_WD

    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>
    ''' Angles in radians, named by their degree value (KUT0005 is 0.005 degrees).
    ''' </summary>
    Public kut45, kut135, kut225, kut315, kut360, KUT0005 As Double

    ' Dynamic drawing of pipes (jigs and their point monitors).
    Public Sam_status As Integer
    Public FLIP_JIG As Integer
    Public din_pt3_prva_t_crtanje, din_pt3_druga_t_crtanje As Point3d
    Public kut_rotacije As Double
    Public din_dinamicni_gumb, din_crt_cijevi, broj_crtanje_tocke, din_crtanje_ident, JIG_TEKSTA, int_boja_jiga_1_linija As Integer
    Public pt_prva, pt_druga, pt_prva_1, pt_druga_1, pt_V_TOCKA_1, pt_V_TOCKA_2, pt_V_TOCKA_3 As Point3d
    Public pokazatelj As Integer
    Public objekt As Line
    Public ES_LIN_PM_ID As ObjectId

    ' Inserting symbols and the floor boundary.
    Public int_I_BLOCK, FLIP_JIG_IB_boja, FLIP_JIG_IB_ROTACIJA, BROJ_SANITARIJA_PUBLIC As Integer
    Public tocka_ubacaja As Point3d
    Public pt3_prva_t_g_obuhvata, pt3_druga_t_g_obuhvata As Point3d
    Public ident_g_obuhvata As Integer

    ''' <summary>
    ''' Settings: riser symbol radius, current diameter per network, text height and width factors
    ''' and the shortest length (m) that gets a label.
    ''' </summary>
    Public velicina_vertikale, SAN_CUR_PROFIL, TEH_CUR_PROFIL, HID_CUR_PROFIL As Double
    Public TEKST_VEL_TEKSTA, TEKST_SIRINA_TEKSTA, TEKST_MIN_DULJINA As Double

    ' The pipe size dialog (specijevi) and the 3D fittings.
    Public LINIJA_BR_f_cijev, PUBLIC_SPECCIJEVI_TIP_objekta As Integer
    Public LINIJA_ID_f_cijev_1, LINIJA_ID_f_cijev_2, LINIJA_ID_f_cijev_3 As ObjectId
    Public broj_public As Integer

    ''' <summary>
    ''' The counter's result table (Form_brojac1).
    ''' </summary>
    Public frm_b_pub As Form11

    ''' <summary>
    ''' Start values of what nothing else sets, and the shared lists, forms and palette. Runs once,
    ''' before the first command.
    ''' </summary>
    Public Sub inicijalizacija()
        kut0 = 0
        kut45 = Math.PI / 4
        kut90 = Math.PI / 2
        kut135 = 3 * Math.PI / 4
        kut180 = Math.PI
        kut225 = 5 * Math.PI / 4
        kut270 = 3 * Math.PI / 2
        kut315 = 7 * Math.PI / 4
        kut360 = 2 * Math.PI
        KUT0005 = 0.005 * Math.PI / 180
        Naziv_aplikacije = "SolvoZa"
        INT_GASI_LEJERE = 0
        PROVJERI_POSTAVKE()

        DULJ_LINIJE_1 = New List(Of Double)
        KUT_DULJ_LINIJE_1 = New List(Of Double)
        DULJ_LINIJE_2 = New List(Of Double)
        KUT_DULJ_LINIJE_2 = New List(Of Double)
        BOJA_LINIJE_KOPIRAJ = New List(Of Integer)
        LIST_Naziv_1 = New List(Of String)
        LIST_Visina_2 = New List(Of String)
        LIST_pt1_x_3 = New List(Of String)
        LIST_pt1_y_4 = New List(Of String)
        LIST_pt2_x_5 = New List(Of String)
        LIST_pt2_y_6 = New List(Of String)
        LIST_pt_x_7 = New List(Of String)
        LIST_pt_y_8 = New List(Of String)

        mypalleteWD = New Control1_Nivo
        frm_nivo = New Form1_Nivo
        frm_sanitarije = New Form_VRSTA_SAN
        frm_b_pub = New Form11
    End Sub

    ''' <summary>
    ''' Settings that are still empty get their defaults: "d" sizes, text factor 1, labels from 1 m,
    ''' riser radius 10 and the current diameters.
    ''' </summary>
    Public Sub PROVJERI_POSTAVKE()
        If CIJEV_SUFIKS_PROFILA_SAN = "" Then CIJEV_SUFIKS_PROFILA_SAN = "d"
        If CIJEV_SUFIKS_PROFILA_TEH = "" Then CIJEV_SUFIKS_PROFILA_TEH = "d"
        If CIJEV_SUFIKS_PROFILA_HID = "" Then CIJEV_SUFIKS_PROFILA_HID = "d"
        If TEKST_VEL_TEKSTA = 0 Then TEKST_VEL_TEKSTA = 1
        If TEKST_SIRINA_TEKSTA = 0 Then TEKST_SIRINA_TEKSTA = 1
        If TEKST_MIN_DULJINA = 0 Then TEKST_MIN_DULJINA = 1
        If velicina_vertikale = 0 Then velicina_vertikale = 10
        If SAN_CUR_PROFIL = 0 Then SAN_CUR_PROFIL = 20
        If TEH_CUR_PROFIL = 0 Then TEH_CUR_PROFIL = 20
        If HID_CUR_PROFIL = 0 Then HID_CUR_PROFIL = 50
    End Sub

    ''' <summary>
    ''' Returns the point dDist away from pPt at angle dAng in radians, keeping Z.
    ''' </summary>
    Public Function PolarPoint(ByVal pPt As Point3d, ByVal dAng As Double, ByVal dDist As Double) As Point3d
        Return New Point3d(pPt.X + dDist * Math.Cos(dAng), pPt.Y + dDist * Math.Sin(dAng), pPt.Z)
    End Function

    ''' <summary>
    ''' Day, month, year, hour, minute, second and millisecond joined, for unique block names.
    ''' </summary>
    Public Function Timedate() As String
        Return DateTime.Now.Day.ToString & DateTime.Now.Month.ToString & DateTime.Now.Year.ToString &
            TimeOfDay.Hour.ToString & TimeOfDay.Minute.ToString & TimeOfDay.Second.ToString & DateTime.Now.Millisecond.ToString
    End Function

    ''' <summary>
    ''' Creates the layer with the colour index if the drawing has none of that name.
    ''' </summary>
    Public Sub kreiraj_lejer(ByVal ime_l As String, ByVal boja As Integer)
        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using trans As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim lt As LayerTable = trans.GetObject(doc.Database.LayerTableId, OpenMode.ForRead)
                If Not lt.Has(ime_l) Then
                    lt.UpgradeOpen()
                    Dim ltr As New LayerTableRecord
                    ltr.Name = ime_l
                    ltr.Color = Color.FromColorIndex(ColorMethod.ByAci, CShort(boja))
                    lt.Add(ltr)
                    trans.AddNewlyCreatedDBObject(ltr, True)
                End If
                trans.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The layers of the pipe networks (cold, hot, circulation per network), the symbols and the
    ''' flow labels.
    ''' </summary>
    Public Sub KREIRAJ_POTREBNE_LEJERE()
        kreiraj_lejer("SolvoZa_SAN_HL_VOD", 5)
        kreiraj_lejer("SolvoZa_SAN_TL_VOD", 1)
        kreiraj_lejer("SolvoZa_SAN_CIR_VOD", 6)
        kreiraj_lejer("SolvoZa_TEH_HL_VOD", 4)
        kreiraj_lejer("SolvoZa_TEH_TL_VOD", 30)
        kreiraj_lejer("SolvoZa_TEH_CIR_VOD", 210)
        kreiraj_lejer("SolvoZa_HID_VOD", 1)
        kreiraj_lejer("SolvoZa_SIMBOLI", 7)
        kreiraj_lejer("SolvoZa_PRORACUN", 7)
    End Sub

    ''' <summary>
    ''' Turns off every layer that is not a SolvoZa layer (ukljuci_lejere turns them on again).
    ''' </summary>
    Public Sub gasi_lejere()
        ukljuci_gasi(True)
    End Sub

    Public Sub ukljuci_lejere()
        ukljuci_gasi(False)
    End Sub

    Private Sub ukljuci_gasi(ByVal gasi As Boolean)
        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using trans As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim lt As LayerTable = trans.GetObject(doc.Database.LayerTableId, OpenMode.ForRead)
                For Each id As ObjectId In lt
                    Dim ltr As LayerTableRecord = trans.GetObject(id, OpenMode.ForWrite)
                    If Not ltr.Name.StartsWith("SolvoZa_") And id <> doc.Database.Clayer Then ltr.IsOff = gasi
                Next
                trans.Commit()
            End Using
        End Using
    End Sub
End Module

Partial Module Module1_WD_INSERT
    Public crt_ident As Integer
End Module
