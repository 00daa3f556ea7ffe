''' <summary>
''' The counter's table: column 0 the item, column 1 its length or count. frm_b_pub is one
''' instance that every count fills and shows again.
''' </summary>
Partial Public Class Form11

    ' Closing only hides it, so that the next count can show it again.
    Private Sub Form11_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
