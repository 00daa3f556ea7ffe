' A BricsCAD palette user control. Most of its buttons cancel whatever command is running in the
' active drawing and then queue a named ISS… command; many of them first save the device name of
' the screen the palette is on to the current user's registry. Other buttons open modal dialogs,
' and Button30 and Button32 set the shared tip_proracuna_1 value before opening the same Form_din.
' A material string read through a late-bound COM call sets a default in NumericUpDown1, while
' RadioButton1 or RadioButton3 limits NumericUpDown2 to 50 or to the steps 50, 70 and 100. A latch
' in alat_int is set when the pointer crosses GroupBox2 and cleared on the first hover over a
' button, and it decides when Label1 shows a one-line tool hint.
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Imports System.Math
Partial Public Class Paleta1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shows the hover hint for a button under the pointer and is hidden again each time the
    ''' pointer moves over GroupBox2 itself.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' RadioButton3 and RadioButton1 choose how NumericUpDown2 is limited: RadioButton1 pins it to
    ''' 50, while RadioButton3 lets it step among 50, 70 and 100 and leaves values above 100 as they
    ''' are.
    ''' </summary>
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Receives a default size whenever RadioButton4, RadioButton5 or RadioButton6 changes, picked
    ''' by the material string read at that moment.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Its allowed values are enforced both in its own ValueChanged handler and when RadioButton1
    ''' or RadioButton3 becomes checked, so the two copies of the rules must be kept identical.
    ''' </summary>
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Saves the screen the palette is on, then cancels any running command and queues
    ''' ISSMATERIJALO. Buttons 10 to 18 repeat this same sequence and differ only in the command
    ''' name they send.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        ' Under On Error Resume Next each failing statement is skipped. With no active document,
        ' acDoc stays Nothing and both SendStringToExecute calls fail without any message. A
        ' failed registry write does not stop the command from being queued.
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ' Screen.FromControl returns the display that holds the largest part of the palette
        ' control; that display's DeviceName is the value stored below.
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        ' The write goes under HKEY_CURRENT_USER, so the value is kept per Windows user and is
        ' overwritten on every click of any button that uses this sequence.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        ' Two Escape characters cancel any command still running, so the next string starts at a
        ' fresh command prompt. The flags ask for the document to be activated, for an inactive
        ' document not to be wrapped up, and for the text not to be echoed.
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        ' The trailing space acts as Enter and submits the command. Both strings are queued and
        ' run after this handler returns, in the order they were sent.
        acDoc.SendStringToExecute("ISSMATERIJALO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Unlike Button8, this handler checks for a missing document directly instead of relying on On
    ''' Error, and it writes nothing to the registry.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        ' Without an active document the handler returns before anything is queued, so nothing is
        ' cancelled either.
        If acDoc Is Nothing Then Exit Sub
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSLINIJAO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same registry-then-command sequence as Button8, ending with ISSCIJEVO; any failure is
    ''' skipped in the same way.
    ''' </summary>
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSCIJEVO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSOBJEKTO.
    ''' </summary>
    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSOBJEKTO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSODVODO.
    ''' </summary>
    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSODVODO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSVGRUPAO.
    ''' </summary>
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSVGRUPAO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSPROPERTIESO.
    ''' </summary>
    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSPROPERTIESO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSSHEMAO.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSSHEMAO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSODABIRO.
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSODABIRO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSBROJACO.
    ''' </summary>
    Private Sub Button17_Click(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSBROJACO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Same sequence as Button8, ending with ISSBROJACSANO.
    ''' </summary>
    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        On Error Resume Next
        Dim ms As System.Windows.Forms.Screen
        ms = System.Windows.Forms.Screen.FromControl(mypalleteWD)
        Dim srcScreen As String = ms.DeviceName.ToString()

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", srcScreen)
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSBROJACSANO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Filters typed characters; setting e.Handled to True drops the keystroke. Letters, digits and
    ''' control keys such as Backspace pass, except the five accented letters š, đ, č, ć, ž in
    ''' either case. Of all other characters, only underscore and hyphen pass. For example, 'a',
    ''' '7', '_' and Backspace are accepted, while 'č', a space and '.' are rejected. Only
    ''' keystrokes pass through KeyPress: text that is pasted (Ctrl+V is itself a control character)
    ''' or set by code is not filtered.
    ''' </summary>
    Private Sub TextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If Char.IsLetterOrDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            ' Char.IsLetterOrDigit returns true for these accented letters, so they have to be
            ' excluded by name here.
            If e.KeyChar.ToString = "š" Or e.KeyChar.ToString = "đ" Or e.KeyChar.ToString = "č" Or e.KeyChar.ToString = "ć" Or e.KeyChar.ToString = "ž" Or e.KeyChar.ToString = "Š" Or e.KeyChar.ToString = "Đ" Or e.KeyChar.ToString = "Č" Or e.KeyChar.ToString = "Ć" Or e.KeyChar.ToString = "Ž" Then
                e.Handled = True
            Else
                e.Handled = False
            End If
        Else
            If e.KeyChar.ToString = "_" Or e.KeyChar.ToString = "-" Then
                e.Handled = False
            Else
                e.Handled = True
            End If

        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Queues ISSOPRORACUNA after cancelling any running command; without an active document it
    ''' does nothing.
    ''' </summary>
    Private Sub Button25_Click(sender As System.Object, e As System.EventArgs) Handles Button25.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        If acDoc Is Nothing Then Exit Sub
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSOPRORACUNA ", True, False, False)
    End Sub


    ''' <summary>
    ''' Opens Form1_KOEFICJENTI through BricsCAD's ShowModalDialog, which blocks this handler until
    ''' the dialog is closed.
    ''' </summary>
    Private Sub Button31_Click(sender As System.Object, e As System.EventArgs) Handles Button31.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim form1 As New Form1_KOEFICJENTI
        Application.ShowModalDialog(form1)
    End Sub

    ''' <summary>
    ''' Queues ISSODODVOD after cancelling any running command, as Button25 does.
    ''' </summary>
    Private Sub Button26_Click(sender As System.Object, e As System.EventArgs) Handles Button26.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        If acDoc Is Nothing Then Exit Sub
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSODODVOD ", True, False, False)
    End Sub

    ''' <summary>
    ''' Button30 and Button32 open the same Form_din and differ only in the value put in
    ''' tip_proracuna_1 first: 0 here, 1 in Button32. Their hover hints name DIN 1986 and HRN EN
    ''' 12056 in that order. The value is set before the form is created, so it is already in place
    ''' for the whole time the dialog is open.
    ''' </summary>
    Private Sub Button30_Click(sender As System.Object, e As System.EventArgs) Handles Button30.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        tip_proracuna_1 = 0
        Dim form As New Form_din
        Application.ShowModalDialog(form)
    End Sub

    ''' <summary>
    ''' Refreshes the shared Mat_kan material from the COM component, then queues ISSPRORACUNQ. If
    ''' the component cannot be created or read, Mat_kan falls back to "PVC".
    ''' </summary>
    Private Sub Button27_Click(sender As System.Object, e As System.EventArgs) Handles Button27.Click

        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        ' The default is set first so that any failure below leaves "PVC" in place.
        Mat_kan = "PVC"
        Dim acDoc As Document
        ' From here on, errors are skipped. This also covers the document calls at the end, so
        ' with no active document nothing is queued and no error is shown.
        On Error Resume Next
        Dim a_as As Object
        Dim Mat_kani As String
        ' Creates the COM object late-bound by its ProgID. If that fails, a_as stays Nothing and
        ' the property read on the next line fails too, leaving Err.Number non-zero.
        a_as = CreateObject("ISSdllv17.klasa_racunanje1")
        Mat_kani = a_as.ocitaj_materijal
        ' An error from either statement keeps "PVC". Otherwise, whatever string the component
        ' returns becomes Mat_kan, even if it is not one of the names tested by the radio-button
        ' handlers.
        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Mat_kan = Mat_kani
        End If
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSPRORACUNQ ", True, False, False)
    End Sub

    ''' <summary>
    ''' Reads the material the same way as Button27 and puts a default in NumericUpDown1: 110 for
    ''' PVC, or 100 for As or SML. Any other material string leaves the value unchanged. Checked is
    ''' not tested, so the handler also runs when RadioButton4 is being unchecked.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton4.CheckedChanged
        Mat_kan = "PVC"
        On Error Resume Next
        Dim a_as As Object
        Dim Mat_kani As String
        a_as = CreateObject("ISSdllv17.klasa_racunanje1")
        Mat_kani = a_as.ocitaj_materijal
        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Mat_kan = Mat_kani
        End If
        ' Assigning a Value outside NumericUpDown1's Minimum..Maximum range throws. Under On Error
        ' Resume Next that assignment is skipped and the previous value stays.
        If Mat_kan = "PVC" Then NumericUpDown1.Value = 110
        If Mat_kan = "As" Then NumericUpDown1.Value = 100
        If Mat_kan = "SML" Then NumericUpDown1.Value = 100
    End Sub

    ''' <summary>
    ''' Same material lookup as RadioButton4, with the defaults 50 for PVC, 56 for As and 50 for
    ''' SML; other strings change nothing.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton5.CheckedChanged
        Mat_kan = "PVC"
        On Error Resume Next
        Dim a_as As Object
        Dim Mat_kani As String
        a_as = CreateObject("ISSdllv17.klasa_racunanje1")
        Mat_kani = a_as.ocitaj_materijal
        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Mat_kan = Mat_kani
        End If
        If Mat_kan = "PVC" Then NumericUpDown1.Value = 50
        If Mat_kan = "As" Then NumericUpDown1.Value = 56
        If Mat_kan = "SML" Then NumericUpDown1.Value = 50
    End Sub

    ''' <summary>
    ''' Same pattern again, with the defaults 160 for PVC and 150 for As or SML.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton6.CheckedChanged
        Mat_kan = "PVC"
        On Error Resume Next
        Dim a_as As Object
        Dim Mat_kani As String
        a_as = CreateObject("ISSdllv17.klasa_racunanje1")
        Mat_kani = a_as.ocitaj_materijal
        If Err.Number <> 0 Then
            Err.Number = 0
        Else
            Mat_kan = Mat_kani
        End If
        If Mat_kan = "PVC" Then NumericUpDown1.Value = 160
        If Mat_kan = "As" Then NumericUpDown1.Value = 150
        If Mat_kan = "SML" Then NumericUpDown1.Value = 150
    End Sub

    ''' <summary>
    ''' Cancels any running command and queues ISSISPISPRORACUNA. There is neither a Nothing check
    ''' nor On Error here, so the handler relies on a document being active when it is clicked.
    ''' </summary>
    Private Sub Button29_Click(sender As System.Object, e As System.EventArgs) Handles Button29.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim acDoc As Document
        acDoc = Application.DocumentManager.MdiActiveDocument
        acDoc.SendStringToExecute(Chr(27) + Chr(27), True, False, False)
        acDoc.SendStringToExecute("ISSISPISPRORACUNA ", True, False, False)
    End Sub

    ''' <summary>
    ''' Moves NumericUpDown2 to a value the selected radio button allows. With RadioButton1 only 50
    ''' is allowed. With RadioButton3 the allowed values are 50, 70, 100 and anything above 100. The
    ''' equality tests treat a one-unit step away from an allowed value as a move to the next
    ''' allowed value in that direction.
    ''' </summary>
    Private Sub NumericUpDown2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        If RadioButton1.Checked = True Then
            If NumericUpDown2.Value <> 50 Then
                ' Assigning Value raises ValueChanged again. The nested call sees 50 and changes
                ' nothing, so the recursion stops after one level.
                NumericUpDown2.Value = 50
            End If
        End If
        If RadioButton3.Checked = True Then
            ' Order matters, because each test sees the value left by the ones before it. With a
            ' step of 1, going up from 50 gives 51, which jumps to 70; down from 70 gives 69, back
            ' to 50; up from 70 gives 71, on to 100; down from 100 gives 99, back to 70. A typed
            ' 60 drops to 50, 85 drops to 70, and 30 rises to 50.
            If NumericUpDown2.Value > 51 And NumericUpDown2.Value < 69 Then
                NumericUpDown2.Value = 50
            End If
            If NumericUpDown2.Value = 51 Then
                ' The nested ValueChanged call sees 70 and does nothing. The remaining tests here
                ' then also see 70, and none of them match.
                NumericUpDown2.Value = 70
            End If
            If NumericUpDown2.Value = 69 Then
                NumericUpDown2.Value = 50
            End If
            If NumericUpDown2.Value < 50 Then
                NumericUpDown2.Value = 50
            End If
            If NumericUpDown2.Value > 71 And NumericUpDown2.Value < 99 Then
                NumericUpDown2.Value = 70
            End If
            If NumericUpDown2.Value = 71 Then
                NumericUpDown2.Value = 100
            End If
            If NumericUpDown2.Value = 99 Then
                NumericUpDown2.Value = 70
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entering RadioButton1 mode forces 50 straight away instead of waiting for the next edit. The
    ''' assignment re-enters NumericUpDown2_ValueChanged, which leaves 50 as it is.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            If NumericUpDown2.Value <> 50 Then
                NumericUpDown2.Value = 50
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the RadioButton3 rules of NumericUpDown2_ValueChanged to the current value as soon
    ''' as this mode is chosen, so 85 becomes 70 and 71 becomes 100. Each assignment also raises
    ''' ValueChanged, and since RadioButton3 is already checked, that runs the same rules once more
    ''' on the new value. The two copies must change together.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            If NumericUpDown2.Value > 51 And NumericUpDown2.Value < 69 Then
                NumericUpDown2.Value = 50
            End If
            If NumericUpDown2.Value = 51 Then
                NumericUpDown2.Value = 70
            End If
            If NumericUpDown2.Value = 69 Then
                NumericUpDown2.Value = 50
            End If
            If NumericUpDown2.Value < 50 Then
                NumericUpDown2.Value = 50
            End If
            If NumericUpDown2.Value > 71 And NumericUpDown2.Value < 99 Then
                NumericUpDown2.Value = 70
            End If
            If NumericUpDown2.Value = 71 Then
                NumericUpDown2.Value = 100
            End If
            If NumericUpDown2.Value = 99 Then
                NumericUpDown2.Value = 70
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hover hints work as a one-shot latch. GroupBox2_MouseMove sets alat_int to 1 and hides
    ''' Label1; the first MouseMove over a button then shows that button's text and sets alat_int
    ''' back to 0. Later MouseMove events over this button or any other one leave the label alone
    ''' until the pointer crosses GroupBox2 again. Every hover handler below repeats this pattern
    ''' with its own text.
    ''' </summary>
    Private Sub Button1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Dodaj etazu"
            alat_int = 0
        End If
    End Sub

    Private Sub Button2_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button2.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izmjeni podatke etaze"
            alat_int = 0
        End If
    End Sub

    Private Sub Button3_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button3.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izmakni etazu prema gore"
            alat_int = 0
        End If
    End Sub

    Private Sub Button4_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button4.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izmakni etazu prema dolje"
            alat_int = 0
        End If
    End Sub

    Private Sub Button4_ParentChanged(sender As Object, e As System.EventArgs) Handles Button4.ParentChanged

    End Sub

    Private Sub Button5_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button5.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Obrisi etazu"
            alat_int = 0
        End If
    End Sub

    Private Sub Button6_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button6.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Osvjezi sve"
            alat_int = 0
        End If
    End Sub

    Private Sub Button7_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button7.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Serijski broj aplikacije"
            alat_int = 0
        End If
    End Sub

    Private Sub Button8_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button8.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Postavke aplikacije"
            alat_int = 0
        End If
    End Sub

    Private Sub Button9_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button9.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Crtaj liniju"
            alat_int = 0
        End If
    End Sub

    Private Sub Button10_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button10.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Crtaj cijev"
            alat_int = 0
        End If
    End Sub

    Private Sub Button11_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button11.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Ubaci luk,racvu..."
            alat_int = 0
        End If
    End Sub

    Private Sub Button12_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button12.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Postavi odvod"
            alat_int = 0
        End If
    End Sub

    Private Sub Button13_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button13.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Postavi vertikalnu grupu objekata"
            alat_int = 0
        End If
    End Sub

    Private Sub Button14_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button14.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Postavke objekta i ispis teksta cijevi"
            alat_int = 0
        End If
    End Sub

    Private Sub Button15_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button15.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izradi predlozak sheme"
            alat_int = 0
        End If
    End Sub

    Private Sub Button19_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button19.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izradi autonumerirane oznake"
            alat_int = 0
        End If
    End Sub

    Private Sub Button20_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button20.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izradi oznaku"
            alat_int = 0
        End If
    End Sub

    Private Sub Button23_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button23.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Kopiraj oznaceni dio"
            alat_int = 0
        End If
    End Sub

    Private Sub Button24_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button24.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Kopiraj na druge etaze"
            alat_int = 0
        End If
    End Sub

    Private Sub Button21_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button21.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Micanje oznacenog djela"
            alat_int = 0
        End If
    End Sub

    Private Sub Button22_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button22.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Brisanje oznacenog djela"
            alat_int = 0
        End If
    End Sub

    Private Sub Button16_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button16.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Odznaci objekte"
            alat_int = 0
        End If
    End Sub

    Private Sub Button17_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button17.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Brojac objekata"
            alat_int = 0
        End If
    End Sub

    Private Sub Button18_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button18.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Brojac sanitarija"
            alat_int = 0
        End If
    End Sub

    Private Sub Button25_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button25.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Iscrtaj oznaku izljevnog mjesta"
            alat_int = 0
        End If
    End Sub

    Private Sub Button26_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button26.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Postavi izljevno mjesto"
            alat_int = 0
        End If
    End Sub

    Private Sub Button27_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button27.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izracun protoka"
            alat_int = 0
        End If
    End Sub

    Private Sub Button29_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button29.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Ispis podataka izracuna"
            alat_int = 0
        End If
    End Sub

    Private Sub Button30_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button30.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izmjeni koeficjente DIN 1986 norme"
            alat_int = 0
        End If
    End Sub

    Private Sub Button31_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button31.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izmjeni koeficjente Samingove metode"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of Button30: it opens the same Form_din, but sets tip_proracuna_1 to 1 first.
    ''' </summary>
    Private Sub Button32_Click(sender As System.Object, e As System.EventArgs) Handles Button32.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        tip_proracuna_1 = 1
        Dim form As New Form_din
        Application.ShowModalDialog(form)
    End Sub

    Private Sub Button32_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Button32.MouseMove
        If alat_int = 1 Then
            Label1.Visible = True
            Label1.Text = "Alat: Izmjeni koeficjente HRN EN 12056 norme"
            alat_int = 0
        End If
    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    ''' <summary>
    ''' Sets the hover latch again. MouseMove fires here only while the pointer is over GroupBox2
    ''' itself and not over a control placed on it, so moving straight from one button to a touching
    ''' one keeps the first hint.
    ''' </summary>
    Private Sub GroupBox2_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles GroupBox2.MouseMove
        alat_int = 1
        Label1.Visible = False
    End Sub

    Private Sub Button28_Click(sender As System.Object, e As System.EventArgs) Handles Button28.Click

    End Sub

End Class
