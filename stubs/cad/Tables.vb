' CAD stand-in: the drawing itself (Database) and its symbol tables: blocks, layers, registered
' applications, text styles, linetypes. Its drawing files are text (see ReadDwgFile).
#If GSTAR Then
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.EditorInput
Namespace Gssoft.Gscad.DatabaseServices
#Else
Imports Teigha.Geometry
Imports Teigha.Colors
Imports Bricscad.EditorInput
Namespace Teigha.DatabaseServices
#End If

    Public Enum UnitsValue
        Undefined = 0
        Inches = 1
        Feet = 2
        Millimeters = 4
        Centimeters = 5
        Meters = 6
    End Enum

    Public Enum BlockScaling
        Any = 0
        Uniform = 1
    End Enum

    Public Enum DwgVersion
        Current = 33
        AC1015 = 23
        AC1021 = 27
        AC1024 = 29
        AC1027 = 31
        AC1032 = 33
    End Enum

    ''' <summary>One drawing: its objects by handle, its tables and its settings.</summary>
    Public Class Database
        Inherits Runtime.DisposableWrapper
        Friend ReadOnly Objects As New Dictionary(Of Long, DBObject)
        Private nextHandle As Long = 1
        Private ReadOnly manager As TransactionManager
        Private ReadOnly blocks, layers, regApps, textStyles, linetypes, dimStyles As ObjectId
        Private currentLayer, currentStyle, currentLinetype As ObjectId

        Public Sub New()
            Me.New(True, False)
        End Sub

        Public Sub New(ByVal buildDefaultDrawing As Boolean, ByVal noDocument As Boolean)
            manager = New TransactionManager(Me)
            blocks = Register(New BlockTable(), ObjectId.Null)
            layers = Register(New LayerTable(), ObjectId.Null)
            regApps = Register(New RegAppTable(), ObjectId.Null)
            textStyles = Register(New TextStyleTable(), ObjectId.Null)
            linetypes = Register(New LinetypeTable(), ObjectId.Null)
            dimStyles = Register(New DimStyleTable(), ObjectId.Null)
            If buildDefaultDrawing Then BuildDefaults()
        End Sub

        Private Sub BuildDefaults()
            CType(blocks.Obj, SymbolTable).Add(New BlockTableRecord() With {.Name = BlockTableRecord.ModelSpace})
            CType(blocks.Obj, SymbolTable).Add(New BlockTableRecord() With {.Name = BlockTableRecord.PaperSpace})
            currentLayer = CType(layers.Obj, SymbolTable).Add(New LayerTableRecord() With {.Name = "0"})
            CType(regApps.Obj, SymbolTable).Add(New RegAppTableRecord() With {.Name = "ACAD"})
            currentStyle = CType(textStyles.Obj, SymbolTable).Add(New TextStyleTableRecord() With {.Name = "Standard"})
            For Each name In {"ByBlock", "ByLayer", "Continuous"}
                CType(linetypes.Obj, SymbolTable).Add(New LinetypeTableRecord() With {.Name = name})
            Next
            currentLinetype = ByLayerLinetype
        End Sub

        ''' <summary>Gives a new object its handle and id in this drawing.</summary>
        Friend Function Register(ByVal obj As DBObject, ByVal ownerId As ObjectId) As ObjectId
            If obj.db Is Me Then Return obj.id
            obj.db = Me
            obj.handleValue = nextHandle
            nextHandle += 1
            obj.id = New ObjectId(obj)
            obj.owner = ownerId
            Objects(obj.handleValue) = obj
            manager.Created(obj)
            obj.OnRegistered()
            Return obj.id
        End Function

        ''' <summary>Takes an object out again (the undo of a transaction that added it).</summary>
        Friend Sub Remove(ByVal obj As DBObject)
            Objects.Remove(obj.handleValue)
            obj.erased = True
        End Sub

        Public Function GetObjectId(ByVal createIfNotFound As Boolean, ByVal h As Handle, ByVal reserved As Integer) As ObjectId
            Dim obj As DBObject = Nothing
            If Objects.TryGetValue(h.Value, obj) Then Return obj.id
            Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidKey)
        End Function

        Public Function TryGetObjectId(ByVal h As Handle, ByRef id As ObjectId) As Boolean
            Dim obj As DBObject = Nothing
            If Not Objects.TryGetValue(h.Value, obj) Then Return False
            id = obj.id
            Return True
        End Function

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return manager
            End Get
        End Property

        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return blocks
            End Get
        End Property

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return layers
            End Get
        End Property

        Public ReadOnly Property RegAppTableId As ObjectId
            Get
                Return regApps
            End Get
        End Property

        Public ReadOnly Property TextStyleTableId As ObjectId
            Get
                Return textStyles
            End Get
        End Property

        Public ReadOnly Property LinetypeTableId As ObjectId
            Get
                Return linetypes
            End Get
        End Property

        Public ReadOnly Property DimStyleTableId As ObjectId
            Get
                Return dimStyles
            End Get
        End Property

        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                Return CType(blocks.Obj, SymbolTable)(BlockTableRecord.ModelSpace)
            End Get
        End Property

        Public ReadOnly Property LayerZero As ObjectId
            Get
                Return CType(layers.Obj, SymbolTable)("0")
            End Get
        End Property

        Public ReadOnly Property ByLayerLinetype As ObjectId
            Get
                Return CType(linetypes.Obj, SymbolTable)("ByLayer")
            End Get
        End Property

        Public ReadOnly Property ContinuousLinetype As ObjectId
            Get
                Return CType(linetypes.Obj, SymbolTable)("Continuous")
            End Get
        End Property

        Public Property Clayer As ObjectId
            Get
                Return currentLayer
            End Get
            Set(ByVal value As ObjectId)
                currentLayer = value
            End Set
        End Property

        Public Property Textstyle As ObjectId
            Get
                Return currentStyle
            End Get
            Set(ByVal value As ObjectId)
                currentStyle = value
            End Set
        End Property

        Public Property Celtype As ObjectId
            Get
                Return currentLinetype
            End Get
            Set(ByVal value As ObjectId)
                currentLinetype = value
            End Set
        End Property

        Public Property Cecolor As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        Public Property Insunits As UnitsValue = UnitsValue.Millimeters
        Public Property Ucsorg As Point3d = Point3d.Origin
        Public Property Ucsxdir As Vector3d = Vector3d.XAxis
        Public Property Ucsydir As Vector3d = Vector3d.YAxis
        Public Property Textsize As Double = 2.5
        Public Property Ltscale As Double = 1
        Public Property Filename As String = ""

        ''' <summary>Name of the current layer.</summary>
        Friend ReadOnly Property CurrentLayerName As String
            Get
                Return If(currentLayer.IsNull, "0", CType(currentLayer.Obj, SymbolTableRecord).Name)
            End Get
        End Property

        ''' <summary>The live entities of model space.</summary>
        Friend Function ModelSpaceEntities() As List(Of Entity)
            Dim ms = CType(CurrentSpaceId.Obj, BlockTableRecord)
            Return ms.Entities.Where(Function(i) Not i.IsErased).Select(Function(i) CType(i.Obj, Entity)).ToList()
        End Function

        ''' <summary>Copies objects into the owner (a block record), with their xdata; the mapping
        ''' pairs each source with its copy.</summary>
        Public Sub DeepCloneObjects(ByVal ids As ObjectIdCollection, ByVal ownerId As ObjectId, ByVal mapping As IdMapping, ByVal deferTranslation As Boolean)
            Dim target = CType(ownerId.Obj, BlockTableRecord)
            For Each id In ids
                Dim copy = CType(CType(id.Obj, Entity).Clone(), Entity)
                mapping.Add(New IdPair(id, target.AppendEntity(copy)))
            Next
        End Sub

        ''' <summary>Inserts the model space of another drawing as a block definition of this one.</summary>
        Public Function Insert(ByVal blockName As String, ByVal source As Database, ByVal preserveSourceDatabase As Boolean) As ObjectId
            Dim bt = CType(blocks.Obj, SymbolTable)
            If bt.Has(blockName) Then Return bt(blockName)
            Dim btr As New BlockTableRecord() With {.Name = blockName}
            Dim id = bt.Add(btr)
            For Each ent In source.ModelSpaceEntities()
                btr.AppendEntity(CType(ent.Clone(), Entity))
            Next
            Return id
        End Function

        ''' <summary>Reads a drawing file into model space. The stand-in's drawing files are text,
        ''' one entity a line: "LINE x1,y1,z1 x2,y2,z2" or "CIRCLE x,y,z radius"; a line starting
        ''' with ";" is a note. The path may use "\" as on Windows.</summary>
        Public Sub ReadDwgFile(ByVal fileName As String, ByVal fileSharing As IO.FileShare, ByVal allowCPConversion As Boolean, ByVal password As String)
            Dim onDisk = fileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(onDisk) Then Throw New Runtime.Exception(Runtime.ErrorStatus.FileNotFound, "eFileNotFound: " & fileName)
            If Not CType(blocks.Obj, SymbolTable).Has(BlockTableRecord.ModelSpace) Then BuildDefaults()
            Dim ms = CType(CurrentSpaceId.Obj, BlockTableRecord)
            For Each entry In IO.File.ReadAllLines(onDisk)
                Dim w = entry.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                If w.Length = 0 OrElse w(0).StartsWith(";") Then Continue For
                Dim p1, p2 As Point3d
                Dim r As Double
                If w(0).ToUpperInvariant() = "LINE" AndAlso w.Length = 3 AndAlso Editor.TryParsePoint(w(1), p1) AndAlso Editor.TryParsePoint(w(2), p2) Then
                    ms.AppendEntity(New Line(p1, p2))
                ElseIf w(0).ToUpperInvariant() = "CIRCLE" AndAlso w.Length = 3 AndAlso Editor.TryParsePoint(w(1), p1) AndAlso Double.TryParse(w(2), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, r) Then
                    ms.AppendEntity(New Circle(p1, Vector3d.ZAxis, r))
                Else
                    Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput, "eInvalidInput: " & fileName & ": " & entry)
                End If
            Next
            Me.Filename = fileName
        End Sub

        Public Sub CloseInput(ByVal closeFile As Boolean)
        End Sub
    End Class

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject
        Private recordName As String = ""
        Public Property Name As String
            Get
                Return recordName
            End Get
            Set(ByVal value As String)
                recordName = value
            End Set
        End Property
        Public ReadOnly Property IsDependent As Boolean
            Get
                Return Name.Contains("|")
            End Get
        End Property
    End Class

    ''' <summary>A table of named records; names are compared without case.</summary>
    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable
        Friend ReadOnly Records As New List(Of ObjectId)

        ''' <summary>The live record of that name, or ObjectId.Null.</summary>
        Friend Function Find(ByVal name As String) As ObjectId
            For Each id In Records
                If Not id.IsErased AndAlso String.Equals(CType(id.Obj, SymbolTableRecord).Name, name, StringComparison.OrdinalIgnoreCase) Then Return id
            Next
            Return ObjectId.Null
        End Function

        Public Function Has(ByVal name As String) As Boolean
            Return Not Find(name).IsNull
        End Function

        Public Function Has(ByVal id As ObjectId) As Boolean
            Return Records.Contains(id) AndAlso Not id.IsErased
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As ObjectId
            Get
                Dim id = Find(name)
                If id.IsNull Then Throw New Runtime.Exception(Runtime.ErrorStatus.KeyNotFound, "eKeyNotFound: " & name)
                Return id
            End Get
        End Property

        Public Function Add(ByVal record As SymbolTableRecord) As ObjectId
            If Has(record.Name) Then Throw New Runtime.Exception(Runtime.ErrorStatus.DuplicateKey)
            UpgradeOpen()
            Dim id = db.Register(record, Me.id)
            Records.Add(id)
            Return id
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Records.Where(Function(i) Not i.IsErased).ToList().GetEnumerator()
        End Function
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class RegAppTable
        Inherits SymbolTable
    End Class

    Public Class TextStyleTable
        Inherits SymbolTable
    End Class

    Public Class LinetypeTable
        Inherits SymbolTable
    End Class

    Public Class DimStyleTable
        Inherits SymbolTable
    End Class

    Public Class RegAppTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByAci, 7)
        Public Property IsOff As Boolean
        Public Property IsFrozen As Boolean
        Public Property IsLocked As Boolean
        Public Property IsHidden As Boolean
        Public Property IsPlottable As Boolean = True
        Public Property LinetypeObjectId As ObjectId
        Public Property Description As String = ""
    End Class

    Public Class TextStyleTableRecord
        Inherits SymbolTableRecord
        Public Property FileName As String = "txt"
        Public Property TextSize As Double
        Public Property XScale As Double = 1
        Public Property ObliquingAngle As Double
    End Class

    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
        Public Property AsciiDescription As String = ""
        Public Property PatternLength As Double
    End Class

    Public Class DimStyleTableRecord
        Inherits SymbolTableRecord
    End Class

    ''' <summary>A block: model space, paper space or a block definition, holding entities.</summary>
    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable
        Public Const ModelSpace As String = "*Model_Space"
        Public Const PaperSpace As String = "*Paper_Space"
        Friend ReadOnly Entities As New List(Of ObjectId)
        ' Entities appended before the record itself is in a drawing; they join it with the record.
        Friend ReadOnly Pending As New List(Of Entity)

        Public Property Origin As Point3d = Point3d.Origin
        Public Property Explodable As Boolean = True
        Public Property BlockScaling As BlockScaling = BlockScaling.Any
        Public Property Units As UnitsValue = UnitsValue.Undefined
        Public Property Comments As String = ""
        Public Property PathName As String = ""

        Public ReadOnly Property IsLayout As Boolean
            Get
                Return Name.StartsWith(ModelSpace, StringComparison.OrdinalIgnoreCase) OrElse Name.StartsWith(PaperSpace, StringComparison.OrdinalIgnoreCase)
            End Get
        End Property

        Public ReadOnly Property IsAnonymous As Boolean
            Get
                Return Name.StartsWith("*") AndAlso Not IsLayout
            End Get
        End Property

        Public ReadOnly Property IsFromExternalReference As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property HasAttributeDefinitions As Boolean
            Get
                Return Entities.Any(Function(i) TypeOf i.Obj Is AttributeDefinition)
            End Get
        End Property

        Public ReadOnly Property DrawOrderTableId As ObjectId
            Get
                Return db.Register(New DrawOrderTable(Me), id)
            End Get
        End Property

        Public Function AppendEntity(ByVal ent As Entity) As ObjectId
            If db Is Nothing Then
                Pending.Add(ent)
                Return ObjectId.Null
            End If
            UpgradeOpen()
            If ent.LayerName Is Nothing Then ent.LayerName = db.CurrentLayerName
            Dim eid = db.Register(ent, id)
            Entities.Add(eid)
            ent.OnAppended()
            Return eid
        End Function

        Friend Overrides Sub OnRegistered()
            For Each ent In Pending
                AppendEntity(ent)
            Next
            Pending.Clear()
        End Sub

        ''' <summary>Moves existing entities into this block.</summary>
        Public Sub AssumeOwnershipOf(ByVal ids As ObjectIdCollection)
            UpgradeOpen()
            For Each eid In ids
                Dim old = TryCast(eid.Obj.owner.Obj, BlockTableRecord)
                If old IsNot Nothing Then
                    old.UpgradeOpen()
                    old.Entities.Remove(eid)
                End If
                eid.Obj.owner = id
                Entities.Add(eid)
            Next
        End Sub

        Public Function GetBlockReferenceIds(ByVal directOnly As Boolean, ByVal forceValidity As Boolean) As ObjectIdCollection
            Return New ObjectIdCollection(db.Objects.Values.OfType(Of BlockReference)().Where(Function(b) Not b.IsErased AndAlso b.BlockTableRecord = id).Select(Function(b) b.ObjectId).ToArray())
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entities.Where(Function(i) Not i.IsErased).ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>The drawing order of a block; the stand-in draws nothing, so the order is kept only as a list.</summary>
    Public Class DrawOrderTable
        Inherits DBObject
        Private ReadOnly block As BlockTableRecord
        Friend Sub New(ByVal block As BlockTableRecord)
            Me.block = block
        End Sub
        Public Sub MoveToTop(ByVal ids As ObjectIdCollection)
            block.UpgradeOpen()
            For Each i In ids
                If block.Entities.Remove(i) Then block.Entities.Add(i)
            Next
        End Sub
        Public Sub MoveToBottom(ByVal ids As ObjectIdCollection)
            block.UpgradeOpen()
            For Each i In ids
                If block.Entities.Remove(i) Then block.Entities.Insert(0, i)
            Next
        End Sub
    End Class

    Public NotInheritable Class SymbolUtilityServices
        Private Sub New()
        End Sub
        Public Shared Function GetBlockNameFromInsertPathName(ByVal path As String) As String
            Return IO.Path.GetFileNameWithoutExtension(path.Replace("\", "/"))
        End Function
    End Class

    Public NotInheritable Class HostApplicationServices
        Private Sub New()
        End Sub
        Public Shared Property WorkingDatabase As Database
    End Class

End Namespace
