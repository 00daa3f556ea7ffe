' Reads the stored fixture data from a picked block and prepares a shared, modeless form for
' editing it. sanitarije prompts for a block reference and opens it in a transaction. It makes
' sure the SolvoZa application name is registered and reads the block's SolvoZa XData entries into
' fifteen local strings. Decimal separators in those strings are rewritten to match the current
' culture, and the second value must name one of thirteen fixture types or the command stops with
' no message. Accepted values are copied into the module's podatak*_form fields, the picked
' block's id stays in OBJECT_ID_V_SAN, and the form in frm_sanitarije is set up for that type and
' shown.
Imports System
Imports System.ComponentModel.Design.ObjectSelectorEditor
Imports System.Data.OleDb
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports Newtonsoft.Json
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.ApplicationServices.Application
Imports Gssoft.Gscad.ApplicationServices.Core
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.DatabaseServices.Filters
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.GraphicsInterface
Imports Gssoft.Gscad.Runtime
Imports System.Management
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.Geometry

Partial Module Module1_WD_INSERT

    ''' <summary>
    ''' Set to the picked block's id as soon as a block reference is opened, before its XData is
    ''' checked. It therefore changes even when the block has no SolvoZa data or an unknown type and
    ''' no form is shown.
    ''' </summary>
    Public OBJECT_ID_V_SAN As ObjectId

    ''' <summary>
    ''' Shared form instance that sanitarije configures and shows; nothing in this module creates
    ''' it. Its controls keep whatever state an earlier call left unless sanitarije overwrites them.
    ''' That is why every radio button is re-enabled before the type-specific setup.
    ''' </summary>
    Public frm_sanitarije As Form_VRSTA_SAN
    ''' <summary>
    ''' podatak1_form to podatak15_form receive the block's XData values in stored order, after
    ''' separator conversion, and only when the second value names an accepted fixture type. A
    ''' rejected block leaves the values of the last accepted block in place. Only the second, third
    ''' and tenth values steer the form setup here; the others are copied through unchanged.
    ''' </summary>
    Public podatak1_form As String
    Public podatak2_form As String
    Public podatak3_form As String
    Public podatak4_form As String
    Public podatak5_form As String
    Public podatak6_form As String
    Public podatak7_form As String
    Public podatak8_form As String
    Public podatak9_form As String
    Public podatak10_form As String
    Public podatak11_form As String
    Public podatak12_form As String
    Public podatak13_form As String
    Public podatak14_form As String
    Public podatak15_form As String


    ''' <summary>
    ''' Lets the user pick a fixture block, reads up to fifteen SolvoZa XData fields from it, and
    ''' converts decimal separators to the current culture. It then opens the shared form, locked to
    ''' that fixture type and filled with the stored values.
    ''' </summary>
    Public Sub sanitarije()
        ' Any runtime error skips only the failing statement and execution continues. A missing
        ' form therefore never stops the command; a stored value that a control rejects is caught
        ' before the form opens, so the form is not shown (and is hidden if open) for that block.
        On Error Resume Next
        ' Every local starts as "0", so a block whose XData has fewer entries keeps "0" for the
        ' missing ones. For example, five stored values leave podatak6_p through podatak15_p at
        ' "0", and that "0" in the tenth slot later selects the type's default value.
        Dim podatak1_p As String = "0"
        Dim podatak2_p As String = "0"
        Dim podatak3_p As String = "0"
        Dim podatak4_p As String = "0"
        Dim podatak5_p As String = "0"
        Dim podatak6_p As String = "0"
        Dim podatak7_p As String = "0"
        Dim podatak8_p As String = "0"
        Dim podatak9_p As String = "0"
        Dim podatak10_p As String = "0"
        Dim podatak11_p As String = "0"
        Dim podatak12_p As String = "0"
        Dim podatak13_p As String = "0"
        Dim podatak14_p As String = "0"
        Dim podatak15_p As String = "0"


        ' Works on the active drawing; the prompt, the transaction and the messages all go through
        ' this document's database and editor.
        Dim acDoc As Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim objectID_p As PromptEntityOptions
        Dim en_res As PromptEntityResult
        Dim ed As Editor = acDoc.Editor

        ' The leading line feed starts the prompt on a fresh command line, and the reject message
        ' ends with a line break so the repeated prompt is not run onto it.
        objectID_p = New PromptEntityOptions(vbLf + "Oznacite objekat :")
        objectID_p.SetRejectMessage("Niste oznacili dobar objekat:" & vbCrLf)
        ' With exact match set to True, the editor accepts only a BlockReference itself, not a
        ' class derived from it. For anything else it shows the reject message and keeps
        ' prompting.
        objectID_p.AddAllowedClass(GetType(BlockReference), True)
        ' The result's Status chooses the branch below; only OK goes on to read the block.
        en_res = ed.GetEntity(objectID_p)

        ' Proveri da li je objekat izabran

        Select Case en_res.Status

            Case PromptStatus.OK
                ' Everything read from the block happens inside this transaction, and objects
                ' opened through it are valid only until it ends.
                Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction
                    Dim acEnt_p As Entity
                    ' Opened for read only; the block itself is never modified here, only its
                    ' XData is read.
                    acEnt_p = CType(en_res.ObjectId.GetObject(OpenMode.ForRead), Entity)

                    ' With the prompt's class filter, a successful pick is always a block
                    ' reference, so this is where every OK result continues.
                    If TypeOf acEnt_p Is BlockReference Then
                        Dim blkRef As BlockReference = acEnt_p
                        OBJECT_ID_V_SAN = blkRef.ObjectId
                        ' Opened for read first and upgraded to write only when the name has to be
                        ' added, so an already registered name needs no write access.
                        Dim acRegAppTbl As RegAppTable = acTrans.GetObject(acCurDb.RegAppTableId, OpenMode.ForRead)
                        ' The SolvoZa application name is added inside this transaction. Every early
                        ' exit below disposes the transaction without committing, which rolls this
                        ' registration back. It persists only on the path that fills the form.
                        If Not acRegAppTbl.Has("SolvoZa") Then
                            acRegAppTbl.UpgradeOpen()
                            Dim acRegAppTblRec As New RegAppTableRecord
                            acRegAppTblRec.Name = "SolvoZa"
                            acRegAppTbl.Add(acRegAppTblRec)
                            ' Registering the new record with the transaction ties it to the same
                            ' commit or abort as the rest of this pass.
                            acTrans.AddNewlyCreatedDBObject(acRegAppTblRec, True)
                        End If
                        Dim rb As ResultBuffer
                        ' Returns Nothing when the block carries no XData for SolvoZa.
                        rb = acEnt_p.GetXDataForApplication("SolvoZa")
                        ' A block with no SolvoZa data opens no window and leaves the podatak*_form
                        ' values untouched.
                        If rb Is Nothing Then
                            ' The command ends here with no message, so picking a block without
                            ' SolvoZa data appears to do nothing.
                            acRegAppTbl.Dispose()
                            acTrans.Dispose()
                            Exit Sub
                        End If
                        Dim rbArray As ResultBufferEnumerator
                        ' Entries are walked in stored order, and count holds the zero-based
                        ' position of the current entry.
                        rbArray = rb.GetEnumerator()
                        Dim count As Integer = 0
                        While rbArray.MoveNext
                            Dim tVal As TypedValue = rbArray.Current
                            ' Position 0 is skipped, so the first value copied is the second
                            ' entry; in XData returned for one application, that first entry is
                            ' the application name. Entries beyond position 15 are read but
                            ' ignored, and each value becomes text whatever its stored type.
                            If count = 1 Then
                                ' Worked example: entries of the application name, "1", "WC", "2"
                                ' put "1" in podatak1_p, "WC" in podatak2_p and "2" in podatak3_p,
                                ' and the rest stay "0".
                                podatak1_p = tVal.Value.ToString
                            End If
                            If count = 2 Then
                                podatak2_p = tVal.Value.ToString
                            End If
                            If count = 3 Then
                                podatak3_p = tVal.Value.ToString
                            End If
                            If count = 4 Then
                                podatak4_p = tVal.Value.ToString
                            End If
                            If count = 5 Then
                                podatak5_p = tVal.Value.ToString
                            End If
                            If count = 6 Then
                                podatak6_p = tVal.Value.ToString
                            End If
                            If count = 7 Then
                                podatak7_p = tVal.Value.ToString
                            End If
                            If count = 8 Then
                                podatak8_p = tVal.Value.ToString
                            End If
                            If count = 9 Then
                                podatak9_p = tVal.Value.ToString
                            End If
                            If count = 10 Then
                                podatak10_p = tVal.Value.ToString
                            End If
                            If count = 11 Then
                                podatak11_p = tVal.Value.ToString
                            End If
                            If count = 12 Then
                                podatak12_p = tVal.Value.ToString
                            End If
                            If count = 13 Then
                                podatak13_p = tVal.Value.ToString
                            End If
                            If count = 14 Then
                                podatak14_p = tVal.Value.ToString
                            End If
                            If count = 15 Then
                                podatak15_p = tVal.Value.ToString
                            End If

                            ' Incremented after the checks, so the first pass sees position 0 and
                            ' no check ever sees the same position twice.
                            count = count + 1
                        End While


                        ' CHECK SEPARATOR
                        Dim B As Double = 0.6
                        ' B.ToString formats 0.6 in the current culture, so its second character
                        ' is that culture's decimal separator: "0.6" gives "." and "0,6" gives
                        ' ",". Under a dot culture every field has commas turned into dots, so
                        ' "1,5" becomes "1.5". The later CInt and CDbl calls parse with the
                        ' current culture, which is why the text must match it.
                        If Mid(B.ToString, 2, 1) = "." Then
                            podatak1_p = podatak1_p.Replace(",", ".")
                            podatak2_p = podatak2_p.Replace(",", ".")
                            podatak3_p = podatak3_p.Replace(",", ".")
                            podatak4_p = podatak4_p.Replace(",", ".")
                            podatak5_p = podatak5_p.Replace(",", ".")
                            podatak6_p = podatak6_p.Replace(",", ".")
                            podatak7_p = podatak7_p.Replace(",", ".")
                            podatak8_p = podatak8_p.Replace(",", ".")
                            podatak9_p = podatak9_p.Replace(",", ".")
                            podatak10_p = podatak10_p.Replace(",", ".")
                            podatak11_p = podatak11_p.Replace(",", ".")
                            podatak12_p = podatak12_p.Replace(",", ".")
                            podatak13_p = podatak13_p.Replace(",", ".")
                            podatak14_p = podatak14_p.Replace(",", ".")
                            podatak15_p = podatak15_p.Replace(",", ".")
                        End If
                        ' Comma culture: "2.5" becomes "2,5". At most one of the two blocks runs,
                        ' since the character cannot be both. Under any other separator neither
                        ' runs and the values stay as stored. The replacement touches all fifteen
                        ' fields, text fields included.
                        If Mid(B.ToString, 2, 1) = "," Then
                            podatak1_p = podatak1_p.Replace(".", ",")
                            podatak2_p = podatak2_p.Replace(".", ",")
                            podatak3_p = podatak3_p.Replace(".", ",")
                            podatak4_p = podatak4_p.Replace(".", ",")
                            podatak5_p = podatak5_p.Replace(".", ",")
                            podatak6_p = podatak6_p.Replace(".", ",")
                            podatak7_p = podatak7_p.Replace(".", ",")
                            podatak8_p = podatak8_p.Replace(".", ",")
                            podatak9_p = podatak9_p.Replace(".", ",")
                            podatak10_p = podatak10_p.Replace(".", ",")
                            podatak11_p = podatak11_p.Replace(".", ",")
                            podatak12_p = podatak12_p.Replace(".", ",")
                            podatak13_p = podatak13_p.Replace(".", ",")
                            podatak14_p = podatak14_p.Replace(".", ",")
                            podatak15_p = podatak15_p.Replace(".", ",")
                        End If
                        ' Thirteen accepted fixture types; the exact, case-sensitive text of the
                        ' second value must match one of them. Anything else ends the command with
                        ' no message and no commit, so the podatak*_form fields keep their earlier
                        ' values. That includes the "0" left when the XData has fewer than three
                        ' entries.
                        If podatak2_p = "WC" Or podatak2_p = "PISOAR" Or podatak2_p = "BIDE" Or podatak2_p = "TUS" Or podatak2_p = "KADA" Or podatak2_p = "JAKUZZI" Or podatak2_p = "UMIVAONIK" Or podatak2_p = "VES_MASINA" Or podatak2_p = "SUD_MASINA" Or podatak2_p = "SUDOPER" Or podatak2_p = "TROCADERO" Or podatak2_p = "HOLENDER" Or podatak2_p = "BOJLER" Then
                            'nista
                        Else
                            acEnt_p.Dispose()
                            acRegAppTbl.Dispose()
                            acTrans.Dispose()
                            Exit Sub
                        End If

                        ' Reached only after the type check passes, so these module fields are
                        ' written only for an accepted block, and already in the current culture's
                        ' separator.
                        podatak1_form = podatak1_p
                        podatak2_form = podatak2_p
                        podatak3_form = podatak3_p
                        podatak4_form = podatak4_p
                        podatak5_form = podatak5_p
                        podatak6_form = podatak6_p
                        podatak7_form = podatak7_p
                        podatak8_form = podatak8_p
                        podatak9_form = podatak9_p
                        podatak10_form = podatak10_p
                        podatak11_form = podatak11_p
                        podatak12_form = podatak12_p
                        podatak13_form = podatak13_p
                        podatak14_form = podatak14_p
                        podatak15_form = podatak15_p
                        acRegAppTbl.Dispose()
                        ' Committing keeps the SolvoZa registration if it was added above.
                        acTrans.Commit()
                        acTrans.Dispose()
                    End If
                End Using
                ' Clears any error raised and skipped while reading the block, so the check before
                ' the form opens reflects only failures from setting the form's controls. Without
                ' it, an earlier ignored error would keep the form hidden even for valid data.
                Err.Clear()
                ' Every radio button is re-enabled first because the form instance is reused. Each
                ' type branch below then disables the buttons that do not apply. Without this
                ' reset, a block of a new type would inherit the disabled set from the previous
                ' call.
                frm_sanitarije.RadioButton1.Enabled = True
                frm_sanitarije.RadioButton2.Enabled = True
                frm_sanitarije.RadioButton3.Enabled = True
                frm_sanitarije.RadioButton4.Enabled = True
                frm_sanitarije.RadioButton5.Enabled = True
                frm_sanitarije.RadioButton6.Enabled = True
                frm_sanitarije.RadioButton7.Enabled = True
                frm_sanitarije.RadioButton8.Enabled = True
                frm_sanitarije.RadioButton9.Enabled = True
                frm_sanitarije.RadioButton10.Enabled = True
                frm_sanitarije.RadioButton11.Enabled = True
                frm_sanitarije.RadioButton12.Enabled = True
                frm_sanitarije.RadioButton13.Enabled = True
                ' Each accepted type owns the radio button and count control whose index is its
                ' place in the list checked above, from WC at 1 to BOJLER at 13. All but BOJLER
                ' also own a control at that index plus 13 for the tenth value; WC uses
                ' RadioButton1, NumericUpDown1 and NumericUpDown14. The branches are separate Ifs,
                ' but only one can match. WC leaves only its own radio button enabled.
                If podatak2_p = "WC" Then
                    frm_sanitarije.RadioButton1.Checked = True
                    frm_sanitarije.RadioButton1.Enabled = True
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False

                    ' CInt rounds half to even: "2.5" gives 2 and "3.5" gives 4. A value outside
                    ' the control's Minimum or Maximum throws, and the check before the form opens
                    ' keeps the form from being shown.
                    frm_sanitarije.NumericUpDown1.Value = CInt(podatak3_p)
                    ' Only the exact text "0" picks the default of 0.25, which is also what a
                    ' block with no tenth value gives. Any other text is parsed by CDbl in the
                    ' current culture. A value the control rejects raises the error checked before
                    ' the form opens.
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown14.Value = CDec(0.25)
                    Else
                        ' CDbl returns a Double that is converted implicitly to the control's
                        ' Decimal Value; for example "1,5" under a comma culture gives 1.5.
                        frm_sanitarije.NumericUpDown14.Value = CDbl(podatak10_p)
                    End If
                End If
                ' Same pattern as WC on the second index: only RadioButton2 stays enabled,
                ' NumericUpDown2 takes the third value and NumericUpDown15 the tenth, with the
                ' same 0.25 default.
                If podatak2_p = "PISOAR" Then
                    frm_sanitarije.RadioButton2.Checked = True
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = True
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False

                    frm_sanitarije.NumericUpDown2.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown15.Value = CDec(0.25)
                    Else
                        frm_sanitarije.NumericUpDown15.Value = CDbl(podatak10_p)
                    End If
                End If
                ' BIDE enables the six buttons it shares with KADA, JAKUZZI, UMIVAONIK, SUDOPER
                ' and TROCADERO (3, 5, 6, 7, 10 and 11), so the form can switch among those types.
                ' Its own button is checked after the enabled states are set, and its tenth-value
                ' default is 0.25.
                If podatak2_p = "BIDE" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = True
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = True
                    frm_sanitarije.RadioButton6.Enabled = True
                    frm_sanitarije.RadioButton7.Enabled = True
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = True
                    frm_sanitarije.RadioButton11.Enabled = True
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton3.Checked = True
                    frm_sanitarije.NumericUpDown3.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown16.Value = CDec(0.25)
                    Else
                        frm_sanitarije.NumericUpDown16.Value = CDbl(podatak10_p)
                    End If
                End If
                ' TUS is locked to its own button 4, like WC and PISOAR, and its tenth-value
                ' control NumericUpDown17 defaults to 1.
                If podatak2_p = "TUS" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = True
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton4.Checked = True
                    frm_sanitarije.NumericUpDown4.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown17.Value = CDec(1)
                    Else
                        frm_sanitarije.NumericUpDown17.Value = CDbl(podatak10_p)
                    End If
                End If
                ' KADA uses the same six-button group as BIDE, checks button 5 and defaults the
                ' tenth value to 1 in NumericUpDown18.
                If podatak2_p = "KADA" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = True
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = True
                    frm_sanitarije.RadioButton6.Enabled = True
                    frm_sanitarije.RadioButton7.Enabled = True
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = True
                    frm_sanitarije.RadioButton11.Enabled = True
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton5.Checked = True
                    frm_sanitarije.NumericUpDown5.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown18.Value = CDec(1)
                    Else
                        frm_sanitarije.NumericUpDown18.Value = CDbl(podatak10_p)
                    End If
                End If
                ' JAKUZZI uses the same six-button group, checks button 6 and defaults the tenth
                ' value to 1 in NumericUpDown19.
                If podatak2_p = "JAKUZZI" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = True
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = True
                    frm_sanitarije.RadioButton6.Enabled = True
                    frm_sanitarije.RadioButton7.Enabled = True
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = True
                    frm_sanitarije.RadioButton11.Enabled = True
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton6.Checked = True
                    frm_sanitarije.NumericUpDown6.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown19.Value = CDec(1)
                    Else
                        frm_sanitarije.NumericUpDown19.Value = CDbl(podatak10_p)
                    End If
                End If
                ' UMIVAONIK uses the same six-button group, checks button 7 and is the only type
                ' in that group whose tenth-value default is 0.5.
                If podatak2_p = "UMIVAONIK" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = True
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = True
                    frm_sanitarije.RadioButton6.Enabled = True
                    frm_sanitarije.RadioButton7.Enabled = True
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = True
                    frm_sanitarije.RadioButton11.Enabled = True
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False

                    frm_sanitarije.RadioButton7.Checked = True
                    frm_sanitarije.NumericUpDown7.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown20.Value = CDec(0.5)
                    Else
                        frm_sanitarije.NumericUpDown20.Value = CDbl(podatak10_p)
                    End If
                End If
                ' VES_MASINA enables the three buttons it shares with SUD_MASINA and HOLENDER (8,
                ' 9 and 12), checks button 8 and defaults the tenth value to 1.5 in
                ' NumericUpDown21.
                If podatak2_p = "VES_MASINA" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = True
                    frm_sanitarije.RadioButton9.Enabled = True
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = True
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton8.Checked = True
                    frm_sanitarije.NumericUpDown8.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown21.Value = CDec(1.5)
                    Else
                        frm_sanitarije.NumericUpDown21.Value = CDbl(podatak10_p)
                    End If
                End If
                ' SUD_MASINA uses the same three-button group, checks button 9 and defaults the
                ' tenth value to 1.5 in NumericUpDown22.
                If podatak2_p = "SUD_MASINA" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = True
                    frm_sanitarije.RadioButton9.Enabled = True
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = True
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton9.Checked = True
                    frm_sanitarije.NumericUpDown9.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown22.Value = CDec(1.5)
                    Else
                        frm_sanitarije.NumericUpDown22.Value = CDbl(podatak10_p)
                    End If
                End If
                ' SUDOPER returns to the six-button group of BIDE, checks button 10 and defaults
                ' the tenth value to 1 in NumericUpDown23.
                If podatak2_p = "SUDOPER" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = True
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = True
                    frm_sanitarije.RadioButton6.Enabled = True
                    frm_sanitarije.RadioButton7.Enabled = True
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = True
                    frm_sanitarije.RadioButton11.Enabled = True
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton10.Checked = True
                    frm_sanitarije.NumericUpDown10.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown23.Value = CDec(1)
                    Else
                        frm_sanitarije.NumericUpDown23.Value = CDbl(podatak10_p)
                    End If
                End If
                ' TROCADERO uses the same six-button group, checks button 11 and defaults the
                ' tenth value to 1 in NumericUpDown24.
                If podatak2_p = "TROCADERO" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = True
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = True
                    frm_sanitarije.RadioButton6.Enabled = True
                    frm_sanitarije.RadioButton7.Enabled = True
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = True
                    frm_sanitarije.RadioButton11.Enabled = True
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton11.Checked = True
                    frm_sanitarije.NumericUpDown11.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown24.Value = CDec(1)
                    Else
                        frm_sanitarije.NumericUpDown24.Value = CDbl(podatak10_p)
                    End If
                End If
                ' HOLENDER uses the three-button group with VES_MASINA and SUD_MASINA, checks
                ' button 12 and has the largest tenth-value default, 2.5, in NumericUpDown25.
                If podatak2_p = "HOLENDER" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = True
                    frm_sanitarije.RadioButton9.Enabled = True
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = True
                    frm_sanitarije.RadioButton13.Enabled = False
                    frm_sanitarije.RadioButton12.Checked = True
                    frm_sanitarije.NumericUpDown12.Value = CInt(podatak3_p)
                    If podatak10_p = "0" Then
                        frm_sanitarije.NumericUpDown25.Value = CDec(2.5)
                    Else
                        frm_sanitarije.NumericUpDown25.Value = CDbl(podatak10_p)
                    End If
                End If
                ' Only button 13 stays enabled and only the third value is loaded. The tenth value
                ' is still copied to podatak10_form, but no control here receives it.
                If podatak2_p = "BOJLER" Then
                    frm_sanitarije.RadioButton1.Enabled = False
                    frm_sanitarije.RadioButton2.Enabled = False
                    frm_sanitarije.RadioButton3.Enabled = False
                    frm_sanitarije.RadioButton4.Enabled = False
                    frm_sanitarije.RadioButton5.Enabled = False
                    frm_sanitarije.RadioButton6.Enabled = False
                    frm_sanitarije.RadioButton7.Enabled = False
                    frm_sanitarije.RadioButton8.Enabled = False
                    frm_sanitarije.RadioButton9.Enabled = False
                    frm_sanitarije.RadioButton10.Enabled = False
                    frm_sanitarije.RadioButton11.Enabled = False
                    frm_sanitarije.RadioButton12.Enabled = False
                    frm_sanitarije.RadioButton13.Enabled = True
                    frm_sanitarije.RadioButton13.Checked = True
                    frm_sanitarije.NumericUpDown13.Value = CInt(podatak3_p)
                End If
                ' Catches a failure from any control assignment above, such as CInt on a
                ' non-numeric third value or a number outside a control's range. Settings made
                ' before the failure stay on the form. By this point the values have already been
                ' copied to the podatak*_form fields and the transaction committed.
                If Err.Number <> 0 Then
                    ed.WriteMessage(vbLf & "Podaci objekta nisu ispravni.")
                    frm_sanitarije.Hide()
                    Exit Sub
                End If
                ' Modeless, so the command returns at once while the form stays open and the
                ' drawing remains usable. OBJECT_ID_V_SAN and the podatak*_form fields keep this
                ' block's values after the method ends.
                Gssoft.Gscad.ApplicationServices.Application.ShowModelessDialog(frm_sanitarije)

            ' Cancel and Error end the command with no message. With no Case Else, any other
            ' status also passes through without doing anything.
            Case PromptStatus.Cancel
                Exit Sub
            Case PromptStatus.Error
                Exit Sub
        End Select


    End Sub

End Module
