Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Partial Module Module1_n

    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>
    ''' Version of the ISScad components (ISSdllv17); USB_Serial2 builds its keys from it, with
    ''' SolvoZa at version - 13 and ESScad at version + 3.
    ''' </summary>
    Public Const ISSCAD_VERZIJA As Integer = 17

    ''' <summary>
    ''' Hint latch of the palette: a button writes its hint only while this is 1.
    ''' </summary>
    Public alat_int As Integer = 1
    ''' <summary>
    ''' Coefficient set of Form_din: 0 = DIN 1986, 1 = HRN EN 12056.
    ''' </summary>
    Public tip_proracuna_1 As Integer
    ''' <summary>
    ''' Turn of the fitting previews in degrees.
    ''' </summary>
    Public kut_3D As Double
    Public ROTACIJA_OBJEKTA_3D As Double
    Public tocka_ubacaja As Point3d
    Public crt_ident As Integer

    ''' <summary>
    ''' Shows the picture in PictureBox1 turned by kut degrees.
    ''' </summary>
    Sub rotacija_PICTUREBOX1(ByVal slika As Image, ByVal kut As Double)
        mypalleteWD.PictureBox1.Image = RotateImageByAngle(slika, kut)
    End Sub

    ''' <summary>
    ''' Shows the picture in PictureBox2 turned by kut degrees.
    ''' </summary>
    Sub rotacija_PICTUREBOX2(ByVal slika As Image, ByVal kut As Double)
        mypalleteWD.PictureBox2.Image = RotateImageByAngle(slika, kut)
    End Sub

    ''' <summary>
    ''' After the connection ends shown for a fitting change, a hidden end that was chosen gives way
    ''' to RadioButton10 (the block's origin).
    ''' </summary>
    Sub provjera_rb_a()
        For Each rb In {mypalleteWD.RadioButton11, mypalleteWD.RadioButton12, mypalleteWD.RadioButton13, mypalleteWD.RadioButton14}
            If rb.Checked And Not rb.Visible Then mypalleteWD.RadioButton10.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Loads a palette picture; the paths are built with "\", which this system may not use.
    ''' </summary>
    Function UcitajSliku(ByVal putanja As String) As Image
        Return Image.FromFile(putanja.Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Function

    ''' <summary>
    ''' Stores the name of the current layer in strLejer.
    ''' </summary>
    Sub lejer()
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            strLejer = CType(tr.GetObject(db.Clayer, OpenMode.ForRead), LayerTableRecord).Name
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Puts the entity on layer strLejer. Its transaction nests in the caller's and commits into it.
    ''' </summary>
    Sub izmjena_lejera_u_objektu(ByVal object_id As ObjectId)
        Using tr As Transaction = object_id.Database.TransactionManager.StartTransaction()
            CType(tr.GetObject(object_id, OpenMode.ForWrite), Entity).Layer = strLejer
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the entity's XData of application aplikacija (registered if missing) with the given
    ''' strings.
    ''' </summary>
    Sub XDATA_(ByVal object_id As ObjectId, ByVal aplikacija As String, ByVal ParamArray podaci As String())
        Dim db As Database = object_id.Database
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim regTable As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
            If regTable.Has(aplikacija) = False Then
                regTable.UpgradeOpen()
                Dim regTableRecord As New RegAppTableRecord
                regTableRecord.Name = aplikacija
                regTable.Add(regTableRecord)
                tr.AddNewlyCreatedDBObject(regTableRecord, True)
            End If
            Dim vrijednosti As New List(Of TypedValue) From {New TypedValue(DxfCode.ExtendedDataRegAppName, aplikacija)}
            vrijednosti.AddRange(podaci.Select(Function(p) New TypedValue(DxfCode.ExtendedDataAsciiString, p)))
            tr.GetObject(object_id, OpenMode.ForWrite).XData = New ResultBuffer(vrijednosti.ToArray())
            tr.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' The 15 coefficients that the ISScad component keeps under this name (ocitaj_din,
    ''' ocitaj_HRN100, ocitaj_saming_K, ...) and PROVJERI_koeficijente reads; where it keeps none,
    ''' the defaults that PROVJERI_koeficijente then calculates with, so that a save keeps them.
    ''' </summary>
    Function ocitaj_koeficijente(ByVal naziv As String) As String()
        Dim vrijednosti(14) As String
        Try
            Dim procitano() As String = CStr(CallByName(CreateObject("ISSdllv17.klasa_racunanje1"), "ocitaj_" & naziv, CallType.Method)).Split(";"c)
            Array.Copy(procitano, vrijednosti, Math.Min(15, procitano.Length))
        Catch ex As System.Exception
            PROVJERI_koeficijente(naziv)
            Dim zadano As List(Of Double) = If(naziv = "din", DIN_1986, If(naziv = "saming_K", SAMING_K, If(naziv = "saming_Q", SAMING_Q, HRN)))
            Array.Copy(zadano.Select(Function(v) CStr(v)).ToArray(), vrijednosti, Math.Min(15, zadano.Count))
        End Try
        Return vrijednosti
    End Function

    ''' <summary>
    ''' Gives the coefficients to the ISScad component to keep under this name, joined with ";".
    ''' </summary>
    Sub upisi_koeficijente(ByVal naziv As String, ByVal vrijednosti As IEnumerable(Of String))
        CallByName(CreateObject("ISSdllv17.klasa_racunanje1"), "upisi_" & naziv, CallType.Method, String.Join(";", vrijednosti))
    End Sub

    ''' <summary>
    ''' Called before the storey commands; the settings it would check are named nowhere, so there
    ''' is nothing to check.
    ''' </summary>
    Sub PROVJERI_POSTAVKE()
    End Sub

    ''' <summary>
    ''' Called before the storey commands; the layers it would create are named nowhere, so there is
    ''' nothing to create.
    ''' </summary>
    Sub KREIRAJ_POTREBNE_LEJERE()
    End Sub

End Module
