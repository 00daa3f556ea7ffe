Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput

''' <summary>
''' The globals that the commands, the fittings palette Form1 and the size dialogs share, the focus
''' call of the forms (Module1.SetFocus) and the layer helpers. PolarPoint, kreiraj_lejer and
''' GetDriveSerialNumber are the GstarCAD copies in 013's Module1_WD.
''' </summary>
Public Module Module1

    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>The one fittings palette: Form1 hides itself, Form2/Form3/Form4 hide and enable it.</summary>
    Public frm As New Form1
    ''' <summary>The pipe form of ISScijevO and the object-settings form of ISSpropertiesO, one
    ''' each: the commands set their premium controls before showing them.</summary>
    Public frm_c As New Form_c
    Public frm_P As New Form_P

    ''' <summary>The fitting picked on Form1 ("elbow45", "sifon2", ...), the insertion point of its
    ''' symbol (R, M, G, B or O) and the layer it goes on.</summary>
    Public strObjekat, strTocka, strLejer, GL_LEJER As String
    ''' <summary>The direction picked on Form1 and the extra angle taken from a line, in radians;
    ''' kut_stupnjevi is that angle in whole degrees.</summary>
    Public rotacija, kut_zaokreta, kut_stupnjevi As Double
    ''' <summary>The sizes that Form2 (kf, decRazlika, sirinaDN, udaljenost1-4), Form3 and Form4
    ''' (kf1, kf2, kfb1, kfb2, udaljenost5-9, kDN*) set for the drawing routines.</summary>
    Public kf, kf1, kf2, kfb1, kfb2, decRazlika, sirinaDN As Double
    Public udaljenost1, udaljenost2, udaljenost3, udaljenost4, udaljenost5, udaljenost6, udaljenost7, udaljenost8, udaljenost9 As Double
    Public kDN, kDNveci, kDNmanji As Double

    ''' <summary>"DA" for a licensed user, "NE" for the free version, "" until the licence block ran.</summary>
    Public VIPkorisnik As String = ""
    Public brojac_puta As Integer
    Public Mat_kan, Pro_kan, Tip_kan As String
    Public POM_SERVER As Integer
    Public POM_SERVER_EMAIL, POM_SERVER_TEKST As String
    Public ROLLOVER_ As String

    ''' <summary>The object whose drain Form6_g1 writes, and its 15 MELREMEXObjekt strings.</summary>
    Public grupa1_id As ObjectId
    Public podatak1_form6_c, podatak2_form6_c, podatak3_form6_c, podatak4_form6_c, podatak5_form6_c As String
    Public podatak6_form6_c, podatak7_form6_c, podatak8_form6_c, podatak9_form6_c, podatak10_form6_c As String
    Public podatak11_form6_c, podatak12_form6_c, podatak13_form6_c, podatak14_form6_c, podatak15_form6_c As String

    ''' <summary>The serial numbers of the Professional USB keys, as ISSregO (Form_mail) and the
    ''' commands' licence blocks check them.</summary>
    Public Const USB_SERIJSKI As String = "39QZLL4GQ3J3ZCIP;42F8OE4YN6CRX6Z2;57B7XN0EK0UM8IJT;1049S74BVMWH577C;26HP11X6L2U7ZKD7;52E5XV9P5ARBLQYM;632UD3S7JD0X0SQL;69H2FABEUMC8VF30;69F1MDGH7VP6WCCE;178CNTP9RZ0TLCLN;69CUW1L45IU7P4AI;16KAVL1IW5S5DLUP;54LTTRTHHGJL3MV5;08606E6D3FDEBF11370730B4;08606E6D4077BF113714309E;IZA4UUP;72P22XC1122HFVTR;83KN7RP76P9759C6"

    ''' <summary>
    ''' Puts the name of the current layer in strLejer (the fittings are drawn on it).
    ''' </summary>
    Public Function lejer() As String
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            strLejer = CType(tr.GetObject(db.Clayer, OpenMode.ForRead), LayerTableRecord).Name
        End Using
        Return strLejer
    End Function

    ''' <summary>
    ''' Makes the layer usable for drawing: on, thawed and unlocked.
    ''' </summary>
    Public Sub provjera_SP_lejera(ByVal ime_l As String)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim lt As LayerTable = tr.GetObject(doc.Database.LayerTableId, OpenMode.ForRead)
                If lt.Has(ime_l) Then
                    Dim ltr As LayerTableRecord = tr.GetObject(lt(ime_l), OpenMode.ForWrite)
                    ltr.IsOff = False
                    ltr.IsFrozen = False
                    ltr.IsLocked = False
                End If
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Makes the layer the current one, if the drawing has it.
    ''' </summary>
    Public Sub postavi_lejer(ByVal ime_l As String)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim lt As LayerTable = tr.GetObject(doc.Database.LayerTableId, OpenMode.ForRead)
                If lt.Has(ime_l) Then doc.Database.Clayer = lt(ime_l)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The number of MELREMEX objects (entities with MELREMEXObjekt xdata) in the drawing; the free
    ''' version allows 50.
    ''' </summary>
    Public Function broj_objekta_MELREMEX() As Double
        Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim filter As New SelectionFilter({New TypedValue(DxfCode.ExtendedDataRegAppName, "MELREMEXObjekt")})
        Dim res As PromptSelectionResult = ed.SelectAll(filter)
        If res.Status <> PromptStatus.OK Then Return 0
        Return res.Value.Count
    End Function

    ''' <summary>
    ''' Shows the preview of the picked fitting in the eight direction boxes of Form1, each turned
    ''' to its direction (PictureBox1 0°, PictureBox2 45°, ... PictureBox8 315°) plus kut_zaokreta.
    ''' </summary>
    Public Sub rotacija_bokseva(ByVal slika As Image)
        prikazi_smjerove(slika, 45)
    End Sub

    ''' <summary>
    ''' The same for the symbols that look alike in every direction (vc, kapa): each box shows the
    ''' preview turned by kut_zaokreta only.
    ''' </summary>
    Public Sub rotacija_bokseva1(ByVal slika As Image)
        prikazi_smjerove(slika, 0)
    End Sub

    Private Sub prikazi_smjerove(ByVal slika As Image, ByVal korak As Single)
        Dim boksevi As PictureBox() = {frm.PictureBox1, frm.PictureBox2, frm.PictureBox3, frm.PictureBox4, frm.PictureBox5, frm.PictureBox6, frm.PictureBox7, frm.PictureBox8}
        For i As Integer = 0 To 7
            Dim okrenuta As New Bitmap(boksevi(i).Width, boksevi(i).Height)
            Using g As Graphics = Graphics.FromImage(okrenuta)
                ' The drawing's angles turn counter-clockwise, the screen's clockwise.
                g.TranslateTransform(okrenuta.Width / 2, okrenuta.Height / 2)
                g.RotateTransform(-(i * korak + CSng(kut_zaokreta * 180 / Math.PI)))
                g.DrawImage(slika, -slika.Width \ 2, -slika.Height \ 2)
            End Using
            boksevi(i).Image = okrenuta
        Next
    End Sub
End Module
