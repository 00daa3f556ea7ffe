Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices

Partial Public Module Module1_h

    ''' <summary>
    ''' The palette's one control and the slope marker dialog; both live as long as the plug-in.
    ''' </summary>
    Public mypalleteWD As New UserControl1
    Public frm_pad As New Form_pad

    ''' <summary>
    ''' The name of the drawing the palette was built from ("0" after ESSIZBRISIPALETU); the ESSULT
    ''' callbacks do nothing for another drawing.
    ''' </summary>
    Public TRENUTNI_DWG As String = "0"
    ''' <summary>The number of manholes in the palette's grid, counted while it is filled.</summary>
    Public BROJ_OKNA_IDENT As Integer
    ''' <summary>The installation folder that the ESScad component reports.</summary>
    Public v19_PUTANJA As String
    ''' <summary>Latch of the palette's tool hint: 1 once the pointer crossed the palette itself.</summary>
    Public alat_int As Integer

    ''' <summary>
    ''' Label settings: TELVILIO_I_OKNA 0 puts the manhole name in the label's circle, any other
    ''' value beside its line; TELVILIO_V_RO1_TEKSTA scales the manhole labels and
    ''' TELVILIO_V_RO2_TEKSTA the KT/KN texts.
    ''' </summary>
    Public TELVILIO_I_OKNA As Integer
    Public TELVILIO_V_RO1_TEKSTA As Double
    Public TELVILIO_V_RO2_TEKSTA As Double

    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>
    ''' Sets the label settings to their starting values: name in the circle, both sizes 1.
    ''' </summary>
    Public Sub pocetne_postavke_za_import()
        TELVILIO_I_OKNA = 0
        TELVILIO_V_RO1_TEKSTA = 1
        TELVILIO_V_RO2_TEKSTA = 1
    End Sub

    ''' <summary>
    ''' Creates the layer in the default colour (index 7) if the drawing does not have it; an
    ''' existing layer is left as it is.
    ''' </summary>
    Function kreiraj_lejer(ByVal ime_l As String)
        Return kreiraj_lejer1(ime_l, 7)
    End Function

    ''' <summary>
    ''' Makes the named layer usable for drawing: shown, switched on and unlocked. Returns False when
    ''' the drawing has no such layer.
    ''' </summary>
    Function provjera_SP_lejera(ByVal strlejer As String)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim lt As LayerTable = trans.GetObject(db.LayerTableId, OpenMode.ForRead)
            If lt.Has(strlejer) = False Then Return False
            Dim ltr As LayerTableRecord = trans.GetObject(lt(strlejer), OpenMode.ForWrite)
            ltr.IsHidden = False
            ltr.IsOff = False
            ltr.IsLocked = False
            trans.Commit()
        End Using
        Return True
    End Function

End Module
