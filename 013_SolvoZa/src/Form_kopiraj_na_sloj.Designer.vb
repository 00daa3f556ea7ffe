<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_kopiraj_na_sloj
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Location = New System.Drawing.Point(10, 10)
        Me.DataGridView1.Size = New System.Drawing.Size(300, 240)
        Me.DataGridView1.Columns.Add(New System.Windows.Forms.DataGridViewCheckBoxColumn() With {.Name = "Column1", .HeaderText = "", .Width = 30})
        Me.DataGridView1.Columns.Add("Column2", "Etaža")
        Me.Controls.Add(Me.DataGridView1)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(10, 256)
        Me.Button1.Size = New System.Drawing.Size(300, 28)
        Me.Button1.Text = "Kopiraj"
        Me.Controls.Add(Me.Button1)
        Me.ClientSize = New System.Drawing.Size(320, 295)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kopiraj na etaže"
    End Sub

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
