Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput

''' <summary>
''' ISSpropertiesO's form (frm_P): the settings of the picked MELREMEX object and its text.
''' Ispiši tekst writes the object's text at a picked point (a pipe's along the pipe, with its
''' length); premium, ComboBox1-3 with Button4-6 set the object's material, type of sewer and
''' producer (strings 9, 8 and 10).
''' </summary>
Public Class Form_P
    Private objekt As ObjectId

    ''' <summary>
    ''' Shows the object id with its strings podaci (podaci(0) is string 1).
    ''' </summary>
    Public Sub prikazi(ByVal id As ObjectId, ByVal podaci As String())
        objekt = id
        Label1.Text = "Objekt: " & podaci(10) & " " & podaci(6)
        ComboBox1.Text = podaci(8)
        ComboBox2.Text = podaci(7)
        ComboBox3.Text = podaci(9)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
        SetFocus(Core.Application.MainWindow.Handle)
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim rez As PromptPointResult = doc.Editor.GetPoint(vbLf & "Tocka teksta :")
        If rez.Status <> PromptStatus.OK Then Exit Sub
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim ent As Entity = tr.GetObject(objekt, OpenMode.ForRead)
                Dim podaci As String() = podaci_objekta(ent)
                Dim dijelovi As New List(Of String) From {podaci(8), podaci(6)}
                Dim kut As Double = 0
                If TypeOf ent Is Line Then
                    Dim cijev As Line = ent
                    dijelovi.Add("L=" & Format(cijev.Length, "0.00").Replace(".", ",") & " m")
                    ' Along the pipe, read from the left or from below.
                    kut = cijev.Angle
                    If kut > Math.PI / 2 AndAlso kut <= 3 * Math.PI / 2 Then kut -= Math.PI
                Else
                    dijelovi.Insert(0, podaci(10))
                End If
                dodaj_tekst(tr, String.Join(" ", dijelovi.Where(Function(d) d <> "")), rez.Value, 2, kut)
                tr.Commit()
            End Using
        End Using
        SetFocus(Core.Application.MainWindow.Handle)
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Hide()
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Postavi: the value of the combo box beside it becomes the object's material (Button4),
    ''' type of sewer (Button5) or producer (Button6).
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click, Button5.Click, Button6.Click
        Dim polje As Integer = 8
        Dim izbor As ComboBox = ComboBox1
        If sender Is Button5 Then polje = 7 : izbor = ComboBox2
        If sender Is Button6 Then polje = 9 : izbor = ComboBox3
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Using lock As DocumentLock = doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                Dim obj As DBObject = tr.GetObject(objekt, OpenMode.ForWrite)
                Dim podaci As String() = podaci_objekta(obj)
                podaci(polje) = izbor.Text
                zapisi_podatke(tr, obj, podaci)
                tr.Commit()
            End Using
        End Using
        SetFocus(Core.Application.MainWindow.Handle)
    End Sub

    ''' <summary>
    ''' Closing only hides it: frm_P is the one instance that ISSpropertiesO shows again.
    ''' </summary>
    Private Sub Form_P_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
