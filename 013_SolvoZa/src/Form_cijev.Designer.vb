<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_cijev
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.RadioButton19 = New System.Windows.Forms.RadioButton()
        Me.RadioButton20 = New System.Windows.Forms.RadioButton()
        Me.RadioButton21 = New System.Windows.Forms.RadioButton()
        Me.RadioButton22 = New System.Windows.Forms.RadioButton()
        Me.RadioButton23 = New System.Windows.Forms.RadioButton()
        Me.RadioButton24 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox1.Size = New System.Drawing.Size(140, 250)
        Me.GroupBox1.Text = "Hladna voda / hidrantska"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton1.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton1.Text = "d15"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(10, 45)
        Me.RadioButton2.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton2.Text = "d20"
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(10, 70)
        Me.RadioButton3.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton3.Text = "d25"
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Location = New System.Drawing.Point(10, 95)
        Me.RadioButton4.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton4.Text = "d32"
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Location = New System.Drawing.Point(10, 120)
        Me.RadioButton5.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton5.Text = "d40"
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Location = New System.Drawing.Point(10, 145)
        Me.RadioButton6.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton6.Text = "d50"
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Location = New System.Drawing.Point(10, 170)
        Me.RadioButton7.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton7.Text = "d63"
        Me.GroupBox1.Controls.Add(Me.RadioButton7)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Location = New System.Drawing.Point(10, 195)
        Me.RadioButton8.Size = New System.Drawing.Size(60, 22)
        Me.RadioButton8.Text = "Ostalo"
        Me.GroupBox1.Controls.Add(Me.RadioButton8)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Location = New System.Drawing.Point(10, 220)
        Me.NumericUpDown2.Size = New System.Drawing.Size(120, 22)
        Me.NumericUpDown2.DecimalPlaces = 0
        Me.NumericUpDown2.Minimum = 0
        Me.NumericUpDown2.Maximum = 2000
        Me.NumericUpDown2.Value = 0
        Me.GroupBox1.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Location = New System.Drawing.Point(160, 10)
        Me.GroupBox2.Size = New System.Drawing.Size(140, 250)
        Me.GroupBox2.Text = "Cirkulacija"
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton9.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton9.Text = "d15"
        Me.GroupBox2.Controls.Add(Me.RadioButton9)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Location = New System.Drawing.Point(10, 45)
        Me.RadioButton10.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton10.Text = "d20"
        Me.GroupBox2.Controls.Add(Me.RadioButton10)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Location = New System.Drawing.Point(10, 70)
        Me.RadioButton11.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton11.Text = "d25"
        Me.GroupBox2.Controls.Add(Me.RadioButton11)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Location = New System.Drawing.Point(10, 95)
        Me.RadioButton12.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton12.Text = "d32"
        Me.GroupBox2.Controls.Add(Me.RadioButton12)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Location = New System.Drawing.Point(10, 120)
        Me.RadioButton13.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton13.Text = "d40"
        Me.GroupBox2.Controls.Add(Me.RadioButton13)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Location = New System.Drawing.Point(10, 145)
        Me.RadioButton14.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton14.Text = "d50"
        Me.GroupBox2.Controls.Add(Me.RadioButton14)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Location = New System.Drawing.Point(10, 170)
        Me.RadioButton15.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton15.Text = "d63"
        Me.GroupBox2.Controls.Add(Me.RadioButton15)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Location = New System.Drawing.Point(10, 195)
        Me.RadioButton16.Size = New System.Drawing.Size(60, 22)
        Me.RadioButton16.Text = "Ostalo"
        Me.GroupBox2.Controls.Add(Me.RadioButton16)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Location = New System.Drawing.Point(10, 220)
        Me.NumericUpDown3.Size = New System.Drawing.Size(120, 22)
        Me.NumericUpDown3.DecimalPlaces = 0
        Me.NumericUpDown3.Minimum = 0
        Me.NumericUpDown3.Maximum = 2000
        Me.NumericUpDown3.Value = 0
        Me.GroupBox2.Controls.Add(Me.NumericUpDown3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Location = New System.Drawing.Point(310, 10)
        Me.GroupBox3.Size = New System.Drawing.Size(140, 250)
        Me.GroupBox3.Text = "Topla voda"
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.Location = New System.Drawing.Point(10, 20)
        Me.RadioButton17.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton17.Text = "d15"
        Me.GroupBox3.Controls.Add(Me.RadioButton17)
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.Location = New System.Drawing.Point(10, 45)
        Me.RadioButton18.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton18.Text = "d20"
        Me.GroupBox3.Controls.Add(Me.RadioButton18)
        Me.RadioButton19.Name = "RadioButton19"
        Me.RadioButton19.Location = New System.Drawing.Point(10, 70)
        Me.RadioButton19.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton19.Text = "d25"
        Me.GroupBox3.Controls.Add(Me.RadioButton19)
        Me.RadioButton20.Name = "RadioButton20"
        Me.RadioButton20.Location = New System.Drawing.Point(10, 95)
        Me.RadioButton20.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton20.Text = "d32"
        Me.GroupBox3.Controls.Add(Me.RadioButton20)
        Me.RadioButton21.Name = "RadioButton21"
        Me.RadioButton21.Location = New System.Drawing.Point(10, 120)
        Me.RadioButton21.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton21.Text = "d40"
        Me.GroupBox3.Controls.Add(Me.RadioButton21)
        Me.RadioButton22.Name = "RadioButton22"
        Me.RadioButton22.Location = New System.Drawing.Point(10, 145)
        Me.RadioButton22.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton22.Text = "d50"
        Me.GroupBox3.Controls.Add(Me.RadioButton22)
        Me.RadioButton23.Name = "RadioButton23"
        Me.RadioButton23.Location = New System.Drawing.Point(10, 170)
        Me.RadioButton23.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton23.Text = "d63"
        Me.GroupBox3.Controls.Add(Me.RadioButton23)
        Me.RadioButton24.Name = "RadioButton24"
        Me.RadioButton24.Location = New System.Drawing.Point(10, 195)
        Me.RadioButton24.Size = New System.Drawing.Size(60, 22)
        Me.RadioButton24.Text = "Ostalo"
        Me.GroupBox3.Controls.Add(Me.RadioButton24)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Location = New System.Drawing.Point(10, 220)
        Me.NumericUpDown4.Size = New System.Drawing.Size(120, 22)
        Me.NumericUpDown4.DecimalPlaces = 0
        Me.NumericUpDown4.Minimum = 0
        Me.NumericUpDown4.Maximum = 2000
        Me.NumericUpDown4.Value = 0
        Me.GroupBox3.Controls.Add(Me.NumericUpDown4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(10, 270)
        Me.Button1.Size = New System.Drawing.Size(440, 28)
        Me.Button1.Text = "Primijeni"
        Me.Controls.Add(Me.Button1)
        Me.ClientSize = New System.Drawing.Size(460, 305)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Promjer cijevi"
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton21 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton22 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton23 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton24 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
