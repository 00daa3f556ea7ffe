<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Paleta1
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    'The controls that the palette's code uses: the storey list and its tools, the drawing
    'tools, the calculation settings and, behind CheckBox3, the 3D fittings.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button34 = New GumbObjekta()
        Me.Button39 = New GumbObjekta()
        Me.Button42 = New GumbObjekta()
        Me.Button35 = New GumbObjekta()
        Me.Button40 = New GumbObjekta()
        Me.Button43 = New GumbObjekta()
        Me.Button44 = New GumbObjekta()
        Me.Button45 = New GumbObjekta()
        Me.Button36 = New GumbObjekta()
        Me.Button41 = New GumbObjekta()
        Me.Button48 = New GumbObjekta()
        Me.Button49 = New GumbObjekta()
        Me.Button50 = New GumbObjekta()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button47 = New System.Windows.Forms.Button()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(8, 4)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(120, 20)
        Me.CheckBox3.Text = "3D objekti"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Etaže"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ListView1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 42)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(268, 210)
        Me.GroupBox1.Text = "Etaže"
        '
        'ListView1
        '
        Me.ListView1.Columns.Add("#", 30)
        Me.ListView1.Columns.Add("Etaža", 130)
        Me.ListView1.Columns.Add("Kota", 80)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(6, 18)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(256, 110)
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 132)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(62, 24)
        Me.Button1.Text = "Dodaj"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(70, 132)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(62, 24)
        Me.Button2.Text = "Izmijeni"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(134, 132)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(62, 24)
        Me.Button3.Text = "Gore"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(198, 132)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(62, 24)
        Me.Button4.Text = "Dolje"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(6, 158)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(62, 24)
        Me.Button5.Text = "Obriši"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(70, 158)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(62, 24)
        Me.Button6.Text = "Osvježi"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(134, 158)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(62, 24)
        Me.Button7.Text = "Serijski"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(6, 184)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(256, 20)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 256)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Alati"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button8)
        Me.GroupBox2.Controls.Add(Me.Button9)
        Me.GroupBox2.Controls.Add(Me.Button10)
        Me.GroupBox2.Controls.Add(Me.Button11)
        Me.GroupBox2.Controls.Add(Me.Button12)
        Me.GroupBox2.Controls.Add(Me.Button13)
        Me.GroupBox2.Controls.Add(Me.Button14)
        Me.GroupBox2.Controls.Add(Me.Button15)
        Me.GroupBox2.Controls.Add(Me.Button16)
        Me.GroupBox2.Controls.Add(Me.Button17)
        Me.GroupBox2.Controls.Add(Me.Button18)
        Me.GroupBox2.Controls.Add(Me.Button19)
        Me.GroupBox2.Controls.Add(Me.Button20)
        Me.GroupBox2.Controls.Add(Me.Button21)
        Me.GroupBox2.Controls.Add(Me.Button22)
        Me.GroupBox2.Controls.Add(Me.Button23)
        Me.GroupBox2.Controls.Add(Me.Button24)
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.GroupBox2.Controls.Add(Me.RadioButton6)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 272)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(268, 206)
        Me.GroupBox2.Text = "Alati"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(6, 18)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(62, 24)
        Me.Button8.Text = "Postavke"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(70, 18)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(62, 24)
        Me.Button9.Text = "Linija"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(134, 18)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(62, 24)
        Me.Button10.Text = "Cijev"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(198, 18)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(62, 24)
        Me.Button11.Text = "Objekt"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(6, 44)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(62, 24)
        Me.Button12.Text = "Odvod"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(70, 44)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(62, 24)
        Me.Button13.Text = "V. grupa"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(134, 44)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(62, 24)
        Me.Button14.Text = "Tekst"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(198, 44)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(62, 24)
        Me.Button15.Text = "Shema"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(6, 70)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(62, 24)
        Me.Button16.Text = "Odznači"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(70, 70)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(62, 24)
        Me.Button17.Text = "Brojač"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(134, 70)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(62, 24)
        Me.Button18.Text = "Sanitarije"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(198, 70)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(62, 24)
        Me.Button19.Text = "Aut. oznake"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(6, 96)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(62, 24)
        Me.Button20.Text = "Oznaka"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(70, 96)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(62, 24)
        Me.Button21.Text = "Pomakni"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(134, 96)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(62, 24)
        Me.Button22.Text = "Obriši"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(198, 96)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(62, 24)
        Me.Button23.Text = "Kopiraj"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(6, 122)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(62, 24)
        Me.Button24.Text = "Na etaže"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(6, 150)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(56, 20)
        Me.RadioButton4.Text = "110"
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(64, 150)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(50, 20)
        Me.RadioButton5.Text = "50"
        '
        'RadioButton6
        '
        Me.RadioButton6.Location = New System.Drawing.Point(116, 150)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(60, 20)
        Me.RadioButton6.Text = "160"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(196, 150)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown1.Value = New Decimal(New Integer() {110, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton1)
        Me.GroupBox3.Controls.Add(Me.RadioButton2)
        Me.GroupBox3.Controls.Add(Me.RadioButton3)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox3.Controls.Add(Me.Button25)
        Me.GroupBox3.Controls.Add(Me.Button26)
        Me.GroupBox3.Controls.Add(Me.Button27)
        Me.GroupBox3.Controls.Add(Me.Button28)
        Me.GroupBox3.Controls.Add(Me.Button29)
        Me.GroupBox3.Controls.Add(Me.Button30)
        Me.GroupBox3.Controls.Add(Me.Button31)
        Me.GroupBox3.Controls.Add(Me.Button32)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 482)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(268, 130)
        Me.GroupBox3.Text = "Proračun"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 18)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 20)
        Me.RadioButton1.Text = "DIN 1986"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(88, 18)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(70, 20)
        Me.RadioButton2.Text = "Saming"
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(160, 18)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(104, 20)
        Me.RadioButton3.Text = "HRN EN 12056"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(196, 42)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown2.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(6, 70)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(62, 24)
        Me.Button25.Text = "Oznaka"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(70, 70)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(62, 24)
        Me.Button26.Text = "Izljev"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(134, 70)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(62, 24)
        Me.Button27.Text = "Protok"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(198, 70)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(62, 24)
        Me.Button28.Text = ""
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(6, 96)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(62, 24)
        Me.Button29.Text = "Ispis"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(70, 96)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(62, 24)
        Me.Button30.Text = "DIN"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(134, 96)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(62, 24)
        Me.Button31.Text = "Saming"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(198, 96)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(62, 24)
        Me.Button32.Text = "HRN"
        Me.Button32.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button34)
        Me.GroupBox4.Controls.Add(Me.Button39)
        Me.GroupBox4.Controls.Add(Me.Button42)
        Me.GroupBox4.Controls.Add(Me.Button35)
        Me.GroupBox4.Controls.Add(Me.Button40)
        Me.GroupBox4.Controls.Add(Me.Button43)
        Me.GroupBox4.Controls.Add(Me.Button44)
        Me.GroupBox4.Controls.Add(Me.Button45)
        Me.GroupBox4.Controls.Add(Me.Button36)
        Me.GroupBox4.Controls.Add(Me.Button41)
        Me.GroupBox4.Controls.Add(Me.Button48)
        Me.GroupBox4.Controls.Add(Me.Button49)
        Me.GroupBox4.Controls.Add(Me.Button50)
        Me.GroupBox4.Controls.Add(Me.CheckBox1)
        Me.GroupBox4.Controls.Add(Me.CheckBox2)
        Me.GroupBox4.Controls.Add(Me.PictureBox1)
        Me.GroupBox4.Controls.Add(Me.PictureBox2)
        Me.GroupBox4.Controls.Add(Me.Button37)
        Me.GroupBox4.Controls.Add(Me.Button38)
        Me.GroupBox4.Controls.Add(Me.Button47)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown4)
        Me.GroupBox4.Controls.Add(Me.RadioButton10)
        Me.GroupBox4.Controls.Add(Me.RadioButton11)
        Me.GroupBox4.Controls.Add(Me.RadioButton12)
        Me.GroupBox4.Controls.Add(Me.RadioButton13)
        Me.GroupBox4.Controls.Add(Me.RadioButton14)
        Me.GroupBox4.Controls.Add(Me.ListView2)
        Me.GroupBox4.Controls.Add(Me.Button46)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 26)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(268, 592)
        Me.GroupBox4.Text = "3D objekti"
        Me.GroupBox4.Visible = False
        '
        'Button34
        '
        Me.Button34.Location = New System.Drawing.Point(6, 18)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(84, 24)
        Me.Button34.Text = "Luk 45"
        Me.Button34.UseVisualStyleBackColor = True
        '
        'Button39
        '
        Me.Button39.Location = New System.Drawing.Point(92, 18)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(84, 24)
        Me.Button39.Text = "Luk 90"
        Me.Button39.UseVisualStyleBackColor = True
        '
        'Button42
        '
        Me.Button42.Location = New System.Drawing.Point(178, 18)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(84, 24)
        Me.Button42.Text = "Dvostr. luk"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Button35
        '
        Me.Button35.Location = New System.Drawing.Point(6, 44)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(84, 24)
        Me.Button35.Text = "Račva 45"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button40
        '
        Me.Button40.Location = New System.Drawing.Point(92, 44)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(84, 24)
        Me.Button40.Text = "Račva 90"
        Me.Button40.UseVisualStyleBackColor = True
        '
        'Button43
        '
        Me.Button43.Location = New System.Drawing.Point(178, 44)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(84, 24)
        Me.Button43.Text = "Račva+luk"
        Me.Button43.UseVisualStyleBackColor = True
        '
        'Button44
        '
        Me.Button44.Location = New System.Drawing.Point(6, 70)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(84, 24)
        Me.Button44.Text = "Dv. račva 45"
        Me.Button44.UseVisualStyleBackColor = True
        '
        'Button45
        '
        Me.Button45.Location = New System.Drawing.Point(92, 70)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(84, 24)
        Me.Button45.Text = "Dv. račva 90"
        Me.Button45.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(178, 70)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(84, 24)
        Me.Button36.Text = "Revizija"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'Button41
        '
        Me.Button41.Location = New System.Drawing.Point(6, 96)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(84, 24)
        Me.Button41.Text = "Redukcija"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'Button48
        '
        Me.Button48.Location = New System.Drawing.Point(92, 96)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(84, 24)
        Me.Button48.Text = "Sifon"
        Me.Button48.UseVisualStyleBackColor = True
        '
        'Button49
        '
        Me.Button49.Location = New System.Drawing.Point(178, 96)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(84, 24)
        Me.Button49.Text = "Spojnica"
        Me.Button49.UseVisualStyleBackColor = True
        '
        'Button50
        '
        Me.Button50.Location = New System.Drawing.Point(6, 122)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(84, 24)
        Me.Button50.Text = "Cijev"
        Me.Button50.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Checked = True
        Me.CheckBox1.Location = New System.Drawing.Point(6, 152)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(84, 20)
        Me.CheckBox1.Text = "Tlocrt"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(92, 152)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(100, 20)
        Me.CheckBox2.Text = "Vertikala"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(6, 176)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(102, 102)
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(120, 176)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(102, 102)
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(6, 284)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(60, 24)
        Me.Button37.Text = "-45°"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button38
        '
        Me.Button38.Location = New System.Drawing.Point(70, 284)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(60, 24)
        Me.Button38.Text = "+45°"
        Me.Button38.UseVisualStyleBackColor = True
        '
        'Button47
        '
        Me.Button47.Location = New System.Drawing.Point(134, 284)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(70, 24)
        Me.Button47.Text = "Zamijeni"
        Me.Button47.UseVisualStyleBackColor = True
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(208, 286)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown4.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(54, 20)
        '
        'RadioButton10
        '
        Me.RadioButton10.Checked = True
        Me.RadioButton10.Location = New System.Drawing.Point(6, 314)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(84, 20)
        Me.RadioButton10.Text = "Ishodište"
        '
        'RadioButton11
        '
        Me.RadioButton11.Location = New System.Drawing.Point(92, 314)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(84, 20)
        Me.RadioButton11.Text = "Kraj 1"
        '
        'RadioButton12
        '
        Me.RadioButton12.Location = New System.Drawing.Point(178, 314)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(84, 20)
        Me.RadioButton12.Text = "Kraj 2"
        '
        'RadioButton13
        '
        Me.RadioButton13.Location = New System.Drawing.Point(6, 336)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(84, 20)
        Me.RadioButton13.Text = "Kraj 3"
        '
        'RadioButton14
        '
        Me.RadioButton14.Location = New System.Drawing.Point(92, 336)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(84, 20)
        Me.RadioButton14.Text = "Kraj 4"
        '
        'ListView2
        '
        Me.ListView2.Columns.Add("Profil", 200)
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(6, 362)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(256, 186)
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'Button46
        '
        Me.Button46.Location = New System.Drawing.Point(6, 554)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(256, 30)
        Me.Button46.Text = "Ubaci objekt"
        Me.Button46.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'Paleta1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Name = "Paleta1"
        Me.Size = New System.Drawing.Size(280, 624)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    'Declared here only where no other piece of the class declares them.
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button47 As System.Windows.Forms.Button

End Class
