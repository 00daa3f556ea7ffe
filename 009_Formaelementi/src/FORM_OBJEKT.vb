Imports System.Drawing
Imports System.Windows.Forms
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports Teigha.Geometry
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports System

Public Class Form_OBJEKT

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Vnaziv = Me.TextBox1.Text
        Dim Vprofil = Me.TextBox2.Text
        Dim Vpritisak = Me.NumericUpDown1.Value.ToString
        ' The form is hidden so the drawing can be used for picking, and it is closed at the end
        ' on every path that reaches it.
        Me.Hide()

        Dim DwgDoc As Bricscad.ApplicationServices.Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim dwg As Teigha.DatabaseServices.Database = DwgDoc.Database
        Dim ed As Editor = DwgDoc.Editor

        Using Tr As Transaction = dwg.TransactionManager.StartTransaction

            Try

                Dim selOpt As New Bricscad.EditorInput.PromptSelectionOptions()
                selOpt.MessageForRemoval = vbLf & " >>  Nista niste oznacili...."
                selOpt.MessageForAdding = vbLf & "  >>  Oznacite objekte >> "
                selOpt.AllowDuplicates = False
                ' One pick or window ends the prompt, though that single window may still catch
                ' many items.
                selOpt.SingleOnly = True

                Dim selRes As PromptSelectionResult = ed.GetSelection(selOpt)
                ' Any status other than OK leaves here without Commit, so disposing the
                ' transaction discards everything opened so far and nothing in the drawing
                ' changes.
                If selRes.Status <> PromptStatus.OK Then Exit Sub
                Dim selset As SelectionSet = selRes.Value

                Dim sOids As ObjectId() = selset.GetObjectIds
                If sOids.Length = 0 Then Exit Sub

                Dim pt As New Teigha.Geometry.Point3d(0.0, 0.0, 0.0)

                ' get BlockTable from the Database
                Dim bt As BlockTable = CType(dwg.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)

                ' Check the block name, and create it if it doesn't exist
                Dim newBlockName As String = "VS" & Timedate() & "block"

                ' A name clash is reported and the command ends without changes.
                If bt.Has(newBlockName) Then
                    ed.WriteMessage(vbLf & "Blok ""{0}"" vec postoji", newBlockName)
                    Exit Sub
                End If

                ' Create our new block table record...
                Dim colEnt As New ObjectIdCollection()
                For Each tOid As ObjectId In sOids
                    colEnt.Add(tOid)
                Next

                bt.UpgradeOpen()
                Dim btr As BlockTableRecord = New BlockTableRecord()

                ' ... and set its properties
                btr.Name = newBlockName
                ' The block origin and the reference position are both 0,0,0, so the merged items
                ' stay exactly where the originals were.
                btr.Origin = pt
                btr.BlockScaling = BlockScaling.Uniform
                btr.Explodable = True

                ' Add the new block to the block table
                bt.Add(btr)
                Tr.AddNewlyCreatedDBObject(btr, True)

                ' Create a deep clone of the entitie
                Dim map As New IdMapping()
                dwg.DeepCloneObjects(colEnt, btr.ObjectId, map, False)


                Dim col As New ObjectIdCollection()
                For Each pair As IdPair In map
                    Dim blkItem As Entity = TryCast(Tr.GetObject(pair.Value, OpenMode.ForWrite), Entity)
                    If blkItem IsNot Nothing Then

                        ' Layer 0 with colour ByBlock makes each cloned item take its layer and
                        ' colour from the block reference.
                        blkItem.Layer = "0"
                        blkItem.ColorIndex = 0 'ByBlock

                        'SET LOCK POSITION IN BLOCK useful when attributes are exploded
                        If TypeOf (blkItem) Is AttributeDefinition Then
                            Dim attDef As AttributeDefinition = blkItem
                            attDef.LockPositionInBlock = True
                        End If
                        col.Add(blkItem.ObjectId)
                    End If
                Next
                ' The clones become owned by the new block record, so the block carries the
                ' geometry while the originals are erased below.
                btr.AssumeOwnershipOf(col)


                ' Erase the original entities
                For Each blkId As Teigha.DatabaseServices.ObjectId In sOids
                    Dim blkEnt As Entity
                    blkEnt = CType(Tr.GetObject(blkId, OpenMode.ForWrite), Entity)
                    blkEnt.Erase()

                Next

                ' ************* Create new 'external' block reference ***************

                ' Get the id of our new block
                ' Create a new 'external' block reference
                Dim btrId As ObjectId = bt(newBlockName)
                Dim acBlkRef As New BlockReference(New Teigha.Geometry.Point3d(0.0, 0.0, 0.0), btrId)


                ' Add our new xdata to the block reference
                Dim rb As ResultBuffer

                ' Check that our registered application name exists in the RegAppTable
                Dim regAppTbl As RegAppTable
                regAppTbl = CType(Tr.GetObject(dwg.RegAppTableId, OpenMode.ForRead), RegAppTable)


                ' The application name must exist in the RegAppTable before xdata naming it can be
                ' attached, or setting XData fails.
                If Not regAppTbl.Has("VcadShema") Then
                    Dim regAppTblRec As RegAppTableRecord
                    regAppTbl.UpgradeOpen()
                    regAppTblRec = New RegAppTableRecord()
                    regAppTblRec.Name = "VcadShema"
                    regAppTbl.Add(regAppTblRec)
                    Tr.AddNewlyCreatedDBObject(regAppTblRec, True)

                End If

                ' Create the TypedValue array of the XData to be attached to the block reference
                Dim Xvalues(10) As TypedValue
                ' Index 0 must hold the application name. The array holds eleven entries (0 to
                ' 10), and position is the only key, so reordering changes the meaning of every
                ' stored field.
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataRegAppName), "VcadShema"), 0) 'ExtendedDataRegAppName    1001
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), Vnaziv), 1)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), Vprofil), 2)  'ExtendedDataAsciiString  1000
                ' Pressure is stored as text. The control's minimum is 1 and its default is 10,
                ' which is stored as "10".
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), Vpritisak), 3)  'ExtendedDataAsciiString  1000
                ' Slots 4 to 10 start as "NOVI" and "0" placeholders so the record always has
                ' eleven entries.
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "NOVI"), 4)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 5)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 6)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 7)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 8)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 9)  'ExtendedDataAsciiString  1000
                Xvalues.SetValue(New TypedValue(CInt(DxfCode.ExtendedDataAsciiString), "0"), 10)  'ExtendedDataAsciiString  1000

                ' Create the resultbuffer to store the XData app name and value(s)
                rb = New ResultBuffer(Xvalues)

                ' Set the ResultBuffer to our block reference's XData
                acBlkRef.XData = rb


                ' Set the block reference's position
                acBlkRef.Position = New Teigha.Geometry.Point3d(0.0, 0.0, 0.0)

                ' Set the default database settings
                acBlkRef.SetDatabaseDefaults(dwg)

                ' Add the block reference to the database
                Dim btr2 As BlockTableRecord = CType(Tr.GetObject(bt.Item(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)
                btr2.AppendEntity(acBlkRef)
                Tr.AddNewlyCreatedDBObject(acBlkRef, True)

                Tr.Commit()
            Catch ex As Teigha.Runtime.Exception
                ed.WriteMessage(vbLf + ex.Message + vbLf + ex.StackTrace)
            End Try

        End Using

        Me.Close()
    End Sub

    Private Sub Form_OBJEKT_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Form_OBJEKT_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Dim myscreen = System.Windows.Forms.Screen.FromControl(FM_Module1.myPalette)
        For Each scr As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
            If scr.ToString() = myscreen.ToString() Then
                Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                ' The "/" operator gives a Double that is rounded to an Integer. For example,
                ' 1040/2 - 199/2 = 420.5, which becomes 420 under banker's rounding.
                Dim y As Integer = scr.WorkingArea.Height / 2 - Me.Height / 2
                Dim x As Integer = scr.WorkingArea.Width / 2 - Me.Width / 2
                Me.Location = scr.WorkingArea.Location + New System.Drawing.Point(x, y)
                Exit For
            End If
        Next
        ' With the control box hidden, the Odustani button is the only way out.
        ControlBox = False
    End Sub
End Class
