' CAD stand-in: the drawing database of the CAD program's API, kept in memory: objects with
' handles, xdata per application, transactions (nested, with rollback) and the symbol tables.
Imports System.Reflection

#If GSTAR Then
Namespace Gssoft.Gscad.DatabaseServices
#Else
Namespace Teigha.DatabaseServices
#End If

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
        ForNotify = 2
    End Enum

    Public Enum DxfCode
        Invalid = -9999
        [Operator] = -4
        Start = 0
        Text = 1
        XRefPath = 1
        BlockName = 2
        AttributeTag = 2
        ShapeName = 2
        SymbolTableName = 2
        LinetypeName = 6
        TextStyleName = 7
        LayerName = 8
        XCoordinate = 10
        YCoordinate = 20
        ZCoordinate = 30
        Elevation = 38
        Thickness = 39
        Real = 40
        TxtSize = 40
        ViewportHeight = 40
        Angle = 50
        Color = 62
        Visibility = 60
        Int16 = 70
        Int32 = 90
        Normal = 210
        Handle = 5
        ExtendedDataAsciiString = 1000
        ExtendedDataString = 1000
        ExtendedDataRegAppName = 1001
        ExtendedDataControlString = 1002
        ExtendedDataLayerName = 1003
        ExtendedDataBinaryChunk = 1004
        ExtendedDataHandle = 1005
        ExtendedDataXCoordinate = 1010
        ExtendedDataReal = 1040
        ExtendedDataDist = 1041
        ExtendedDataScale = 1042
        ExtendedDataInteger16 = 1070
        ExtendedDataInteger32 = 1071
    End Enum

    Public Structure Handle
        Public ReadOnly Value As Long
        Public Sub New(ByVal value As Long)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Return Value.ToString("X")
        End Function
    End Structure

    ''' <summary>The identity of an object of a drawing; equal ids name the same object.</summary>
    Public Structure ObjectId
        Friend ReadOnly Obj As DBObject

        Friend Sub New(ByVal obj As DBObject)
            Me.Obj = obj
        End Sub

        Public Shared ReadOnly Property Null As ObjectId
            Get
                Return New ObjectId()
            End Get
        End Property

        Public ReadOnly Property IsNull As Boolean
            Get
                Return Obj Is Nothing
            End Get
        End Property

        Public ReadOnly Property IsValid As Boolean
            Get
                Return Obj IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return Obj IsNot Nothing AndAlso Obj.IsErased
            End Get
        End Property

        Public ReadOnly Property IsEffectivelyErased As Boolean
            Get
                Return IsErased
            End Get
        End Property

        Public ReadOnly Property Handle As Handle
            Get
                Return If(Obj Is Nothing, New Handle(0), Obj.Handle)
            End Get
        End Property

        Public ReadOnly Property OldIdPtr As IntPtr
            Get
                Return New IntPtr(Handle.Value)
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return If(Obj Is Nothing, Nothing, Obj.Database)
            End Get
        End Property

        Public ReadOnly Property ObjectClass As Runtime.RXClass
            Get
                Return If(Obj Is Nothing, Nothing, Runtime.RXObject.GetClass(Obj.GetType()))
            End Get
        End Property

        Public Function GetObject(ByVal mode As OpenMode) As DBObject
            Return GetObject(mode, False)
        End Function

        Public Function GetObject(ByVal mode As OpenMode, ByVal openErased As Boolean) As DBObject
            If Obj Is Nothing Then Throw New Runtime.Exception(Runtime.ErrorStatus.NullObjectId)
            If Obj.IsErased AndAlso Not openErased Then Throw New Runtime.Exception(Runtime.ErrorStatus.WasErased)
            If mode = OpenMode.ForWrite Then Obj.UpgradeOpen()
            Return Obj
        End Function

        Public Shared Operator =(ByVal a As ObjectId, ByVal b As ObjectId) As Boolean
            Return a.Obj Is b.Obj
        End Operator

        Public Shared Operator <>(ByVal a As ObjectId, ByVal b As ObjectId) As Boolean
            Return a.Obj IsNot b.Obj
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso CType(obj, ObjectId).Obj Is Me.Obj
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return If(Obj Is Nothing, 0, Obj.GetHashCode())
        End Function

        Public Overrides Function ToString() As String
            Return "(" & Handle.ToString() & ")"
        End Function
    End Structure

    Public Class ObjectIdCollection
        Inherits List(Of ObjectId)
        Implements IDisposable
        Public Sub New()
        End Sub
        Public Sub New(ByVal ids As ObjectId())
            MyBase.New(If(ids, New ObjectId() {}))
        End Sub
        Public Shadows Function Add(ByVal id As ObjectId) As Integer
            MyBase.Add(id)
            Return Count - 1
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Enum SubentityType
        Null = 0
        Face = 1
        Edge = 2
        Vertex = 3
    End Enum

    Public Structure SubentityId
        Public ReadOnly Property Type As SubentityType
        Public ReadOnly Property Index As Integer
        Public Sub New(ByVal type As SubentityType, ByVal index As Integer)
            Me.Type = type
            Me.Index = index
        End Sub
    End Structure

    ''' <summary>The path to a picked (sub)entity: the ids from the outermost to the entity.</summary>
    Public Class FullSubentityPath
        Private ReadOnly ids As ObjectId()
        Public ReadOnly Property SubentId As SubentityId
        Public Sub New(ByVal objectIds As ObjectId(), ByVal subentId As SubentityId)
            ids = objectIds
            Me.SubentId = subentId
        End Sub
        Public Function GetObjectIds() As ObjectId()
            Return CType(ids.Clone(), ObjectId())
        End Function
    End Class

    Public Class DBObjectCollection
        Inherits List(Of DBObject)
        Implements IDisposable
        Public Shadows Function Add(ByVal obj As DBObject) As Integer
            MyBase.Add(obj)
            Return Count - 1
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Structure TypedValue
        Private ReadOnly code As Short
        Private ReadOnly data As Object
        Public Sub New(ByVal typeCode As Integer, ByVal value As Object)
            code = CShort(typeCode)
            data = value
        End Sub
        Public Sub New(ByVal typeCode As Integer)
            Me.New(typeCode, Nothing)
        End Sub
        Public ReadOnly Property TypeCode As Short
            Get
                Return code
            End Get
        End Property
        Public ReadOnly Property Value As Object
            Get
                Return data
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return "(" & code & "," & Convert.ToString(data, Globalization.CultureInfo.InvariantCulture) & ")"
        End Function
    End Structure

    Public Class ResultBuffer
        Inherits Runtime.DisposableWrapper
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of TypedValue)
        Public Sub New()
        End Sub
        Public Sub New(ByVal ParamArray values As TypedValue())
            Items.AddRange(values)
        End Sub
        Public Sub Add(ByVal value As TypedValue)
            Items.Add(value)
        End Sub
        Public Function AsArray() As TypedValue()
            Return Items.ToArray()
        End Function
        Public Function GetEnumerator() As ResultBufferEnumerator
            Return New ResultBufferEnumerator(Items)
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
        Public Overrides Function ToString() As String
            Return String.Join("", Items.Select(Function(t) t.ToString()))
        End Function
    End Class

    Public Class ResultBufferEnumerator
        Implements IEnumerator
        Private ReadOnly items As List(Of TypedValue)
        Private index As Integer = -1
        Friend Sub New(ByVal items As List(Of TypedValue))
            Me.items = items
        End Sub
        Public ReadOnly Property Current As TypedValue
            Get
                Return items(index)
            End Get
        End Property
        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            index += 1
            Return index < items.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            index = -1
        End Sub
    End Class

    Public Class IdPair
        Public ReadOnly Property Key As ObjectId
        Public ReadOnly Property Value As ObjectId
        Public ReadOnly Property IsCloned As Boolean = True
        Public ReadOnly Property IsPrimary As Boolean = True
        Friend Sub New(ByVal key As ObjectId, ByVal value As ObjectId)
            Me.Key = key
            Me.Value = value
        End Sub
    End Class

    Public Class IdMapping
        Inherits List(Of IdPair)
        Implements IDisposable
        Default Public Overloads ReadOnly Property Item(ByVal key As ObjectId) As IdPair
            Get
                Return Find(Function(p) p.Key = key)
            End Get
        End Property
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Enum DuplicateRecordCloning
        Ignore = 1
        Replace = 2
        MangleName = 3
    End Enum

    ''' <summary>Every object of a drawing: identity, owner, xdata per application, erase.</summary>
    Public MustInherit Class DBObject
        Inherits Runtime.DisposableWrapper
        Friend db As Database
        Friend id As ObjectId
        Friend handleValue As Long
        Friend owner As ObjectId
        Friend erased As Boolean
        ' Xdata kept per application, in the order the applications were first written.
        Friend appData As New List(Of KeyValuePair(Of String, TypedValue()))

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return id
            End Get
        End Property

        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(handleValue)
            End Get
        End Property

        Public ReadOnly Property Database As Database
            Get
                Return db
            End Get
        End Property

        Public Property OwnerId As ObjectId
            Get
                Return owner
            End Get
            Set(ByVal value As ObjectId)
                owner = value
            End Set
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return erased
            End Get
        End Property

        Public ReadOnly Property IsNewObject As Boolean
            Get
                Return db Is Nothing
            End Get
        End Property

        Public ReadOnly Property IsWriteEnabled As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property IsReadEnabled As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property ExtensionDictionary As ObjectId
            Get
                Return ObjectId.Null
            End Get
        End Property

        Public Sub UpgradeOpen()
            If db IsNot Nothing Then db.TransactionManager.Touch(Me)
        End Sub

        Public Sub DowngradeOpen()
        End Sub

        Public Sub [Erase]()
            [Erase](True)
        End Sub

        Public Sub [Erase](ByVal doErase As Boolean)
            UpgradeOpen()
            erased = doErase
        End Sub

        ''' <summary>All xdata: each application's items, starting with its (1001, name).</summary>
        Public Property XData As ResultBuffer
            Get
                If appData.Count = 0 Then Return Nothing
                Dim rb As New ResultBuffer()
                For Each app In appData
                    rb.Add(New TypedValue(DxfCode.ExtendedDataRegAppName, app.Key))
                    rb.Items.AddRange(app.Value)
                Next
                Return rb
            End Get
            Set(ByVal value As ResultBuffer)
                ' Replaces the data of the applications it names; an application named without
                ' items loses its data; the others keep theirs.
                If value Is Nothing Then Return
                Dim name As String = Nothing
                Dim items As New List(Of TypedValue)
                For Each tv In value.Items.Concat({New TypedValue(DxfCode.ExtendedDataRegAppName, Nothing)})
                    If tv.TypeCode = DxfCode.ExtendedDataRegAppName Then
                        If name IsNot Nothing Then SetXData(name, items.ToArray())
                        name = If(tv.Value Is Nothing, Nothing, tv.Value.ToString())
                        items.Clear()
                    ElseIf name IsNot Nothing Then
                        items.Add(tv)
                    End If
                Next
            End Set
        End Property

        Private Sub SetXData(ByVal app As String, ByVal items As TypedValue())
            Dim i = appData.FindIndex(Function(p) String.Equals(p.Key, app, StringComparison.OrdinalIgnoreCase))
            If items.Length = 0 Then
                If i >= 0 Then appData.RemoveAt(i)
            ElseIf i >= 0 Then
                appData(i) = New KeyValuePair(Of String, TypedValue())(appData(i).Key, items)
            Else
                appData.Add(New KeyValuePair(Of String, TypedValue())(app, items))
            End If
        End Sub

        Public Function GetXDataForApplication(ByVal app As String) As ResultBuffer
            For Each p In appData
                If String.Equals(p.Key, app, StringComparison.OrdinalIgnoreCase) Then
                    Dim rb As New ResultBuffer(New TypedValue(DxfCode.ExtendedDataRegAppName, p.Key))
                    rb.Items.AddRange(p.Value)
                    Return rb
                End If
            Next
            Return Nothing
        End Function

        Friend Function HasXData(ByVal app As String) As Boolean
            Return appData.Exists(Function(p) String.Equals(p.Key, app, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Called when the object has been given its id in a drawing.</summary>
        Friend Overridable Sub OnRegistered()
        End Sub

        Public Overridable Function Clone() As Object
            Dim c = CType(MemberwiseClone(), DBObject)
            ObjectState.CopyCollections(c)
            c.db = Nothing : c.id = ObjectId.Null : c.handleValue = 0 : c.owner = ObjectId.Null
            Return c
        End Function

        Public Overrides Sub Dispose()
        End Sub

        Public Sub Close()
        End Sub

        ''' <summary>The DXF name of a class, as selection filters name it.</summary>
        Friend Shared Function DxfNameOf(ByVal type As Type) As String
            Select Case type.Name
                Case "DBText" : Return "TEXT"
                Case "DBPoint" : Return "POINT"
                Case "Polyline" : Return "LWPOLYLINE"
                Case "Polyline2d", "Polyline3d" : Return "POLYLINE"
                Case "Vertex2d", "PolylineVertex3d" : Return "VERTEX"
                Case "BlockReference" : Return "INSERT"
                Case "AttributeReference" : Return "ATTRIB"
                Case "AttributeDefinition" : Return "ATTDEF"
                Case "Solid3d" : Return "3DSOLID"
                Case Else : Return type.Name.ToUpperInvariant()
            End Select
        End Function
    End Class

    ''' <summary>Copies of an object's state, so that an aborted transaction can put it back.</summary>
    Friend Module ObjectState
        Private Function Fields(ByVal t As Type) As IEnumerable(Of FieldInfo)
            Dim result As New List(Of FieldInfo)
            While t IsNot Nothing AndAlso t IsNot GetType(Object)
                result.AddRange(t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly))
                t = t.BaseType
            End While
            Return result
        End Function

        ''' <summary>Gives a memberwise copy its own lists and dictionaries.</summary>
        Sub CopyCollections(ByVal copy As Object)
            For Each f In Fields(copy.GetType())
                Dim v = f.GetValue(copy)
                If v IsNot Nothing AndAlso v.GetType().IsGenericType AndAlso (TypeOf v Is IList OrElse TypeOf v Is IDictionary) Then
                    f.SetValue(copy, Activator.CreateInstance(v.GetType(), v))
                End If
            Next
        End Sub

        Function Snapshot(ByVal obj As DBObject) As Object
            Dim copy = GetType(Object).GetMethod("MemberwiseClone", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(obj, Nothing)
            CopyCollections(copy)
            Return copy
        End Function

        Sub Restore(ByVal obj As DBObject, ByVal saved As Object)
            For Each f In Fields(obj.GetType())
                f.SetValue(obj, f.GetValue(saved))
            Next
        End Sub
    End Module

    Public Class Transaction
        Inherits Runtime.DisposableWrapper
        Friend ReadOnly Manager As TransactionManager
        Friend ReadOnly Saved As New Dictionary(Of DBObject, Object)
        Friend ReadOnly Created As New List(Of DBObject)
        Private ended As Boolean

        Friend Sub New(ByVal manager As TransactionManager)
            Me.Manager = manager
        End Sub

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return Manager
            End Get
        End Property

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode) As DBObject
            Return id.GetObject(mode)
        End Function

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode, ByVal openErased As Boolean) As DBObject
            Return id.GetObject(mode, openErased)
        End Function

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode, ByVal openErased As Boolean, ByVal forceOpenOnLockedLayer As Boolean) As DBObject
            Return id.GetObject(mode, openErased)
        End Function

        Public Sub AddNewlyCreatedDBObject(ByVal obj As DBObject, ByVal add As Boolean)
        End Sub

        Public Sub Commit()
            If ended Then Return
            ended = True
            Manager.EndTransaction(Me, True)
        End Sub

        Public Sub Abort()
            If ended Then Return
            ended = True
            Manager.EndTransaction(Me, False)
        End Sub

        Public Overrides Sub Dispose()
            Abort()
        End Sub

        Friend Sub Touch(ByVal obj As DBObject)
            If Not Saved.ContainsKey(obj) AndAlso Not Created.Contains(obj) Then Saved(obj) = ObjectState.Snapshot(obj)
        End Sub

        Friend Sub Undo()
            For Each obj In Created
                Manager.Db.Remove(obj)
            Next
            For Each p In Saved
                ObjectState.Restore(p.Key, p.Value)
            Next
        End Sub

        Friend Sub MergeInto(ByVal outer As Transaction)
            outer.Created.AddRange(Created)
            For Each p In Saved
                If Not outer.Saved.ContainsKey(p.Key) AndAlso Not outer.Created.Contains(p.Key) Then outer.Saved(p.Key) = p.Value
            Next
        End Sub
    End Class

    ''' <summary>The open transactions of a drawing, innermost last.</summary>
    Public Class TransactionManager
        Friend ReadOnly Db As Database
        Friend ReadOnly Open As New List(Of Transaction)

        Friend Sub New(ByVal db As Database)
            Me.Db = db
        End Sub

        Public Function StartTransaction() As Transaction
            Dim t As New Transaction(Me)
            Open.Add(t)
            Return t
        End Function

        Public Function StartOpenCloseTransaction() As Transaction
            Return StartTransaction()
        End Function

        Public ReadOnly Property TopTransaction As Transaction
            Get
                Return If(Open.Count = 0, Nothing, Open(Open.Count - 1))
            End Get
        End Property

        Public ReadOnly Property NumberOfActiveTransactions As Integer
            Get
                Return Open.Count
            End Get
        End Property

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode) As DBObject
            Return id.GetObject(mode)
        End Function

        Public Function GetObject(ByVal id As ObjectId, ByVal mode As OpenMode, ByVal openErased As Boolean) As DBObject
            Return id.GetObject(mode, openErased)
        End Function

        Public Sub AddNewlyCreatedDBObject(ByVal obj As DBObject, ByVal add As Boolean)
        End Sub

        Public Sub QueueForGraphicsFlush()
        End Sub

        Public Sub FlushGraphics()
        End Sub

        Friend Sub Touch(ByVal obj As DBObject)
            If Open.Count > 0 Then TopTransaction.Touch(obj)
        End Sub

        Friend Sub Created(ByVal obj As DBObject)
            If Open.Count > 0 Then TopTransaction.Created.Add(obj)
        End Sub

        Friend Sub EndTransaction(ByVal t As Transaction, ByVal commit As Boolean)
            Dim i = Open.IndexOf(t)
            If i < 0 Then Return
            ' Transactions opened inside this one and still open end with it, uncommitted.
            While Open.Count - 1 > i
                TopTransaction.Abort()
            End While
            Open.RemoveAt(i)
            If Not commit Then
                t.Undo()
            ElseIf i > 0 Then
                t.MergeInto(Open(i - 1))
            End If
        End Sub
    End Class

End Namespace
