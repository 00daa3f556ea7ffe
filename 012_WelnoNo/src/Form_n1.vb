Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices

''' <summary>
''' The storey dialog that ISSCADCOM2 fills and shows. Saving writes the storey back into the
''' eight lists of every ISScad_INFO circle (name, level, then the x and y of the three points) at
''' ind_public, or adds it at the end when Novi_nivo_int is set, and shows it in the palette row.
''' </summary>
Public Class Form_n1

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' The z boxes (4, 7 and 10) are not stored: the lists hold x and y only.
        Dim etaza() As String = {TextBox1.Text, NumericUpDown1.Value.ToString(), TextBox2.Text, TextBox3.Text, TextBox5.Text, TextBox6.Text, TextBox8.Text, TextBox9.Text}
        Dim Dok As Document = Application.DocumentManager.MdiActiveDocument

        Using Dok.LockDocument
            Using Trans As Transaction = Dok.Database.TransactionManager.StartTransaction()
                Dim AcTypValBuff() As TypedValue = {New TypedValue(DxfCode.Start, "Circle,"), New TypedValue(DxfCode.ExtendedDataRegAppName, "ISScad_INFO")}
                Dim btres As PromptSelectionResult = Dok.Editor.SelectAll(New SelectionFilter(AcTypValBuff))
                If btres.Status = PromptStatus.OK Then
                    For Each id As ObjectId In btres.Value.GetObjectIds()
                        Dim ent As Entity = Trans.GetObject(id, OpenMode.ForWrite)
                        Dim stari() As TypedValue = ent.GetXDataForApplication("ISScad_INFO").AsArray()
                        Dim novi As New List(Of TypedValue) From {stari(0)}
                        For i = 1 To 8
                            Dim lista As New List(Of String)
                            If i < stari.Length AndAlso stari(i).Value.ToString() <> "" Then lista.AddRange(stari(i).Value.ToString().Split(";"c))
                            If Novi_nivo_int <> 0 Then
                                lista.Add(etaza(i - 1))
                            Else
                                lista(ind_public) = etaza(i - 1)
                            End If
                            novi.Add(New TypedValue(DxfCode.ExtendedDataAsciiString, String.Join(";", lista)))
                        Next
                        ' Items 9 to 15 are written as "0", as the storey moves write them.
                        For i = 9 To 15
                            novi.Add(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"))
                        Next
                        ent.XData = New ResultBuffer(novi.ToArray())
                    Next
                End If
                Trans.Commit()
            End Using
        End Using

        If Novi_nivo_int <> 0 Then
            mypalleteWD.ListView1.Items.Add(New ListViewItem({mypalleteWD.ListView1.Items.Count.ToString(), etaza(0), etaza(1)}))
        Else
            mypalleteWD.ListView1.Items(ind_public).SubItems(1).Text = etaza(0)
            mypalleteWD.ListView1.Items(ind_public).SubItems(2).Text = etaza(1)
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

End Class
