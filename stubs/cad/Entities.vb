' CAD stand-in: the entities of a drawing (lines, arcs, texts, polylines, block references,
' hatches, solids), with their geometry, layer, colour, visibility and transformations.
#If GSTAR Then
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.Colors
Namespace Gssoft.Gscad.DatabaseServices
#Else
Imports Teigha.Geometry
Imports Teigha.Colors
Namespace Teigha.DatabaseServices
#End If

    Public Enum TextHorizontalMode
        TextLeft = 0
        TextCenter = 1
        TextRight = 2
        TextAlign = 3
        TextMid = 4
        TextFit = 5
    End Enum

    Public Enum TextVerticalMode
        TextBase = 0
        TextBottom = 1
        TextVerticalMid = 2
        TextTop = 3
    End Enum

    Public Enum AttachmentPoint
        TopLeft = 1
        TopCenter = 2
        TopRight = 3
        MiddleLeft = 4
        MiddleCenter = 5
        MiddleRight = 6
        BottomLeft = 7
        BottomCenter = 8
        BottomRight = 9
        BaseLeft = 10
        BaseCenter = 11
        BaseRight = 12
    End Enum

    Public Enum LineWeight
        ByLineWeightDefault = -3
        ByBlock = -2
        ByLayer = -1
        LineWeight000 = 0
        LineWeight025 = 25
        LineWeight050 = 50
        LineWeight100 = 100
    End Enum

    Public Enum Poly2dType
        SimplePoly = 0
        FitCurvePoly = 1
        QuadSplinePoly = 2
        CubicSplinePoly = 3
    End Enum

    Public Enum Poly3dType
        SimplePoly = 0
        QuadSplinePoly = 1
        CubicSplinePoly = 2
    End Enum

    ''' <summary>An object that is drawn: layer, colour, linetype, visibility, transformation.</summary>
    Public MustInherit Class Entity
        Inherits DBObject
        ' Nothing until set: an entity appended without a layer goes on the current layer.
        Friend LayerName As String
        Private colorValue As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        Private linetypeName As String = "ByLayer"
        Private shown As Boolean = True

        Public Property Layer As String
            Get
                Return If(LayerName, "0")
            End Get
            Set(ByVal value As String)
                LayerName = value
            End Set
        End Property

        Public Property LayerId As ObjectId
            Get
                Return CType(db.LayerTableId.Obj, SymbolTable).Find(Layer)
            End Get
            Set(ByVal value As ObjectId)
                LayerName = CType(value.Obj, SymbolTableRecord).Name
            End Set
        End Property

        Public Property Color As Color
            Get
                Return colorValue
            End Get
            Set(ByVal value As Color)
                colorValue = value
            End Set
        End Property

        Public Property ColorIndex As Integer
            Get
                Return colorValue.ColorIndex
            End Get
            Set(ByVal value As Integer)
                colorValue = Color.FromColorIndex(If(value = 256, ColorMethod.ByLayer, If(value = 0, ColorMethod.ByBlock, ColorMethod.ByAci)), CShort(value))
            End Set
        End Property

        Public Property EntityColor As EntityColor
            Get
                Return New EntityColor(colorValue.ColorIndex)
            End Get
            Set(ByVal value As EntityColor)
                ColorIndex = value.ColorIndex
            End Set
        End Property

        Public Property Linetype As String
            Get
                Return linetypeName
            End Get
            Set(ByVal value As String)
                linetypeName = value
            End Set
        End Property

        Public Property LinetypeScale As Double = 1
        Public Property LineWeight As LineWeight = LineWeight.ByLayer

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                shown = value
            End Set
        End Property

        Public Sub SetDatabaseDefaults()
            SetDatabaseDefaults(If(db, HostApplicationServices.WorkingDatabase))
        End Sub

        ''' <summary>Current layer, colour and linetype of the drawing; xdata stays.</summary>
        Public Sub SetDatabaseDefaults(ByVal database As Database)
            If database Is Nothing Then Return
            LayerName = database.CurrentLayerName
            colorValue = database.Cecolor
            linetypeName = If(database.Celtype.IsNull, "ByLayer", CType(database.Celtype.Obj, SymbolTableRecord).Name)
        End Sub

        Public Overridable Sub TransformBy(ByVal m As Matrix3d)
            UpgradeOpen()
        End Sub

        Public Function GetTransformedCopy(ByVal m As Matrix3d) As Entity
            Dim c = CType(Clone(), Entity)
            c.TransformBy(m)
            Return c
        End Function

        Public Sub RecordGraphicsModified(ByVal setModified As Boolean)
        End Sub

        Public Sub Highlight()
        End Sub

        Public Sub Unhighlight()
        End Sub

        Public Sub Draw()
        End Sub

        ''' <summary>Called when the entity has joined a block in a drawing.</summary>
        Friend Overridable Sub OnAppended()
        End Sub

        ''' <summary>The value of a DXF group of this entity, for selection filters; Nothing if it has none.</summary>
        Friend Overridable Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 8 : Return Layer
                Case 6 : Return Linetype
                Case 62 : Return ColorIndex
                Case 60 : Return If(Visible, 0, 1)
            End Select
            Return Nothing
        End Function

        ''' <summary>The geometry as LIST prints it.</summary>
        Friend MustOverride Function Describe() As String

        ''' <summary>The angle that a matrix turns the X axis by, in the XY plane.</summary>
        Friend Shared Function RotationOf(ByVal m As Matrix3d) As Double
            Dim v = Vector3d.XAxis.TransformBy(m)
            Return Math.Atan2(v.Y, v.X)
        End Function
    End Class

    Public MustInherit Class Curve
        Inherits Entity
        Public Overridable Property StartPoint As Point3d
        Public Overridable Property EndPoint As Point3d
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Thickness As Double
    End Class

    Public Class Line
        Inherits Curve
        Private p1, p2 As Point3d
        Public Sub New()
        End Sub
        Public Sub New(ByVal pointer1 As Point3d, ByVal pointer2 As Point3d)
            p1 = pointer1
            p2 = pointer2
        End Sub
        Public Overrides Property StartPoint As Point3d
            Get
                Return p1
            End Get
            Set(ByVal value As Point3d)
                p1 = value
            End Set
        End Property
        Public Overrides Property EndPoint As Point3d
            Get
                Return p2
            End Get
            Set(ByVal value As Point3d)
                p2 = value
            End Set
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return p1.DistanceTo(p2)
            End Get
        End Property
        Public ReadOnly Property Delta As Vector3d
            Get
                Return p1.GetVectorTo(p2)
            End Get
        End Property
        Public ReadOnly Property Angle As Double
            Get
                Return New Point2d(p1.X, p1.Y).GetVectorTo(New Point2d(p2.X, p2.Y)).Angle
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            p1 = p1.TransformBy(m)
            p2 = p2.TransformBy(m)
        End Sub
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 10 : Return p1
                Case 11 : Return p2
                Case 39 : Return Thickness
                Case 210 : Return Normal
            End Select
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return "from " & p1.ToString() & " to " & p2.ToString()
        End Function
    End Class

    Public Class Circle
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Public Sub New()
        End Sub
        Public Sub New(ByVal center As Point3d, ByVal normal As Vector3d, ByVal radius As Double)
            Me.Center = center
            Me.Normal = normal
            Me.Radius = radius
        End Sub
        Public Overrides Property StartPoint As Point3d
            Get
                Return New Point3d(Center.X + Radius, Center.Y, Center.Z)
            End Get
            Set(ByVal value As Point3d)
            End Set
        End Property
        Public Overrides Property EndPoint As Point3d
            Get
                Return StartPoint
            End Get
            Set(ByVal value As Point3d)
            End Set
        End Property
        Public Property Diameter As Double
            Get
                Return 2 * Radius
            End Get
            Set(ByVal value As Double)
                Radius = value / 2
            End Set
        End Property
        Public ReadOnly Property Area As Double
            Get
                Return Math.PI * Radius * Radius
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Center = Center.TransformBy(m)
            Radius *= m.ScaleFactor
        End Sub
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 10 : Return Center
                Case 40 : Return Radius
                Case 39 : Return Thickness
                Case 210 : Return Normal
            End Select
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return "center " & Center.ToString() & " radius " & Point2d.Fmt(Radius)
        End Function
    End Class

    Public Class Arc
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double
        Public Property StartAngle As Double
        Public Property EndAngle As Double
        Public Sub New()
        End Sub
        Public Sub New(ByVal center As Point3d, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double)
            Me.Center = center
            Me.Radius = radius
            Me.StartAngle = startAngle
            Me.EndAngle = endAngle
        End Sub
        Public Sub New(ByVal center As Point3d, ByVal normal As Vector3d, ByVal radius As Double, ByVal startAngle As Double, ByVal endAngle As Double)
            Me.New(center, radius, startAngle, endAngle)
            Me.Normal = normal
        End Sub
        Private Function PointAt(ByVal a As Double) As Point3d
            Return New Point3d(Center.X + Radius * Math.Cos(a), Center.Y + Radius * Math.Sin(a), Center.Z)
        End Function
        Public Overrides Property StartPoint As Point3d
            Get
                Return PointAt(StartAngle)
            End Get
            Set(ByVal value As Point3d)
            End Set
        End Property
        Public Overrides Property EndPoint As Point3d
            Get
                Return PointAt(EndAngle)
            End Get
            Set(ByVal value As Point3d)
            End Set
        End Property
        Public ReadOnly Property TotalAngle As Double
            Get
                Dim a = EndAngle - StartAngle
                While a < 0
                    a += 2 * Math.PI
                End While
                Return a
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Radius * TotalAngle
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Dim turn = RotationOf(m)
            Center = Center.TransformBy(m)
            Radius *= m.ScaleFactor
            StartAngle += turn
            EndAngle += turn
        End Sub
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 10 : Return Center
                Case 40 : Return Radius
                Case 50 : Return StartAngle
                Case 51 : Return EndAngle
                Case 39 : Return Thickness
                Case 210 : Return Normal
            End Select
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return "center " & Center.ToString() & " radius " & Point2d.Fmt(Radius) & " angles " & Point2d.Fmt(StartAngle) & " " & Point2d.Fmt(EndAngle)
        End Function
    End Class

    Public Class Ellipse
        Inherits Curve
        Public Property Center As Point3d
        Public Property MajorAxis As Vector3d
        Public Property RadiusRatio As Double
        Public Property StartAngle As Double
        Public Property EndAngle As Double
        Public Sub New()
        End Sub
        Public Sub New(ByVal center As Point3d, ByVal unitNormal As Vector3d, ByVal majorAxis As Vector3d, ByVal radiusRatio As Double, ByVal startAngle As Double, ByVal endAngle As Double)
            Me.Center = center
            Normal = unitNormal
            Me.MajorAxis = majorAxis
            Me.RadiusRatio = radiusRatio
            Me.StartAngle = startAngle
            Me.EndAngle = endAngle
        End Sub
        Public ReadOnly Property MinorAxis As Vector3d
            Get
                Return Normal.CrossProduct(MajorAxis) * RadiusRatio
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Center = Center.TransformBy(m)
            MajorAxis = MajorAxis.TransformBy(m)
        End Sub
        Friend Overrides Function Describe() As String
            Return "center " & Center.ToString() & " major axis " & MajorAxis.ToString() & " ratio " & Point2d.Fmt(RadiusRatio)
        End Function
    End Class

    Public Class DBPoint
        Inherits Entity
        Public Property Position As Point3d
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Thickness As Double
        Public Sub New()
        End Sub
        Public Sub New(ByVal position As Point3d)
            Me.Position = position
        End Sub
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Position = Position.TransformBy(m)
        End Sub
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            If code = 10 Then Return Position
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return "at " & Position.ToString()
        End Function
    End Class

    Public Class DBText
        Inherits Entity
        Public Property Position As Point3d
        Public Property AlignmentPoint As Point3d
        Public Property HorizontalMode As TextHorizontalMode
        Public Property VerticalMode As TextVerticalMode
        Public Property Rotation As Double
        Public Property Height As Double = 2.5
        Public Property WidthFactor As Double = 1
        Public Property Oblique As Double
        Public Property TextString As String = ""
        Public Property TextStyleName As String = "Standard"
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Thickness As Double
        Public Property IsMirroredInX As Boolean
        Public Property IsMirroredInY As Boolean

        Public Property TextStyleId As ObjectId
            Get
                Return CType(db.TextStyleTableId.Obj, SymbolTable).Find(TextStyleName)
            End Get
            Set(ByVal value As ObjectId)
                TextStyleName = CType(value.Obj, SymbolTableRecord).Name
            End Set
        End Property

        Public Property Justify As AttachmentPoint
            Get
                Return AttachmentPoint.BaseLeft
            End Get
            Set(ByVal value As AttachmentPoint)
                Dim i = CInt(value)
                If i >= 10 Then
                    HorizontalMode = CType(i - 10, TextHorizontalMode) : VerticalMode = TextVerticalMode.TextBase
                Else
                    HorizontalMode = CType((i - 1) Mod 3, TextHorizontalMode) : VerticalMode = CType(3 - (i - 1) \ 3, TextVerticalMode)
                End If
            End Set
        End Property

        Public Sub AdjustAlignment(ByVal database As Database)
        End Sub

        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Position = Position.TransformBy(m)
            AlignmentPoint = AlignmentPoint.TransformBy(m)
            Rotation += RotationOf(m)
            Height *= m.ScaleFactor
        End Sub

        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 1 : Return TextString
                Case 7 : Return TextStyleName
                Case 10 : Return Position
                Case 11 : Return AlignmentPoint
                Case 40 : Return Height
                Case 50 : Return Rotation
                Case 39 : Return Thickness
                Case 210 : Return Normal
            End Select
            Return MyBase.DxfValue(code)
        End Function

        Friend Overrides Function Describe() As String
            Return """" & TextString & """ at " & Position.ToString() & " align " & AlignmentPoint.ToString() & " " & HorizontalMode.ToString() & "/" & VerticalMode.ToString() & " height " & Point2d.Fmt(Height) & " rotation " & Point2d.Fmt(Rotation)
        End Function
    End Class

    Public Class MText
        Inherits Entity
        Public Property Location As Point3d
        Public Property Contents As String = ""
        Public Property TextHeight As Double = 2.5
        Public Property Width As Double
        Public Property Rotation As Double
        Public Property Attachment As AttachmentPoint = AttachmentPoint.TopLeft
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property TextStyleId As ObjectId
        Public ReadOnly Property Text As String
            Get
                Return Contents
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Location = Location.TransformBy(m)
            Rotation += RotationOf(m)
            TextHeight *= m.ScaleFactor
        End Sub
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 1 : Return Contents
                Case 10 : Return Location
                Case 40 : Return TextHeight
                Case 50 : Return Rotation
            End Select
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return """" & Contents & """ at " & Location.ToString() & " height " & Point2d.Fmt(TextHeight)
        End Function
    End Class

    ''' <summary>A light-weight polyline: 2D vertices with bulges and widths at an elevation.</summary>
    Public Class Polyline
        Inherits Curve
        Private Structure Vertex
            Public Point As Point2d
            Public Bulge, StartWidth, EndWidth As Double
        End Structure
        Private ReadOnly vertices As New List(Of Vertex)
        Private isClosed As Boolean
        Public Property Elevation As Double
        Public Property ConstantWidth As Double

        Public Sub New()
        End Sub
        Public Sub New(ByVal vertices As Integer)
        End Sub

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return vertices.Count
            End Get
        End Property

        Public Property Closed As Boolean
            Get
                Return isClosed
            End Get
            Set(ByVal value As Boolean)
                isClosed = value
            End Set
        End Property

        Public Sub AddVertexAt(ByVal index As Integer, ByVal pt As Point2d, ByVal bulge As Double, ByVal startWidth As Double, ByVal endWidth As Double)
            vertices.Insert(index, New Vertex With {.Point = pt, .Bulge = bulge, .StartWidth = startWidth, .EndWidth = endWidth})
        End Sub
        Public Sub RemoveVertexAt(ByVal index As Integer)
            vertices.RemoveAt(index)
        End Sub
        Public Function GetPoint2dAt(ByVal index As Integer) As Point2d
            Return vertices(index).Point
        End Function
        Public Function GetPoint3dAt(ByVal index As Integer) As Point3d
            Return New Point3d(vertices(index).Point.X, vertices(index).Point.Y, Elevation)
        End Function
        Public Sub SetPointAt(ByVal index As Integer, ByVal pt As Point2d)
            Dim v = vertices(index)
            v.Point = pt
            vertices(index) = v
        End Sub
        Public Function GetBulgeAt(ByVal index As Integer) As Double
            Return vertices(index).Bulge
        End Function
        Public Sub SetBulgeAt(ByVal index As Integer, ByVal bulge As Double)
            Dim v = vertices(index)
            v.Bulge = bulge
            vertices(index) = v
        End Sub
        Public Function GetStartWidthAt(ByVal index As Integer) As Double
            Return vertices(index).StartWidth
        End Function
        Public Function GetEndWidthAt(ByVal index As Integer) As Double
            Return vertices(index).EndWidth
        End Function
        Public Overrides Property StartPoint As Point3d
            Get
                Return GetPoint3dAt(0)
            End Get
            Set(ByVal value As Point3d)
                SetPointAt(0, New Point2d(value.X, value.Y))
            End Set
        End Property
        Public Overrides Property EndPoint As Point3d
            Get
                Return GetPoint3dAt(vertices.Count - 1)
            End Get
            Set(ByVal value As Point3d)
                SetPointAt(vertices.Count - 1, New Point2d(value.X, value.Y))
            End Set
        End Property
        ''' <summary>Length of the straight segments (bulges are taken as arcs).</summary>
        Public ReadOnly Property Length As Double
            Get
                Dim total = 0.0
                Dim n = If(isClosed, vertices.Count, vertices.Count - 1)
                For i = 0 To n - 1
                    Dim a = vertices(i), b = vertices((i + 1) Mod vertices.Count)
                    Dim chord = a.Point.GetDistanceTo(b.Point)
                    If a.Bulge = 0 Then
                        total += chord
                    Else
                        Dim theta = 4 * Math.Atan(Math.Abs(a.Bulge))
                        total += chord / (2 * Math.Sin(theta / 2)) * theta
                    End If
                Next
                Return total
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            For i = 0 To vertices.Count - 1
                Dim p = GetPoint3dAt(i).TransformBy(m)
                SetPointAt(i, New Point2d(p.X, p.Y))
                If i = 0 Then Elevation = p.Z
            Next
        End Sub
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 38 : Return Elevation
                Case 39 : Return Thickness
                Case 210 : Return Normal
                Case 10 : Return If(vertices.Count > 0, GetPoint3dAt(0), Point3d.Origin)
            End Select
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return "vertices " & String.Join(" ", vertices.Select(Function(v) v.Point.ToString())) & If(isClosed, " closed", "") & " elevation " & Point2d.Fmt(Elevation)
        End Function
    End Class

    ''' <summary>A vertex object of a 2D or 3D polyline.</summary>
    Public MustInherit Class PolylineVertex
        Inherits Entity
        Public Property Position As Point3d
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Position = Position.TransformBy(m)
        End Sub
        Friend Overrides Function Describe() As String
            Return "at " & Position.ToString()
        End Function
    End Class

    Public Class Vertex2d
        Inherits PolylineVertex
        Public Property Bulge As Double
        Public Property StartWidth As Double
        Public Property EndWidth As Double
        Public Sub New()
        End Sub
        Public Sub New(ByVal position As Point3d, ByVal bulge As Double, ByVal startWidth As Double, ByVal endWidth As Double, ByVal tangent As Double)
            Me.Position = position
            Me.Bulge = bulge
            Me.StartWidth = startWidth
            Me.EndWidth = endWidth
        End Sub
    End Class

    Public Class PolylineVertex3d
        Inherits PolylineVertex
        Public Sub New()
        End Sub
        Public Sub New(ByVal position As Point3d)
            Me.Position = position
        End Sub
    End Class

    ''' <summary>A polyline whose vertices are objects of their own (2D and 3D polylines).</summary>
    Public MustInherit Class VertexPolyline
        Inherits Curve
        Implements IEnumerable
        Friend ReadOnly VertexIds As New List(Of ObjectId)
        Private ReadOnly unregistered As New List(Of PolylineVertex)
        Private isClosed As Boolean

        Public Property Closed As Boolean
            Get
                Return isClosed
            End Get
            Set(ByVal value As Boolean)
                isClosed = value
            End Set
        End Property

        Protected Sub AddVertex(ByVal v As PolylineVertex)
            If db Is Nothing Then
                unregistered.Add(v)
            Else
                UpgradeOpen()
                v.LayerName = Layer
                VertexIds.Add(db.Register(v, id))
            End If
        End Sub

        Friend Overrides Sub OnRegistered()
            For Each v In unregistered
                AddVertex(v)
            Next
            unregistered.Clear()
        End Sub

        Friend Function Points() As List(Of Point3d)
            If db Is Nothing Then Return unregistered.Select(Function(v) v.Position).ToList()
            Return VertexIds.Where(Function(i) Not i.IsErased).Select(Function(i) CType(i.Obj, PolylineVertex).Position).ToList()
        End Function

        Public Overrides Property StartPoint As Point3d
            Get
                Return Points().First()
            End Get
            Set(ByVal value As Point3d)
            End Set
        End Property
        Public Overrides Property EndPoint As Point3d
            Get
                Return Points().Last()
            End Get
            Set(ByVal value As Point3d)
            End Set
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            For Each i In VertexIds
                CType(i.Obj, Entity).TransformBy(m)
            Next
            For Each v In unregistered
                v.TransformBy(m)
            Next
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return VertexIds.Where(Function(i) Not i.IsErased).ToList().GetEnumerator()
        End Function
        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            If code = 10 Then Return StartPoint
            Return MyBase.DxfValue(code)
        End Function
        Friend Overrides Function Describe() As String
            Return "vertices " & String.Join(" ", Points().Select(Function(p) p.ToString())) & If(isClosed, " closed", "")
        End Function
    End Class

    Public Class Polyline2d
        Inherits VertexPolyline
        Public Property Elevation As Double
        Public Sub New()
        End Sub
        Public Sub New(ByVal type As Poly2dType, ByVal vertices As Point3dCollection, ByVal elevation As Double, ByVal closed As Boolean, ByVal startWidth As Double, ByVal endWidth As Double, ByVal bulges As DoubleCollection)
            Me.Elevation = elevation
            Me.Closed = closed
            For i = 0 To vertices.Count - 1
                AddVertex(New Vertex2d(vertices(i), If(bulges Is Nothing OrElse i >= bulges.Count, 0, bulges(i)), startWidth, endWidth, 0))
            Next
        End Sub
        Public Function AppendVertex(ByVal v As Vertex2d) As ObjectId
            AddVertex(v)
            Return v.ObjectId
        End Function
    End Class

    Public Class Polyline3d
        Inherits VertexPolyline
        Public Sub New()
        End Sub
        Public Sub New(ByVal type As Poly3dType, ByVal vertices As Point3dCollection, ByVal closed As Boolean)
            Me.Closed = closed
            For Each p In vertices
                AddVertex(New PolylineVertex3d(p))
            Next
        End Sub
        Public Function AppendVertex(ByVal v As PolylineVertex3d) As ObjectId
            AddVertex(v)
            Return v.ObjectId
        End Function
    End Class

    Public Class DoubleCollection
        Inherits List(Of Double)
    End Class

    Public Class AttributeCollection
        Implements IEnumerable
        Private ReadOnly owner As BlockReference
        Friend Sub New(ByVal owner As BlockReference)
            Me.owner = owner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return owner.Attributes.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As ObjectId
            Get
                Return owner.Attributes(index)
            End Get
        End Property
        Public Function AppendAttribute(ByVal attribute As AttributeReference) As ObjectId
            Return owner.AddAttribute(attribute)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return owner.Attributes.GetEnumerator()
        End Function
    End Class

    Public Class BlockReference
        Inherits Entity
        Friend ReadOnly Attributes As New List(Of ObjectId)
        Private ReadOnly unregistered As New List(Of AttributeReference)
        Public Property Position As Point3d
        Public Property Rotation As Double
        Public Property ScaleFactors As New Scale3d(1)
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property BlockTableRecord As ObjectId

        Public Sub New(ByVal position As Point3d, ByVal blockTableRecord As ObjectId)
            Me.Position = position
            Me.BlockTableRecord = blockTableRecord
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return If(BlockTableRecord.IsNull, "", CType(BlockTableRecord.Obj, SymbolTableRecord).Name)
            End Get
        End Property

        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property DynamicBlockTableRecord As ObjectId
            Get
                Return BlockTableRecord
            End Get
        End Property

        Public ReadOnly Property AttributeCollection As AttributeCollection
            Get
                Return New AttributeCollection(Me)
            End Get
        End Property

        ''' <summary>From block coordinates to the drawing: scale, turn, move to Position.</summary>
        Public ReadOnly Property BlockTransform As Matrix3d
            Get
                Dim origin = If(BlockTableRecord.IsNull, Point3d.Origin, CType(BlockTableRecord.Obj, BlockTableRecord).Origin)
                Return Matrix3d.Displacement(Position.GetAsVector()) * Matrix3d.Rotation(Rotation, Vector3d.ZAxis, Point3d.Origin) *
                       Matrix3d.Scaling(ScaleFactors.X, Point3d.Origin) * Matrix3d.Displacement(origin.GetAsVector().Negate())
            End Get
        End Property

        Friend Function AddAttribute(ByVal attribute As AttributeReference) As ObjectId
            If db Is Nothing Then
                unregistered.Add(attribute)
                Return ObjectId.Null
            End If
            UpgradeOpen()
            If attribute.LayerName Is Nothing Then attribute.LayerName = Layer
            Dim aid = db.Register(attribute, id)
            Attributes.Add(aid)
            Return aid
        End Function

        Friend Overrides Sub OnRegistered()
            For Each a In unregistered
                AddAttribute(a)
            Next
            unregistered.Clear()
        End Sub

        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            Position = Position.TransformBy(m)
            Rotation += RotationOf(m)
            Dim s = m.ScaleFactor
            ScaleFactors = New Scale3d(ScaleFactors.X * s, ScaleFactors.Y * s, ScaleFactors.Z * s)
            For Each a In Attributes
                CType(a.Obj, Entity).TransformBy(m)
            Next
        End Sub

        Friend Overrides Function DxfValue(ByVal code As Integer) As Object
            Select Case code
                Case 2 : Return Name
                Case 10 : Return Position
                Case 50 : Return Rotation
                Case 41 : Return ScaleFactors.X
                Case 210 : Return Normal
            End Select
            Return MyBase.DxfValue(code)
        End Function

        Friend Overrides Function Describe() As String
            Return "block """ & Name & """ at " & Position.ToString() & " rotation " & Point2d.Fmt(Rotation) & " scale " & Point2d.Fmt(ScaleFactors.X) &
                String.Concat(Attributes.Where(Function(a) Not a.IsErased).Select(Function(a) " " & CType(a.Obj, AttributeReference).Tag & "=""" & CType(a.Obj, AttributeReference).TextString & """"))
        End Function
    End Class

    Public Class AttributeDefinition
        Inherits DBText
        Public Property Tag As String = ""
        Public Property Prompt As String = ""
        Public Property Constant As Boolean
        Public Property Invisible As Boolean
        Public Property Preset As Boolean
        Public Property Verifiable As Boolean
        Public Property LockPositionInBlock As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal position As Point3d, ByVal text As String, ByVal tag As String, ByVal prompt As String, ByVal style As ObjectId)
            Me.Position = position
            TextString = text
            Me.Tag = tag
            Me.Prompt = prompt
        End Sub
    End Class

    Public Class AttributeReference
        Inherits DBText
        Public Property Tag As String = ""
        Public Property Invisible As Boolean
        Public Property LockPositionInBlock As Boolean
        Public Sub New()
        End Sub
        Public Sub New(ByVal position As Point3d, ByVal text As String, ByVal tag As String, ByVal style As ObjectId)
            Me.Position = position
            TextString = text
            Me.Tag = tag
        End Sub
        ''' <summary>Takes the definition's tag, text and look, placed by the reference's transform.</summary>
        Public Sub SetAttributeFromBlock(ByVal definition As AttributeDefinition, ByVal transform As Matrix3d)
            Tag = definition.Tag
            TextString = definition.TextString
            Height = definition.Height
            HorizontalMode = definition.HorizontalMode
            VerticalMode = definition.VerticalMode
            Rotation = definition.Rotation
            Invisible = definition.Invisible
            LayerName = definition.LayerName
            Position = definition.Position
            AlignmentPoint = definition.AlignmentPoint
            TransformBy(transform)
        End Sub
        Public Sub SetAttributeFromBlock(ByVal transform As Matrix3d)
            TransformBy(transform)
        End Sub
    End Class

    Public Enum HatchPatternType
        UserDefined = 0
        PreDefined = 1
        CustomDefined = 2
    End Enum

    <Flags>
    Public Enum HatchLoopTypes
        [Default] = 0
        External = 1
        Polyline = 2
        Derived = 4
        Textbox = 8
        Outermost = 16
    End Enum

    Public Class Hatch
        Inherits Entity
        Friend ReadOnly Loops As New List(Of ObjectId)
        Public Property Normal As Vector3d = Vector3d.ZAxis
        Public Property Elevation As Double
        Public Property PatternScale As Double = 1
        Public Property PatternAngle As Double
        Public Property Associative As Boolean
        Public Property PatternName As String = ""
        Public Property PatternType As HatchPatternType
        Public Sub SetHatchPattern(ByVal type As HatchPatternType, ByVal name As String)
            PatternType = type
            PatternName = name
        End Sub
        Public Sub AppendLoop(ByVal type As HatchLoopTypes, ByVal ids As ObjectIdCollection)
            Loops.AddRange(ids)
        End Sub
        Public ReadOnly Property NumberOfLoops As Integer
            Get
                Return Loops.Count
            End Get
        End Property
        Public Sub EvaluateHatch(ByVal underEstimateNumLines As Boolean)
        End Sub
        Friend Overrides Function Describe() As String
            Return "pattern " & PatternName & " loops " & String.Join(" ", Loops.Select(Function(i) i.Handle.ToString()))
        End Function
    End Class

    Public Enum SweepOptionsAlignOption
        NoAlignment = 0
        AlignSweepEntityToPath = 1
        TranslateSweepEntityToPath = 2
        TranslatePathToSweepEntity = 3
    End Enum

    Public Class SweepOptions
        Friend Align As SweepOptionsAlignOption
        Friend BasePoint As Point3d
        Friend Bank As Boolean
    End Class

    Public Class SweepOptionsBuilder
        Public Property Align As SweepOptionsAlignOption
        Public Property BasePoint As Point3d
        Public Property Bank As Boolean
        Public Function ToSweepOptions() As SweepOptions
            Return New SweepOptions() With {.Align = Align, .BasePoint = BasePoint, .Bank = Bank}
        End Function
    End Class

    Public Structure Solid3dMassProperties
        Public ReadOnly Property Centroid As Point3d
        Public ReadOnly Property Volume As Double
        Friend Sub New(ByVal centroid As Point3d, ByVal volume As Double)
            Me.Centroid = centroid
            Me.Volume = volume
        End Sub
    End Structure

    ''' <summary>A solid made by sweeping a circle along a path: a round pipe from the path's start
    ''' to its end (the profile aligned to the path), or through the vertices of a 3D polyline.</summary>
    Public Class Solid3d
        Inherits Entity
        Private put As New List(Of Point3d)
        Private r As Double
        Public Sub New()
        End Sub
        Public Sub CreateSweptSolid(ByVal sweepEntity As Entity, ByVal sweepPath As Entity, ByVal options As SweepOptions)
            Dim profile = TryCast(sweepEntity, Circle)
            Dim path = TryCast(sweepPath, Curve)
            If profile Is Nothing OrElse path Is Nothing OrElse profile.Radius <= 0 Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput)
            r = profile.Radius
            put = If(TypeOf path Is VertexPolyline, CType(path, VertexPolyline).Points(), New List(Of Point3d) From {path.StartPoint, path.EndPoint})
        End Sub
        ' The centroid is the middle of the path, each segment weighted by its length.
        Public ReadOnly Property MassProperties As Solid3dMassProperties
            Get
                Dim l As Double = 0, x As Double = 0, y As Double = 0, z As Double = 0
                For i = 1 To put.Count - 1
                    Dim d = put(i - 1).DistanceTo(put(i))
                    l += d
                    x += d * (put(i - 1).X + put(i).X) / 2
                    y += d * (put(i - 1).Y + put(i).Y) / 2
                    z += d * (put(i - 1).Z + put(i).Z) / 2
                Next
                If l = 0 Then Return New Solid3dMassProperties(put(0), 0)
                Return New Solid3dMassProperties(New Point3d(x / l, y / l, z / l), Math.PI * r * r * l)
            End Get
        End Property
        Public Overrides Sub TransformBy(ByVal m As Matrix3d)
            MyBase.TransformBy(m)
            put = put.Select(Function(p) p.TransformBy(m)).ToList()
            r *= m.ScaleFactor
        End Sub
        Friend Overrides Function Describe() As String
            If put.Count = 2 Then Return "swept radius " & Point2d.Fmt(r) & " from " & put(0).ToString() & " to " & put(1).ToString()
            Return "swept radius " & Point2d.Fmt(r) & " through " & String.Join(" ", put.Select(Function(p) p.ToString()))
        End Function
    End Class

End Namespace
