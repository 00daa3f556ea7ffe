' CAD stand-in: the application side of the CAD program's API: the application object, its
' documents, dialogs, system variables and palettes. Dialogs and palettes are real Windows Forms.
Imports System.Windows.Forms
#If GSTAR Then
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.Windows
Imports Gssoft.Gscad.ApplicationServices
Imports CadRuntime = Gssoft.Gscad.Runtime
Namespace Gssoft.Gscad.ApplicationServices.Core
    Public Class Application
#Else
Imports Teigha.DatabaseServices
Imports Bricscad.EditorInput
Imports Bricscad.Windows
Imports Bricscad.ApplicationServices
Imports CadRuntime = Teigha.Runtime
Namespace Bricscad.ApplicationServices
    Public NotInheritable Class Application
#End If
        Private Shared ReadOnly variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"LUPREC", CShort(4)}, {"AUPREC", CShort(0)}, {"INSUNITS", CShort(4)}, {"CMDECHO", CShort(1)}, {"FILEDIA", CShort(1)},
            {"OSMODE", CShort(0)}, {"ORTHOMODE", CShort(0)}, {"PICKFIRST", CShort(1)}, {"TEXTSIZE", 2.5}, {"DWGNAME", "Drawing1.dwg"},
            {"USERS1", ""}, {"USERS2", ""}, {"USERS3", ""}, {"USERS4", ""}, {"USERS5", ""},
            {"USERI1", CShort(0)}, {"USERI2", CShort(0)}, {"USERI3", CShort(0)}, {"USERI4", CShort(0)}, {"USERI5", CShort(0)},
            {"USERR1", 0.0}, {"USERR2", 0.0}, {"USERR3", 0.0}, {"USERR4", 0.0}, {"USERR5", 0.0}}

        Public Shared ReadOnly Property DocumentManager As DocumentCollection
            Get
                Return CadHost.Documents
            End Get
        End Property

        Public Shared ReadOnly Property MainWindow As Window
            Get
                Return CadHost.MainWindow
            End Get
        End Property

        ''' <summary>The COM application object; the stand-in's answers zoom requests without a view.</summary>
        Public Shared ReadOnly Property AcadApplication As Object
            Get
                Return New ComApplication()
            End Get
        End Property

        Public Shared Function GetSystemVariable(ByVal name As String) As Object
            If Not variables.ContainsKey(name) Then Throw New CadRuntime.Exception(CadRuntime.ErrorStatus.InvalidInput, "eInvalidInput: " & name)
            Return variables(name)
        End Function

        Public Shared Sub SetSystemVariable(ByVal name As String, ByVal value As Object)
            variables(name) = value
        End Sub

        Public Shared Sub ShowAlertDialog(ByVal message As String)
            MessageBox.Show(message)
        End Sub

        Public Shared Function ShowModalDialog(ByVal form As Form) As DialogResult
            Return ShowModalDialog(Nothing, form, True)
        End Function

        Public Shared Function ShowModalDialog(ByVal owner As IWin32Window, ByVal form As Form) As DialogResult
            Return ShowModalDialog(owner, form, True)
        End Function

        Public Shared Function ShowModalDialog(ByVal owner As IWin32Window, ByVal form As Form, ByVal persist As Boolean) As DialogResult
            CadHost.Watch(form)
            Return form.ShowDialog()
        End Function

        Public Shared Sub ShowModelessDialog(ByVal form As Form)
            ShowModelessDialog(Nothing, form, True)
        End Sub

        Public Shared Sub ShowModelessDialog(ByVal owner As IWin32Window, ByVal form As Form)
            ShowModelessDialog(owner, form, True)
        End Sub

        Public Shared Sub ShowModelessDialog(ByVal owner As IWin32Window, ByVal form As Form, ByVal persist As Boolean)
            CadHost.Watch(form)
            form.Show()
        End Sub

        Public Shared Sub UpdateScreen()
        End Sub
    End Class

    ''' <summary>Late-bound methods of the COM application object that the parts call.</summary>
    Public Class ComApplication
        Public Sub ZoomWindow(ByVal lowerLeft As Object, ByVal upperRight As Object)
            CadHost.Write("Zoom window " & String.Join(",", CType(lowerLeft, Double())) & " to " & String.Join(",", CType(upperRight, Double())) & vbLf)
        End Sub
        Public Sub ZoomExtents()
        End Sub
        Public Sub Update()
        End Sub
    End Class
