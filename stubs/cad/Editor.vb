' CAD stand-in: the editor of the CAD program's API. Prompts read the user's answers, one line
' each, from the host (CadHost.NextLine): a point "x,y[,z]", a handle for an entity, "ALL", "P",
' "L" or handles for a selection, an empty line for Enter, ESC to cancel. Jigs get each typed
' point through their Sampler, then Update / WorldDraw, and the point is taken.
Imports System.Globalization
#If GSTAR Then
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.GraphicsInterface
Namespace Gssoft.Gscad.EditorInput
#Else
Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.GraphicsInterface
Namespace Bricscad.EditorInput
#End If

    Public Enum PromptStatus
        None = 5000
        Modeless = 5027
        Other = 5028
        OK = 5100
        Keyword = -5005
        Cancel = -5002
        [Error] = -5001
    End Enum

    Public Class Keyword
        Public Property GlobalName As String
        Public Property LocalName As String
        Public Property DisplayName As String
    End Class

    Public Class KeywordCollection
        Inherits List(Of Keyword)
        Public Property [Default] As String
        Public Overloads Sub Add(ByVal globalName As String)
            Add(globalName, globalName, globalName)
        End Sub
        Public Overloads Sub Add(ByVal globalName As String, ByVal localName As String)
            Add(globalName, localName, localName)
        End Sub
        Public Overloads Sub Add(ByVal globalName As String, ByVal localName As String, ByVal displayName As String)
            MyBase.Add(New Keyword With {.GlobalName = globalName, .LocalName = localName, .DisplayName = displayName})
        End Sub
        ''' <summary>The keyword that an answer names (its start, without case), or Nothing.</summary>
        Friend Function Match(ByVal answer As String) As String
            If answer = "" Then Return Nothing
            For Each k In Me
                If k.LocalName.StartsWith(answer, StringComparison.OrdinalIgnoreCase) OrElse k.GlobalName.Equals(answer, StringComparison.OrdinalIgnoreCase) Then Return k.GlobalName
            Next
            Return Nothing
        End Function
    End Class

    Public MustInherit Class PromptOptions
        Public Property Message As String = ""
        Public Property AppendKeywordsToMessage As Boolean = True
        Public ReadOnly Property Keywords As New KeywordCollection()
        Protected Sub New(ByVal message As String)
            Me.Message = message
        End Sub
        Public Sub SetMessageAndKeywords(ByVal messageAndKeywords As String, ByVal globalKeywords As String)
            Message = messageAndKeywords
            For Each k In globalKeywords.Split(" "c)
                If k <> "" Then Keywords.Add(k)
            Next
        End Sub
    End Class

    Public Class PromptPointOptions
        Inherits PromptOptions
        Public Property AllowNone As Boolean
        Public Property UseBasePoint As Boolean
        Public Property BasePoint As Point3d
        Public Property UseDashedLine As Boolean
        Public Property AllowArbitraryInput As Boolean
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptKeywordOptions
        Inherits PromptOptions
        Public Property AllowNone As Boolean
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptEntityOptions
        Inherits PromptOptions
        Friend ReadOnly Allowed As New List(Of KeyValuePair(Of Type, Boolean))
        Friend RejectMessage As String = "Invalid object."
        Public Property AllowNone As Boolean
        Public Property AllowObjectOnLockedLayer As Boolean
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub SetRejectMessage(ByVal message As String)
            RejectMessage = message
        End Sub
        Public Sub AddAllowedClass(ByVal type As Type, ByVal exactMatch As Boolean)
            Allowed.Add(New KeyValuePair(Of Type, Boolean)(type, exactMatch))
        End Sub
        Friend Function Accepts(ByVal obj As DBObject) As Boolean
            Return Allowed.Count = 0 OrElse Allowed.Any(Function(a) If(a.Value, obj.GetType() Is a.Key, a.Key.IsInstanceOfType(obj)))
        End Function
    End Class

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String = "Select objects:"
        Public Property MessageForRemoval As String = "Remove objects:"
        Public Property AllowDuplicates As Boolean
        ''' <summary>The prompt ends after one selection operation: here every answer is one line.</summary>
        Public Property SingleOnly As Boolean
        Public Property SinglePickInSpace As Boolean
        Public Property RejectObjectsOnLockedLayers As Boolean
        Public ReadOnly Property Keywords As New KeywordCollection()
    End Class

    Public Class PromptResult
        Public Property Status As PromptStatus
        Public Property StringResult As String = ""
        Friend Sub New(ByVal status As PromptStatus)
            Me.Status = status
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public Property Value As Point3d
        Friend Sub New(ByVal status As PromptStatus, ByVal value As Point3d)
            MyBase.New(status)
            Me.Value = value
        End Sub
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult
        Public Property ObjectId As ObjectId
        Public Property PickedPoint As Point3d
        Friend Sub New(ByVal status As PromptStatus, ByVal id As ObjectId, ByVal picked As Point3d)
            MyBase.New(status)
            ObjectId = id
            PickedPoint = picked
        End Sub
    End Class

    Public Class SelectedObject
        Public ReadOnly Property ObjectId As ObjectId
        Friend Sub New(ByVal id As ObjectId)
            ObjectId = id
        End Sub
    End Class

    Public Class SelectionSet
        Implements IEnumerable
        Private ReadOnly ids As ObjectId()
        Friend Sub New(ByVal ids As IEnumerable(Of ObjectId))
            Me.ids = ids.ToArray()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return ids.Length
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As SelectedObject
            Get
                Return New SelectedObject(ids(index))
            End Get
        End Property
        Public Function GetObjectIds() As ObjectId()
            Return CType(ids.Clone(), ObjectId())
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return ids.Select(Function(i) New SelectedObject(i)).GetEnumerator()
        End Function
        Public Shared Function FromObjectIds(ByVal ids As ObjectId()) As SelectionSet
            Return New SelectionSet(ids)
        End Function
    End Class

    Public Class PromptSelectionResult
        Inherits PromptResult
        Public ReadOnly Property Value As SelectionSet
        Friend Sub New(ByVal status As PromptStatus, ByVal value As SelectionSet)
            MyBase.New(status)
            Me.Value = value
        End Sub
    End Class

    <Flags>
    Public Enum UserInputControls
        GovernedByUCSDetect = 1
        NullResponseAccepted = 2
        NoNegativeResponseAccepted = 4
        NoZeroResponseAccepted = 8
        Accept3dCoordinates = 128
        AcceptMouseUpAsPoint = 256
        AnyBlankTerminatesInput = 512
        InitialBlankTerminatesInput = 1024
        AcceptOtherInputString = 2048
        NoDwgLimitsChecking = 4
        GovernedByOrthoMode = 8192
        NoZDirectionOrtho = 16384
        UseBasePointElevation = 32768
    End Enum

    Public Enum SamplerStatus
        OK = 0
        NoChange = 1
        Cancel = 2
    End Enum

    Public Enum CursorType
        Crosshair = 0
        RubberBand = 3
    End Enum

    Public Class JigPromptPointOptions
        Inherits PromptOptions
        Public Property UserInputControls As UserInputControls
        Public Property BasePoint As Point3d
        Public Property UseBasePoint As Boolean
        Public Property Cursor As CursorType
        Public Sub New()
            MyBase.New("")
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>What a jig's Sampler asks for: each call reads one answer of the user.</summary>
    Public Class JigPrompts
        Friend Last As PromptPointResult
        Public Function AcquirePoint(ByVal options As JigPromptPointOptions) As PromptPointResult
            Last = Editor.ReadPoint(options.Message, options.Keywords, (options.UserInputControls And UserInputControls.NullResponseAccepted) <> 0)
            If Last.Status = PromptStatus.OK Then CadHost.Documents.Active.Editor.MonitorPoint(Last.Value)
            Return Last
        End Function
        Public Function AcquirePoint(ByVal message As String) As PromptPointResult
            Return AcquirePoint(New JigPromptPointOptions(message))
        End Function
    End Class

    Public MustInherit Class Jig
        Protected Friend MustOverride Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus
        Friend MustOverride Sub Redraw()
    End Class

    Public MustInherit Class EntityJig
        Inherits Jig
        Private ReadOnly jigged As Entity
        Protected Sub New(ByVal entity As Entity)
            jigged = entity
        End Sub
        Protected ReadOnly Property Entity As Entity
            Get
                Return jigged
            End Get
        End Property
        Protected Friend MustOverride Function Update() As Boolean
        Friend Overrides Sub Redraw()
            Update()
        End Sub
        Public Function GetEntity() As Entity
            Return jigged
        End Function
    End Class

    Public MustInherit Class DrawJig
        Inherits Jig
        Protected Friend MustOverride Function WorldDraw(ByVal draw As WorldDraw) As Boolean
        Friend Overrides Sub Redraw()
            WorldDraw(New WorldDraw())
        End Sub
    End Class

    ''' <summary>Where the cursor is: the entities under it and a draw context for markers.</summary>
    Public Class InputPointContext
        Friend ReadOnly Picked As FullSubentityPath()
        Public ReadOnly Property ComputedPoint As Point3d
        Public ReadOnly Property DrawContext As New WorldDraw()
        Friend Sub New(ByVal point As Point3d, ByVal picked As FullSubentityPath())
            ComputedPoint = point
            Me.Picked = picked
        End Sub
        Public Function GetPickedEntities() As FullSubentityPath()
            Return CType(Picked.Clone(), FullSubentityPath())
        End Function
    End Class

    Public Class PointMonitorEventArgs
        Inherits EventArgs
        Friend ReadOnly ToolTip As New System.Text.StringBuilder()
        Public ReadOnly Property Context As InputPointContext
        Friend Sub New(ByVal context As InputPointContext)
            Me.Context = context
        End Sub
        Public Sub AppendToolTipText(ByVal text As String)
            ToolTip.Append(text)
        End Sub
    End Class

    Public Delegate Sub PointMonitorEventHandler(ByVal sender As Object, ByVal e As PointMonitorEventArgs)

    Public Class Editor
        Private ReadOnly owner As Document
        Friend PreviousSelection As ObjectId() = {}
        Friend ImpliedSelection As ObjectId() = {}

        Friend Sub New(ByVal document As Document)
            owner = document
        End Sub

        Public ReadOnly Property Document As Document
            Get
                Return owner
            End Get
        End Property

        Public Property CurrentUserCoordinateSystem As Matrix3d = Matrix3d.Identity

        ''' <summary>Raised for each point typed in a jig or for GetPoint, as the cursor reaches it.</summary>
        Public Event PointMonitor As PointMonitorEventHandler

        ' The entities within the pick box (3 units) of the point: lines by their segment, others by their first point.
        Friend Sub MonitorPoint(ByVal p As Point3d)
            Dim picked As New List(Of FullSubentityPath)
            For Each ent In owner.Database.ModelSpaceEntities()
                Dim near As Boolean
                If TypeOf ent Is Line Then
                    Dim l = CType(ent, Line), d = l.StartPoint.GetVectorTo(l.EndPoint)
                    Dim t = If(d.Length = 0, 0, Math.Max(0, Math.Min(1, l.StartPoint.GetVectorTo(p).DotProduct(d) / (d.Length * d.Length))))
                    near = (l.StartPoint + d * t).DistanceTo(p) <= 3
                Else
                    Dim q = ent.DxfValue(10)
                    near = TypeOf q Is Point3d AndAlso CType(q, Point3d).DistanceTo(p) <= 3
                End If
                If near Then picked.Add(New FullSubentityPath({ent.ObjectId}, New SubentityId(SubentityType.Null, picked.Count)))
            Next
            Dim args As New PointMonitorEventArgs(New InputPointContext(p, picked.ToArray()))
            RaiseEvent PointMonitor(Me, args)
            ' The tooltip that the handlers made shows beside the cursor.
            If args.ToolTip.Length > 0 Then CadHost.Write(args.ToolTip.ToString() & vbLf)
        End Sub

        Public Sub WriteMessage(ByVal message As String)
            CadHost.Write(message)
        End Sub

        Public Sub WriteMessage(ByVal format As String, ByVal ParamArray args As Object())
            CadHost.Write(If(args.Length = 0, format, String.Format(format, args)))
        End Sub

        Public Sub Regen()
        End Sub

        Public Sub UpdateScreen()
        End Sub

        ''' <summary>Reads a point (or a keyword, Enter, ESC) from the user.</summary>
        Friend Shared Function ReadPoint(ByVal message As String, ByVal keywords As KeywordCollection, ByVal allowNone As Boolean) As PromptPointResult
            Do
                Dim line = CadHost.Ask(message)
                If CadHost.IsCancel(line) Then Return New PromptPointResult(PromptStatus.Cancel, Point3d.Origin)
                If line = "" Then Return New PromptPointResult(PromptStatus.None, Point3d.Origin)
                Dim kw = keywords.Match(line)
                If kw IsNot Nothing Then Return New PromptPointResult(PromptStatus.Keyword, Point3d.Origin) With {.StringResult = kw}
                Dim p As Point3d
                If TryParsePoint(line, p) Then Return New PromptPointResult(PromptStatus.OK, p)
                CadHost.Write("Invalid point." & vbLf)
            Loop
        End Function

        Friend Shared Function TryParsePoint(ByVal text As String, ByRef p As Point3d) As Boolean
            Dim parts = text.Split(","c)
            If parts.Length < 2 OrElse parts.Length > 3 Then Return False
            Dim v(2) As Double
            For i = 0 To parts.Length - 1
                If Not Double.TryParse(parts(i).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, v(i)) Then Return False
            Next
            p = New Point3d(v(0), v(1), v(2))
            Return True
        End Function

        Public Function GetPoint(ByVal message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function

        ''' <summary>A point; the cursor reaches it, as in a jig (PointMonitor).</summary>
        Public Function GetPoint(ByVal options As PromptPointOptions) As PromptPointResult
            Dim result = ReadPoint(options.Message, options.Keywords, options.AllowNone)
            If result.Status = PromptStatus.OK Then MonitorPoint(result.Value)
            Return result
        End Function

        ''' <summary>One of the keywords (shown after the message); Enter gives the default one, if any.</summary>
        Public Function GetKeywords(ByVal options As PromptKeywordOptions) As PromptResult
            Dim message = options.Message
            If options.AppendKeywordsToMessage Then message &= " [" & String.Join("/", options.Keywords.Select(Function(k) k.DisplayName)) & "]"
            Do
                Dim line = CadHost.Ask(message)
                If CadHost.IsCancel(line) Then Return New PromptResult(PromptStatus.Cancel)
                Dim kw = If(line = "", options.Keywords.Default, options.Keywords.Match(line))
                If kw <> "" Then Return New PromptResult(PromptStatus.OK) With {.StringResult = kw}
                If line = "" AndAlso options.AllowNone Then Return New PromptResult(PromptStatus.None)
                CadHost.Write("Invalid option keyword." & vbLf)
            Loop
        End Function

        Public Function GetEntity(ByVal message As String) As PromptEntityResult
            Return GetEntity(New PromptEntityOptions(message))
        End Function

        ''' <summary>One entity, given by its handle.</summary>
        Public Function GetEntity(ByVal options As PromptEntityOptions) As PromptEntityResult
            Do
                Dim line = CadHost.Ask(options.Message)
                If CadHost.IsCancel(line) Then Return New PromptEntityResult(PromptStatus.Cancel, ObjectId.Null, Point3d.Origin)
                If line = "" Then Return New PromptEntityResult(If(options.AllowNone, PromptStatus.None, PromptStatus.Error), ObjectId.Null, Point3d.Origin)
                Dim kw = options.Keywords.Match(line)
                If kw IsNot Nothing Then Return New PromptEntityResult(PromptStatus.Keyword, ObjectId.Null, Point3d.Origin) With {.StringResult = kw}
                Dim ent = FindEntity(line)
                If ent Is Nothing Then
                    CadHost.Write("No object found." & vbLf)
                ElseIf Not options.Accepts(ent) Then
                    CadHost.Write(options.RejectMessage & vbLf)
                Else
                    Return New PromptEntityResult(PromptStatus.OK, ent.ObjectId, PickPoint(ent))
                End If
            Loop
        End Function

        ''' <summary>The point where an entity is picked: its first defining point.</summary>
        Private Shared Function PickPoint(ByVal ent As Entity) As Point3d
            Dim p = ent.DxfValue(10)
            Return If(TypeOf p Is Point3d, CType(p, Point3d), Point3d.Origin)
        End Function

        Private Function FindEntity(ByVal handle As String) As Entity
            Dim h As Long
            If Not Long.TryParse(handle.Trim(), NumberStyles.HexNumber, CultureInfo.InvariantCulture, h) Then Return Nothing
            Dim obj As DBObject = Nothing
            If Not owner.Database.Objects.TryGetValue(h, obj) OrElse obj.IsErased OrElse Not TypeOf obj Is Entity Then Return Nothing
            Return CType(obj, Entity)
        End Function

        Public Function GetSelection() As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions(), Nothing)
        End Function

        Public Function GetSelection(ByVal filter As SelectionFilter) As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions(), filter)
        End Function

        Public Function GetSelection(ByVal options As PromptSelectionOptions) As PromptSelectionResult
            Return GetSelection(options, Nothing)
        End Function

        ''' <summary>Objects chosen by the user: ALL, P (previous), L (last) or handles; the filter applies.</summary>
        Public Function GetSelection(ByVal options As PromptSelectionOptions, ByVal filter As SelectionFilter) As PromptSelectionResult
            Dim line = CadHost.Ask(options.MessageForAdding)
            If CadHost.IsCancel(line) Then Return New PromptSelectionResult(PromptStatus.Cancel, Nothing)
            Dim chosen As New List(Of Entity)
            Dim all = owner.Database.ModelSpaceEntities()
            For Each word In line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Select Case word.ToUpperInvariant()
                    Case "ALL" : chosen.AddRange(all)
                    Case "P" : chosen.AddRange(PreviousSelection.Where(Function(i) Not i.IsErased).Select(Function(i) CType(i.Obj, Entity)))
                    Case "L" : chosen.AddRange(all.Skip(Math.Max(0, all.Count - 1)))
                    Case Else
                        Dim ent = FindEntity(word)
                        If ent IsNot Nothing Then chosen.Add(ent)
                End Select
            Next
            Dim found = chosen.Distinct().ToList()
            Dim accepted = found.Where(Function(e) filter Is Nothing OrElse filter.Accepts(e)).ToList()
            CadHost.Write(found.Count & " found" & If(found.Count > accepted.Count, ", " & (found.Count - accepted.Count) & " filtered out", "") & vbLf)
            Return Selected(accepted)
        End Function

        Private Function Selected(ByVal entities As List(Of Entity)) As PromptSelectionResult
            If entities.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            PreviousSelection = entities.Select(Function(e) e.ObjectId).ToArray()
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(PreviousSelection))
        End Function

        Public Function SelectAll() As PromptSelectionResult
            Return SelectAll(Nothing)
        End Function

        Public Function SelectAll(ByVal filter As SelectionFilter) As PromptSelectionResult
            Return Selected(owner.Database.ModelSpaceEntities().Where(Function(e) filter Is Nothing OrElse filter.Accepts(e)).ToList())
        End Function

        Public Function SelectPrevious() As PromptSelectionResult
            Return Selected(PreviousSelection.Where(Function(i) Not i.IsErased).Select(Function(i) CType(i.Obj, Entity)).ToList())
        End Function

        Public Function SelectImplied() As PromptSelectionResult
            Dim ids = ImpliedSelection.Where(Function(i) Not i.IsErased).ToArray()
            If ids.Length = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(ids))
        End Function

        Public Sub SetImpliedSelection(ByVal ids As ObjectId())
            ImpliedSelection = If(ids, New ObjectId() {})
        End Sub

        ''' <summary>Runs a jig: each typed point goes to its Sampler, then Update / WorldDraw, and is taken.</summary>
        Public Function Drag(ByVal jig As Jig) As PromptResult
            Dim prompts As New JigPrompts()
            Dim status = jig.Sampler(prompts)
            Dim last = If(prompts.Last, New PromptPointResult(PromptStatus.Cancel, Point3d.Origin))
            If last.Status <> PromptStatus.OK Then Return last
            If status = SamplerStatus.Cancel Then Return New PromptPointResult(PromptStatus.Cancel, last.Value)
            jig.Redraw()
            Return last
        End Function
    End Class

End Namespace
