' CAD stand-in: the host's part of the CAD program. It loads plug-ins, finds their commands and
' runs them on the Windows Forms thread: each typed line is a command name (any case), the lines
' after it answer the command's prompts. What SendStringToExecute queues runs after the current
' command, as if typed. LIST prints the drawing, QUIT ends.
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Collections.Concurrent
Imports System.Windows.Forms
#If GSTAR Then
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Windows
Imports CadRuntime = Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.EditorInput
Namespace Gssoft.Gscad.ApplicationServices
#Else
Imports Teigha.DatabaseServices
Imports Bricscad.Windows
Imports CadRuntime = Teigha.Runtime
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Bricscad.EditorInput
Namespace Bricscad.ApplicationServices
#End If

    Public NotInheritable Class CadHost
        Friend Shared ReadOnly Documents As New DocumentCollection()
        Private Shared hostWindow As Window
        Private Shared ReadOnly typed As New LinkedList(Of String)
        Private Shared ReadOnly pending As New Queue(Of String)
        Private Shared ReadOnly commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly instances As New Dictionary(Of Type, Object)
        Private Shared console As BlockingCollection(Of String)
        Private Shared inputEnded As Boolean

        ''' <summary>All that the host and the commands printed.</summary>
        Public Shared ReadOnly Output As New StringBuilder()
        ''' <summary>Whether printed text also goes to the console.</summary>
        Public Shared Property Echo As Boolean = True
        ''' <summary>Called each time the stand-in shows a dialog or palette (tests drive forms from here).</summary>
        Public Shared Property FormShown As Action(Of Form)
        ''' <summary>The exception that ended the last command, if any.</summary>
        Public Shared Property LastError As Exception

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property MainWindow As Window
            Get
                If hostWindow Is Nothing Then hostWindow = New Window(New Form() With {.Text = "CAD host"})
                Return hostWindow
            End Get
        End Property

        ''' <summary>Starts a new, empty drawing and makes it the active document.</summary>
        Public Shared Sub NewDrawing()
            Dim db As New Database(True, False)
            Dim doc As New Document("Drawing" & (Documents.Count + 1) & ".dwg", db)
            Documents.Documents.Add(doc)
            HostApplicationServices.WorkingDatabase = db
            Documents.MakeCurrent(doc)
            typed.Clear()
            pending.Clear()
        End Sub

        ''' <summary>Registers the commands of a plug-in (as NETLOAD does).</summary>
        Public Shared Sub Load(ByVal plugin As Assembly)
            Dim types As Type()
            Try
                types = plugin.GetTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            For Each t In types
                For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static)
                    For Each a As CadRuntime.CommandMethodAttribute In m.GetCustomAttributes(GetType(CadRuntime.CommandMethodAttribute), False)
                        commands(a.GlobalName) = m
                    Next
                Next
            Next
        End Sub

        Public Shared ReadOnly Property CommandNames As IEnumerable(Of String)
            Get
                Return commands.Keys
            End Get
        End Property

        ''' <summary>Adds lines to the typed input, after those already waiting.</summary>
        Public Shared Sub Type(ByVal ParamArray lines As String())
            For Each l In lines
                typed.AddLast(l)
            Next
        End Sub

        Public Shared Sub Write(ByVal text As String)
            Output.Append(text)
            If Echo Then System.Console.Write(text)
        End Sub

        Friend Shared Sub Queue(ByVal text As String)
            pending.Enqueue(text)
        End Sub

        Friend Shared Sub Watch(ByVal form As Form)
            ' Once per show (Mono raises Shown again when a hidden form is shown again).
            Dim handler As EventHandler = Nothing
            handler = Sub()
                          RemoveHandler form.Shown, handler
                          If FormShown IsNot Nothing Then FormShown.Invoke(form)
                      End Sub
            AddHandler form.Shown, handler
        End Sub

        Friend Shared Function IsCancel(ByVal line As String) As Boolean
            Return line Is Nothing OrElse line.Contains(ChrW(27)) OrElse line.Trim().Equals("ESC", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Prints a prompt and returns the user's answer; Nothing when the input has ended.</summary>
        Friend Shared Function Ask(ByVal message As String) As String
            Write(message & " ")
            Dim line = WaitLine(False)
            Write(If(line, "*Cancel*") & vbLf)
            Return If(line Is Nothing, Nothing, line.Trim())
        End Function

        ' The next typed line. Waiting for the console keeps the windows alive; at the command
        ' prompt (atCommand) it also returns Nothing when a queued string is ready to run.
        Private Shared Function WaitLine(ByVal atCommand As Boolean) As String
            Do
                If typed.Count > 0 Then
                    Dim l = typed.First.Value
                    typed.RemoveFirst()
                    Return l
                End If
                If atCommand AndAlso pending.Count > 0 Then Return Nothing
                ' A queued cancel (ESC only, as a palette's "end" button sends) cancels the running prompt.
                If Not atCommand AndAlso pending.Count > 0 AndAlso pending.Peek().Trim(ChrW(27)) = "" Then
                    pending.Dequeue()
                    Return "ESC"
                End If
                If console Is Nothing OrElse inputEnded Then Return Nothing
                Dim line As String = Nothing
                If console.TryTake(line, 20) Then
                    If line Is Nothing Then inputEnded = True
                    Return line
                End If
                System.Windows.Forms.Application.DoEvents()
            Loop
        End Function

        ''' <summary>Moves the next queued string into the typed input: ESC characters dropped, a
        ''' space or newline ends each word, a LISP expression stays one word. False when it held
        ''' only ESC (a cancel): the lines typed ahead then stay for the next command's prompts.</summary>
        Private Shared Function TakePending() As Boolean
            Dim text = pending.Dequeue().Replace(ChrW(27), "").Replace(vbCr, "")
            Dim words As New List(Of String)
            Dim current As New StringBuilder()
            Dim depth = 0
            For Each c In text
                If c = "("c Then depth += 1
                If c = ")"c Then depth -= 1
                If (c = " "c OrElse c = vbLf) AndAlso depth <= 0 Then
                    words.Add(current.ToString())
                    current.Clear()
                Else
                    current.Append(c)
                End If
            Next
            If current.Length > 0 Then words.Add(current.ToString())
            For i = words.Count - 1 To 0 Step -1
                typed.AddFirst(words(i))
            Next
            Return words.Count > 0
        End Function

        ''' <summary>Runs one command line, then whatever it queued. False after QUIT.</summary>
        Public Shared Function Execute(ByVal line As String) As Boolean
            Dim result = RunOne(line)
            While result AndAlso pending.Count > 0
                If TakePending() Then result = RunOne(WaitLine(False))
            End While
            Return result
        End Function

        ''' <summary>Runs what palettes and forms queued while no command was running.</summary>
        Public Shared Sub RunPending()
            Execute("")
        End Sub

        Private Shared Function RunOne(ByVal line As String) As Boolean
            If line Is Nothing Then Return True
            Dim name = line.Trim().TrimStart("_"c, "."c, "'"c)
            If name = "" Then Return True
            If name.StartsWith("(") Then
                Lisp(name)
                Return True
            End If
            Select Case name.ToUpperInvariant()
                Case "QUIT", "EXIT" : Return False
                Case "LIST" : List() : Return True
                Case "LINE", "CIRCLE", "POINT", "TEXT", "INSERT", "LAYER", "COLOR", "XDATA" : Draw(name.ToUpperInvariant()) : Return True
            End Select
            Dim m As MethodInfo = Nothing
            If Not commands.TryGetValue(name, m) Then
                Write("Unknown command """ & name & """." & vbLf)
                Return True
            End If
            LastError = Nothing
            Try
                Dim target As Object = Nothing
                If Not m.IsStatic Then
                    If Not instances.TryGetValue(m.DeclaringType, target) Then
                        target = Activator.CreateInstance(m.DeclaringType, True)
                        instances(m.DeclaringType) = target
                    End If
                End If
                m.Invoke(target, Nothing)
            Catch ex As TargetInvocationException
                LastError = ex.InnerException
                Write("Error in " & name & ": " & ex.InnerException.ToString() & vbLf)
            End Try
            Return True
        End Function

        ''' <summary>The LISP that the parts send: (sssetfirst nil (ssget "_P")) makes the previous
        ''' selection the current one.</summary>
        Private Shared Sub Lisp(ByVal expression As String)
            ' Spaces inside the parentheses count for nothing, as in LISP: (ssget "_P" )) is the same.
            Dim compact = String.Join(" ", expression.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).ToLowerInvariant()
            compact = System.Text.RegularExpressions.Regex.Replace(compact, "\( | \)", Function(m) m.Value.Trim())
            If compact = "(sssetfirst nil (ssget ""_p""))" Then
                Dim ed = Documents.Active.Editor
                ed.ImpliedSelection = ed.PreviousSelection.Where(Function(i) Not i.IsErased).ToArray()
                Write(ed.ImpliedSelection.Length & " objects selected: " & String.Join(" ", ed.ImpliedSelection.Select(Function(i) i.Handle.ToString())) & vbLf)
            Else
                Write("; error: no function definition: " & expression & vbLf)
            End If
        End Sub

        ''' <summary>The CAD program's own drawing commands, so that a drawing can be made by hand:
        ''' LINE, CIRCLE, POINT, TEXT, INSERT (of a block, defined empty if new) on the current layer
        ''' and colour; LAYER makes a layer current (adding it if new); COLOR sets the current colour
        ''' index; XDATA gives an entity an application's strings, one a line up to an empty line.</summary>
        Private Shared Sub Draw(ByVal command As String)
            Dim db = Documents.Active.Database
            Dim ed = Documents.Active.Editor
            Dim ent As Entity = Nothing
            Select Case command
                Case "LINE"
                    Dim p1 = ed.GetPoint("Start point:")
                    Dim p2 = If(p1.Status = PromptStatus.OK, ed.GetPoint("End point:"), p1)
                    If p2.Status = PromptStatus.OK Then ent = New Line(p1.Value, p2.Value)
                Case "CIRCLE"
                    Dim c = ed.GetPoint("Center:")
                    Dim r = If(c.Status = PromptStatus.OK, Ask("Radius:"), Nothing)
                    If Val(r) > 0 Then ent = New Circle(c.Value, Vector3d.ZAxis, Val(r))
                Case "POINT"
                    Dim p = ed.GetPoint("Point:")
                    If p.Status = PromptStatus.OK Then ent = New DBPoint(p.Value)
                Case "TEXT"
                    Dim p = ed.GetPoint("Start point:")
                    Dim h = If(p.Status = PromptStatus.OK, Ask("Height:"), Nothing)
                    Dim t = If(Val(h) > 0, Ask("Text:"), Nothing)
                    If t IsNot Nothing Then ent = New DBText() With {.Position = p.Value, .Height = Val(h), .TextString = t}
                Case "INSERT"
                    Dim n = Ask("Block name:")
                    Dim p = If(n = "" OrElse IsCancel(n), Nothing, ed.GetPoint("Insertion point:"))
                    If p Is Nothing OrElse p.Status <> PromptStatus.OK Then Return
                    Dim bt = CType(db.BlockTableId.Obj, SymbolTable)
                    ent = New BlockReference(p.Value, If(bt.Has(n), bt(n), bt.Add(New BlockTableRecord() With {.Name = n})))
                Case "XDATA"
                    Dim e = ed.GetEntity("Select object:")
                    Dim app = If(e.Status = PromptStatus.OK, Ask("Application name:"), Nothing)
                    If app = "" OrElse IsCancel(app) Then Return
                    Dim apps = CType(db.RegAppTableId.Obj, SymbolTable)
                    If Not apps.Has(app) Then apps.Add(New RegAppTableRecord() With {.Name = app})
                    Dim rb As New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, app))
                    Dim v = Ask("String:")
                    While v <> "" AndAlso Not IsCancel(v)
                        rb.Add(New TypedValue(DxfCode.ExtendedDataAsciiString, v))
                        v = Ask("String:")
                    End While
                    Dim target = CType(e.ObjectId.Obj, Entity)
                    target.XData = rb
                    Write(Describe(target) & vbLf)
                    Return
                Case "LAYER"
                    Dim n = Ask("Layer name:")
                    If n = "" OrElse IsCancel(n) Then Return
                    Dim lt = CType(db.LayerTableId.Obj, SymbolTable)
                    db.Clayer = If(lt.Has(n), lt(n), lt.Add(New LayerTableRecord() With {.Name = n}))
                Case "COLOR"
                    Dim c = Ask("Color index:")
                    If Val(c) > 0 Then db.Cecolor = Color.FromColorIndex(ColorMethod.ByAci, CShort(Val(c)))
            End Select
            If ent Is Nothing Then Return
            ent.SetDatabaseDefaults(db)
            CType(db.CurrentSpaceId.Obj, BlockTableRecord).AppendEntity(ent)
            Write(Describe(ent) & vbLf)
        End Sub

        ''' <summary>Prints the layers and every entity of model space.</summary>
        Public Shared Sub List()
            Dim db = Documents.Active.Database
            For Each id As ObjectId In CType(db.LayerTableId.Obj, SymbolTable)
                Dim l = CType(id.Obj, LayerTableRecord)
                Write("Layer " & l.Name & " color " & l.Color.ToString() & If(l.IsOff, " off", "") & If(l.IsFrozen, " frozen", "") & If(l.IsLocked, " locked", "") & vbLf)
            Next
            For Each ent In db.ModelSpaceEntities()
                Write(Describe(ent) & vbLf)
            Next
        End Sub

        Friend Shared Function Describe(ByVal ent As Entity) As String
            Dim text As New StringBuilder()
            text.Append(ent.Handle.ToString() & " " & DBObject.DxfNameOf(ent.GetType()) & " layer " & ent.Layer & " color " & ent.Color.ToString())
            If Not ent.Visible Then text.Append(" invisible")
            text.Append(" " & ent.Describe())
            For Each app In ent.appData
                text.Append(" appData " & app.Key & ": " & String.Join(" | ", app.Value.Select(Function(v) Convert.ToString(v.Value, Globalization.CultureInfo.InvariantCulture))))
            Next
            Return text.ToString()
        End Function

        ''' <summary>The interactive host: loads the plug-ins, then reads commands from the console.</summary>
        Public Shared Sub Run(ByVal plugins As IEnumerable(Of Assembly))
            NewDrawing()
            For Each p In plugins
                Load(p)
            Next
            console = New BlockingCollection(Of String)()
            Dim reader As New Thread(Sub()
                                         Do
                                             Dim l = System.Console.ReadLine()
                                             console.Add(l)
                                             If l Is Nothing Then Exit Do
                                         Loop
                                     End Sub) With {.IsBackground = True}
            reader.Start()
            Write("Commands: " & String.Join(" ", commands.Keys.OrderBy(Function(k) k)) & vbLf)
            Do
                If pending.Count > 0 Then
                    If Not Execute("") Then Exit Do
                    Continue Do
                End If
                If Output.Length > 0 AndAlso Output(Output.Length - 1) <> vbLf Then Write(vbLf)
                Write("Command: ")
                Dim line = WaitLine(True)
                If line Is Nothing AndAlso pending.Count > 0 Then
                    Write(vbLf)
                    Continue Do
                End If
                If line Is Nothing Then Exit Do
                If Not Execute(line) Then Exit Do
            Loop
        End Sub
    End Class

End Namespace
