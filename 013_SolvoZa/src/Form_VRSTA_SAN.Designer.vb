<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_VRSTA_SAN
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
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown14 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown15 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown16 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown17 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown18 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown19 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown20 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown21 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown22 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown23 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown24 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown12 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown25 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.NumericUpDown13 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(10, 10)
        Me.RadioButton1.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton1.Text = "WC"
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Location = New System.Drawing.Point(135, 10)
        Me.NumericUpDown1.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown1.DecimalPlaces = 0
        Me.NumericUpDown1.Minimum = 0
        Me.NumericUpDown1.Maximum = 1000
        Me.NumericUpDown1.Value = 1
        Me.NumericUpDown14.Name = "NumericUpDown14"
        Me.NumericUpDown14.Location = New System.Drawing.Point(200, 10)
        Me.NumericUpDown14.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown14.DecimalPlaces = 2
        Me.NumericUpDown14.Minimum = 0
        Me.NumericUpDown14.Maximum = 100
        Me.NumericUpDown14.Value = 0
        Me.NumericUpDown14.Increment = 0.01D
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(10, 37)
        Me.RadioButton2.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton2.Text = "PISOAR"
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Location = New System.Drawing.Point(135, 37)
        Me.NumericUpDown2.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown2.DecimalPlaces = 0
        Me.NumericUpDown2.Minimum = 0
        Me.NumericUpDown2.Maximum = 1000
        Me.NumericUpDown2.Value = 1
        Me.NumericUpDown15.Name = "NumericUpDown15"
        Me.NumericUpDown15.Location = New System.Drawing.Point(200, 37)
        Me.NumericUpDown15.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown15.DecimalPlaces = 2
        Me.NumericUpDown15.Minimum = 0
        Me.NumericUpDown15.Maximum = 100
        Me.NumericUpDown15.Value = 0
        Me.NumericUpDown15.Increment = 0.01D
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(10, 64)
        Me.RadioButton3.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton3.Text = "BIDE"
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Location = New System.Drawing.Point(135, 64)
        Me.NumericUpDown3.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown3.DecimalPlaces = 0
        Me.NumericUpDown3.Minimum = 0
        Me.NumericUpDown3.Maximum = 1000
        Me.NumericUpDown3.Value = 1
        Me.NumericUpDown16.Name = "NumericUpDown16"
        Me.NumericUpDown16.Location = New System.Drawing.Point(200, 64)
        Me.NumericUpDown16.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown16.DecimalPlaces = 2
        Me.NumericUpDown16.Minimum = 0
        Me.NumericUpDown16.Maximum = 100
        Me.NumericUpDown16.Value = 0
        Me.NumericUpDown16.Increment = 0.01D
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Location = New System.Drawing.Point(10, 91)
        Me.RadioButton4.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton4.Text = "TUS"
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Location = New System.Drawing.Point(135, 91)
        Me.NumericUpDown4.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown4.DecimalPlaces = 0
        Me.NumericUpDown4.Minimum = 0
        Me.NumericUpDown4.Maximum = 1000
        Me.NumericUpDown4.Value = 1
        Me.NumericUpDown17.Name = "NumericUpDown17"
        Me.NumericUpDown17.Location = New System.Drawing.Point(200, 91)
        Me.NumericUpDown17.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown17.DecimalPlaces = 2
        Me.NumericUpDown17.Minimum = 0
        Me.NumericUpDown17.Maximum = 100
        Me.NumericUpDown17.Value = 0
        Me.NumericUpDown17.Increment = 0.01D
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Location = New System.Drawing.Point(10, 118)
        Me.RadioButton5.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton5.Text = "KADA"
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Location = New System.Drawing.Point(135, 118)
        Me.NumericUpDown5.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown5.DecimalPlaces = 0
        Me.NumericUpDown5.Minimum = 0
        Me.NumericUpDown5.Maximum = 1000
        Me.NumericUpDown5.Value = 1
        Me.NumericUpDown18.Name = "NumericUpDown18"
        Me.NumericUpDown18.Location = New System.Drawing.Point(200, 118)
        Me.NumericUpDown18.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown18.DecimalPlaces = 2
        Me.NumericUpDown18.Minimum = 0
        Me.NumericUpDown18.Maximum = 100
        Me.NumericUpDown18.Value = 0
        Me.NumericUpDown18.Increment = 0.01D
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Location = New System.Drawing.Point(10, 145)
        Me.RadioButton6.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton6.Text = "JAKUZZI"
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Location = New System.Drawing.Point(135, 145)
        Me.NumericUpDown6.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown6.DecimalPlaces = 0
        Me.NumericUpDown6.Minimum = 0
        Me.NumericUpDown6.Maximum = 1000
        Me.NumericUpDown6.Value = 1
        Me.NumericUpDown19.Name = "NumericUpDown19"
        Me.NumericUpDown19.Location = New System.Drawing.Point(200, 145)
        Me.NumericUpDown19.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown19.DecimalPlaces = 2
        Me.NumericUpDown19.Minimum = 0
        Me.NumericUpDown19.Maximum = 100
        Me.NumericUpDown19.Value = 0
        Me.NumericUpDown19.Increment = 0.01D
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Location = New System.Drawing.Point(10, 172)
        Me.RadioButton7.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton7.Text = "UMIVAONIK"
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Location = New System.Drawing.Point(135, 172)
        Me.NumericUpDown7.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown7.DecimalPlaces = 0
        Me.NumericUpDown7.Minimum = 0
        Me.NumericUpDown7.Maximum = 1000
        Me.NumericUpDown7.Value = 1
        Me.NumericUpDown20.Name = "NumericUpDown20"
        Me.NumericUpDown20.Location = New System.Drawing.Point(200, 172)
        Me.NumericUpDown20.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown20.DecimalPlaces = 2
        Me.NumericUpDown20.Minimum = 0
        Me.NumericUpDown20.Maximum = 100
        Me.NumericUpDown20.Value = 0
        Me.NumericUpDown20.Increment = 0.01D
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Location = New System.Drawing.Point(10, 199)
        Me.RadioButton8.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton8.Text = "VES_MASINA"
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Location = New System.Drawing.Point(135, 199)
        Me.NumericUpDown8.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown8.DecimalPlaces = 0
        Me.NumericUpDown8.Minimum = 0
        Me.NumericUpDown8.Maximum = 1000
        Me.NumericUpDown8.Value = 1
        Me.NumericUpDown21.Name = "NumericUpDown21"
        Me.NumericUpDown21.Location = New System.Drawing.Point(200, 199)
        Me.NumericUpDown21.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown21.DecimalPlaces = 2
        Me.NumericUpDown21.Minimum = 0
        Me.NumericUpDown21.Maximum = 100
        Me.NumericUpDown21.Value = 0
        Me.NumericUpDown21.Increment = 0.01D
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Location = New System.Drawing.Point(10, 226)
        Me.RadioButton9.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton9.Text = "SUD_MASINA"
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Location = New System.Drawing.Point(135, 226)
        Me.NumericUpDown9.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown9.DecimalPlaces = 0
        Me.NumericUpDown9.Minimum = 0
        Me.NumericUpDown9.Maximum = 1000
        Me.NumericUpDown9.Value = 1
        Me.NumericUpDown22.Name = "NumericUpDown22"
        Me.NumericUpDown22.Location = New System.Drawing.Point(200, 226)
        Me.NumericUpDown22.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown22.DecimalPlaces = 2
        Me.NumericUpDown22.Minimum = 0
        Me.NumericUpDown22.Maximum = 100
        Me.NumericUpDown22.Value = 0
        Me.NumericUpDown22.Increment = 0.01D
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Location = New System.Drawing.Point(10, 253)
        Me.RadioButton10.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton10.Text = "SUDOPER"
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Location = New System.Drawing.Point(135, 253)
        Me.NumericUpDown10.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown10.DecimalPlaces = 0
        Me.NumericUpDown10.Minimum = 0
        Me.NumericUpDown10.Maximum = 1000
        Me.NumericUpDown10.Value = 1
        Me.NumericUpDown23.Name = "NumericUpDown23"
        Me.NumericUpDown23.Location = New System.Drawing.Point(200, 253)
        Me.NumericUpDown23.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown23.DecimalPlaces = 2
        Me.NumericUpDown23.Minimum = 0
        Me.NumericUpDown23.Maximum = 100
        Me.NumericUpDown23.Value = 0
        Me.NumericUpDown23.Increment = 0.01D
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Location = New System.Drawing.Point(10, 280)
        Me.RadioButton11.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton11.Text = "TROCADERO"
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Location = New System.Drawing.Point(135, 280)
        Me.NumericUpDown11.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown11.DecimalPlaces = 0
        Me.NumericUpDown11.Minimum = 0
        Me.NumericUpDown11.Maximum = 1000
        Me.NumericUpDown11.Value = 1
        Me.NumericUpDown24.Name = "NumericUpDown24"
        Me.NumericUpDown24.Location = New System.Drawing.Point(200, 280)
        Me.NumericUpDown24.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown24.DecimalPlaces = 2
        Me.NumericUpDown24.Minimum = 0
        Me.NumericUpDown24.Maximum = 100
        Me.NumericUpDown24.Value = 0
        Me.NumericUpDown24.Increment = 0.01D
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Location = New System.Drawing.Point(10, 307)
        Me.RadioButton12.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton12.Text = "HOLENDER"
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Location = New System.Drawing.Point(135, 307)
        Me.NumericUpDown12.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown12.DecimalPlaces = 0
        Me.NumericUpDown12.Minimum = 0
        Me.NumericUpDown12.Maximum = 1000
        Me.NumericUpDown12.Value = 1
        Me.NumericUpDown25.Name = "NumericUpDown25"
        Me.NumericUpDown25.Location = New System.Drawing.Point(200, 307)
        Me.NumericUpDown25.Size = New System.Drawing.Size(70, 22)
        Me.NumericUpDown25.DecimalPlaces = 2
        Me.NumericUpDown25.Minimum = 0
        Me.NumericUpDown25.Maximum = 100
        Me.NumericUpDown25.Value = 0
        Me.NumericUpDown25.Increment = 0.01D
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Location = New System.Drawing.Point(10, 334)
        Me.RadioButton13.Size = New System.Drawing.Size(120, 22)
        Me.RadioButton13.Text = "BOJLER"
        Me.NumericUpDown13.Name = "NumericUpDown13"
        Me.NumericUpDown13.Location = New System.Drawing.Point(135, 334)
        Me.NumericUpDown13.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDown13.DecimalPlaces = 0
        Me.NumericUpDown13.Minimum = 0
        Me.NumericUpDown13.Maximum = 1000
        Me.NumericUpDown13.Value = 1
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.NumericUpDown14)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.NumericUpDown15)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.NumericUpDown3)
        Me.Controls.Add(Me.NumericUpDown16)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.NumericUpDown4)
        Me.Controls.Add(Me.NumericUpDown17)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.NumericUpDown5)
        Me.Controls.Add(Me.NumericUpDown18)
        Me.Controls.Add(Me.RadioButton6)
        Me.Controls.Add(Me.NumericUpDown6)
        Me.Controls.Add(Me.NumericUpDown19)
        Me.Controls.Add(Me.RadioButton7)
        Me.Controls.Add(Me.NumericUpDown7)
        Me.Controls.Add(Me.NumericUpDown20)
        Me.Controls.Add(Me.RadioButton8)
        Me.Controls.Add(Me.NumericUpDown8)
        Me.Controls.Add(Me.NumericUpDown21)
        Me.Controls.Add(Me.RadioButton9)
        Me.Controls.Add(Me.NumericUpDown9)
        Me.Controls.Add(Me.NumericUpDown22)
        Me.Controls.Add(Me.RadioButton10)
        Me.Controls.Add(Me.NumericUpDown10)
        Me.Controls.Add(Me.NumericUpDown23)
        Me.Controls.Add(Me.RadioButton11)
        Me.Controls.Add(Me.NumericUpDown11)
        Me.Controls.Add(Me.NumericUpDown24)
        Me.Controls.Add(Me.RadioButton12)
        Me.Controls.Add(Me.NumericUpDown12)
        Me.Controls.Add(Me.NumericUpDown25)
        Me.Controls.Add(Me.RadioButton13)
        Me.Controls.Add(Me.NumericUpDown13)
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(10, 364)
        Me.Button1.Size = New System.Drawing.Size(260, 28)
        Me.Button1.Text = "Primijeni"
        Me.Controls.Add(Me.Button1)
        Me.ClientSize = New System.Drawing.Size(280, 400)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sanitarni element (broj, protok l/s)"
    End Sub

    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown14 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown15 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown16 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown17 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown18 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown19 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown20 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown21 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown22 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown23 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown24 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown12 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown25 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown13 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
