Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Geometry
Imports GcadApp = Gssoft.Gscad.ApplicationServices.Core.Application

''' <summary>
''' One floor: name (TextBox1), height (NumericUpDown1), boundary points 1 and 2 (TextBox2/3,
''' TextBox5/6) and base point (TextBox8/9); TextBox4/7/10 are their Z, always 0. WDCADCOM2 fills
''' it for the floor at ind_public.
''' </summary>
Partial Public Class Form1_Nivo

    ''' <summary>
    ''' OK: writes the floor into the ";"-lists of every SolvoZa_INFO circle, at ind_public, or as
    ''' the last floor when Novi_nivo_int is 1 (a drawing without a circle gets one at the base
    ''' point). The palette then shows the floors again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim etaza() As String = {TextBox1.Text, NumericUpDown1.Value.ToString, TextBox2.Text, TextBox3.Text, TextBox5.Text, TextBox6.Text, TextBox8.Text, TextBox9.Text}
        Dim doc As Document = GcadApp.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim MyTypes() As TypedValue = {New TypedValue(DxfCode.Start, "Circle,"), New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO")}
        Dim res As PromptSelectionResult = doc.Editor.SelectAll(New SelectionFilter(MyTypes))
        Using doc.LockDocument
            Using tr As Transaction = db.TransactionManager.StartTransaction
                If res.Status = PromptStatus.OK Then
                    For Each id In res.Value.GetObjectIds()
                        Dim krug As Entity = tr.GetObject(id, OpenMode.ForWrite)
                        Dim stari() As TypedValue = krug.GetXDataForApplication("SolvoZa_INFO").AsArray()
                        Dim liste(7) As String
                        For i = 0 To 7
                            Dim lista As New List(Of String)(stari(i + 1).Value.ToString.Split(";"))
                            If Novi_nivo_int = 1 Then lista.Add(etaza(i)) Else lista(ind_public) = etaza(i)
                            liste(i) = String.Join(";", lista)
                        Next
                        krug.XData = info_zapis(liste)
                    Next
                ElseIf Novi_nivo_int = 1 Then
                    Dim rat As RegAppTable = tr.GetObject(db.RegAppTableId, OpenMode.ForRead)
                    If Not rat.Has("SolvoZa_INFO") Then
                        rat.UpgradeOpen()
                        Dim ratr As New RegAppTableRecord
                        ratr.Name = "SolvoZa_INFO"
                        rat.Add(ratr)
                        tr.AddNewlyCreatedDBObject(ratr, True)
                    End If
                    Dim krug As New Circle(New Point3d(Val(TextBox8.Text), Val(TextBox9.Text), 0), Vector3d.ZAxis, 1)
                    krug.SetDatabaseDefaults(db)
                    krug.Layer = "SolvoZa_SIMBOLI"
                    Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
                    Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                    ms.AppendEntity(krug)
                    tr.AddNewlyCreatedDBObject(krug, True)
                    krug.XData = info_zapis(etaza)
                End If
                tr.Commit()
            End Using
        End Using
        Me.Hide()
        mypalleteWD.ucitaj_etaze(If(Novi_nivo_int = 1, Integer.MaxValue, ind_public))
    End Sub

    ' The SolvoZa_INFO record: the eight lists, then "0" in entries 9 to 15.
    Private Function info_zapis(ByVal liste() As String) As ResultBuffer
        Dim MojData(15) As TypedValue
        MojData(0) = New TypedValue(DxfCode.ExtendedDataRegAppName, "SolvoZa_INFO")
        For i = 1 To 15
            MojData(i) = New TypedValue(DxfCode.ExtendedDataAsciiString, If(i <= 8, liste(i - 1), "0"))
        Next
        Return New ResultBuffer(MojData)
    End Function

    ' The one instance is shown again by WDCADCOM2, so closing only hides it.
    Private Sub Form1_Nivo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