End Namespace

#If GSTAR Then
Namespace Gssoft.Gscad.ApplicationServices
    Public NotInheritable Class Application
        Inherits Core.Application
    End Class
#Else
Namespace Bricscad.ApplicationServices
#End If

    Public Class DocumentCollection
        Implements IEnumerable
        Friend ReadOnly Documents As New List(Of Document)
        Friend Active As Document

        Public ReadOnly Property MdiActiveDocument As Document
            Get
                Return Active
            End Get
        End Property

        Public ReadOnly Property CurrentDocument As Document
            Get
                Return Active
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Documents.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Documents.GetEnumerator()
        End Function

        Public Function GetDocument(ByVal db As Database) As Document
            Return Documents.Find(Function(d) d.Database Is db)
        End Function

        ''' <summary>Raised when a drawing becomes the active one.</summary>
        Public Event DocumentBecameCurrent As DocumentCollectionEventHandler

        Friend Sub MakeCurrent(ByVal doc As Document)
            Active = doc
            RaiseEvent DocumentBecameCurrent(Me, New DocumentCollectionEventArgs(doc))
        End Sub
    End Class

    Public Class DocumentCollectionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Document As Document
        Friend Sub New(ByVal doc As Document)
            Document = doc
        End Sub
    End Class

    Public Delegate Sub DocumentCollectionEventHandler(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)

    Public Class DocumentLock
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Enum DocumentLockMode
        NotLocked = 0
        AutoWrite = 1
        [Protected] = 2
        Write = 4
        ExclusiveWrite = 8
    End Enum

    Public Class Document
        Private ReadOnly db As Database
        Private ReadOnly ed As Editor
        Public ReadOnly Property Name As String
        Public ReadOnly Property UserData As New Hashtable()

        Friend Sub New(ByVal name As String, ByVal database As Database)
            Me.Name = name
            db = database
            ed = New Editor(Me)
        End Sub

        Public ReadOnly Property Database As Database
            Get
                Return db
            End Get
        End Property

        Public ReadOnly Property Editor As Editor
            Get
                Return ed
            End Get
        End Property

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return db.TransactionManager
            End Get
        End Property

        Public ReadOnly Property IsActive As Boolean
            Get
                Return CadHost.Documents.Active Is Me
            End Get
        End Property

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock()
        End Function

        Public Function LockDocument(ByVal mode As DocumentLockMode, ByVal globalCommandName As String, ByVal localCommandName As String, ByVal promptIfFails As Boolean) As DocumentLock
            Return New DocumentLock()
        End Function

        ''' <summary>Queues the string's commands and answers to run as if typed, after the current command.</summary>
        Public Sub SendStringToExecute(ByVal command As String, ByVal activate As Boolean, ByVal wrapUpInactiveDoc As Boolean, ByVal echoCommand As Boolean)
            CadHost.Queue(command)
        End Sub
    End Class

End Namespace

