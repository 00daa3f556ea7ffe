<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Control1_Nivo
    Inherits System.Windows.Forms.UserControl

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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Location = New System.Drawing.Point(5, 5)
        Me.ListView1.Size = New System.Drawing.Size(250, 120)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.MultiSelect = False
        Me.ListView1.Columns.Add("#", 30)
        Me.ListView1.Columns.Add("Etaža", 140)
        Me.ListView1.Columns.Add("Visina", 70)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(5, 130)
        Me.Button1.Size = New System.Drawing.Size(120, 25)
        Me.Button1.Text = "Izmijeni etažu"
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(130, 130)
        Me.Button2.Size = New System.Drawing.Size(120, 25)
        Me.Button2.Text = "Etaža gore"
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(5, 157)
        Me.Button3.Size = New System.Drawing.Size(120, 25)
        Me.Button3.Text = "Etaža dolje"
        Me.Button4.Name = "Button4"
        Me.Button4.Location = New System.Drawing.Point(130, 157)
        Me.Button4.Size = New System.Drawing.Size(120, 25)
        Me.Button4.Text = "Obriši etažu"
        Me.Button5.Name = "Button5"
        Me.Button5.Location = New System.Drawing.Point(5, 184)
        Me.Button5.Size = New System.Drawing.Size(120, 25)
        Me.Button5.Text = "Kopiraj na etaže"
        Me.Button6.Name = "Button6"
        Me.Button6.Location = New System.Drawing.Point(130, 184)
        Me.Button6.Size = New System.Drawing.Size(120, 25)
        Me.Button6.Text = "Pomakni objekte"
        Me.Button7.Name = "Button7"
        Me.Button7.Location = New System.Drawing.Point(5, 211)
        Me.Button7.Size = New System.Drawing.Size(120, 25)
        Me.Button7.Text = "Tekst cijevi"
        Me.Button8.Name = "Button8"
        Me.Button8.Location = New System.Drawing.Point(130, 211)
        Me.Button8.Size = New System.Drawing.Size(120, 25)
        Me.Button8.Text = "Promjer cijevi"
        Me.Button9.Name = "Button9"
        Me.Button9.Location = New System.Drawing.Point(5, 238)
        Me.Button9.Size = New System.Drawing.Size(120, 25)
        Me.Button9.Text = "Sanitarni element"
        Me.Button10.Name = "Button10"
        Me.Button10.Location = New System.Drawing.Point(130, 238)
        Me.Button10.Size = New System.Drawing.Size(120, 25)
        Me.Button10.Text = "Proračun protoka"
        Me.Button11.Name = "Button11"
        Me.Button11.Location = New System.Drawing.Point(5, 265)
        Me.Button11.Size = New System.Drawing.Size(120, 25)
        Me.Button11.Text = "Brojač"
        Me.Button12.Name = "Button12"
        Me.Button12.Location = New System.Drawing.Point(130, 265)
        Me.Button12.Size = New System.Drawing.Size(120, 25)
        Me.Button12.Text = "3D model"
        Me.Button13.Name = "Button13"
        Me.Button13.Location = New System.Drawing.Point(5, 292)
        Me.Button13.Size = New System.Drawing.Size(120, 25)
        Me.Button13.Text = "3D s lukovima"
        Me.Button27.Name = "Button27"
        Me.Button27.Location = New System.Drawing.Point(130, 292)
        Me.Button27.Size = New System.Drawing.Size(120, 25)
        Me.Button27.Text = "Kraj crtanja"
        Me.Button27.Enabled = False
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(5, 324)
        Me.GroupBox1.Size = New System.Drawing.Size(250, 45)
        Me.GroupBox1.Text = "Profil"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(10, 18)
        Me.RadioButton1.Size = New System.Drawing.Size(70, 22)
        Me.RadioButton1.Text = "SAN"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(90, 18)
        Me.RadioButton2.Size = New System.Drawing.Size(70, 22)
        Me.RadioButton2.Text = "TEH"
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(170, 18)
        Me.RadioButton3.Size = New System.Drawing.Size(70, 22)
        Me.RadioButton3.Text = "HID"
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.RadioButton1.Checked = True
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(5, 374)
        Me.CheckBox1.Size = New System.Drawing.Size(100, 22)
        Me.CheckBox1.Text = "Kut (°)"
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Location = New System.Drawing.Point(130, 374)
        Me.CheckBox2.Size = New System.Drawing.Size(120, 22)
        Me.CheckBox2.Text = "Tekst L="
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Location = New System.Drawing.Point(5, 399)
        Me.CheckBox3.Size = New System.Drawing.Size(120, 22)
        Me.CheckBox3.Text = "Tekst profila"
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Location = New System.Drawing.Point(130, 399)
        Me.CheckBox7.Size = New System.Drawing.Size(120, 22)
        Me.CheckBox7.Text = "Z = 0"
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Location = New System.Drawing.Point(5, 424)
        Me.NumericUpDown1.Size = New System.Drawing.Size(100, 22)
        Me.NumericUpDown1.DecimalPlaces = 0
        Me.NumericUpDown1.Minimum = 0
        Me.NumericUpDown1.Maximum = 360
        Me.NumericUpDown1.Value = 0
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Location = New System.Drawing.Point(5, 454)
        Me.CheckBox8.Size = New System.Drawing.Size(120, 22)
        Me.CheckBox8.Text = "Hv, v (m/s)"
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Location = New System.Drawing.Point(130, 454)
        Me.NumericUpDown2.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.Minimum = 0.1D
        Me.NumericUpDown2.Maximum = 5
        Me.NumericUpDown2.Value = 1
        Me.NumericUpDown2.Increment = 0.1D
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Location = New System.Drawing.Point(5, 479)
        Me.CheckBox9.Size = New System.Drawing.Size(120, 22)
        Me.CheckBox9.Text = "Tv, v (m/s)"
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Location = New System.Drawing.Point(130, 479)
        Me.NumericUpDown3.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown3.DecimalPlaces = 2
        Me.NumericUpDown3.Minimum = 0.1D
        Me.NumericUpDown3.Maximum = 5
        Me.NumericUpDown3.Value = 1
        Me.NumericUpDown3.Increment = 0.1D
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Location = New System.Drawing.Point(5, 504)
        Me.CheckBox10.Size = New System.Drawing.Size(120, 22)
        Me.CheckBox10.Text = "Cv, v (m/s)"
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Location = New System.Drawing.Point(130, 504)
        Me.NumericUpDown4.Size = New System.Drawing.Size(80, 22)
        Me.NumericUpDown4.DecimalPlaces = 2
        Me.NumericUpDown4.Minimum = 0.1D
        Me.NumericUpDown4.Maximum = 5
        Me.NumericUpDown4.Value = 1
        Me.NumericUpDown4.Increment = 0.1D
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Location = New System.Drawing.Point(5, 529)
        Me.CheckBox11.Size = New System.Drawing.Size(250, 22)
        Me.CheckBox11.Text = "Cv jedan profil manji"
        Me.Button14.Name = "Button14"
        Me.Button14.Location = New System.Drawing.Point(5, 556)
        Me.Button14.Size = New System.Drawing.Size(120, 25)
        Me.Button14.Text = "Cijev"
        Me.Button15.Name = "Button15"
        Me.Button15.Location = New System.Drawing.Point(130, 556)
        Me.Button15.Size = New System.Drawing.Size(120, 25)
        Me.Button15.Text = "Dvije cijevi"
        Me.Button16.Name = "Button16"
        Me.Button16.Location = New System.Drawing.Point(5, 583)
        Me.Button16.Size = New System.Drawing.Size(120, 25)
        Me.Button16.Text = "Tri cijevi"
        Me.Button17.Name = "Button17"
        Me.Button17.Location = New System.Drawing.Point(130, 583)
        Me.Button17.Size = New System.Drawing.Size(120, 25)
        Me.Button17.Text = "Ubaci san. element"
        Me.Button18.Name = "Button18"
        Me.Button18.Location = New System.Drawing.Point(5, 610)
        Me.Button18.Size = New System.Drawing.Size(120, 25)
        Me.Button18.Text = "Ubaci armaturu"
        Me.Button19.Name = "Button19"
        Me.Button19.Location = New System.Drawing.Point(130, 610)
        Me.Button19.Size = New System.Drawing.Size(120, 25)
        Me.Button19.Text = "Nova etaža"
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.CheckBox9)
        Me.Controls.Add(Me.NumericUpDown3)
        Me.Controls.Add(Me.CheckBox10)
        Me.Controls.Add(Me.NumericUpDown4)
        Me.Controls.Add(Me.CheckBox11)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button19)
        Me.Name = "Control1_Nivo"
        Me.Size = New System.Drawing.Size(260, 640)
    End Sub

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
End Class
