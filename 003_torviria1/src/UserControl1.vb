' Palette control that turns tree, grid, checkbox, button and context-menu actions into command
' strings queued on the active drawing with SendStringToExecute. Selecting a tree node copies
' entries at one shared index of three parallel lists into TextBox1 to TextBox3. The node menu
' actions then read mypalleteWD.TextBox1 and store values in the USERS1 to USERS3 string system
' variables before queuing their command, so those values are already set when the command runs.
' Context menus enable items by the selected node's image index, or by whether a grid row's first
' cell is numeric. Checkboxes show or hide grid columns by position, and a shared alat_int flag
' lets button hover text appear once per pass over the control surface.
Imports System
Imports Teigha.Runtime
Imports System.Runtime.InteropServices
Imports Teigha.Geometry
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports Bricscad.EditorInput.PromptIntegerOptions
Imports Bricscad.EditorInput.PromptPointOptions
Imports Bricscad.EditorInput.PromptKeywordOptions
Imports Bricscad.EditorInput.PromptDoubleOptions
Imports Teigha.Colors
''' <summary>
''' Every action in this palette follows one pattern. First, SetFocus is called with the main window
''' handle. Then two Escape characters, Chr(27), cancel whatever command is running. Finally an TELVILIO
''' command is queued with SendStringToExecute. The trailing space in each command string ends the
''' command name the way Enter would. The last three arguments activate the document, do not wrap up
''' an inactive one, and do not echo the text.
''' </summary>
Public Class UserControl1
    ''' <summary>
    ''' Empty; the designer controls are built in New, and nothing else runs on load.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills the three text boxes from the parallel lists before queuing ESSISPUNIDG, so the boxes
    ''' already hold the new values by the time that queued command runs.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim docc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        ' Cancels any running command before the lookup; the same pair is queued again below,
        ' after SetFocus.
        docc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        Dim gasi_vart As String = ""
        ' LISTA_IMENA, LISTA_BROJEVA and LISTA_TIPA are read at the same index, so they must stay
        ' equal in length and aligned entry for entry. The loop does not stop at the first hit:
        ' with duplicate names the last match wins, and with no match all three boxes keep their
        ' previous text.
        For brojac = 0 To LISTA_IMENA.Count - 1
            If e.Node.Text = LISTA_IMENA.Item(brojac) Then
                ' TextBox1 takes the LISTA_BROJEVA entry, and TextBox2 becomes the name that
                ' ContextMenuStrip1_Opening compares with the selected node's text.
                TextBox1.Text = LISTA_BROJEVA.Item(brojac)
                TextBox2.Text = LISTA_IMENA.Item(brojac)
                TextBox3.Text = LISTA_TIPA.Item(brojac)

                gasi_vart = TextBox2.Text
            End If
        Next

        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

        docc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        ' SendStringToExecute queues text instead of running it at once, so the two escapes and
        ' this command run in that order after the handler returns.
        docc.SendStringToExecute("ESSISPUNIDG ", True, False, False)
    End Sub
    ''' <summary>
    ''' A click on cell content only cancels running commands; zooming and the grid menu are handled
    ''' by ContextMenuStrip2 and its items.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)

    End Sub
    ''' <summary>
    ''' Sets which of the nine ContextMenuStrip1 items are shown and enabled, keyed on the image
    ''' index (0, 1 or 2) of the selected node. Every branch makes items 0 to 8 visible; only the
    ''' Enabled pattern differs. An image index outside 0 to 2 leaves each item as the previous
    ''' opening left it.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Any failing statement is skipped and execution carries on with the next one, so an error
        ' here never stops the menu from opening, because e.Cancel is never set.
        On Error Resume Next
        ' dodatak becomes 1 only when the selected node's text equals TextBox2, the name last
        ' loaded by a tree selection; while it stays 0 the state is looked up again through
        ' mypalleteWD's tree.
        Dim dodatak As Integer = 0
        Dim temp_node As TreeNode = TreeView1.SelectedNode
        ' With no selected node nothing is set here and dodatak stays 0, so the lookup below runs.
        If temp_node Is Nothing Then

        Else
            If temp_node.Text = TextBox2.Text Then
                dodatak = 1
                ' Image index 0: items 3, 5 and 8 are disabled and all others enabled.
                If temp_node.ImageIndex = 0 Then
                    ContextMenuStrip1.Items.Item(0).Visible = True
                    ContextMenuStrip1.Items.Item(1).Visible = True
                    ContextMenuStrip1.Items.Item(2).Visible = True
                    ContextMenuStrip1.Items.Item(3).Visible = True
                    ContextMenuStrip1.Items.Item(4).Visible = True
                    ContextMenuStrip1.Items.Item(5).Visible = True
                    ContextMenuStrip1.Items.Item(6).Visible = True
                    ContextMenuStrip1.Items.Item(7).Visible = True
                    ContextMenuStrip1.Items.Item(8).Visible = True

                    ContextMenuStrip1.Items.Item(0).Enabled = True
                    ContextMenuStrip1.Items.Item(1).Enabled = True
                    ContextMenuStrip1.Items.Item(2).Enabled = True
                    ContextMenuStrip1.Items.Item(3).Enabled = False
                    ContextMenuStrip1.Items.Item(4).Enabled = True
                    ContextMenuStrip1.Items.Item(5).Enabled = False
                    ContextMenuStrip1.Items.Item(6).Enabled = True
                    ContextMenuStrip1.Items.Item(7).Enabled = True
                    ContextMenuStrip1.Items.Item(8).Enabled = False

                End If
                ' Image index 1: items 1 and 8 are disabled and all others enabled.
                If temp_node.ImageIndex = 1 Then
                    ContextMenuStrip1.Items.Item(0).Visible = True
                    ContextMenuStrip1.Items.Item(1).Visible = True
                    ContextMenuStrip1.Items.Item(2).Visible = True
                    ContextMenuStrip1.Items.Item(3).Visible = True
                    ContextMenuStrip1.Items.Item(4).Visible = True
                    ContextMenuStrip1.Items.Item(5).Visible = True
                    ContextMenuStrip1.Items.Item(6).Visible = True
                    ContextMenuStrip1.Items.Item(7).Visible = True
                    ContextMenuStrip1.Items.Item(8).Visible = True

                    ContextMenuStrip1.Items.Item(0).Enabled = True
                    ContextMenuStrip1.Items.Item(1).Enabled = False
                    ContextMenuStrip1.Items.Item(2).Enabled = True
                    ContextMenuStrip1.Items.Item(3).Enabled = True
                    ContextMenuStrip1.Items.Item(4).Enabled = True
                    ContextMenuStrip1.Items.Item(5).Enabled = True
                    ContextMenuStrip1.Items.Item(6).Enabled = True
                    ContextMenuStrip1.Items.Item(7).Enabled = True
                    ContextMenuStrip1.Items.Item(8).Enabled = False
                End If
                ' Image index 2: only items 0 and 8 are enabled. Item 8 is enabled only in this
                ' case, and item 0 is enabled in all three.
                If temp_node.ImageIndex = 2 Then
                    ContextMenuStrip1.Items.Item(0).Visible = True
                    ContextMenuStrip1.Items.Item(1).Visible = True
                    ContextMenuStrip1.Items.Item(2).Visible = True
                    ContextMenuStrip1.Items.Item(3).Visible = True
                    ContextMenuStrip1.Items.Item(4).Visible = True
                    ContextMenuStrip1.Items.Item(5).Visible = True
                    ContextMenuStrip1.Items.Item(6).Visible = True
                    ContextMenuStrip1.Items.Item(7).Visible = True
                    ContextMenuStrip1.Items.Item(8).Visible = True

                    ContextMenuStrip1.Items.Item(0).Enabled = True
                    ContextMenuStrip1.Items.Item(1).Enabled = False
                    ContextMenuStrip1.Items.Item(2).Enabled = False
                    ContextMenuStrip1.Items.Item(3).Enabled = False
                    ContextMenuStrip1.Items.Item(4).Enabled = False
                    ContextMenuStrip1.Items.Item(5).Enabled = False
                    ContextMenuStrip1.Items.Item(6).Enabled = False
                    ContextMenuStrip1.Items.Item(7).Enabled = False
                    ContextMenuStrip1.Items.Item(8).Enabled = True
                End If
            End If
        End If

        ' Reached when the selected node is not the one whose name is in TextBox2, or when no node
        ' is selected.
        If dodatak = 0 Then
            ' Nodes.Find matches the key against each node's Name, not its Text, and the True
            ' argument searches every level. Only the first match, thisNodeArray(0), decides the
            ' menu state.
            Dim thisNodeArray() As TreeNode = mypalleteWD.TreeView1.Nodes.Find(mypalleteWD.TreeView1.SelectedNode.Text, True)

            ' The same three enable patterns as above, applied to the found node's image index.
            If thisNodeArray(0).ImageIndex = 0 Then
                ContextMenuStrip1.Items.Item(0).Visible = True
                ContextMenuStrip1.Items.Item(1).Visible = True
                ContextMenuStrip1.Items.Item(2).Visible = True
                ContextMenuStrip1.Items.Item(3).Visible = True
                ContextMenuStrip1.Items.Item(4).Visible = True
                ContextMenuStrip1.Items.Item(5).Visible = True
                ContextMenuStrip1.Items.Item(6).Visible = True
                ContextMenuStrip1.Items.Item(7).Visible = True
                ContextMenuStrip1.Items.Item(8).Visible = True

                ContextMenuStrip1.Items.Item(0).Enabled = True
                ContextMenuStrip1.Items.Item(1).Enabled = True
                ContextMenuStrip1.Items.Item(2).Enabled = True
                ContextMenuStrip1.Items.Item(3).Enabled = False
                ContextMenuStrip1.Items.Item(4).Enabled = True
                ContextMenuStrip1.Items.Item(5).Enabled = False
                ContextMenuStrip1.Items.Item(6).Enabled = True
                ContextMenuStrip1.Items.Item(7).Enabled = True
                ContextMenuStrip1.Items.Item(8).Enabled = False

            End If
            If thisNodeArray(0).ImageIndex = 1 Then
                ContextMenuStrip1.Items.Item(0).Visible = True
                ContextMenuStrip1.Items.Item(1).Visible = True
                ContextMenuStrip1.Items.Item(2).Visible = True
                ContextMenuStrip1.Items.Item(3).Visible = True
                ContextMenuStrip1.Items.Item(4).Visible = True
                ContextMenuStrip1.Items.Item(5).Visible = True
                ContextMenuStrip1.Items.Item(6).Visible = True
                ContextMenuStrip1.Items.Item(7).Visible = True
                ContextMenuStrip1.Items.Item(8).Visible = True

                ContextMenuStrip1.Items.Item(0).Enabled = True
                ContextMenuStrip1.Items.Item(1).Enabled = False
                ContextMenuStrip1.Items.Item(2).Enabled = True
                ContextMenuStrip1.Items.Item(3).Enabled = True
                ContextMenuStrip1.Items.Item(4).Enabled = True
                ContextMenuStrip1.Items.Item(5).Enabled = True
                ContextMenuStrip1.Items.Item(6).Enabled = True
                ContextMenuStrip1.Items.Item(7).Enabled = True
                ContextMenuStrip1.Items.Item(8).Enabled = False
            End If
            If thisNodeArray(0).ImageIndex = 2 Then
                ContextMenuStrip1.Items.Item(0).Visible = True
                ContextMenuStrip1.Items.Item(1).Visible = True
                ContextMenuStrip1.Items.Item(2).Visible = True
                ContextMenuStrip1.Items.Item(3).Visible = True
                ContextMenuStrip1.Items.Item(4).Visible = True
                ContextMenuStrip1.Items.Item(5).Visible = True
                ContextMenuStrip1.Items.Item(6).Visible = True
                ContextMenuStrip1.Items.Item(7).Visible = True
                ContextMenuStrip1.Items.Item(8).Visible = True

                ContextMenuStrip1.Items.Item(0).Enabled = True
                ContextMenuStrip1.Items.Item(1).Enabled = False
                ContextMenuStrip1.Items.Item(2).Enabled = False
                ContextMenuStrip1.Items.Item(3).Enabled = False
                ContextMenuStrip1.Items.Item(4).Enabled = False
                ContextMenuStrip1.Items.Item(5).Enabled = False
                ContextMenuStrip1.Items.Item(6).Enabled = False
                ContextMenuStrip1.Items.Item(7).Enabled = False
                ContextMenuStrip1.Items.Item(8).Enabled = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Left empty; the action runs on MouseDown, so activating this item from the keyboard, which
    ''' raises Click without MouseDown, does nothing.
    ''' </summary>
    Private Sub IzradiNoviKanalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IzradiNoviKanalToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Only a left-button press acts. ESSKANAL is queued without writing any USERS variable.
    ''' </summary>
    Private Sub IzradiNoviKanalToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles IzradiNoviKanalToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSKANAL ", True, False, False)
        End If
    End Sub
    Private Sub IzradiProfilToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IzradiProfilToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Writes USERS1 as "ESSCAD", USERS2 as "1" and USERS3 as the text of mypalleteWD.TextBox1,
    ''' then queues ESSUZDUZNI. The writes come first because the queued command runs only after
    ''' this handler returns.
    ''' </summary>
    Private Sub IzradiProfilToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles IzradiProfilToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

            ' SetSystemVariable takes effect immediately, unlike the queued strings, so these
            ' values are in place before the escapes and the command are processed.
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", "1")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS3", mypalleteWD.TextBox1.Text)

            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSUZDUZNI ", True, False, False)
        End If
    End Sub
    ''' <summary>
    ''' Empty like the other Click handlers; the work is in the MouseDown handler below.
    ''' </summary>
    Private Sub ZumirajNaKanalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZumirajNaKanalToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Unlike the other node actions, this one puts the TextBox1 text straight into USERS2 and does
    ''' not write USERS3, so USERS3 keeps whatever an earlier action stored there.
    ''' </summary>
    Private Sub ZumirajNaKanalToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ZumirajNaKanalToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", mypalleteWD.TextBox1.Text)

            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSZOOMK ", True, False, False)
        End If
    End Sub
    Private Sub ZumirajNaProfilToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZumirajNaProfilToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Same variable layout as the channel zoom above: TextBox1 text in USERS2, USERS3 untouched,
    ''' then ESSZOOMU is queued.
    ''' </summary>
    Private Sub ZumirajNaProfilToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ZumirajNaProfilToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then

            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", mypalleteWD.TextBox1.Text)

            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSZOOMU ", True, False, False)
        End If
    End Sub

    Private Sub ObrišiKanalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObrišiKanalToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. Only Yes writes the three USERS values and queues ESSKANALBRIS;
    ''' No leaves the system variables and the drawing unchanged.
    ''' </summary>
    Private Sub ObrišiKanalToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ObrišiKanalToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' SetFocus runs before the message box, so it happens even when the answer is No.
            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
            Dim port = MsgBox("Želite li obrisati označeni kanal?", MsgBoxStyle.YesNo, "ESScad - Upozorenje")
            If port = MsgBoxResult.Yes Then
                Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
                Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", "1")
                Bricscad.ApplicationServices.Application.SetSystemVariable("USERS3", mypalleteWD.TextBox1.Text)

                Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
                doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
                doc.SendStringToExecute("ESSKANALBRIS ", True, False, False)
            Else

            End If
        End If
    End Sub

    Private Sub ObrišiProfilToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ObrišiProfilToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Same confirm-then-queue flow as the channel delete above, writing the same three USERS
    ''' values and ending in ESSBRISPROF.
    ''' </summary>
    Private Sub ObrišiProfilToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ObrišiProfilToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
            Dim port = MsgBox("Želite li obrisati uzdužni profil označenog kanala?", MsgBoxStyle.YesNo, "ESScad - Upozorenje")
            If port = MsgBoxResult.Yes Then
                Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
                Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", "1")
                Bricscad.ApplicationServices.Application.SetSystemVariable("USERS3", mypalleteWD.TextBox1.Text)

                Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
                doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
                doc.SendStringToExecute("ESSBRISPROF ", True, False, False)
            Else
            End If
        End If
    End Sub
    Private Sub PostavkeKanalaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PostavkeKanalaToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Writes the same three USERS values as profile creation, then queues ESSOPKAN. Unlike the
    ''' delete actions, no confirmation is asked.
    ''' </summary>
    Private Sub PostavkeKanalaToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles PostavkeKanalaToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", "1")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS3", mypalleteWD.TextBox1.Text)


            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSOPKAN ", True, False, False)
        End If
    End Sub
    Private Sub SakrijKanalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SakrijKanalToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' ESSGASIK here and ESSPALIK in the next handler receive identical USERS values; only the
    ''' queued command name differs.
    ''' </summary>
    Private Sub SakrijKanalToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles SakrijKanalToolStripMenuItem.MouseDown
        If e.Button() = Windows.Forms.MouseButtons.Left Then

            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", "1")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS3", mypalleteWD.TextBox1.Text)


            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSGASIK ", True, False, False)
        End If
    End Sub

    Private Sub PrikažiKanalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrikažiKanalToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Mirror of the handler above; a left press writes "ESSCAD", "1" and the TextBox1 text, then
    ''' queues ESSPALIK.
    ''' </summary>
    Private Sub PrikažiKanalToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles PrikažiKanalToolStripMenuItem.MouseDown
        If e.Button() = Windows.Forms.MouseButtons.Left Then

            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS1", "ESSCAD")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS2", "1")
            Bricscad.ApplicationServices.Application.SetSystemVariable("USERS3", mypalleteWD.TextBox1.Text)

            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
            doc.SendStringToExecute("ESSPALIK ", True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Shows grid column 0 when checked and hides it when cleared, after cancelling any running
    ''' command.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox1.Checked = False Then
            Dim brojac As Integer = 0
            ' The counter walks the columns in collection order and changes only the one at
            ' position 0. A grid with no columns is left untouched here, where indexing Columns(0)
            ' directly would raise an error.
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 0 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox1.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 0 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' CheckBox2 drives column 1 with the same counted walk; with fewer than two columns nothing
    ''' changes.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)

        If CheckBox2.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 1 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox2.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 1 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' CheckBox3 drives column 2 in the same way.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox3.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 2 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox3.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 2 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' CheckBox4 drives column 3.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox4.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 3 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox4.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 3 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' CheckBox5 drives column 4.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox5.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 4 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox5.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 4 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' CheckBox6 drives column 5.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox6.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 5 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox6.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 5 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' CheckBox7 drives column 6. Columns 7 and 8 have no checkbox in this control, and CheckBox9
    ''' further down takes column 9.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox7.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 6 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox7.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 6 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If

    End Sub

    ''' <summary>
    ''' Empty handler; entering the group box has no effect.
    ''' </summary>
    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
    ''' <summary>
    ''' InitializeComponent creates the designer controls and must run before any handler in this
    ''' class touches them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' When the pointer leaves the palette, SetFocus is given the main window handle. No command is
    ''' cancelled or queued here.
    ''' </summary>
    Private Sub UserControl1_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave

        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

    End Sub

    ''' <summary>
    ''' Moving over the control's own surface, not over a child button, sets alat_int to 1 and hides
    ''' Label6. That lets the next button the pointer reaches write its hover text.
    ''' </summary>
    Private Sub UserControl1_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        alat_int = 1
        Label6.Visible = False
    End Sub

    Private Sub UserControl1_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
    End Sub

    ''' <summary>
    ''' Button1 queues ESSISPUNIPALETU without writing any USERS variable. The other command buttons
    ''' below follow the same shape, each with its own command.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSISPUNIPALETU ", True, False, False)
    End Sub

    ''' <summary>
    ''' Queues ESSIZMPAL on every change, whether the box was checked or cleared; its Checked value
    ''' is not read here.
    ''' </summary>
    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSIZMPAL ", True, False, False)
    End Sub

    ''' <summary>
    ''' CheckBox9 drives column 9 with the same counted walk as the first seven checkboxes.
    ''' </summary>
    Private Sub CheckBox9_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox9.CheckedChanged
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        If CheckBox9.Checked = False Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 9 Then
                    STU.Visible = False
                End If
                brojac = brojac + 1
            Next
        End If
        If CheckBox9.Checked = True Then
            Dim brojac As Integer = 0
            For Each STU As DataGridViewColumn In DataGridView1.Columns()
                If brojac = 9 Then
                    STU.Visible = True
                End If
                brojac = brojac + 1
            Next
        End If
    End Sub

    Private Sub ZumirajNaOknoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZumirajNaOknoToolStripMenuItem.Click
    End Sub

    ''' <summary>
    ''' Zooms to each selected grid row whose first cell is numeric. Cells 7 and 8 at the same row
    ''' index in mypalleteWD.DataGridView1 give the centre X and Y.
    ''' </summary>
    Private Sub ZumirajNaOknoToolStripMenuItem_MouseDown(sender As Object, e As MouseEventArgs) Handles ZumirajNaOknoToolStripMenuItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
            Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)

            ' Each selected cell triggers its own zoom, so several selected cells in one row zoom
            ' to the same place again. The last entry in SelectedCells decides the final view.
            For i = 0 To DataGridView1.SelectedCells.Count - 1
                Dim rowindex As Integer = DataGridView1.SelectedCells(i).RowIndex()

                ' A row whose first cell is not numeric, for example an empty one, is skipped
                ' without zooming.
                If Not IsNumeric(DataGridView1.Rows(rowindex).Cells(0).Value()) Then
                Else
                    ' The cell values stay as Object, so the plus and minus 10 arithmetic below is
                    ' resolved at run time from whatever the cells hold.
                    Dim konvertor_x As Object = mypalleteWD.DataGridView1.Rows(rowindex).Cells(7).Value
                    Dim konvertor_y As Object = mypalleteWD.DataGridView1.Rows(rowindex).Cells(8).Value
                    ' The zoom window is a 20 by 20 square centred on the point at Z 0. For X 100
                    ' and Y 200, the corners are (110, 210) and (90, 190).
                    Dim pnt6 As New Point3d(konvertor_x + 10, konvertor_y + 10, 0.0)
                    Dim pnt7 As New Point3d(konvertor_x - 10, konvertor_y - 10, 0.0)

                    ' AcadApplication is used through Object, so ZoomWindow is bound at run time.
                    ' ToArray turns each corner into the coordinate array that call is given.
                    Dim app2 As Object = Bricscad.ApplicationServices.Application.AcadApplication
                    app2.ZoomWindow(pnt6.ToArray(), pnt7.ToArray())
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Item 0, the zoom entry, is shown only when the first cell of a selected row is numeric,
    ''' matching the test the zoom handler uses. Each pass overwrites the result, so the last entry
    ''' in SelectedCells decides. With no cells selected, the item keeps the visibility it had
    ''' before.
    ''' </summary>
    Private Sub ContextMenuStrip2_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        For i = 0 To DataGridView1.SelectedCells.Count - 1
            Dim rowindex As Integer = DataGridView1.SelectedCells(i).RowIndex()

            If Not IsNumeric(DataGridView1.Rows(rowindex).Cells(0).Value()) Then
                ContextMenuStrip2.Items.Item(0).Visible = False
            Else
                ContextMenuStrip2.Items.Item(0).Visible = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Button2 queues ESSIZBRISIPALETU after the usual focus and cancel steps.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)

        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSIZBRISIPALETU ", True, False, False)
    End Sub

    ''' <summary>
    ''' Button3 queues ESSTO.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSTO ", True, False, False)
    End Sub

    ''' <summary>
    ''' Button7 queues ESSIMPORT and Button8 below queues ESSEXPORT; neither passes values through
    ''' the USERS variables.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSIMPORT ", True, False, False)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSEXPORT ", True, False, False)
    End Sub

    ''' <summary>
    ''' Button6 queues ESSIMKTKN, Button5 ESSGETTEREN and Button4 ESSGET3D1, each in its own handler
    ''' with the same steps.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSIMKTKN ", True, False, False)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSGETTEREN ", True, False, False)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSGET3D1 ", True, False, False)
    End Sub

    ''' <summary>
    ''' Hover text is written only while alat_int is 1. Setting it to 0 stops later MouseMove events
    ''' over this button from rewriting Label6 until the pointer crosses the control surface again
    ''' and re-arms the flag.
    ''' </summary>
    Private Sub Button8_MouseMove(sender As Object, e As MouseEventArgs) Handles Button8.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Izvezi kanale"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch as Button8, with this button's label text.
    ''' </summary>
    Private Sub Button7_MouseMove(sender As Object, e As MouseEventArgs) Handles Button7.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Uvezi kanale"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Empty handler; losing focus on Button6 has no effect.
    ''' </summary>
    Private Sub Button6_LostFocus(sender As Object, e As EventArgs) Handles Button6.LostFocus
    End Sub

    ''' <summary>
    ''' Same hover latch; Label6 keeps this text until the control's own MouseMove hides it.
    ''' </summary>
    Private Sub Button6_MouseMove(sender As Object, e As MouseEventArgs) Handles Button6.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Uvezi KT ili KN"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button5.
    ''' </summary>
    Private Sub Button5_MouseMove(sender As Object, e As MouseEventArgs) Handles Button5.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Osvježi KT (3D)"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button4.
    ''' </summary>
    Private Sub Button4_MouseMove(sender As Object, e As MouseEventArgs) Handles Button4.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Učitaj 3D teren"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button2.
    ''' </summary>
    Private Sub Button2_MouseMove(sender As Object, e As MouseEventArgs) Handles Button2.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Ugasi paletu"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button1.
    ''' </summary>
    Private Sub Button1_MouseMove(sender As Object, e As MouseEventArgs) Handles Button1.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Osvježi paletu"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Button9 to Button13 each queue one command, with no USERS values and no confirmation step.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSBRISITO ", True, False, False)
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSTOKTKN ", True, False, False)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSBRISITOKTKN ", True, False, False)
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSISPAD ", True, False, False)
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        SetFocus(Bricscad.ApplicationServices.Application.MainWindow.Handle)
        Dim doc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        doc.SendStringToExecute(Chr(27) & Chr(27), True, False, False)
        doc.SendStringToExecute("ESSBRISIISPAD ", True, False, False)
    End Sub

    ''' <summary>
    ''' Hover latches for Button3 and Button9 to Button13 follow; each writes Label6 once and clears
    ''' alat_int.
    ''' </summary>
    Private Sub Button3_MouseMove(sender As Object, e As MouseEventArgs) Handles Button3.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Označi i ispiši tekst okna"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button10.
    ''' </summary>
    Private Sub Button10_MouseMove(sender As Object, e As MouseEventArgs) Handles Button10.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Označi i ispiši KT i KN"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button11.
    ''' </summary>
    Private Sub Button11_MouseMove(sender As Object, e As MouseEventArgs) Handles Button11.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Obriši označene KT i KN"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button9.
    ''' </summary>
    Private Sub Button9_MouseMove(sender As Object, e As MouseEventArgs) Handles Button9.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Obriši označeni tekst okna"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button12.
    ''' </summary>
    Private Sub Button12_MouseMove(sender As Object, e As MouseEventArgs) Handles Button12.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Iscrtaj oznaku pada"
            alat_int = 0
        End If
    End Sub

    ''' <summary>
    ''' Same hover latch for Button13, the last of the button tooltips.
    ''' </summary>
    Private Sub Button13_MouseMove(sender As Object, e As MouseEventArgs) Handles Button13.MouseMove
        If alat_int = 1 Then
            Label6.Visible = True
            Label6.Text = "Alat: Obriši oznaku pada"
            alat_int = 0
        End If
    End Sub

End Class