#If GSTAR Then
Namespace Gssoft.Gscad.Windows
#Else
Namespace Bricscad.Windows
#End If

    Public Class Window
        Private ReadOnly form As Form
        Friend Sub New(ByVal form As Form)
            Me.form = form
        End Sub
        Public ReadOnly Property Handle As IntPtr
            Get
                Return form.Handle
            End Get
        End Property
        Public Property Text As String
            Get
                Return form.Text
            End Get
            Set(ByVal value As String)
                form.Text = value
            End Set
        End Property
    End Class

    <Flags>
    Public Enum DockSides
        None = 0
        Left = &H1000
        Right = &H2000
        Top = &H4000
        Bottom = &H8000
    End Enum

    <Flags>
    Public Enum PaletteSetStyles
        ShowPropertiesMenu = 2
        ShowAutoHideButton = 4
        ShowCloseButton = 8
        NameEditable = 16
        ShowTabForSingle = 64
        UsePaletteNameAsTitleForSingle = 128
        Snappable = 32
    End Enum

    Public Class Palette
        Public ReadOnly Property Name As String
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>A palette window: a tool window with its controls, one tab each.</summary>
    Public Class PaletteSet
        Private ReadOnly window As New Form()
        Private ReadOnly tabs As New TabControl() With {.Dock = DockStyle.Fill}
        Public Property Dock As DockSides
        Public Property DockEnabled As DockSides
        Public Property KeepFocus As Boolean
        Public Property Style As PaletteSetStyles
        Public Property Opacity As Integer = 100

        Public Sub New(ByVal name As String)
            window.Text = name
            window.Name = name
            window.FormBorderStyle = FormBorderStyle.SizableToolWindow
            window.ShowInTaskbar = False
            window.Controls.Add(tabs)
            AddHandler window.Load, Sub(s, e) Fit()
            AddHandler window.FormClosing, Sub(s, e)
                                               ' Closing a palette only hides it, as in the CAD program.
                                               e.Cancel = True
                                               window.Hide()
                                           End Sub
        End Sub

        Public Sub New(ByVal name As String, ByVal toolId As Guid)
            Me.New(name)
        End Sub

        Public Sub New(ByVal name As String, ByVal command As String, ByVal toolId As Guid)
            Me.New(name)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return window.Text
            End Get
        End Property

        ' The CAD program's palette shows its whole control. Under Mono AutoScaleMode.Font scales a
        ' control's children (by about 1.16) but not a control held at its designer's size (MinimumSize =
        ' MaximumSize, as 003's), so its right and bottom parts would lie outside the palette: the control
        ' may grow to hold its children, and the window grows to show it (Fit, when the window is shown
        ' and the tabs have their size).
        Public Function Add(ByVal name As String, ByVal control As Control) As Palette
            Dim page As New TabPage(name)
            Dim needed = control.Size
            For Each child As Control In control.Controls
                needed = Larger(needed, New Drawing.Size(child.Right + child.Margin.Right, child.Bottom + child.Margin.Bottom))
            Next
            If control.MaximumSize <> Drawing.Size.Empty Then control.MaximumSize = Larger(control.MaximumSize, needed)
            control.MinimumSize = Larger(control.MinimumSize, needed)
            control.Dock = DockStyle.Fill
            page.Controls.Add(control)
            tabs.TabPages.Add(page)
            If window.IsHandleCreated Then Fit()
            Return New Palette(name)
        End Function

        ' Grows the window until its pages show their controls whole; a minimum size the plug-in gave grows with it.
        Private Sub Fit()
            Dim lack = Drawing.Size.Empty
            For Each page As TabPage In tabs.TabPages
                For Each control As Control In page.Controls
                    lack = Larger(lack, control.MinimumSize - page.ClientSize)
                Next
            Next
            If lack = Drawing.Size.Empty Then Return
            Dim grown = window.Size + lack
            If window.MinimumSize <> Drawing.Size.Empty Then window.MinimumSize = Larger(window.MinimumSize, grown)
            window.Size = grown
        End Sub

        Private Shared Function Larger(ByVal a As Drawing.Size, ByVal b As Drawing.Size) As Drawing.Size
            Return New Drawing.Size(Math.Max(a.Width, b.Width), Math.Max(a.Height, b.Height))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return tabs.TabPages.Count
            End Get
        End Property

        Public Sub Activate(ByVal index As Integer)
            tabs.SelectedIndex = index
        End Sub

        Public Property Visible As Boolean
            Get
                Return window.Visible
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    CadHost.Watch(window)
                    window.Show()
                Else
                    window.Hide()
                End If
            End Set
        End Property

        Public Property Size As Drawing.Size
            Get
                Return window.Size
            End Get
            Set(ByVal value As Drawing.Size)
                window.Size = value
                If window.IsHandleCreated Then Fit()
            End Set
        End Property

        Public Property MinimumSize As Drawing.Size
            Get
                Return window.MinimumSize
            End Get
            Set(ByVal value As Drawing.Size)
                window.MinimumSize = value
            End Set
        End Property

        Public Property Location As Drawing.Point
            Get
                Return window.Location
            End Get
            Set(ByVal value As Drawing.Point)
                window.Location = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return window.Text
            End Get
            Set(ByVal value As String)
                window.Text = value
            End Set
        End Property
    End Class

End Namespace
