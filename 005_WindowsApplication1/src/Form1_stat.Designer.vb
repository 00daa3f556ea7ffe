<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1_stat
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
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown12 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown13 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown14 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(230, 15)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(180, 21)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"HDPE", "PVC", "PEHD"})
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.SelectedIndex = 1
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(230, 45)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(180, 21)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"100", "110", "125", "150", "160", "200", "250", "300", "315", "400", "500", "600", "800", "1000"})
        Me.ComboBox2.TabIndex = 1
        Me.ComboBox2.Text = "200"
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(680, 15)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(270, 21)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"Zatrpavanje zbijanjem u visini rova", "Zatrpavanje zbijanjem samo u visini rova", "Zatrpavanje s naknadnim zbijanjem", "Rov s drvenom konstrukcijom"})
        Me.ComboBox3.TabIndex = 2
        Me.ComboBox3.SelectedIndex = 0
        '
        'ComboBox4
        '
        Me.ComboBox4.Location = New System.Drawing.Point(680, 45)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(270, 21)
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"Nevezano tlo", "Slabo vezano tlo", "Mješovito vezano tlo", "Vezano tlo"})
        Me.ComboBox4.TabIndex = 3
        Me.ComboBox4.SelectedIndex = 0
        '
        'ComboBox5
        '
        Me.ComboBox5.Location = New System.Drawing.Point(680, 75)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(270, 21)
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"85 %", "90 %", "92 %", "95 %", "97 %", "100 %"})
        Me.ComboBox5.TabIndex = 4
        Me.ComboBox5.SelectedIndex = 3
        '
        'ComboBox6
        '
        Me.ComboBox6.Location = New System.Drawing.Point(680, 105)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(270, 21)
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"Nevezano tlo", "Slabo vezano tlo", "Mješovito vezano tlo", "Vezano tlo"})
        Me.ComboBox6.TabIndex = 5
        Me.ComboBox6.SelectedIndex = 0
        '
        'ComboBox7
        '
        Me.ComboBox7.Location = New System.Drawing.Point(680, 135)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(270, 21)
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Items.AddRange(New Object() {"85 %", "90 %", "92 %", "95 %", "97 %", "100 %"})
        Me.ComboBox7.TabIndex = 6
        Me.ComboBox7.SelectedIndex = 3
        '
        'ComboBox8
        '
        Me.ComboBox8.Location = New System.Drawing.Point(680, 165)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(270, 21)
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Items.AddRange(New Object() {"12", "26", "39", "60"})
        Me.ComboBox8.TabIndex = 7
        Me.ComboBox8.SelectedIndex = 1
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Increment = 4D
        Me.NumericUpDown1.Location = New System.Drawing.Point(230, 75)
        Me.NumericUpDown1.Maximum = 16D
        Me.NumericUpDown1.Minimum = 4D
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown1.TabIndex = 8
        Me.NumericUpDown1.Value = 8D
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.Increment = 0.05D
        Me.NumericUpDown2.Location = New System.Drawing.Point(230, 105)
        Me.NumericUpDown2.Maximum = 20D
        Me.NumericUpDown2.Minimum = 0.3D
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown2.TabIndex = 9
        Me.NumericUpDown2.Value = 1D
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.DecimalPlaces = 2
        Me.NumericUpDown3.Increment = 0.1D
        Me.NumericUpDown3.Location = New System.Drawing.Point(230, 135)
        Me.NumericUpDown3.Maximum = 20D
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown3.TabIndex = 10
        Me.NumericUpDown3.Value = 2D
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(230, 165)
        Me.NumericUpDown4.Maximum = 90D
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown4.TabIndex = 11
        Me.NumericUpDown4.Value = 90D
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Increment = 30D
        Me.NumericUpDown5.Location = New System.Drawing.Point(230, 195)
        Me.NumericUpDown5.Maximum = 180D
        Me.NumericUpDown5.Minimum = 60D
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown5.TabIndex = 12
        Me.NumericUpDown5.Value = 120D
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.DecimalPlaces = 1
        Me.NumericUpDown6.Increment = 0.5D
        Me.NumericUpDown6.Location = New System.Drawing.Point(230, 225)
        Me.NumericUpDown6.Maximum = 30D
        Me.NumericUpDown6.Minimum = 10D
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown6.TabIndex = 13
        Me.NumericUpDown6.Value = 20D
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.DecimalPlaces = 2
        Me.NumericUpDown7.Increment = 0.1D
        Me.NumericUpDown7.Location = New System.Drawing.Point(230, 255)
        Me.NumericUpDown7.Maximum = 20D
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown7.TabIndex = 14
        Me.NumericUpDown7.Value = 0D
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.DecimalPlaces = 1
        Me.NumericUpDown8.Increment = 0.5D
        Me.NumericUpDown8.Location = New System.Drawing.Point(230, 285)
        Me.NumericUpDown8.Maximum = 16D
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(180, 20)
        Me.NumericUpDown8.TabIndex = 15
        Me.NumericUpDown8.Value = 0D
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.DecimalPlaces = 2
        Me.NumericUpDown9.Increment = 0.01D
        Me.NumericUpDown9.Location = New System.Drawing.Point(680, 285)
        Me.NumericUpDown9.Maximum = 2D
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(130, 20)
        Me.NumericUpDown9.TabIndex = 16
        Me.NumericUpDown9.Value = 0.1D
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.Increment = 100D
        Me.NumericUpDown10.Location = New System.Drawing.Point(820, 285)
        Me.NumericUpDown10.Maximum = 100000D
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(130, 20)
        Me.NumericUpDown10.TabIndex = 17
        Me.NumericUpDown10.Value = 1000D
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.DecimalPlaces = 2
        Me.NumericUpDown11.Increment = 0.01D
        Me.NumericUpDown11.Location = New System.Drawing.Point(680, 315)
        Me.NumericUpDown11.Maximum = 2D
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(130, 20)
        Me.NumericUpDown11.TabIndex = 18
        Me.NumericUpDown11.Value = 0.3D
        '
        'NumericUpDown12
        '
        Me.NumericUpDown12.Increment = 10D
        Me.NumericUpDown12.Location = New System.Drawing.Point(820, 315)
        Me.NumericUpDown12.Maximum = 100000D
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Size = New System.Drawing.Size(130, 20)
        Me.NumericUpDown12.TabIndex = 19
        Me.NumericUpDown12.Value = 100D
        '
        'NumericUpDown13
        '
        Me.NumericUpDown13.Location = New System.Drawing.Point(130, 400)
        Me.NumericUpDown13.Maximum = 999D
        Me.NumericUpDown13.Minimum = 1D
        Me.NumericUpDown13.Name = "NumericUpDown13"
        Me.NumericUpDown13.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown13.TabIndex = 20
        Me.NumericUpDown13.Value = 1D
        '
        'NumericUpDown14
        '
        Me.NumericUpDown14.DecimalPlaces = 2
        Me.NumericUpDown14.Increment = 0.05D
        Me.NumericUpDown14.Location = New System.Drawing.Point(520, 400)
        Me.NumericUpDown14.Maximum = 2D
        Me.NumericUpDown14.Name = "NumericUpDown14"
        Me.NumericUpDown14.Size = New System.Drawing.Size(80, 20)
        Me.NumericUpDown14.TabIndex = 21
        Me.NumericUpDown14.Value = 0.1D
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(12, 315)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 22
        Me.CheckBox1.Text = "Bez podzemne vode i unutarnjeg tlaka"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(450, 195)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 23
        Me.CheckBox2.Text = "Bez prometnog opterećenja"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(450, 225)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.TabIndex = 24
        Me.CheckBox3.Text = "Redovan promet vozila"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(450, 255)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabIndex = 25
        Me.CheckBox4.Text = "Bez završnih slojeva kolnika"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(680, 398)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(270, 26)
        Me.Button1.TabIndex = 26
        Me.Button1.Text = "Proračun i iscrtavanje kanala"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(450, 360)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(500, 26)
        Me.Button2.TabIndex = 27
        Me.Button2.Text = "Proračun i iscrtavanje cijevi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Materijal cijevi"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Promjer cijevi DN [mm]"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Obodna krutost SN [kN/m2]"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Širina rova na visini tjemena B [m]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 32
        Me.Label5.Text = "Dubina do tjemena cijevi Ht [m]"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Kut pokosa β [°]"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 198)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Kut ležaja cijevi [°]"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 228)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Gustoća tla [kN/m3]"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 258)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "Visina podzemne vode [m]"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 288)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Unutarnji tlak cijevi [bar]"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(450, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 38
        Me.Label11.Text = "Vrsta zatrpavanja"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(450, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "Vrsta tla za zatrpavanje"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(450, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "Stupanj zbijenosti zatrpavanja"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(450, 108)
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "Vrsta tla za bočno nasipavanje"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(450, 138)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "Stupanj zbijenosti bočnog nasipavanja"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(450, 168)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Težina vozila [t]"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(450, 288)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "Završni sloj d1 [m], Ep1 [MPa]"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(450, 318)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "Sloj ispod završnog d2 [m], Ep2 [MPa]"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 403)
        Me.Label19.Name = "Label19"
        Me.Label19.TabIndex = 46
        Me.Label19.Text = "Kanal br."
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(342, 403)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 47
        Me.Label20.Text = "Dubina iskopa ispod dna [m]"
        '
        'Form1_stat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 440)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.NumericUpDown14)
        Me.Controls.Add(Me.NumericUpDown13)
        Me.Controls.Add(Me.NumericUpDown12)
        Me.Controls.Add(Me.NumericUpDown11)
        Me.Controls.Add(Me.NumericUpDown10)
        Me.Controls.Add(Me.NumericUpDown9)
        Me.Controls.Add(Me.NumericUpDown8)
        Me.Controls.Add(Me.NumericUpDown7)
        Me.Controls.Add(Me.NumericUpDown6)
        Me.Controls.Add(Me.NumericUpDown5)
        Me.Controls.Add(Me.NumericUpDown4)
        Me.Controls.Add(Me.NumericUpDown3)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.ComboBox8)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.ComboBox6)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1_stat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statički proračun cijevi"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend ComboBox1 As System.Windows.Forms.ComboBox
    Friend ComboBox2 As System.Windows.Forms.ComboBox
    Friend ComboBox3 As System.Windows.Forms.ComboBox
    Friend ComboBox4 As System.Windows.Forms.ComboBox
    Friend ComboBox5 As System.Windows.Forms.ComboBox
    Friend ComboBox6 As System.Windows.Forms.ComboBox
    Friend ComboBox7 As System.Windows.Forms.ComboBox
    Friend ComboBox8 As System.Windows.Forms.ComboBox
    Friend NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown11 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown12 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown13 As System.Windows.Forms.NumericUpDown
    Friend NumericUpDown14 As System.Windows.Forms.NumericUpDown
    Friend CheckBox1 As System.Windows.Forms.CheckBox
    Friend CheckBox2 As System.Windows.Forms.CheckBox
    Friend CheckBox3 As System.Windows.Forms.CheckBox
    Friend CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend Label1 As System.Windows.Forms.Label
    Friend Label2 As System.Windows.Forms.Label
    Friend Label3 As System.Windows.Forms.Label
    Friend Label4 As System.Windows.Forms.Label
    Friend Label5 As System.Windows.Forms.Label
    Friend Label6 As System.Windows.Forms.Label
    Friend Label7 As System.Windows.Forms.Label
    Friend Label8 As System.Windows.Forms.Label
    Friend Label9 As System.Windows.Forms.Label
    Friend Label10 As System.Windows.Forms.Label
    Friend Label11 As System.Windows.Forms.Label
    Friend Label12 As System.Windows.Forms.Label
    Friend Label13 As System.Windows.Forms.Label
    Friend Label14 As System.Windows.Forms.Label
    Friend Label15 As System.Windows.Forms.Label
    Friend Label16 As System.Windows.Forms.Label
    Friend Label17 As System.Windows.Forms.Label
    Friend Label18 As System.Windows.Forms.Label
    Friend Label19 As System.Windows.Forms.Label
    Friend Label20 As System.Windows.Forms.Label
End Class
