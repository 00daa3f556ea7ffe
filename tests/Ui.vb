Imports System.Reflection
Imports System.Threading

' Test helpers for Windows Forms: one UI thread for every test, and answers for the file dialogs
' and message boxes that the parts open (a timer on the UI thread finds them and answers).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ui
    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private uiThread As Thread
    Private ReadOnly files As New Queue(Of String)
    Private ReadOnly answers As New Queue(Of MsgBoxResult)
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents watcher As System.Windows.Forms.Timer
    Private ReadOnly answered As New HashSet(Of Form)

    ''' <summary>Runs the body on the UI thread and waits for it; its exception is the test's.</summary>
    Sub Run(ByVal body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each a In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub) With {.IsBackground = True}
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        work.Add(Sub()
                     Try
                         files.Clear() : answers.Clear() : Messages.Clear()
                         If watcher Is Nothing Then watcher = New System.Windows.Forms.Timer() With {.Interval = 100, .Enabled = True}
                         body()
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        If Not done.Wait(120000) Then Throw New TimeoutException("The UI did not finish.")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>The file names that the next file dialogs take, in order (Nothing: Cancel).</summary>
    Sub AnswerFiles(ByVal ParamArray paths As String())
        For Each p In paths
            files.Enqueue(p)
        Next
    End Sub

    ''' <summary>The buttons that the next message boxes get (otherwise their first button).</summary>
    Sub AnswerMessages(ByVal ParamArray results As MsgBoxResult())
        For Each r In results
            answers.Enqueue(r)
        Next
    End Sub

    Function Field(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim type = owner.GetType()
        While type IsNot Nothing
            Dim f = type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If f IsNot Nothing Then Return CType(f.GetValue(owner), T)
            type = type.BaseType
        End While
        Throw New MissingFieldException(owner.GetType().Name, name)
    End Function

    Sub Click(ByVal form As Control, ByVal name As String)
        CType(form.Controls.Find(name, True).Single(), Button).PerformClick()
    End Sub

    ' A dialog is answered once each time it is shown.
    Private Sub Answering(ByVal f As Form)
        answered.Add(f)
        Dim forget As EventHandler = Nothing
        forget = Sub()
                     If f.Visible Then Return
                     answered.Remove(f)
                     RemoveHandler f.VisibleChanged, forget
                 End Sub
        AddHandler f.VisibleChanged, forget
    End Sub

    Private Sub Watch() Handles watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' The answer is posted, not given here: a dialog that it opens must not block the timer.
            If Not f.Visible OrElse answered.Contains(f) Then Continue For
            If f.GetType().Name = "DialogForm" AndAlso files.Count > 0 Then
                Answering(f)
                Dim dialog = Field(Of Object)(f, "owner")
                Dim file = files.Dequeue()
                Field(Of ComboBox)(dialog, "fileNameComboBox").Text = file
                f.BeginInvoke(New Action(AddressOf Field(Of Button)(dialog, If(file Is Nothing, "cancelButton", "openSaveButton")).PerformClick))
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                Answering(f)
                Messages.Add(Field(Of String)(f, "msgbox_text"))
                Dim wanted = If(answers.Count > 0, answers.Dequeue().ToString(), Nothing)
                Dim buttons = Field(Of Button())(f, "buttons").Where(Function(b) b IsNot Nothing).ToList()
                Dim chosen = If(buttons.FirstOrDefault(Function(b) b.DialogResult.ToString() = wanted), buttons.First())
                f.BeginInvoke(New Action(AddressOf chosen.PerformClick))
            End If
        Next
    End Sub
End Module
