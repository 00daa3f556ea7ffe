Option Explicit On
Imports System
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Windows.Forms

Imports System.ComponentModel
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad

Partial Module Module1_WD


    ''' <summary>
    ''' Pipe-spec command. It asks for one Line or BlockReference and reads the "SolvoZa" xdata stored
    ''' on it. It then finds the companion lines in the drawing through a two-name xdata filter,
    ''' presets Form_cijev with up to three diameters and shows the form modeless. Because of On
    ''' Error Resume Next, no statement here ends the routine by throwing.
    ''' </summary>
    Public Sub specijevi()
        ' Every runtime error from here on is swallowed and execution goes on at the next
        ' statement. That covers a CDec on a value it cannot parse and a NumericUpDown value
        ' outside the control's Minimum..Maximum, so a failed preset leaves that control as it was
        ' and the routine keeps running.
        On Error Resume Next
        ' These ids are module-level and survive between runs. Clearing them first keeps a
        ' companion found by an earlier call from reaching this dialog. In the one-line case _2
        ' and _3 stay Null, and in the two-line case _3 stays Null.
        LINIJA_ID_f_cijev_1 = ObjectId.Null
        ' LINIJA_ID_f_cijev_2 is assigned again only inside a companion loop, in the two-line
        ' search or the first three-line search. When no match is found, this reset is the value
        ' it keeps.
        LINIJA_ID_f_cijev_2 = ObjectId.Null
        ' LINIJA_ID_f_cijev_3 is assigned again only by the second three-line search. In every
        ' other path it keeps this Null.
        LINIJA_ID_f_cijev_3 = ObjectId.Null

        ' KREIRAJ_POTREBNE_LEJERE runs before the prompt, so it runs even when the user then
        ' cancels.
        Call KREIRAJ_POTREBNE_LEJERE()
        ' Every field starts as "0", so a buffer too short to reach a field leaves that field at
        ' "0".
        Dim OZNAKA As String = "0"
        ' DN1 supplies the two-letter prefix (HL, TL or HT) and the suffix used for companion
        ' names. With the default "0", Left(DN1, 2) is "0", so none of the prefix-driven presets
        ' below fire.
        Dim DN1 As String = "0"
        Dim postojanje_klizne_plohe As String = "0"
        Dim TIP_PROFILA As String = "0"
        ' hidro_duzina drives every diameter preset for the selected entity. Its default "0" is
        ' not one of the seven fixed strings, so a buffer with fewer than five entries sends it to
        ' the free-size branch, where CDec("0") gives 0.
        Dim hidro_duzina As String = "0"
        ' postojanje_cijevi is compared with the exact strings JEDNA_LINIJA, DVIJE_LINIJE and
        ' TRI_LINIJE. The separator rewrite also runs on it and leaves those strings unchanged,
        ' because they contain neither '.' nor ','.
        Dim postojanje_cijevi As String = "0"
        Dim hidro_A_i_B As String = "0"
        Dim DIREKTNO_ILI As String = "0"
        Dim sifra_fazona As String = "0"
        Dim sifra_lijevano As String = "0"
        Dim sifra_celicno As String = "0"
        Dim sifra_plasticno As String = "0"
        Dim sifra_hidro As String = "0"
        Dim sifra_za_salju As String = "0"
        Dim sifra_elektro As String = "0"
        Dim FID_AUTOCAD As String = "0"

        ' doc is whichever drawing is active when the command starts. The prompt, the transaction
        ' and db below all belong to it.
        Dim doc As Document = Gssoft.Gscad.ApplicationServices.Core.application.DocumentManager.MdiActiveDocument
        Dim db As Database
        ' db supplies both the TransactionManager and the RegAppTableId used by every registration
        ' step below.
        db = doc.Database
        ' The leading vbLf puts the prompt text on a fresh command-line row.
        Dim PROMPT_SELECT_options As New PromptEntityOptions(vbLf & "Oznacite cijev/ ventil/ hidrant/ promjenu visine/ vertikalu :")
        ' selres and sel_status are typed Object, so selres.status, selres.objectid and the Select
        ' Case comparison are resolved at run time through late binding, not through compile-time
        ' PromptEntityResult members.
        Dim selres As Object
        Dim sel_status As Object

        ' ReadDbx holds the picked entity for the whole Using block. Every xdata read for the
        ' selected entity goes through it.
        Dim ReadDbx As DatabaseServices.Entity
        ' ReadDbx2 is later pointed at the same object as ReadDbx and is used for the layer tests
        ' and the stored id.
        Dim ReadDbx2 As DatabaseServices.Entity
        ' ed serves only the entity prompt. Each companion search fetches the editor again from
        ' MdiActiveDocument.
        Dim ed As Editor = doc.Editor()
        ' The reject message is set before AddAllowedClass because the API does not accept an
        ' allowed-class list without one.
        PROMPT_SELECT_options.SetRejectMessage("Niste oznacili dobar objekat:" + vbCrLf)
        ' True asks for an exact type match, so classes derived from Line or BlockReference are
        ' rejected at the prompt.
        PROMPT_SELECT_options.AddAllowedClass(GetType(Line), True)
        PROMPT_SELECT_options.AddAllowedClass(GetType(BlockReference), True)
        ' GetEntity waits until the user picks an entity, cancels, or the prompt fails. The status
        ' of its result chooses the Case branch below.
        selres = ed.GetEntity(PROMPT_SELECT_options)
        sel_status = selres.status 'kad se napravi izbor ovo je 5100
        Select Case sel_status
            ' Only an OK pick opens a transaction, reads xdata and can lead to the dialog.
            Case PromptStatus.OK
                ' The late-bound selres.objectid.getobject below opens through the top
                ' transaction, so it has to come after StartTransaction. Leaving this Using
                ' without Commit aborts the transaction, which also drops any RegApp record added
                ' in it. That happens on every early Exit Sub and whenever the layer test fails.
                Using tr As Transaction = db.TransactionManager.StartTransaction
                    ' The open goes through tr, so the entity's open state ends when the
                    ' transaction is committed or aborted.
                    ReadDbx = selres.objectid.getobject(OpenMode.ForWrite)
                    ' PUBLIC_SPECCIJEVI_TIP_objekta chooses the second name in the companion
                    ' filter: 0 pairs with SolvoZa_CIJEV, 1 with SolvoZa_PROMJENA_VISINE and 2 with
                    ' SolvoZa_VERTIKALA. The prompt accepts only Line and BlockReference, so one of
                    ' the two tests always sets it.
                    If TypeOf (ReadDbx) Is Line Then PUBLIC_SPECCIJEVI_TIP_objekta = 0
                    'promjena visine
                    If TypeOf (ReadDbx) Is BlockReference Then
                        ' A block is type 1 only when it carries SolvoZa_PROMJENA_VISINE xdata.
                        ' Otherwise the chain below looks for SolvoZa_VERTIKALA, then SolvoZa_VENTIL,
                        ' then SolvoZa_VODOMJER. A block with any of those three becomes type 2, and
                        ' a block with none of the four ends the command.
                        PUBLIC_SPECCIJEVI_TIP_objekta = 1
                        ' The RegApp table is first opened for read. UpgradeOpen switches it to
                        ' write only when a record has to be added.
                        Dim oRATtable As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        ' The application name is registered when the drawing lacks it. The new
                        ' record lasts only if this transaction is committed at the end.
                        If oRATtable.Has("SolvoZa_PROMJENA_VISINE") = False Then
                            ' The new record is built and named in memory before it joins the
                            ' table.
                            Dim oRegAppTableRecord As RegAppTableRecord = New RegAppTableRecord
                            With oRegAppTableRecord
                                .Name = "SolvoZa_PROMJENA_VISINE"
                            End With
                            ' UpgradeOpen has to come before Add, because a table opened for read
                            ' does not accept a new record.
                            oRATtable.UpgradeOpen()
                            oRATtable.Add(oRegAppTableRecord)
                            ' Passing True hands the new record to tr, so it is kept on commit and
                            ' discarded on abort.
                            tr.AddNewlyCreatedDBObject(oRegAppTableRecord, True)
                        End If
                        ' A Nothing buffer means the block has no xdata under this name, and the
                        ' chain moves on to the next name.
                        Dim rb As ResultBuffer = ReadDbx.GetXDataForApplication("SolvoZa_PROMJENA_VISINE")
                        If (rb Is Nothing) Then
                            ' This reference to the table is not used again once the chain moves
                            ' on to the next name.
                            oRATtable.Dispose()
                            ' The RegApp table is opened again for the next name. Each name in the
                            ' chain is registered and read the same way.
                            Dim oRATtable_VERTIKALA As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
                            ' Each name in the chain is checked and registered in turn, so one run
                            ' can add up to four RegApp records before the block's xdata shows
                            ' which name it carries.
                            If oRATtable_VERTIKALA.Has("SolvoZa_VERTIKALA") = False Then

                                Dim oRegAppTableRecord As RegAppTableRecord = New RegAppTableRecord
                                With oRegAppTableRecord
                                    .Name = "SolvoZa_VERTIKALA"
                                End With
                                ' As above, write access is obtained before Add.
                                oRATtable_VERTIKALA.UpgradeOpen()
                                oRATtable_VERTIKALA.Add(oRegAppTableRecord)
                                tr.AddNewlyCreatedDBObject(oRegAppTableRecord, True)
                            End If
                            ' This read happens after the registration, so the name exists in the
                            ' table whether or not the block carries data under it. A block that
                            ' holds both SolvoZa_PROMJENA_VISINE and a later name stays type 1,
                            ' because the chain stops at the first buffer that is not Nothing.
                            Dim rb_VERTIKALA As ResultBuffer = ReadDbx.GetXDataForApplication("SolvoZa_VERTIKALA")

                            If (rb_VERTIKALA Is Nothing) Then
                                oRATtable_VERTIKALA.Dispose()

                                'SKINI TABELU VENTILA
                                Dim oRATtable_VENTIL As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                ' Here the table is upgraded before the record is created. Either
                                ' order works, provided UpgradeOpen comes before Add.
                                If oRATtable_VENTIL.Has("SolvoZa_VENTIL") = False Then
                                    oRATtable_VENTIL.UpgradeOpen()
                                    Dim oRegAppTableRecord As RegAppTableRecord = New RegAppTableRecord
                                    With oRegAppTableRecord
                                        .Name = "SolvoZa_VENTIL"
                                    End With
                                    oRATtable_VENTIL.Add(oRegAppTableRecord)
                                    tr.AddNewlyCreatedDBObject(oRegAppTableRecord, True)
                                End If
                                ' A block tagged only SolvoZa_VENTIL reaches type 2 through this
                                ' read.
                                Dim rb_VENTIL As ResultBuffer = ReadDbx.GetXDataForApplication("SolvoZa_VENTIL")
                                If (rb_VENTIL Is Nothing) Then
                                    oRATtable_VENTIL.Dispose()

                                    'SKINI TABELU VODOMJERA
                                    Dim oRATtable_VODOMJER As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
                                    ' Same registration pattern, for the last name in the chain.
                                    If oRATtable_VODOMJER.Has("SolvoZa_VODOMJER") = False Then
                                        oRATtable_VODOMJER.UpgradeOpen()
                                        Dim oRegAppTableRecord As RegAppTableRecord = New RegAppTableRecord
                                        With oRegAppTableRecord
                                            .Name = "SolvoZa_VODOMJER"
                                        End With
                                        oRATtable_VODOMJER.Add(oRegAppTableRecord)
                                        tr.AddNewlyCreatedDBObject(oRegAppTableRecord, True)
                                    End If
                                    ' This is the last of the four reads. A Nothing result here
                                    ' means the block carries none of the four names.
                                    Dim rb_VODOMJER As ResultBuffer = ReadDbx.GetXDataForApplication("SolvoZa_VODOMJER")

                                    If (rb_VODOMJER Is Nothing) Then

                                        ' The table reference is released before the early exit
                                        ' below.
                                        oRATtable_VODOMJER.Dispose()
                                        ' Exiting here leaves the Using, which aborts the
                                        ' transaction. It also skips the gasi_lejere calls after
                                        ' End Using, so a block with none of the four names ends
                                        ' the command with no dialog.
                                        Exit Sub

                                    End If
                                End If
                            End If
                            ' Reached alike for blocks tagged SolvoZa_VERTIKALA, SolvoZa_VENTIL or
                            ' SolvoZa_VODOMJER. All of them look for companions under
                            ' SolvoZa_VERTIKALA.
                            PUBLIC_SPECCIJEVI_TIP_objekta = 2
                        End If
                    End If
                    ' ReadDbx2 is a second reference to the same entity, not a copy, so its Layer
                    ' and ObjectId are those of the picked entity.
                    ReadDbx2 = ReadDbx
                    ' Only entities on these seven layers are processed. Anything else falls
                    ' through to End Using with no dialog and no commit, and gasi_lejere is still
                    ' called. In the one-line case the layer also decides which group opens: the
                    ' HL layers and HID go to GroupBox1, the CIR layers to GroupBox2, and the TL
                    ' layers to GroupBox3.
                    If ReadDbx2.Layer = "SolvoZa_SAN_HL_VOD" Or
                        ReadDbx2.Layer = "SolvoZa_TEH_HL_VOD" Or
                        ReadDbx2.Layer = "SolvoZa_HID_VOD" Or
                        ReadDbx2.Layer = "SolvoZa_SAN_TL_VOD" Or
                        ReadDbx2.Layer = "SolvoZa_TEH_TL_VOD" Or
                        ReadDbx2.Layer = "SolvoZa_SAN_CIR_VOD" Or
                        ReadDbx2.Layer = "SolvoZa_TEH_CIR_VOD" Then

                        'READ DATA ON ENTITY
                        Dim oRATtable As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
                        ' SolvoZa is registered in the same way as the chain names, and before its
                        ' data is read.
                        If oRATtable.Has("SolvoZa") = False Then

                            ' Write access is requested first, then the record is created and
                            ' added.
                            oRATtable.UpgradeOpen()
                            Dim oRegAppTableRecord As RegAppTableRecord = New RegAppTableRecord
                            With oRegAppTableRecord
                                .Name = "SolvoZa"
                            End With

                            oRATtable.Add(oRegAppTableRecord)
                            ' Like the chain registrations, this record survives only if the
                            ' Commit after the dialog is reached.
                            tr.AddNewlyCreatedDBObject(oRegAppTableRecord, True)

                        End If


                        ' Fields in the "SolvoZa" buffer are positional. Index 0 is the
                        ' application-name entry the buffer starts with, 1 is DN1, 4 is
                        ' hidro_duzina, 5 is postojanje_cijevi, and so on up to 15, FID_AUTOCAD. A
                        ' shorter buffer leaves the missing fields at "0", and entries past index
                        ' 15 are ignored. Whatever writes this xdata has to keep the same order.
                        Dim brojac As Integer = 0
                        ' The picked entity's own SolvoZa buffer is the only source for the
                        ' fifteen fields. The type-chain buffers above are only tested for Nothing
                        ' and are never read.
                        Dim rb As ResultBuffer = ReadDbx.GetXDataForApplication("SolvoZa")
                        ' With no "SolvoZa" xdata there is nothing to preset. The command ends
                        ' without a dialog and without gasi_lejere.
                        If (rb Is Nothing) Then

                            ' The table reference is released before the transaction is ended.
                            oRATtable.Dispose()
                            ' Disposing the transaction without Commit aborts it, which discards a
                            ' SolvoZa record registered just above.
                            tr.Dispose()
                            Exit Sub
                        End If
                        ' The enumerator walks the TypedValues in the order they are stored in the
                        ' buffer.
                        Dim myEnumerator As ResultBufferEnumerator = rb.GetEnumerator()
                        ' The counter advances by one per TypedValue, whatever its type code, so
                        ' positions follow the order the entries were appended.
                        While myEnumerator.MoveNext()
                            ' Only Value is used. The type code of each entry is ignored, so a
                            ' number and a string stored at the same position both end up as text.
                            Dim myTypeValue As TypedValue = myEnumerator.Current
                            If brojac = 1 Then
                                ' Value.ToString formats a stored number with the current culture,
                                ' while a stored string keeps whatever separator it was written
                                ' with. The rewrite below brings both to one form.
                                DN1 = myTypeValue.Value.ToString
                            End If
                            ' Each test is separate and is checked for every entry, so exactly one
                            ' assignment fires for each position from 1 to 15.
                            If brojac = 2 Then
                                postojanje_klizne_plohe = myTypeValue.Value.ToString
                            End If
                            If brojac = 3 Then
                                TIP_PROFILA = myTypeValue.Value.ToString
                            End If
                            If brojac = 4 Then
                                ' A real stored as 15.0 formats as "15" and later matches the
                                ' fixed size 15. A stored 15.5 formats as "15.5" or "15,5"
                                ' depending on culture and takes the free-size branch.
                                hidro_duzina = myTypeValue.Value.ToString
                            End If
                            If brojac = 5 Then
                                ' This entry chooses between the one-, two- and three-line
                                ' branches below.
                                postojanje_cijevi = myTypeValue.Value.ToString
                            End If
                            If brojac = 6 Then
                                hidro_A_i_B = myTypeValue.Value.ToString
                            End If
                            If brojac = 7 Then
                                DIREKTNO_ILI = myTypeValue.Value.ToString
                            End If
                            If brojac = 8 Then
                                sifra_fazona = myTypeValue.Value.ToString
                            End If
                            If brojac = 9 Then
                                sifra_lijevano = myTypeValue.Value.ToString
                            End If
                            If brojac = 10 Then
                                sifra_celicno = myTypeValue.Value.ToString
                            End If
                            If brojac = 11 Then
                                sifra_plasticno = myTypeValue.Value.ToString
                            End If
                            If brojac = 12 Then
                                sifra_hidro = myTypeValue.Value.ToString
                            End If
                            If brojac = 13 Then
                                sifra_za_salju = myTypeValue.Value.ToString
                            End If
                            If brojac = 14 Then
                                sifra_elektro = myTypeValue.Value.ToString
                            End If
                            If brojac = 15 Then
                                FID_AUTOCAD = myTypeValue.Value.ToString
                            End If
                            ' The counter is increased after the tests, so the first entry is seen
                            ' with brojac = 0 and the sixteenth with brojac = 15.
                            brojac = brojac + 1

                        End While

                        ' Formatting 0.6 with the current culture gives "0.6" or "0,6", so the
                        ' second character is the decimal separator in use. Every field is
                        ' rewritten to that separator so that the CDec calls below can parse it.
                        ' For example, a stored "12.5" becomes "12,5" on a comma culture and
                        ' converts to 12.5. The Replace runs on every field, not only the numeric
                        ' ones. A culture whose separator is neither character matches neither
                        ' test and leaves the strings as they are.
                        Dim decimal_separator_pc_test As Double = 0.6
                        ' Mid is 1-based, so position 2 is the character right after the leading
                        ' "0" in the text of 0.6.
                        If Mid(decimal_separator_pc_test.ToString, 2, 1) = "." Then
                            ' On a point culture, only commas are rewritten. A stored "20,5"
                            ' becomes "20.5", which CDec then reads as 20.5.
                            DN1 = DN1.Replace(",", ".")
                            postojanje_klizne_plohe = postojanje_klizne_plohe.Replace(",", ".")
                            TIP_PROFILA = TIP_PROFILA.Replace(",", ".")
                            hidro_duzina = hidro_duzina.Replace(",", ".")
                            postojanje_cijevi = postojanje_cijevi.Replace(",", ".")
                            hidro_A_i_B = hidro_A_i_B.Replace(",", ".")
                            DIREKTNO_ILI = DIREKTNO_ILI.Replace(",", ".")
                            sifra_fazona = sifra_fazona.Replace(",", ".")
                            sifra_lijevano = sifra_lijevano.Replace(",", ".")
                            sifra_celicno = sifra_celicno.Replace(",", ".")
                            sifra_plasticno = sifra_plasticno.Replace(",", ".")
                            sifra_hidro = sifra_hidro.Replace(",", ".")
                            sifra_za_salju = sifra_za_salju.Replace(",", ".")
                            sifra_elektro = sifra_elektro.Replace(",", ".")
                            FID_AUTOCAD = FID_AUTOCAD.Replace(",", ".")
                        End If

                        ' This test is separate from the one above, not an Else. At most one of
                        ' the two matches, because the second character cannot be both '.' and
                        ' ','.
                        If Mid(decimal_separator_pc_test.ToString, 2, 1) = "," Then
                            DN1 = DN1.Replace(".", ",")
                            postojanje_klizne_plohe = postojanje_klizne_plohe.Replace(".", ",")
                            TIP_PROFILA = TIP_PROFILA.Replace(".", ",")
                            hidro_duzina = hidro_duzina.Replace(".", ",")
                            postojanje_cijevi = postojanje_cijevi.Replace(".", ",")
                            hidro_A_i_B = hidro_A_i_B.Replace(".", ",")
                            DIREKTNO_ILI = DIREKTNO_ILI.Replace(".", ",")
                            sifra_fazona = sifra_fazona.Replace(".", ",")
                            sifra_lijevano = sifra_lijevano.Replace(".", ",")
                            sifra_celicno = sifra_celicno.Replace(".", ",")
                            sifra_plasticno = sifra_plasticno.Replace(".", ",")
                            sifra_hidro = sifra_hidro.Replace(".", ",")
                            sifra_za_salju = sifra_za_salju.Replace(".", ",")
                            sifra_elektro = sifra_elektro.Replace(".", ",")
                            FID_AUTOCAD = FID_AUTOCAD.Replace(".", ",")
                        End If

                        ' LINIJA_BR_f_cijev starts at 1 and is raised only by the DVIJE_LINIJE and
                        ' TRI_LINIJE branches. It decides whether the companion searches run, so a
                        ' postojanje_cijevi that matches none of the three strings leaves it at 1
                        ' with no search.
                        LINIJA_BR_f_cijev = 1
                        ' The picked entity's id is stored before the form is built, so it is set
                        ' on every path that reaches the dialog.
                        LINIJA_ID_f_cijev_1 = ReadDbx2.ObjectId

                        ' The form is created before any preset so that every branch below writes
                        ' into the same instance, which is the one shown at the end.
                        Dim b As New Form_cijev

                        ' One line: all three groups are closed first, then only the group
                        ' matching the selected entity's layer is reopened and preset. Values
                        ' other than the three line-count strings leave the form's designer state,
                        ' apart from the final closing of empty groups.
                        If postojanje_cijevi = "JEDNA_LINIJA" Then
                            LINIJA_BR_f_cijev = 1
                            b.GroupBox1.Enabled = False
                            ' RadioButton children are switched one by one as well as through
                            ' their GroupBox. Other controls inside the group keep their state.
                            For Each c As Control In b.GroupBox1.Controls
                                ' The test uses exact type identity, so a control derived from
                                ' RadioButton is not switched by these loops.
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = False
                            Next
                            ' NumericUpDown2 is switched together with GroupBox1. NumericUpDown3
                            ' goes with GroupBox2 and NumericUpDown4 with GroupBox3.
                            b.NumericUpDown2.Enabled = False

                            b.GroupBox2.Enabled = False
                            For Each c As Control In b.GroupBox2.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = False
                            Next

                            b.NumericUpDown3.Enabled = False
                            b.GroupBox3.Enabled = False
                            For Each c As Control In b.GroupBox3.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = False
                            Next

                            b.NumericUpDown4.Enabled = False
                            ' The seven-layer gate above ensures that exactly one of the three
                            ' layer tests in this branch matches: three layers go to GroupBox1,
                            ' two to GroupBox2 and two to GroupBox3.
                            If ReadDbx2.Layer = "SolvoZa_SAN_HL_VOD" Or
                                ReadDbx2.Layer = "SolvoZa_TEH_HL_VOD" Or
                                ReadDbx2.Layer = "SolvoZa_HID_VOD" Then
                                'OTVORI HL CIJEVI
                                b.GroupBox1.Enabled = True
                                ' Reopening mirrors the closing: the GroupBox, its RadioButton
                                ' children and its paired NumericUpDown.
                                For Each c As Control In b.GroupBox1.Controls
                                    If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                                Next
                                b.NumericUpDown2.Enabled = True
                                ' hidro_duzina is matched as an exact string against the seven
                                ' fixed sizes. Anything else, such as "16" or "15.0", takes the
                                ' free-size branch: RadioButton8 is checked and CDec("16") = 16
                                ' goes into NumericUpDown2. A value CDec cannot parse, or one
                                ' outside the control's range, leaves NumericUpDown2 unchanged
                                ' while RadioButton8 stays checked.
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    ' The sizes 15, 20, 25, 32, 40, 50 and 63 map in that order to
                                    ' RadioButton1..7. RadioButton9..15 and RadioButton17..23 use
                                    ' the same order for the other two groups, and RadioButton8,
                                    ' 16 and 24 are the free-size choices.
                                    If hidro_duzina = "15" Then b.RadioButton1.Checked = True
                                    ' Setting Checked on a RadioButton whose AutoCheck is on
                                    ' clears the other radio buttons in the same container. A
                                    ' later preset into the same group therefore replaces an
                                    ' earlier one instead of adding a second checked button.
                                    If hidro_duzina = "20" Then b.RadioButton2.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton3.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton4.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton5.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton6.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton7.Checked = True

                                Else
                                    b.RadioButton8.Checked = True
                                    b.NumericUpDown2.Value = CDec(hidro_duzina)

                                End If
                            End If

                            ' Circulation layers use GroupBox2, RadioButton9..16 and
                            ' NumericUpDown3.
                            If ReadDbx2.Layer = "SolvoZa_SAN_CIR_VOD" Or
                                ReadDbx2.Layer = "SolvoZa_TEH_CIR_VOD" Then
                                'OTVORI CIRKULACIONE CIJEVI
                                b.GroupBox2.Enabled = True
                                For Each c As Control In b.GroupBox2.Controls
                                    If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                                Next

                                b.NumericUpDown3.Enabled = True
                                ' The seven exact strings are the same as for the HL group. Only
                                ' the target controls differ.
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton9.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton10.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton11.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton12.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton13.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton14.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton15.Checked = True

                                Else
                                    b.RadioButton16.Checked = True
                                    b.NumericUpDown3.Value = CDec(hidro_duzina)

                                End If

                            End If

                            ' TL layers use GroupBox3, RadioButton17..24 and NumericUpDown4.
                            If ReadDbx2.Layer = "SolvoZa_SAN_TL_VOD" Or
                                ReadDbx2.Layer = "SolvoZa_TEH_TL_VOD" Then
                                'OTVORI TL CIJEVI
                                b.GroupBox3.Enabled = True
                                For Each c As Control In b.GroupBox3.Controls
                                    If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                                Next

                                b.NumericUpDown4.Enabled = True
                                ' Same seven strings, mapped onto RadioButton17..23, with
                                ' RadioButton24 and NumericUpDown4 for any other value.
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton17.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton18.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton19.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton20.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton21.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton22.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton23.Checked = True

                                Else
                                    b.RadioButton24.Checked = True
                                    b.NumericUpDown4.Value = CDec(hidro_duzina)

                                End If

                            End If

                        End If

                        'dvije linije
                        If postojanje_cijevi = "DVIJE_LINIJE" Then
                            ' Two lines are an HL plus TL pair: GroupBox1 and GroupBox3 open, and
                            ' the circulation GroupBox2 stays closed.
                            LINIJA_BR_f_cijev = 2
                            ' Both groups open whatever DN1's prefix is. Which of them ends up
                            ' with a checked button depends on the prefix tests and the companion
                            ' search that follow.
                            b.GroupBox1.Enabled = True
                            For Each c As Control In b.GroupBox1.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                            Next
                            b.NumericUpDown2.Enabled = True

                            ' Nothing in the two-line path reopens GroupBox2 or checks
                            ' RadioButton9..16, so it stays closed through the final checks.
                            b.GroupBox2.Enabled = False
                            For Each c As Control In b.GroupBox2.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = False
                            Next
                            b.NumericUpDown3.Enabled = False

                            ' GroupBox3 is opened together with its RadioButton children and
                            ' NumericUpDown4, as GroupBox1 was above.
                            b.GroupBox3.Enabled = True

                            For Each c As Control In b.GroupBox3.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                            Next

                            b.NumericUpDown4.Enabled = True

                        End If
                        ' Three lines open all three groups. DN1's prefix (HL, TL or HT) then
                        ' decides which group the selected entity fills and which two names are
                        ' searched.
                        If postojanje_cijevi = "TRI_LINIJE" Then
                            ' Setting the count to 3 is what later sends control into the block
                            ' with the two companion searches.
                            LINIJA_BR_f_cijev = 3
                            b.GroupBox1.Enabled = True
                            For Each c As Control In b.GroupBox1.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                            Next

                            b.NumericUpDown2.Enabled = True
                            ' All three groups open here, and the final checks close any group
                            ' that no preset filled.
                            b.GroupBox2.Enabled = True
                            For Each c As Control In b.GroupBox2.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                            Next
                            b.NumericUpDown3.Enabled = True

                            b.GroupBox3.Enabled = True
                            For Each c As Control In b.GroupBox3.Controls
                                If c.GetType Is GetType(RadioButton) Then c.Enabled = True
                            Next

                            b.NumericUpDown4.Enabled = True

                        End If
                        ' Only the DVIJE_LINIJE branch sets the count to 2, so this block runs for
                        ' that string alone.
                        If LINIJA_BR_f_cijev = 2 Then
                            ' DN1 without its first two characters is the part shared with the
                            ' companion's name, and the two-letter prefix is then swapped. For DN1
                            ' = "HL12" the search name is "TL12", and for "TL12" it is "HL12". Any
                            ' other prefix leaves just "12", which the filter then uses as is.
                            Dim sloj_za_potragu As String = Right(DN1, DN1.Length - 2) 'npr 20_TL
                            ' For DN1 = "HL" exactly, the suffix is empty and the search name is
                            ' just "TL". For DN1 = "HL20", it is "TL20".
                            If "HL" = Left(DN1, 2) Then sloj_za_potragu = "TL" & sloj_za_potragu
                            If "TL" = Left(DN1, 2) Then sloj_za_potragu = "HL" & sloj_za_potragu


                            ' Only HL and TL prefixes preset the selected pipe here, and this
                            ' happens before the search. In the two-line case an HT prefix presets
                            ' nothing for the selected pipe.
                            If "HL" = Left(DN1, 2) Then

                                ' Same exact-string rule as above, here for the selected pipe's HL
                                ' diameter.
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton1.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton2.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton3.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton4.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton5.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton6.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton7.Checked = True

                                Else
                                    ' The free-size button is checked first, so a value that CDec
                                    ' or the control rejects still leaves RadioButton8 selected in
                                    ' this group.
                                    b.RadioButton8.Checked = True
                                    b.NumericUpDown2.Value = CDec(hidro_duzina)

                                End If
                            End If


                            If "TL" = Left(DN1, 2) Then

                                ' Same rule for a TL selected pipe, which fills GroupBox3 and
                                ' NumericUpDown4.
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton17.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton18.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton19.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton20.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton21.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton22.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton23.Checked = True

                                Else
                                    b.RadioButton24.Checked = True
                                    b.NumericUpDown4.Value = CDec(hidro_duzina)

                                End If
                            End If

                            ' This empty collection is what remains when the search fails. A
                            ' successful search replaces it with a new collection built from the
                            ' matched ids.
                            Dim myObjectIdCollection2 As New ObjectIdCollection
                            ' oTypes(1) declares two slots, indexes 0 and 1, one for each required
                            ' application name.
                            Dim oTypes(1) As TypedValue
                            ' Both filter entries are ExtendedDataRegAppName, and a selection
                            ' filter requires all of its entries. A match must therefore carry
                            ' xdata under the derived name and also under the type name chosen by
                            ' PUBLIC_SPECCIJEVI_TIP_objekta. For a selected line, the companion
                            ' must hold SolvoZa_CIJEV xdata as well.
                            oTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, sloj_za_potragu), 0)
                            ' PUBLIC_SPECCIJEVI_TIP_objekta was set to 0, 1 or 2 earlier in this
                            ' run, so exactly one of these three lines fills slot 1.
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 0 Then oTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 1 Then oTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_PROMJENA_VISINE"), 1)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 2 Then oTypes.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_VERTIKALA"), 1)
                            ' The filter is built only after both slots are set.
                            Dim oSelectionFilter As SelectionFilter = New SelectionFilter(oTypes)
                            Dim ed2 As Editor = Gssoft.Gscad.ApplicationServices.Core.application.DocumentManager.MdiActiveDocument.Editor
                            Dim es As PromptSelectionResult
                            ' SelectAll scans the whole drawing, not only the current view, and
                            ' ignores any pick-first selection.
                            es = ed2.SelectAll(oSelectionFilter)
                            ' With no match, or any status other than OK, the companion is
                            ' skipped. LINIJA_ID_f_cijev_2 stays Null, and the companion's group
                            ' is closed by the final checks unless the selected pipe already
                            ' filled it.
                            If es.Status = PromptStatus.OK Then
                                ' es.Value is read only after the OK check, when a selection set
                                ' exists.
                                Dim cijevSet3 As SelectionSet = es.Value
                                myObjectIdCollection2 = New ObjectIdCollection(cijevSet3.GetObjectIds())
                                ' When several entities match, each one overwrites
                                ' LINIJA_ID_f_cijev_2 and the presets, so the last id in the
                                ' selection set wins.
                                For Each item In myObjectIdCollection2
                                    ' Each match is opened through tr, so it follows the same
                                    ' commit or abort as the picked entity.
                                    Dim Dbx As DatabaseServices.Entity = tr.GetObject(item, OpenMode.ForWrite)
                                    Dim Dbx22 As DatabaseServices.Entity = Dbx
                                    ' Only the SolvoZa buffer of the match is read. The two filter
                                    ' names only decide which entities are found.
                                    Dim rb2 As ResultBuffer = Dbx22.GetXDataForApplication("SolvoZa")

                                    ' A match that has no "SolvoZa" xdata ends the whole command:
                                    ' the dialog is never shown, nothing is committed and
                                    ' gasi_lejere is not called. Matches already handled in this
                                    ' loop have set ids and presets, but the form is never
                                    ' displayed.
                                    If (rb2 Is Nothing) Then
                                        tr.Dispose()
                                        Exit Sub
                                    End If
                                    ' These locals are declared with initializers inside the loop
                                    ' body, so each match starts from "0" and a short buffer
                                    ' cannot inherit fields from the previous match.
                                    Dim OZNAKA_redne_koordinate As String = "0"
                                    Dim DN1_redne_koordinate As String = "0"
                                    Dim postojanje_klizne_plohe_redne_koordinate As String = "0"
                                    Dim TIP_PROFILA_redne_koordinate As String = "0"
                                    Dim hidro_duzina_redne_koordinate As String = "0"
                                    Dim postojanje_cijevi_redne_koordinate As String = "0"
                                    Dim hidro_A_i_B_redne_koordinate As String = "0"
                                    Dim DIREKTNO_ILI_redne_koordinate As String = "0"
                                    Dim sifra_fazona_redne_koordinate As String = "0"
                                    Dim sifra_lijevano_redne_koordinate As String = "0"
                                    Dim sifra_celicno_redne_koordinate As String = "0"
                                    Dim sifra_plasticno_redne_koordinate As String = "0"
                                    Dim sifra_hidro_redne_koordinate As String = "0"
                                    Dim sifra_za_salju_redne_koordinate As String = "0"
                                    Dim sifra_elektro_redne_koordinate As String = "0"
                                    Dim FID_AUTOCAD_redne_koordinate As String = "0"

                                    ' brojac2 is also reinitialised for every match, so positions
                                    ' count from the start of each buffer.
                                    Dim brojac2 As Integer = 0
                                    Dim myEnumerator2 As ResultBufferEnumerator = rb2.GetEnumerator()
                                    While myEnumerator2.MoveNext()
                                        Dim myTypeValue2 As TypedValue = myEnumerator2.Current

                                        ' Unlike the first read, index 0 is kept here, so
                                        ' OZNAKA_redne_koordinate holds the application-name
                                        ' entry.
                                        If brojac2 = 0 Then
                                            OZNAKA_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 1 Then
                                            ' Only the companion's prefix is used below. Its
                                            ' suffix is not compared with the selected pipe's.
                                            DN1_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 2 Then
                                            postojanje_klizne_plohe_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 3 Then
                                            TIP_PROFILA_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 4 Then
                                            hidro_duzina_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 5 Then
                                            postojanje_cijevi_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 6 Then
                                            hidro_A_i_B_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 7 Then
                                            DIREKTNO_ILI_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 8 Then
                                            sifra_fazona_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 9 Then
                                            sifra_lijevano_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 10 Then
                                            sifra_celicno_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 11 Then
                                            sifra_plasticno_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 12 Then
                                            sifra_hidro_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 13 Then
                                            sifra_za_salju_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 14 Then
                                            sifra_elektro_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        If brojac2 = 15 Then
                                            FID_AUTOCAD_redne_koordinate = myTypeValue2.Value.ToString
                                        End If
                                        brojac2 = brojac2 + 1
                                    End While

                                    ' Same culture rewrite as for the selected entity, so the
                                    ' companion's hidro_duzina compares and converts the same way.
                                    Dim decimal_separator_pc_test22 As Double = 0.6
                                    If Mid(decimal_separator_pc_test22.ToString, 2, 1) = "." Then
                                        ' OZNAKA_redne_koordinate holds the application name
                                        ' SolvoZa, which contains neither separator, so the
                                        ' rewrite leaves it as read.
                                        OZNAKA_redne_koordinate = OZNAKA_redne_koordinate.Replace(",", ".")
                                        DN1_redne_koordinate = DN1_redne_koordinate.Replace(",", ".")
                                        postojanje_klizne_plohe_redne_koordinate = postojanje_klizne_plohe_redne_koordinate.Replace(",", ".")
                                        TIP_PROFILA_redne_koordinate = TIP_PROFILA_redne_koordinate.Replace(",", ".")
                                        hidro_duzina_redne_koordinate = hidro_duzina_redne_koordinate.Replace(",", ".")
                                        postojanje_cijevi_redne_koordinate = postojanje_cijevi_redne_koordinate.Replace(",", ".")
                                        hidro_A_i_B_redne_koordinate = hidro_A_i_B_redne_koordinate.Replace(",", ".")
                                        DIREKTNO_ILI_redne_koordinate = DIREKTNO_ILI_redne_koordinate.Replace(",", ".")
                                        sifra_fazona_redne_koordinate = sifra_fazona_redne_koordinate.Replace(",", ".")
                                        sifra_lijevano_redne_koordinate = sifra_lijevano_redne_koordinate.Replace(",", ".")
                                        sifra_celicno_redne_koordinate = sifra_celicno_redne_koordinate.Replace(",", ".")
                                        sifra_plasticno_redne_koordinate = sifra_plasticno_redne_koordinate.Replace(",", ".")
                                        sifra_hidro_redne_koordinate = sifra_hidro_redne_koordinate.Replace(",", ".")
                                        sifra_za_salju_redne_koordinate = sifra_za_salju_redne_koordinate.Replace(",", ".")
                                        sifra_elektro_redne_koordinate = sifra_elektro_redne_koordinate.Replace(",", ".")
                                        FID_AUTOCAD_redne_koordinate = FID_AUTOCAD_redne_koordinate.Replace(",", ".")
                                    End If

                                    If Mid(decimal_separator_pc_test22.ToString, 2, 1) = "," Then
                                        OZNAKA_redne_koordinate = OZNAKA_redne_koordinate.Replace(".", ",")
                                        DN1_redne_koordinate = DN1_redne_koordinate.Replace(".", ",")
                                        postojanje_klizne_plohe_redne_koordinate = postojanje_klizne_plohe_redne_koordinate.Replace(".", ",")
                                        TIP_PROFILA_redne_koordinate = TIP_PROFILA_redne_koordinate.Replace(".", ",")
                                        hidro_duzina_redne_koordinate = hidro_duzina_redne_koordinate.Replace(".", ",")
                                        postojanje_cijevi_redne_koordinate = postojanje_cijevi_redne_koordinate.Replace(".", ",")
                                        hidro_A_i_B_redne_koordinate = hidro_A_i_B_redne_koordinate.Replace(".", ",")
                                        DIREKTNO_ILI_redne_koordinate = DIREKTNO_ILI_redne_koordinate.Replace(".", ",")
                                        sifra_fazona_redne_koordinate = sifra_fazona_redne_koordinate.Replace(".", ",")
                                        sifra_lijevano_redne_koordinate = sifra_lijevano_redne_koordinate.Replace(".", ",")
                                        sifra_celicno_redne_koordinate = sifra_celicno_redne_koordinate.Replace(".", ",")
                                        sifra_plasticno_redne_koordinate = sifra_plasticno_redne_koordinate.Replace(".", ",")
                                        sifra_hidro_redne_koordinate = sifra_hidro_redne_koordinate.Replace(".", ",")
                                        sifra_za_salju_redne_koordinate = sifra_za_salju_redne_koordinate.Replace(".", ",")
                                        sifra_elektro_redne_koordinate = sifra_elektro_redne_koordinate.Replace(".", ",")
                                        FID_AUTOCAD_redne_koordinate = FID_AUTOCAD_redne_koordinate.Replace(".", ",")
                                    End If

                                    ' Set before the preset, so the id is recorded even if the
                                    ' preset below fails.
                                    LINIJA_ID_f_cijev_2 = Dbx22.ObjectId

                                    ' The companion's own prefix decides which group it fills, not
                                    ' the selected pipe's prefix: an HL companion fills GroupBox1
                                    ' and a TL companion fills GroupBox3.
                                    If "HL" = Left(DN1_redne_koordinate, 2) Then
                                        ' These tests compare the companion's own hidro_duzina,
                                        ' not the selected pipe's.
                                        If hidro_duzina_redne_koordinate = "15" Or
                                            hidro_duzina_redne_koordinate = "20" Or
                                            hidro_duzina_redne_koordinate = "25" Or
                                            hidro_duzina_redne_koordinate = "32" Or
                                            hidro_duzina_redne_koordinate = "40" Or
                                            hidro_duzina_redne_koordinate = "50" Or
                                            hidro_duzina_redne_koordinate = "63" Then

                                            ' When the companion and the selected pipe share a
                                            ' prefix, such as two HL entries, this check replaces
                                            ' the selected pipe's earlier choice in GroupBox1.
                                            If hidro_duzina_redne_koordinate = "15" Then b.RadioButton1.Checked = True
                                            If hidro_duzina_redne_koordinate = "20" Then b.RadioButton2.Checked = True
                                            If hidro_duzina_redne_koordinate = "25" Then b.RadioButton3.Checked = True
                                            If hidro_duzina_redne_koordinate = "32" Then b.RadioButton4.Checked = True
                                            If hidro_duzina_redne_koordinate = "40" Then b.RadioButton5.Checked = True
                                            If hidro_duzina_redne_koordinate = "50" Then b.RadioButton6.Checked = True
                                            If hidro_duzina_redne_koordinate = "63" Then b.RadioButton7.Checked = True

                                        Else
                                            b.RadioButton8.Checked = True
                                            ' On a comma culture, a companion value stored as
                                            ' "12.5" has been rewritten to "12,5", so CDec gives
                                            ' 12.5 for NumericUpDown2.
                                            b.NumericUpDown2.Value = CDec(hidro_duzina_redne_koordinate)

                                        End If
                                    End If
                                    ' A companion whose prefix is neither HL nor TL, such as HT,
                                    ' still has its id stored above but presets nothing in the
                                    ' two-line case.
                                    If "TL" = Left(DN1_redne_koordinate, 2) Then
                                        If hidro_duzina_redne_koordinate = "15" Or
                                            hidro_duzina_redne_koordinate = "20" Or
                                            hidro_duzina_redne_koordinate = "25" Or
                                            hidro_duzina_redne_koordinate = "32" Or
                                            hidro_duzina_redne_koordinate = "40" Or
                                            hidro_duzina_redne_koordinate = "50" Or
                                            hidro_duzina_redne_koordinate = "63" Then

                                            ' A TL companion found for an HL selected pipe fills
                                            ' GroupBox3, so together the two cover the two groups
                                            ' the two-line branch opened.
                                            If hidro_duzina_redne_koordinate = "15" Then b.RadioButton17.Checked = True
                                            If hidro_duzina_redne_koordinate = "20" Then b.RadioButton18.Checked = True
                                            If hidro_duzina_redne_koordinate = "25" Then b.RadioButton19.Checked = True
                                            If hidro_duzina_redne_koordinate = "32" Then b.RadioButton20.Checked = True
                                            If hidro_duzina_redne_koordinate = "40" Then b.RadioButton21.Checked = True
                                            If hidro_duzina_redne_koordinate = "50" Then b.RadioButton22.Checked = True
                                            If hidro_duzina_redne_koordinate = "63" Then b.RadioButton23.Checked = True

                                        Else
                                            b.RadioButton24.Checked = True
                                            ' A failed conversion here leaves NumericUpDown4 as it
                                            ' was, while RadioButton24 stays checked.
                                            b.NumericUpDown4.Value = CDec(hidro_duzina_redne_koordinate)

                                        End If
                                    End If
                                Next
                            End If

                        End If
                        'tri linije
                        If LINIJA_BR_f_cijev = 3 Then
                            ' Same derivation as in the two-line case, done twice for the other
                            ' two members of the HL/TL/HT trio. For DN1 = "HT12" the searches are
                            ' "HL12" and "TL12". For "HL12" they are "TL12" and "HT12", and for
                            ' "TL12" they are "HL12" and "HT12".
                            Dim sloj_za_potragu_1 As String = Right(DN1, DN1.Length - 2) 'npr 20_TL
                            ' Both names start from the same suffix. Only the prefix added in
                            ' front of each differs.
                            Dim sloj_za_potragu_2 As String = Right(DN1, DN1.Length - 2) 'npr 20_TL
                            If "HL" = Left(DN1, 2) Then
                                sloj_za_potragu_1 = "TL" & sloj_za_potragu_1
                                sloj_za_potragu_2 = "HT" & sloj_za_potragu_2
                            End If
                            If "TL" = Left(DN1, 2) Then
                                sloj_za_potragu_1 = "HL" & sloj_za_potragu_1
                                sloj_za_potragu_2 = "HT" & sloj_za_potragu_2
                            End If
                            ' Any prefix other than HL, TL or HT leaves both names as the bare
                            ' suffix, so the two searches then look for the same name.
                            If "HT" = Left(DN1, 2) Then
                                sloj_za_potragu_1 = "HL" & sloj_za_potragu_1
                                sloj_za_potragu_2 = "TL" & sloj_za_potragu_2
                            End If

                            ' The selected pipe is preset once before the searches, so its group
                            ' keeps a checked radio button even when neither search finds anything.
                            If "HL" = Left(DN1, 2) Then
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton1.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton2.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton3.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton4.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton5.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton6.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton7.Checked = True

                                Else
                                    b.RadioButton8.Checked = True
                                    b.NumericUpDown2.Value = CDec(hidro_duzina)

                                End If
                            End If
                            If "TL" = Left(DN1, 2) Then
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton17.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton18.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton19.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton20.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton21.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton22.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton23.Checked = True

                                Else
                                    b.RadioButton24.Checked = True
                                    b.NumericUpDown4.Value = CDec(hidro_duzina)

                                End If
                            End If
                            ' An HT selected pipe fills the circulation group, GroupBox2, before
                            ' either search runs.
                            If "HT" = Left(DN1, 2) Then
                                If hidro_duzina = "15" Or
                                    hidro_duzina = "20" Or
                                    hidro_duzina = "25" Or
                                    hidro_duzina = "32" Or
                                    hidro_duzina = "40" Or
                                    hidro_duzina = "50" Or
                                    hidro_duzina = "63" Then

                                    If hidro_duzina = "15" Then b.RadioButton9.Checked = True
                                    If hidro_duzina = "20" Then b.RadioButton10.Checked = True
                                    If hidro_duzina = "25" Then b.RadioButton11.Checked = True
                                    If hidro_duzina = "32" Then b.RadioButton12.Checked = True
                                    If hidro_duzina = "40" Then b.RadioButton13.Checked = True
                                    If hidro_duzina = "50" Then b.RadioButton14.Checked = True
                                    If hidro_duzina = "63" Then b.RadioButton15.Checked = True

                                Else
                                    b.RadioButton16.Checked = True
                                    b.NumericUpDown3.Value = CDec(hidro_duzina)

                                End If
                            End If

                            ' One collection variable serves both three-line searches. Each
                            ' successful search replaces it with its own matched ids.
                            Dim myObjectIdCollection4 As New ObjectIdCollection
                            ' New TypedValue(1) {} is the same two-slot array that oTypes is in
                            ' the two-line case.
                            Dim oTypes2 As TypedValue() = New TypedValue(1) {}
                            ' First companion search in the three-line case; its matches go to
                            ' LINIJA_ID_f_cijev_2.
                            oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, sloj_za_potragu_1), 0)
                            ' As in the two-line search, exactly one of these three lines fills
                            ' slot 1.
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 0 Then oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 1 Then oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_PROMJENA_VISINE"), 1)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 2 Then oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_VERTIKALA"), 1)
                            Dim oSelectionFilter2 As SelectionFilter = New SelectionFilter(oTypes2)
                            Dim ed3 As Editor = Gssoft.Gscad.ApplicationServices.Core.application.DocumentManager.MdiActiveDocument.Editor
                            Dim es32 As PromptSelectionResult
                            ' The first search scans the whole drawing for entities carrying both
                            ' sloj_za_potragu_1 and the type name.
                            es32 = ed3.SelectAll(oSelectionFilter2)
                            ' A failed first search does not stop the second one. Each search
                            ' checks its own status.
                            If es32.Status = PromptStatus.OK Then
                                Dim cijevSet32 As SelectionSet = es32.Value
                                myObjectIdCollection4 = New ObjectIdCollection(cijevSet32.GetObjectIds())
                                ' Same last-match-wins rule as in the two-line case.
                                For Each item In myObjectIdCollection4
                                    ' Matches are opened through tr, like the picked entity.
                                    Dim Dbx3 As DatabaseServices.Entity = tr.GetObject(item, OpenMode.ForWrite)
                                    Dim Dbx2_1 As DatabaseServices.Entity = Dbx3
                                    Dim rb_1 As ResultBuffer = Dbx2_1.GetXDataForApplication("SolvoZa")

                                    ' Same rule as in the two-line search: a match without "SolvoZa"
                                    ' xdata ends the command before the dialog.
                                    If (rb_1 Is Nothing) Then
                                        ' Exiting here also skips the second search, the final
                                        ' group checks and the Commit.
                                        tr.Dispose()
                                        Exit Sub
                                    End If
                                    ' These locals belong to this loop body. The second search
                                    ' declares its own set with the same names in its own block.
                                    Dim OZNAKA_redne_koordinate_1 As String = "0"
                                    Dim DN1_redne_koordinate_1 As String = "0"
                                    Dim postojanje_klizne_plohe_redne_koordinate_1 As String = "0"
                                    Dim TIP_PROFILA_redne_koordinate_1 As String = "0"
                                    Dim hidro_duzina_redne_koordinate_1 As String = "0"
                                    Dim postojanje_cijevi_redne_koordinate_1 As String = "0"
                                    Dim hidro_A_i_B_redne_koordinate_1 As String = "0"
                                    Dim DIREKTNO_ILI_redne_koordinate_1 As String = "0"
                                    Dim sifra_fazona_redne_koordinate_1 As String = "0"
                                    Dim sifra_lijevano_redne_koordinate_1 As String = "0"
                                    Dim sifra_celicno_redne_koordinate_1 As String = "0"
                                    Dim sifra_plasticno_redne_koordinate_1 As String = "0"
                                    Dim sifra_hidro_redne_koordinate_1 As String = "0"
                                    Dim sifra_za_salju_redne_koordinate_1 As String = "0"
                                    Dim sifra_elektro_redne_koordinate_1 As String = "0"
                                    Dim FID_AUTOCAD_redne_koordinate_1 As String = "0"

                                    ' The position counter restarts at 0 for each match.
                                    Dim brojac2_1 As Integer = 0
                                    Dim myEnumerator2_1 As ResultBufferEnumerator = rb_1.GetEnumerator()
                                    While myEnumerator2_1.MoveNext()
                                        Dim myTypeValue2_1 As TypedValue = myEnumerator2_1.Current

                                        If brojac2_1 = 0 Then
                                            OZNAKA_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 1 Then
                                            DN1_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 2 Then
                                            postojanje_klizne_plohe_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 3 Then
                                            TIP_PROFILA_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 4 Then
                                            hidro_duzina_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 5 Then
                                            postojanje_cijevi_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 6 Then
                                            hidro_A_i_B_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 7 Then
                                            DIREKTNO_ILI_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 8 Then
                                            sifra_fazona_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 9 Then
                                            sifra_lijevano_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 10 Then
                                            sifra_celicno_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 11 Then
                                            sifra_plasticno_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 12 Then
                                            sifra_hidro_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 13 Then
                                            sifra_za_salju_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 14 Then
                                            sifra_elektro_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 15 Then
                                            FID_AUTOCAD_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        brojac2_1 = brojac2_1 + 1
                                    End While


                                    ' Same culture rewrite, applied to the first companion's
                                    ' fields.
                                    Dim decimal_separator_pc_test22_1 As Double = 0.6
                                    If Mid(decimal_separator_pc_test22_1.ToString, 2, 1) = "." Then
                                        OZNAKA_redne_koordinate_1 = OZNAKA_redne_koordinate_1.Replace(",", ".")
                                        DN1_redne_koordinate_1 = DN1_redne_koordinate_1.Replace(",", ".")
                                        postojanje_klizne_plohe_redne_koordinate_1 = postojanje_klizne_plohe_redne_koordinate_1.Replace(",", ".")
                                        TIP_PROFILA_redne_koordinate_1 = TIP_PROFILA_redne_koordinate_1.Replace(",", ".")
                                        hidro_duzina_redne_koordinate_1 = hidro_duzina_redne_koordinate_1.Replace(",", ".")
                                        postojanje_cijevi_redne_koordinate_1 = postojanje_cijevi_redne_koordinate_1.Replace(",", ".")
                                        hidro_A_i_B_redne_koordinate_1 = hidro_A_i_B_redne_koordinate_1.Replace(",", ".")
                                        DIREKTNO_ILI_redne_koordinate_1 = DIREKTNO_ILI_redne_koordinate_1.Replace(",", ".")
                                        sifra_fazona_redne_koordinate_1 = sifra_fazona_redne_koordinate_1.Replace(",", ".")
                                        sifra_lijevano_redne_koordinate_1 = sifra_lijevano_redne_koordinate_1.Replace(",", ".")
                                        sifra_celicno_redne_koordinate_1 = sifra_celicno_redne_koordinate_1.Replace(",", ".")
                                        sifra_plasticno_redne_koordinate_1 = sifra_plasticno_redne_koordinate_1.Replace(",", ".")
                                        sifra_hidro_redne_koordinate_1 = sifra_hidro_redne_koordinate_1.Replace(",", ".")
                                        sifra_za_salju_redne_koordinate_1 = sifra_za_salju_redne_koordinate_1.Replace(",", ".")
                                        sifra_elektro_redne_koordinate_1 = sifra_elektro_redne_koordinate_1.Replace(",", ".")
                                        FID_AUTOCAD_redne_koordinate_1 = FID_AUTOCAD_redne_koordinate_1.Replace(",", ".")
                                    End If

                                    If Mid(decimal_separator_pc_test22_1.ToString, 2, 1) = "," Then
                                        OZNAKA_redne_koordinate_1 = OZNAKA_redne_koordinate_1.Replace(".", ",")
                                        DN1_redne_koordinate_1 = DN1_redne_koordinate_1.Replace(".", ",")
                                        postojanje_klizne_plohe_redne_koordinate_1 = postojanje_klizne_plohe_redne_koordinate_1.Replace(".", ",")
                                        TIP_PROFILA_redne_koordinate_1 = TIP_PROFILA_redne_koordinate_1.Replace(".", ",")
                                        hidro_duzina_redne_koordinate_1 = hidro_duzina_redne_koordinate_1.Replace(".", ",")
                                        postojanje_cijevi_redne_koordinate_1 = postojanje_cijevi_redne_koordinate_1.Replace(".", ",")
                                        hidro_A_i_B_redne_koordinate_1 = hidro_A_i_B_redne_koordinate_1.Replace(".", ",")
                                        DIREKTNO_ILI_redne_koordinate_1 = DIREKTNO_ILI_redne_koordinate_1.Replace(".", ",")
                                        sifra_fazona_redne_koordinate_1 = sifra_fazona_redne_koordinate_1.Replace(".", ",")
                                        sifra_lijevano_redne_koordinate_1 = sifra_lijevano_redne_koordinate_1.Replace(".", ",")
                                        sifra_celicno_redne_koordinate_1 = sifra_celicno_redne_koordinate_1.Replace(".", ",")
                                        sifra_plasticno_redne_koordinate_1 = sifra_plasticno_redne_koordinate_1.Replace(".", ",")
                                        sifra_hidro_redne_koordinate_1 = sifra_hidro_redne_koordinate_1.Replace(".", ",")
                                        sifra_za_salju_redne_koordinate_1 = sifra_za_salju_redne_koordinate_1.Replace(".", ",")
                                        sifra_elektro_redne_koordinate_1 = sifra_elektro_redne_koordinate_1.Replace(".", ",")
                                        FID_AUTOCAD_redne_koordinate_1 = FID_AUTOCAD_redne_koordinate_1.Replace(".", ",")
                                    End If
                                    ' First-search matches go to LINIJA_ID_f_cijev_2, the same
                                    ' slot the two-line search uses. With several matches, the
                                    ' last one wins.
                                    LINIJA_ID_f_cijev_2 = Dbx2_1.ObjectId

                                    ' In the three-line case the selected pipe's own preset is
                                    ' also repeated inside the companion loops for each match.
                                    ' It was already set once before the searches.
                                    If "HL" = Left(DN1, 2) Then
                                        If hidro_duzina = "15" Or
                                            hidro_duzina = "20" Or
                                            hidro_duzina = "25" Or
                                            hidro_duzina = "32" Or
                                            hidro_duzina = "40" Or
                                            hidro_duzina = "50" Or
                                            hidro_duzina = "63" Then

                                            If hidro_duzina = "15" Then b.RadioButton1.Checked = True
                                            If hidro_duzina = "20" Then b.RadioButton2.Checked = True
                                            If hidro_duzina = "25" Then b.RadioButton3.Checked = True
                                            If hidro_duzina = "32" Then b.RadioButton4.Checked = True
                                            If hidro_duzina = "40" Then b.RadioButton5.Checked = True
                                            If hidro_duzina = "50" Then b.RadioButton6.Checked = True
                                            If hidro_duzina = "63" Then b.RadioButton7.Checked = True

                                        Else
                                            b.RadioButton8.Checked = True
                                            b.NumericUpDown2.Value = CDec(hidro_duzina)

                                        End If
                                    End If
                                    If "TL" = Left(DN1, 2) Then
                                        ' A TL selected pipe is written back into GroupBox3 on
                                        ' every pass.
                                        If hidro_duzina = "15" Or
                                            hidro_duzina = "20" Or
                                            hidro_duzina = "25" Or
                                            hidro_duzina = "32" Or
                                            hidro_duzina = "40" Or
                                            hidro_duzina = "50" Or
                                            hidro_duzina = "63" Then

                                            If hidro_duzina = "15" Then b.RadioButton17.Checked = True
                                            If hidro_duzina = "20" Then b.RadioButton18.Checked = True
                                            If hidro_duzina = "25" Then b.RadioButton19.Checked = True
                                            If hidro_duzina = "32" Then b.RadioButton20.Checked = True
                                            If hidro_duzina = "40" Then b.RadioButton21.Checked = True
                                            If hidro_duzina = "50" Then b.RadioButton22.Checked = True
                                            If hidro_duzina = "63" Then b.RadioButton23.Checked = True

                                        Else
                                            b.RadioButton24.Checked = True
                                            b.NumericUpDown4.Value = CDec(hidro_duzina)

                                        End If
                                    End If
                                    ' An HT prefix maps to the circulation group: GroupBox2,
                                    ' RadioButton9..16 and NumericUpDown3.
                                    If "HT" = Left(DN1, 2) Then
                                        ' An HT selected pipe is written back into GroupBox2 on
                                        ' every pass.
                                        If hidro_duzina = "15" Or
                                            hidro_duzina = "20" Or
                                            hidro_duzina = "25" Or
                                            hidro_duzina = "32" Or
                                            hidro_duzina = "40" Or
                                            hidro_duzina = "50" Or
                                            hidro_duzina = "63" Then

                                            If hidro_duzina = "15" Then b.RadioButton9.Checked = True
                                            If hidro_duzina = "20" Then b.RadioButton10.Checked = True
                                            If hidro_duzina = "25" Then b.RadioButton11.Checked = True
                                            If hidro_duzina = "32" Then b.RadioButton12.Checked = True
                                            If hidro_duzina = "40" Then b.RadioButton13.Checked = True
                                            If hidro_duzina = "50" Then b.RadioButton14.Checked = True
                                            If hidro_duzina = "63" Then b.RadioButton15.Checked = True

                                        Else
                                            b.RadioButton16.Checked = True
                                            b.NumericUpDown3.Value = CDec(hidro_duzina)

                                        End If
                                    End If

                                    ' Each companion fills the group of its own prefix. A
                                    ' companion whose prefix equals DN1's therefore writes over
                                    ' the selected pipe's preset in the same group.
                                    If "HL" = Left(DN1_redne_koordinate_1, 2) Then
                                        If hidro_duzina_redne_koordinate_1 = "15" Or
                                            hidro_duzina_redne_koordinate_1 = "20" Or
                                            hidro_duzina_redne_koordinate_1 = "25" Or
                                            hidro_duzina_redne_koordinate_1 = "32" Or
                                            hidro_duzina_redne_koordinate_1 = "40" Or
                                            hidro_duzina_redne_koordinate_1 = "50" Or
                                            hidro_duzina_redne_koordinate_1 = "63" Then

                                            If hidro_duzina_redne_koordinate_1 = "15" Then b.RadioButton1.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "20" Then b.RadioButton2.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "25" Then b.RadioButton3.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "32" Then b.RadioButton4.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "40" Then b.RadioButton5.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "50" Then b.RadioButton6.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "63" Then b.RadioButton7.Checked = True

                                        Else
                                            b.RadioButton8.Checked = True
                                            ' On a point culture, a stored "20,5" was rewritten to
                                            ' "20.5", so CDec gives 20.5 for NumericUpDown2.
                                            b.NumericUpDown2.Value = CDec(hidro_duzina_redne_koordinate_1)

                                        End If
                                    End If
                                    ' A TL companion fills GroupBox3 and NumericUpDown4, whichever
                                    ' search found it.
                                    If "TL" = Left(DN1_redne_koordinate_1, 2) Then
                                        If hidro_duzina_redne_koordinate_1 = "15" Or
                                            hidro_duzina_redne_koordinate_1 = "20" Or
                                            hidro_duzina_redne_koordinate_1 = "25" Or
                                            hidro_duzina_redne_koordinate_1 = "32" Or
                                            hidro_duzina_redne_koordinate_1 = "40" Or
                                            hidro_duzina_redne_koordinate_1 = "50" Or
                                            hidro_duzina_redne_koordinate_1 = "63" Then

                                            If hidro_duzina_redne_koordinate_1 = "15" Then b.RadioButton17.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "20" Then b.RadioButton18.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "25" Then b.RadioButton19.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "32" Then b.RadioButton20.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "40" Then b.RadioButton21.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "50" Then b.RadioButton22.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "63" Then b.RadioButton23.Checked = True

                                        Else
                                            b.RadioButton24.Checked = True
                                            b.NumericUpDown4.Value = CDec(hidro_duzina_redne_koordinate_1)

                                        End If
                                    End If
                                    ' An HT companion fills GroupBox2 and NumericUpDown3. For an
                                    ' HL or TL selected pipe, this is how the circulation group
                                    ' gets its value.
                                    If "HT" = Left(DN1_redne_koordinate_1, 2) Then
                                        If hidro_duzina_redne_koordinate_1 = "15" Or
                                            hidro_duzina_redne_koordinate_1 = "20" Or
                                            hidro_duzina_redne_koordinate_1 = "25" Or
                                            hidro_duzina_redne_koordinate_1 = "32" Or
                                            hidro_duzina_redne_koordinate_1 = "40" Or
                                            hidro_duzina_redne_koordinate_1 = "50" Or
                                            hidro_duzina_redne_koordinate_1 = "63" Then

                                            If hidro_duzina_redne_koordinate_1 = "15" Then b.RadioButton9.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "20" Then b.RadioButton10.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "25" Then b.RadioButton11.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "32" Then b.RadioButton12.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "40" Then b.RadioButton13.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "50" Then b.RadioButton14.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "63" Then b.RadioButton15.Checked = True

                                        Else
                                            b.RadioButton16.Checked = True
                                            ' A value outside NumericUpDown3's range leaves the
                                            ' control unchanged, while RadioButton16 stays
                                            ' checked.
                                            b.NumericUpDown3.Value = CDec(hidro_duzina_redne_koordinate_1)

                                        End If
                                    End If

                                Next

                            End If

                            ' oTypes2 is reused for the second search. Both slots are rewritten
                            ' before the new filter is built, so nothing carries over from the
                            ' first search.
                            oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, sloj_za_potragu_2), 0)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 0 Then oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_CIJEV"), 1)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 1 Then oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_PROMJENA_VISINE"), 1)
                            If PUBLIC_SPECCIJEVI_TIP_objekta = 2 Then oTypes2.SetValue(New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_VERTIKALA"), 1)
                            ' A new SelectionFilter is built from the rewritten array. The first
                            ' filter is not reused.
                            oSelectionFilter2 = New SelectionFilter(oTypes2)
                            ' The editor is fetched again from the active document, as for the
                            ' first search.
                            ed3 = Gssoft.Gscad.ApplicationServices.Core.application.DocumentManager.MdiActiveDocument.Editor
                            ' The second search scans the whole drawing for entities carrying both
                            ' sloj_za_potragu_2 and the type name.
                            es32 = ed3.SelectAll(oSelectionFilter2)
                            ' This search runs after every preset from the first search, so its
                            ' matches are applied last and can replace them in a shared group.
                            If es32.Status = PromptStatus.OK Then
                                ' cijevSet32 here is a new local in this If block, separate from
                                ' the one in the first search's block.
                                Dim cijevSet32 As SelectionSet = es32.Value
                                myObjectIdCollection4 = New ObjectIdCollection(cijevSet32.GetObjectIds())
                                For Each item In myObjectIdCollection4
                                    ' Second-search matches are also opened through tr.
                                    Dim Dbx3 As DatabaseServices.Entity = tr.GetObject(item, OpenMode.ForWrite)
                                    Dim Dbx2_1 As DatabaseServices.Entity = Dbx3
                                    ' Only the SolvoZa buffer of the match is read, as in the
                                    ' first search.
                                    Dim rb_1 As ResultBuffer = Dbx2_1.GetXDataForApplication("SolvoZa")

                                    ' A match without "SolvoZa" xdata here also ends the command,
                                    ' even if the first search already found its companion.
                                    If (rb_1 Is Nothing) Then
                                        tr.Dispose()
                                        Exit Sub
                                    End If
                                    ' Fresh defaults for each match, as in the first search.
                                    Dim OZNAKA_redne_koordinate_1 As String = "0"
                                    Dim DN1_redne_koordinate_1 As String = "0"
                                    Dim postojanje_klizne_plohe_redne_koordinate_1 As String = "0"
                                    Dim TIP_PROFILA_redne_koordinate_1 As String = "0"
                                    Dim hidro_duzina_redne_koordinate_1 As String = "0"
                                    Dim postojanje_cijevi_redne_koordinate_1 As String = "0"
                                    Dim hidro_A_i_B_redne_koordinate_1 As String = "0"
                                    Dim DIREKTNO_ILI_redne_koordinate_1 As String = "0"
                                    Dim sifra_fazona_redne_koordinate_1 As String = "0"
                                    Dim sifra_lijevano_redne_koordinate_1 As String = "0"
                                    Dim sifra_celicno_redne_koordinate_1 As String = "0"
                                    Dim sifra_plasticno_redne_koordinate_1 As String = "0"
                                    Dim sifra_hidro_redne_koordinate_1 As String = "0"
                                    Dim sifra_za_salju_redne_koordinate_1 As String = "0"
                                    Dim sifra_elektro_redne_koordinate_1 As String = "0"
                                    Dim FID_AUTOCAD_redne_koordinate_1 As String = "0"

                                    ' The position counter restarts at 0 for each match.
                                    Dim brojac2_1 As Integer = 0
                                    ' Declared without a value and assigned just after the read
                                    ' loop; the separator tests read it only after that
                                    ' assignment.
                                    Dim decimal_separator_pc_test22_1 As Double
                                    Dim myEnumerator2_1 As ResultBufferEnumerator = rb_1.GetEnumerator()
                                    While myEnumerator2_1.MoveNext()
                                        Dim myTypeValue2_1 As TypedValue = myEnumerator2_1.Current

                                        If brojac2_1 = 0 Then
                                            OZNAKA_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 1 Then
                                            DN1_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 2 Then
                                            postojanje_klizne_plohe_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 3 Then
                                            TIP_PROFILA_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 4 Then
                                            hidro_duzina_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 5 Then
                                            postojanje_cijevi_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 6 Then
                                            hidro_A_i_B_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 7 Then
                                            DIREKTNO_ILI_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 8 Then
                                            sifra_fazona_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 9 Then
                                            sifra_lijevano_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 10 Then
                                            sifra_celicno_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 11 Then
                                            sifra_plasticno_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 12 Then
                                            sifra_hidro_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 13 Then
                                            sifra_za_salju_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 14 Then
                                            sifra_elektro_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        If brojac2_1 = 15 Then
                                            FID_AUTOCAD_redne_koordinate_1 = myTypeValue2_1.Value.ToString
                                        End If
                                        brojac2_1 = brojac2_1 + 1
                                    End While


                                    ' Assigned after the read loop, then used by both separator
                                    ' tests that follow.
                                    decimal_separator_pc_test22_1 = 0.6
                                    If Mid(decimal_separator_pc_test22_1.ToString, 2, 1) = "." Then
                                        OZNAKA_redne_koordinate_1 = OZNAKA_redne_koordinate_1.Replace(",", ".")
                                        DN1_redne_koordinate_1 = DN1_redne_koordinate_1.Replace(",", ".")
                                        postojanje_klizne_plohe_redne_koordinate_1 = postojanje_klizne_plohe_redne_koordinate_1.Replace(",", ".")
                                        TIP_PROFILA_redne_koordinate_1 = TIP_PROFILA_redne_koordinate_1.Replace(",", ".")
                                        hidro_duzina_redne_koordinate_1 = hidro_duzina_redne_koordinate_1.Replace(",", ".")
                                        postojanje_cijevi_redne_koordinate_1 = postojanje_cijevi_redne_koordinate_1.Replace(",", ".")
                                        hidro_A_i_B_redne_koordinate_1 = hidro_A_i_B_redne_koordinate_1.Replace(",", ".")
                                        DIREKTNO_ILI_redne_koordinate_1 = DIREKTNO_ILI_redne_koordinate_1.Replace(",", ".")
                                        sifra_fazona_redne_koordinate_1 = sifra_fazona_redne_koordinate_1.Replace(",", ".")
                                        sifra_lijevano_redne_koordinate_1 = sifra_lijevano_redne_koordinate_1.Replace(",", ".")
                                        sifra_celicno_redne_koordinate_1 = sifra_celicno_redne_koordinate_1.Replace(",", ".")
                                        sifra_plasticno_redne_koordinate_1 = sifra_plasticno_redne_koordinate_1.Replace(",", ".")
                                        sifra_hidro_redne_koordinate_1 = sifra_hidro_redne_koordinate_1.Replace(",", ".")
                                        sifra_za_salju_redne_koordinate_1 = sifra_za_salju_redne_koordinate_1.Replace(",", ".")
                                        sifra_elektro_redne_koordinate_1 = sifra_elektro_redne_koordinate_1.Replace(",", ".")
                                        FID_AUTOCAD_redne_koordinate_1 = FID_AUTOCAD_redne_koordinate_1.Replace(",", ".")
                                    End If

                                    If Mid(decimal_separator_pc_test22_1.ToString, 2, 1) = "," Then
                                        OZNAKA_redne_koordinate_1 = OZNAKA_redne_koordinate_1.Replace(".", ",")
                                        DN1_redne_koordinate_1 = DN1_redne_koordinate_1.Replace(".", ",")
                                        postojanje_klizne_plohe_redne_koordinate_1 = postojanje_klizne_plohe_redne_koordinate_1.Replace(".", ",")
                                        TIP_PROFILA_redne_koordinate_1 = TIP_PROFILA_redne_koordinate_1.Replace(".", ",")
                                        hidro_duzina_redne_koordinate_1 = hidro_duzina_redne_koordinate_1.Replace(".", ",")
                                        postojanje_cijevi_redne_koordinate_1 = postojanje_cijevi_redne_koordinate_1.Replace(".", ",")
                                        hidro_A_i_B_redne_koordinate_1 = hidro_A_i_B_redne_koordinate_1.Replace(".", ",")
                                        DIREKTNO_ILI_redne_koordinate_1 = DIREKTNO_ILI_redne_koordinate_1.Replace(".", ",")
                                        sifra_fazona_redne_koordinate_1 = sifra_fazona_redne_koordinate_1.Replace(".", ",")
                                        sifra_lijevano_redne_koordinate_1 = sifra_lijevano_redne_koordinate_1.Replace(".", ",")
                                        sifra_celicno_redne_koordinate_1 = sifra_celicno_redne_koordinate_1.Replace(".", ",")
                                        sifra_plasticno_redne_koordinate_1 = sifra_plasticno_redne_koordinate_1.Replace(".", ",")
                                        sifra_hidro_redne_koordinate_1 = sifra_hidro_redne_koordinate_1.Replace(".", ",")
                                        sifra_za_salju_redne_koordinate_1 = sifra_za_salju_redne_koordinate_1.Replace(".", ",")
                                        sifra_elektro_redne_koordinate_1 = sifra_elektro_redne_koordinate_1.Replace(".", ",")
                                        FID_AUTOCAD_redne_koordinate_1 = FID_AUTOCAD_redne_koordinate_1.Replace(".", ",")
                                    End If
                                    ' Matches of the second search go to LINIJA_ID_f_cijev_3, and
                                    ' the last match wins.
                                    LINIJA_ID_f_cijev_3 = Dbx2_1.ObjectId

                                    ' The selected pipe is preset again for each match of the
                                    ' second search, which leaves the same values as the first
                                    ' loop.
                                    If "HL" = Left(DN1, 2) Then
                                        ' A selected HL pipe is preset again into GroupBox1 with
                                        ' the same diameter as before.
                                        If hidro_duzina = "15" Or
                                            hidro_duzina = "20" Or
                                            hidro_duzina = "25" Or
                                            hidro_duzina = "32" Or
                                            hidro_duzina = "40" Or
                                            hidro_duzina = "50" Or
                                            hidro_duzina = "63" Then

                                            If hidro_duzina = "15" Then b.RadioButton1.Checked = True
                                            If hidro_duzina = "20" Then b.RadioButton2.Checked = True
                                            If hidro_duzina = "25" Then b.RadioButton3.Checked = True
                                            If hidro_duzina = "32" Then b.RadioButton4.Checked = True
                                            If hidro_duzina = "40" Then b.RadioButton5.Checked = True
                                            If hidro_duzina = "50" Then b.RadioButton6.Checked = True
                                            If hidro_duzina = "63" Then b.RadioButton7.Checked = True

                                        Else
                                            b.RadioButton8.Checked = True
                                            b.NumericUpDown2.Value = CDec(hidro_duzina)

                                        End If
                                    End If
                                    ' A selected TL pipe is preset again into GroupBox3 with the
                                    ' same diameter as before.
                                    If "TL" = Left(DN1, 2) Then
                                        If hidro_duzina = "15" Or
                                            hidro_duzina = "20" Or
                                            hidro_duzina = "25" Or
                                            hidro_duzina = "32" Or
                                            hidro_duzina = "40" Or
                                            hidro_duzina = "50" Or
                                            hidro_duzina = "63" Then

                                            If hidro_duzina = "15" Then b.RadioButton17.Checked = True
                                            If hidro_duzina = "20" Then b.RadioButton18.Checked = True
                                            If hidro_duzina = "25" Then b.RadioButton19.Checked = True
                                            If hidro_duzina = "32" Then b.RadioButton20.Checked = True
                                            If hidro_duzina = "40" Then b.RadioButton21.Checked = True
                                            If hidro_duzina = "50" Then b.RadioButton22.Checked = True
                                            If hidro_duzina = "63" Then b.RadioButton23.Checked = True

                                        Else
                                            b.RadioButton24.Checked = True
                                            b.NumericUpDown4.Value = CDec(hidro_duzina)

                                        End If
                                    End If
                                    ' A selected HT pipe is preset again into GroupBox2 with the
                                    ' same diameter as before.
                                    If "HT" = Left(DN1, 2) Then
                                        If hidro_duzina = "15" Or
                                            hidro_duzina = "20" Or
                                            hidro_duzina = "25" Or
                                            hidro_duzina = "32" Or
                                            hidro_duzina = "40" Or
                                            hidro_duzina = "50" Or
                                            hidro_duzina = "63" Then

                                            If hidro_duzina = "15" Then b.RadioButton9.Checked = True
                                            If hidro_duzina = "20" Then b.RadioButton10.Checked = True
                                            If hidro_duzina = "25" Then b.RadioButton11.Checked = True
                                            If hidro_duzina = "32" Then b.RadioButton12.Checked = True
                                            If hidro_duzina = "40" Then b.RadioButton13.Checked = True
                                            If hidro_duzina = "50" Then b.RadioButton14.Checked = True
                                            If hidro_duzina = "63" Then b.RadioButton15.Checked = True

                                        Else
                                            b.RadioButton16.Checked = True
                                            b.NumericUpDown3.Value = CDec(hidro_duzina)

                                        End If
                                    End If

                                    ' The second companion fills the group of its own prefix, in
                                    ' the same way as the first companion.
                                    If "HL" = Left(DN1_redne_koordinate_1, 2) Then
                                        ' An HL companion from the second search fills GroupBox1.
                                        ' It replaces any earlier choice there if the two share a
                                        ' container.
                                        If hidro_duzina_redne_koordinate_1 = "15" Or
                                            hidro_duzina_redne_koordinate_1 = "20" Or
                                            hidro_duzina_redne_koordinate_1 = "25" Or
                                            hidro_duzina_redne_koordinate_1 = "32" Or
                                            hidro_duzina_redne_koordinate_1 = "40" Or
                                            hidro_duzina_redne_koordinate_1 = "50" Or
                                            hidro_duzina_redne_koordinate_1 = "63" Then

                                            If hidro_duzina_redne_koordinate_1 = "15" Then b.RadioButton1.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "20" Then b.RadioButton2.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "25" Then b.RadioButton3.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "32" Then b.RadioButton4.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "40" Then b.RadioButton5.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "50" Then b.RadioButton6.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "63" Then b.RadioButton7.Checked = True

                                        Else
                                            b.RadioButton8.Checked = True
                                            b.NumericUpDown2.Value = CDec(hidro_duzina_redne_koordinate_1)

                                        End If
                                    End If
                                    ' A TL companion from the second search fills GroupBox3 and
                                    ' NumericUpDown4.
                                    If "TL" = Left(DN1_redne_koordinate_1, 2) Then
                                        If hidro_duzina_redne_koordinate_1 = "15" Or
                                            hidro_duzina_redne_koordinate_1 = "20" Or
                                            hidro_duzina_redne_koordinate_1 = "25" Or
                                            hidro_duzina_redne_koordinate_1 = "32" Or
                                            hidro_duzina_redne_koordinate_1 = "40" Or
                                            hidro_duzina_redne_koordinate_1 = "50" Or
                                            hidro_duzina_redne_koordinate_1 = "63" Then

                                            If hidro_duzina_redne_koordinate_1 = "15" Then b.RadioButton17.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "20" Then b.RadioButton18.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "25" Then b.RadioButton19.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "32" Then b.RadioButton20.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "40" Then b.RadioButton21.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "50" Then b.RadioButton22.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "63" Then b.RadioButton23.Checked = True

                                        Else
                                            b.RadioButton24.Checked = True
                                            b.NumericUpDown4.Value = CDec(hidro_duzina_redne_koordinate_1)

                                        End If
                                    End If
                                    ' An HT companion from the second search fills GroupBox2 and
                                    ' NumericUpDown3. For an HL selected pipe, this search looks
                                    ' for "HT" plus the suffix.
                                    If "HT" = Left(DN1_redne_koordinate_1, 2) Then
                                        If hidro_duzina_redne_koordinate_1 = "15" Or
                                            hidro_duzina_redne_koordinate_1 = "20" Or
                                            hidro_duzina_redne_koordinate_1 = "25" Or
                                            hidro_duzina_redne_koordinate_1 = "32" Or
                                            hidro_duzina_redne_koordinate_1 = "40" Or
                                            hidro_duzina_redne_koordinate_1 = "50" Or
                                            hidro_duzina_redne_koordinate_1 = "63" Then

                                            If hidro_duzina_redne_koordinate_1 = "15" Then b.RadioButton9.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "20" Then b.RadioButton10.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "25" Then b.RadioButton11.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "32" Then b.RadioButton12.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "40" Then b.RadioButton13.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "50" Then b.RadioButton14.Checked = True
                                            If hidro_duzina_redne_koordinate_1 = "63" Then b.RadioButton15.Checked = True

                                        Else
                                            b.RadioButton16.Checked = True
                                            ' A conversion or range failure leaves NumericUpDown3
                                            ' unchanged, while RadioButton16 stays checked.
                                            b.NumericUpDown3.Value = CDec(hidro_duzina_redne_koordinate_1)

                                        End If
                                    End If

                                Next

                            End If

                        End If

                        'ako je samo jedna linija ZATVORI VISE GROUPOVA
                        If b.RadioButton1.Checked = False And
                            b.RadioButton2.Checked = False And
                            b.RadioButton3.Checked = False And
                            b.RadioButton4.Checked = False And
                            b.RadioButton5.Checked = False And
                            b.RadioButton6.Checked = False And
                            b.RadioButton7.Checked = False And
                            b.RadioButton8.Checked = False Then
                            ' Reached when none of RadioButton1..8 was checked above, meaning
                            ' nothing preset GroupBox1. The group is then closed even if a
                            ' line-count branch opened it. The same rule closes GroupBox2 and
                            ' GroupBox3 below.
                            b.GroupBox1.Enabled = False
                        End If
                        ' Same test for RadioButton9..16, which covers every fixed and free choice
                        ' of GroupBox2.
                        If b.RadioButton9.Checked = False And
                            b.RadioButton10.Checked = False And
                            b.RadioButton11.Checked = False And
                            b.RadioButton12.Checked = False And
                            b.RadioButton13.Checked = False And
                            b.RadioButton14.Checked = False And
                            b.RadioButton15.Checked = False And
                            b.RadioButton16.Checked = False Then
                            ' Only the GroupBox's own Enabled changes. Its RadioButton children
                            ' and NumericUpDown3 keep whatever state the branches above gave them.
                            b.GroupBox2.Enabled = False
                        End If
                        ' Same test for RadioButton17..24, the choices of GroupBox3.
                        If b.RadioButton17.Checked = False And
                            b.RadioButton18.Checked = False And
                            b.RadioButton19.Checked = False And
                            b.RadioButton20.Checked = False And
                            b.RadioButton21.Checked = False And
                            b.RadioButton22.Checked = False And
                            b.RadioButton23.Checked = False And
                            b.RadioButton24.Checked = False Then
                            ' As for GroupBox2, only the GroupBox is switched, and NumericUpDown4
                            ' keeps the state set above.
                            b.GroupBox3.Enabled = False
                        End If

                        'SHOW DIALOG
                        Gssoft.Gscad.ApplicationServices.Application.ShowModelessDialog(b)


                        ' The dialog is modeless, so this commit runs as soon as the form opens,
                        ' not when the user closes it. It keeps any RegApp record registered
                        ' above. Anything the form does later happens outside this transaction.
                        tr.Commit()
                        tr.Dispose()
                    End If
                End Using
                ' With INT_GASI_LEJERE = 1, gasi_lejere runs on every prompt outcome, but only
                ' when the routine gets this far. The Exit Sub paths inside the Using skip it.
                If INT_GASI_LEJERE = 1 Then
                    ' Reached when the Using ends normally: after the dialog and Commit, or after
                    ' a layer that failed the seven-layer gate.
                    Call gasi_lejere()
                End If
            ' Cancel, Error and any other status only make the gasi_lejere call; no transaction is
            ' started for them.
            Case PromptStatus.Cancel
                If INT_GASI_LEJERE = 1 Then
                    Call gasi_lejere()
                End If
            ' A failed prompt is handled like a cancel: no entity is read and no form is created.
            Case PromptStatus.Error
                If INT_GASI_LEJERE = 1 Then
                    Call gasi_lejere()
                End If
            Case Else
                If INT_GASI_LEJERE = 1 Then
                    Call gasi_lejere()
                End If
        End Select

    End Sub

End Module
