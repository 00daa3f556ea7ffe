<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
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
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Controls.Add(Me.Button4)
        Me.GroupBox3.Controls.Add(Me.Button9)
        Me.GroupBox3.Controls.Add(Me.Button10)
        Me.GroupBox3.Controls.Add(Me.Button17)
        Me.GroupBox3.Controls.Add(Me.Button18)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(270, 142)
        Me.GroupBox3.Text = "Lukovi"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 26)
        Me.Button1.Tag = "elbow45"
        Me.Button1.Text = "Luk 45°"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(136, 18)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(126, 26)
        Me.Button2.Tag = "relbow45"
        Me.Button2.Text = "Luk 45° lijevi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(6, 48)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(126, 26)
        Me.Button3.Tag = "elbow90"
        Me.Button3.Text = "Luk 90°"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(136, 48)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(126, 26)
        Me.Button4.Tag = "relbow90"
        Me.Button4.Text = "Luk 90° lijevi"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(6, 78)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(126, 26)
        Me.Button9.Tag = "rc1"
        Me.Button9.Text = "Spustanje"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(136, 78)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(126, 26)
        Me.Button10.Tag = "rc2"
        Me.Button10.Text = "Dizanje"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(6, 108)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(126, 26)
        Me.Button17.Tag = "dxelbow45"
        Me.Button17.Text = "Dvostruki luk 45°"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(136, 108)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(126, 26)
        Me.Button18.Tag = "dxelbow451"
        Me.Button18.Text = "Dvostruki luk 45° L"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button5)
        Me.GroupBox4.Controls.Add(Me.Button6)
        Me.GroupBox4.Controls.Add(Me.Button7)
        Me.GroupBox4.Controls.Add(Me.Button8)
        Me.GroupBox4.Controls.Add(Me.Button19)
        Me.GroupBox4.Controls.Add(Me.Button20)
        Me.GroupBox4.Controls.Add(Me.Button21)
        Me.GroupBox4.Controls.Add(Me.Button22)
        Me.GroupBox4.Controls.Add(Me.Button26)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 158)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(270, 172)
        Me.GroupBox4.Text = "Racve"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(6, 18)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(126, 26)
        Me.Button5.Tag = "branche45"
        Me.Button5.Text = "Racva 45°"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(136, 18)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(126, 26)
        Me.Button6.Tag = "rbranche45"
        Me.Button6.Text = "Racva 45° lijeva"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(6, 48)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(126, 26)
        Me.Button7.Tag = "branche90"
        Me.Button7.Text = "Racva 90°"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(136, 48)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(126, 26)
        Me.Button8.Tag = "rbranche90"
        Me.Button8.Text = "Racva 90° lijeva"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(6, 78)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(126, 26)
        Me.Button19.Tag = "brancheelbow"
        Me.Button19.Text = "Luk s racvom"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(136, 78)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(126, 26)
        Me.Button20.Tag = "brancheelbow_1"
        Me.Button20.Text = "Luk s racvom L"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Location = New System.Drawing.Point(6, 108)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(126, 26)
        Me.Button21.Tag = "dbranche45"
        Me.Button21.Text = "Dvostruka racva 45°"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(136, 108)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(126, 26)
        Me.Button22.Tag = "dbranche90"
        Me.Button22.Text = "Dvostruka racva 90°"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(6, 138)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(126, 26)
        Me.Button26.Tag = "rt"
        Me.Button26.Text = "Racva s lukom D"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button11)
        Me.GroupBox5.Controls.Add(Me.Button12)
        Me.GroupBox5.Controls.Add(Me.Button13)
        Me.GroupBox5.Controls.Add(Me.Button14)
        Me.GroupBox5.Controls.Add(Me.Button15)
        Me.GroupBox5.Location = New System.Drawing.Point(10, 336)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(270, 112)
        Me.GroupBox5.Text = "Sifoni"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(6, 18)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(126, 26)
        Me.Button11.Tag = "sifon"
        Me.Button11.Text = "Sifon"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(136, 18)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(126, 26)
        Me.Button12.Tag = "sifon1"
        Me.Button12.Text = "Sifon 45°"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(6, 48)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(126, 26)
        Me.Button13.Tag = "sifon2"
        Me.Button13.Text = "Sifon 90°"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(136, 48)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(126, 26)
        Me.Button14.Tag = "sifon3"
        Me.Button14.Text = "Sifon -45°"
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(6, 78)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(126, 26)
        Me.Button15.Tag = "sifon4"
        Me.Button15.Text = "Sifon -90°"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Button16)
        Me.GroupBox6.Controls.Add(Me.Button24)
        Me.GroupBox6.Controls.Add(Me.Button25)
        Me.GroupBox6.Controls.Add(Me.Button28)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 454)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(270, 82)
        Me.GroupBox6.Text = "Ostalo"
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(6, 18)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(126, 26)
        Me.Button16.Tag = "reduction"
        Me.Button16.Text = "Redukcija"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(136, 18)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(126, 26)
        Me.Button24.Tag = "revizija"
        Me.Button24.Text = "Revizija"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(6, 48)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(126, 26)
        Me.Button25.Tag = "vc"
        Me.Button25.Text = "Vertikalna cijev"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(136, 48)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(126, 26)
        Me.Button28.Tag = "kapa"
        Me.Button28.Text = "Kapa"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Location = New System.Drawing.Point(290, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 48)
        Me.GroupBox1.Text = "Tocka ubacivanja"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(44, 20)
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "R"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(56, 20)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(44, 20)
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "M"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(104, 20)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(44, 20)
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "G"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(152, 20)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(44, 20)
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "B"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(200, 20)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(44, 20)
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "O"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.PictureBox2)
        Me.GroupBox2.Controls.Add(Me.PictureBox3)
        Me.GroupBox2.Controls.Add(Me.PictureBox4)
        Me.GroupBox2.Controls.Add(Me.PictureBox5)
        Me.GroupBox2.Controls.Add(Me.PictureBox6)
        Me.GroupBox2.Controls.Add(Me.PictureBox7)
        Me.GroupBox2.Controls.Add(Me.PictureBox8)
        Me.GroupBox2.Controls.Add(Me.Button23)
        Me.GroupBox2.Controls.Add(Me.Button30)
        Me.GroupBox2.Location = New System.Drawing.Point(290, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 290)
        Me.GroupBox2.Text = "Kut zaokreta: 0°"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(168, 98)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Tag = "0"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(168, 22)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Tag = "45"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Location = New System.Drawing.Point(92, 22)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Tag = "90"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.White
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Location = New System.Drawing.Point(16, 22)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Tag = "135"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.White
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Location = New System.Drawing.Point(16, 98)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Tag = "180"
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.White
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox6.Location = New System.Drawing.Point(16, 174)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox6.TabStop = False
        Me.PictureBox6.Tag = "225"
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.White
        Me.PictureBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox7.Location = New System.Drawing.Point(92, 174)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox7.TabStop = False
        Me.PictureBox7.Tag = "270"
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.White
        Me.PictureBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox8.Location = New System.Drawing.Point(168, 174)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox8.TabStop = False
        Me.PictureBox8.Tag = "315"
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(92, 98)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(64, 64)
        Me.Button23.Text = "0°"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(16, 252)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(216, 26)
        Me.Button30.Text = "Kut zaokreta s linije"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(290, 362)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 40)
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "elbow45")
        Me.ImageList2.Images.SetKeyName(1, "relbow45")
        Me.ImageList2.Images.SetKeyName(2, "elbow90")
        Me.ImageList2.Images.SetKeyName(3, "relbow90")
        Me.ImageList2.Images.SetKeyName(4, "branche45")
        Me.ImageList2.Images.SetKeyName(5, "rbranche45")
        Me.ImageList2.Images.SetKeyName(6, "branche90")
        Me.ImageList2.Images.SetKeyName(7, "rbranche90")
        Me.ImageList2.Images.SetKeyName(8, "rc1")
        Me.ImageList2.Images.SetKeyName(9, "rc2")
        Me.ImageList2.Images.SetKeyName(10, "sifon")
        Me.ImageList2.Images.SetKeyName(11, "sifon1")
        Me.ImageList2.Images.SetKeyName(12, "sifon2")
        Me.ImageList2.Images.SetKeyName(13, "sifon3")
        Me.ImageList2.Images.SetKeyName(14, "sifon4")
        Me.ImageList2.Images.SetKeyName(15, "reduction")
        Me.ImageList2.Images.SetKeyName(16, "dxelbow45")
        Me.ImageList2.Images.SetKeyName(17, "dxelbow451")
        Me.ImageList2.Images.SetKeyName(18, "brancheelbow")
        Me.ImageList2.Images.SetKeyName(19, "brancheelbow_1")
        Me.ImageList2.Images.SetKeyName(20, "dbranche45")
        Me.ImageList2.Images.SetKeyName(21, "dbranche90")
        Me.ImageList2.Images.SetKeyName(22, "rotb")
        Me.ImageList2.Images.SetKeyName(23, "revizija")
        Me.ImageList2.Images.SetKeyName(24, "vc")
        Me.ImageList2.Images.SetKeyName(25, "rt")
        Me.ImageList2.Images.SetKeyName(26, "rg")
        Me.ImageList2.Images.SetKeyName(27, "kapa")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 542)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.Text = "MELREMEX - objekti"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Button14 As Button
    Friend WithEvents Button15 As Button
    Friend WithEvents Button16 As Button
    Friend WithEvents Button17 As Button
    Friend WithEvents Button18 As Button
    Friend WithEvents Button19 As Button
    Friend WithEvents Button20 As Button
    Friend WithEvents Button21 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RadioButton5 As RadioButton
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button23 As Button
    Friend WithEvents Button22 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Button24 As Button
    Friend WithEvents Button25 As Button
    Friend WithEvents Button26 As Button
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Button28 As Button
    Friend WithEvents Button30 As Button
End Class
