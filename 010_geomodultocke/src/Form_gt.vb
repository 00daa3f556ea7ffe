Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

''' <summary>
''' Draws survey points as point blocks for ESSgt (2D: every point at the Z set in NumericUpDown1)
''' and ESSgt3d (3D: the Z of each point). Button2 asks for a point file and draws its points at
''' their coordinates; without a file the points are placed by hand with the insertBlock jig and
''' numbered in turn, until the jig is cancelled.
''' </summary>
Public Class Form_gt

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "TXT Files (*.txt*)|*.txt"
        Dim iz_datoteke As Boolean = OpenFileDialog1.ShowDialog() = DialogResult.OK
        Me.Hide()
        SetFocus(Application.MainWindow.Handle)

        If iz_datoteke Then
            Dim tocke As List(Of String()) = ucitaj_tocke(OpenFileDialog1.FileName)
            If ucrtaj_3d_tocke = 0 Then tocke.ForEach(Sub(t) t(3) = Str(NumericUpDown1.Value))
            ucrtaj_tocke(tocke)
            Exit Sub
        End If

        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim n As Integer = 1
                Do
                    Dim bref As New BlockReference(Point3d.Origin, blok_tocke(tr))
                    ' An accepted point places the block; a cancelled jig ends the placing.
                    If doc.Editor.Drag(New insertBlock(bref)).Status <> Bricscad.EditorInput.PromptStatus.OK Then bref.Dispose() : Exit Do
                    Dim p As Point3d = bref.Position
                    bref.Dispose()
                    If ucrtaj_3d_tocke = 0 Then p = New Point3d(p.X, p.Y, NumericUpDown1.Value)
                    ucrtaj_tocku(tr, n, p)
                    n += 1
                Loop
                tr.Commit()
            End Using
        End Using
    End Sub
End Class
