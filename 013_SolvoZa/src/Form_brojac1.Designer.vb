<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_brojac1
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox2.Size = New System.Drawing.Size(240, 100)
        Me.GroupBox2.Text = "Vodovod"
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(15, 20)
        Me.RadioButton3.Size = New System.Drawing.Size(200, 22)
        Me.RadioButton3.Text = "Sanitarni"
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Location = New System.Drawing.Point(15, 45)
        Me.RadioButton4.Size = New System.Drawing.Size(200, 22)
        Me.RadioButton4.Text = "Tehnološki"
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Location = New System.Drawing.Point(15, 70)
        Me.RadioButton5.Size = New System.Drawing.Size(200, 22)
        Me.RadioButton5.Text = "Hidrantski"
        Me.GroupBox2.Controls.Add(Me.RadioButton3)
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(10, 115)
        Me.GroupBox1.Size = New System.Drawing.Size(240, 75)
        Me.GroupBox1.Text = "Način brojanja"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(15, 20)
        Me.RadioButton1.Size = New System.Drawing.Size(215, 22)
        Me.RadioButton1.Text = "Tlocrtne duljine i vertikale"
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(15, 45)
        Me.RadioButton2.Size = New System.Drawing.Size(215, 22)
        Me.RadioButton2.Text = "3D duljine"
        Me.RadioButton1.Checked = True
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Location = New System.Drawing.Point(10, 195)
        Me.GroupBox3.Size = New System.Drawing.Size(240, 50)
        Me.GroupBox3.Text = "Vertikala (m po bloku)"
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Location = New System.Drawing.Point(15, 20)
        Me.NumericUpDown1.Size = New System.Drawing.Size(100, 22)
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Minimum = 0
        Me.NumericUpDown1.Maximum = 1000
        Me.NumericUpDown1.Value = 3
        Me.GroupBox3.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Location = New System.Drawing.Point(10, 250)
        Me.GroupBox4.Size = New System.Drawing.Size(240, 50)
        Me.GroupBox4.Text = "Promjena visine (m po bloku)"
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Location = New System.Drawing.Point(15, 20)
        Me.NumericUpDown2.Size = New System.Drawing.Size(100, 22)
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.Minimum = 0
        Me.NumericUpDown2.Maximum = 1000
        Me.NumericUpDown2.Value = 1
        Me.GroupBox4.Controls.Add(Me.NumericUpDown2)
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(10, 310)
        Me.Button2.Size = New System.Drawing.Size(240, 28)
        Me.Button2.Text = "Broji"
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Button2)
        Me.ClientSize = New System.Drawing.Size(260, 350)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Brojač"
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
