' CAD stand-in: the geometry types of the CAD program's API (points, vectors, matrices), done for real.
#If GSTAR Then
Namespace Gssoft.Gscad.Geometry
#Else
Namespace Teigha.Geometry
#End If

    Public Structure Tolerance
        Public ReadOnly EqualVector As Double
        Public ReadOnly EqualPoint As Double
        Public Sub New(ByVal equalVector As Double, ByVal equalPoint As Double)
            Me.EqualVector = equalVector
            Me.EqualPoint = equalPoint
        End Sub
        Public Shared ReadOnly Property [Global] As Tolerance
            Get
                Return New Tolerance(0.000000000001, 0.0000000001)
            End Get
        End Property
    End Structure

    Public Structure Point2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub
        Public Shared ReadOnly Property Origin As Point2d
            Get
                Return New Point2d(0, 0)
            End Get
        End Property
        Public Function GetVectorTo(ByVal p As Point2d) As Vector2d
            Return New Vector2d(p.X - X, p.Y - Y)
        End Function
        Public Function GetDistanceTo(ByVal p As Point2d) As Double
            Return GetVectorTo(p).Length
        End Function
        Public Function Add(ByVal v As Vector2d) As Point2d
            Return New Point2d(X + v.X, Y + v.Y)
        End Function
        Public Function IsEqualTo(ByVal p As Point2d) As Boolean
            Return IsEqualTo(p, Tolerance.Global)
        End Function
        Public Function IsEqualTo(ByVal p As Point2d, ByVal tol As Tolerance) As Boolean
            Return GetDistanceTo(p) <= tol.EqualPoint
        End Function
        Public Function ToArray() As Double()
            Return {X, Y}
        End Function
        Public Shared Operator +(ByVal p As Point2d, ByVal v As Vector2d) As Point2d
            Return p.Add(v)
        End Operator
        Public Shared Operator -(ByVal p As Point2d, ByVal v As Vector2d) As Point2d
            Return New Point2d(p.X - v.X, p.Y - v.Y)
        End Operator
        Public Shared Operator -(ByVal a As Point2d, ByVal b As Point2d) As Vector2d
            Return b.GetVectorTo(a)
        End Operator
        Public Shared Operator =(ByVal a As Point2d, ByVal b As Point2d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(ByVal a As Point2d, ByVal b As Point2d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & Fmt(X) & "," & Fmt(Y) & ")"
        End Function
        Friend Shared Function Fmt(ByVal d As Double) As String
            Return d.ToString("0.########", Globalization.CultureInfo.InvariantCulture)
        End Function
    End Structure

    Public Structure Vector2d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public Sub New(ByVal x As Double, ByVal y As Double)
            Me.X = x
            Me.Y = y
        End Sub
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y)
            End Get
        End Property
        ''' <summary>Angle from the X axis, 0 to 2 pi.</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a = Math.Atan2(Y, X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public Function GetNormal() As Vector2d
            Return New Vector2d(X / Length, Y / Length)
        End Function
        Public Function GetAngleTo(ByVal v As Vector2d) As Double
            Return Math.Acos(Math.Max(-1, Math.Min(1, (X * v.X + Y * v.Y) / (Length * v.Length))))
        End Function
        Public Shared Operator *(ByVal d As Double, ByVal v As Vector2d) As Vector2d
            Return New Vector2d(v.X * d, v.Y * d)
        End Operator
        Public Shared Operator *(ByVal v As Vector2d, ByVal d As Double) As Vector2d
            Return New Vector2d(v.X * d, v.Y * d)
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & Point2d.Fmt(X) & "," & Point2d.Fmt(Y) & ")"
        End Function
    End Structure

    Public Structure Point3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Sub New(ByVal xyz As Double())
            Me.New(xyz(0), xyz(1), If(xyz.Length > 2, xyz(2), 0))
        End Sub
        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal i As Integer) As Double
            Get
                Return {X, Y, Z}(i)
            End Get
        End Property
        Public Function GetVectorTo(ByVal p As Point3d) As Vector3d
            Return New Vector3d(p.X - X, p.Y - Y, p.Z - Z)
        End Function
        Public Function DistanceTo(ByVal p As Point3d) As Double
            Return GetVectorTo(p).Length
        End Function
        Public Function Add(ByVal v As Vector3d) As Point3d
            Return New Point3d(X + v.X, Y + v.Y, Z + v.Z)
        End Function
        Public Function Subtract(ByVal v As Vector3d) As Point3d
            Return New Point3d(X - v.X, Y - v.Y, Z - v.Z)
        End Function
        Public Function TransformBy(ByVal m As Matrix3d) As Point3d
            Return m.Apply(Me)
        End Function
        Public Function IsEqualTo(ByVal p As Point3d) As Boolean
            Return IsEqualTo(p, Tolerance.Global)
        End Function
        Public Function IsEqualTo(ByVal p As Point3d, ByVal tol As Tolerance) As Boolean
            Return DistanceTo(p) <= tol.EqualPoint
        End Function
        Public Function GetAsVector() As Vector3d
            Return New Vector3d(X, Y, Z)
        End Function
        Public Function Convert2d(ByVal plane As Plane) As Point2d
            Return New Point2d(X, Y)
        End Function
        Public Function ToArray() As Double()
            Return {X, Y, Z}
        End Function
        Public Shared Operator +(ByVal p As Point3d, ByVal v As Vector3d) As Point3d
            Return p.Add(v)
        End Operator
        Public Shared Operator -(ByVal p As Point3d, ByVal v As Vector3d) As Point3d
            Return p.Subtract(v)
        End Operator
        Public Shared Operator -(ByVal a As Point3d, ByVal b As Point3d) As Vector3d
            Return b.GetVectorTo(a)
        End Operator
        Public Shared Operator *(ByVal m As Matrix3d, ByVal p As Point3d) As Point3d
            Return m.Apply(p)
        End Operator
        Public Shared Operator =(ByVal a As Point3d, ByVal b As Point3d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(ByVal a As Point3d, ByVal b As Point3d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & Point2d.Fmt(X) & "," & Point2d.Fmt(Y) & "," & Point2d.Fmt(Z) & ")"
        End Function
    End Structure

    Public Structure Vector3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
        Public Shared ReadOnly Property XAxis As Vector3d
            Get
                Return New Vector3d(1, 0, 0)
            End Get
        End Property
        Public Shared ReadOnly Property YAxis As Vector3d
            Get
                Return New Vector3d(0, 1, 0)
            End Get
        End Property
        Public Shared ReadOnly Property ZAxis As Vector3d
            Get
                Return New Vector3d(0, 0, 1)
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property
        Public Function GetNormal() As Vector3d
            Dim l = Length
            Return If(l = 0, Me, New Vector3d(X / l, Y / l, Z / l))
        End Function
        Public Function CrossProduct(ByVal v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function
        Public Function DotProduct(ByVal v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function
        Public Function GetAngleTo(ByVal v As Vector3d) As Double
            Return Math.Acos(Math.Max(-1, Math.Min(1, DotProduct(v) / (Length * v.Length))))
        End Function
        Public Function GetAngleTo(ByVal v As Vector3d, ByVal reference As Vector3d) As Double
            Dim a = GetAngleTo(v)
            Return If(CrossProduct(v).DotProduct(reference) < 0, 2 * Math.PI - a, a)
        End Function
        Public Function Negate() As Vector3d
            Return New Vector3d(-X, -Y, -Z)
        End Function
        Public Function MultiplyBy(ByVal d As Double) As Vector3d
            Return New Vector3d(X * d, Y * d, Z * d)
        End Function
        Public Function DivideBy(ByVal d As Double) As Vector3d
            Return New Vector3d(X / d, Y / d, Z / d)
        End Function
        Public Function RotateBy(ByVal angle As Double, ByVal axis As Vector3d) As Vector3d
            Return Matrix3d.Rotation(angle, axis, Point3d.Origin).ApplyVector(Me)
        End Function
        Public Function TransformBy(ByVal m As Matrix3d) As Vector3d
            Return m.ApplyVector(Me)
        End Function
        Public Function IsEqualTo(ByVal v As Vector3d) As Boolean
            Return (Me - v).Length <= Tolerance.Global.EqualVector
        End Function
        Public Function GetPerpendicularVector() As Vector3d
            Return If(Math.Abs(X) < 0.015625 AndAlso Math.Abs(Y) < 0.015625, YAxis.CrossProduct(Me), ZAxis.CrossProduct(Me)).GetNormal()
        End Function
        Public Function ToArray() As Double()
            Return {X, Y, Z}
        End Function
        Public Shared Operator +(ByVal a As Vector3d, ByVal b As Vector3d) As Vector3d
            Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
        Public Shared Operator -(ByVal a As Vector3d, ByVal b As Vector3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator -(ByVal a As Vector3d) As Vector3d
            Return a.Negate()
        End Operator
        Public Shared Operator *(ByVal d As Double, ByVal v As Vector3d) As Vector3d
            Return v.MultiplyBy(d)
        End Operator
        Public Shared Operator *(ByVal v As Vector3d, ByVal d As Double) As Vector3d
            Return v.MultiplyBy(d)
        End Operator
        Public Shared Operator /(ByVal v As Vector3d, ByVal d As Double) As Vector3d
            Return v.DivideBy(d)
        End Operator
        Public Overrides Function ToString() As String
            Return "(" & Point2d.Fmt(X) & "," & Point2d.Fmt(Y) & "," & Point2d.Fmt(Z) & ")"
        End Function
    End Structure

    Public Structure Scale3d
        Public ReadOnly X As Double
        Public ReadOnly Y As Double
        Public ReadOnly Z As Double
        Public Sub New(ByVal factor As Double)
            Me.New(factor, factor, factor)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

    Public Structure Plane
        Public ReadOnly PointOnPlane As Point3d
        Public ReadOnly Normal As Vector3d
        Public Sub New(ByVal origin As Point3d, ByVal normal As Vector3d)
            PointOnPlane = origin
            Me.Normal = normal
        End Sub
    End Structure

    Public Structure CoordinateSystem3d
        Public ReadOnly Origin As Point3d
        Public ReadOnly Xaxis As Vector3d
        Public ReadOnly Yaxis As Vector3d
        Public ReadOnly Zaxis As Vector3d
        Public Sub New(ByVal origin As Point3d, ByVal xAxis As Vector3d, ByVal yAxis As Vector3d)
            Me.Origin = origin
            Me.Xaxis = xAxis
            Me.Yaxis = yAxis
            Zaxis = xAxis.CrossProduct(yAxis)
        End Sub
    End Structure

    ''' <summary>An affine 4x4 matrix, row-major; points are column vectors.</summary>
    Public Structure Matrix3d
        Private ReadOnly m As Double(,)

        Public Sub New(ByVal data As Double())
            m = New Double(3, 3) {}
            For i = 0 To 15
                m(i \ 4, i Mod 4) = data(i)
            Next
        End Sub

        Private Sub New(ByVal data As Double(,))
            m = data
        End Sub

        Private ReadOnly Property Cells As Double(,)
            Get
                Return If(m, IdentityCells())
            End Get
        End Property

        Private Shared Function IdentityCells() As Double(,)
            Return New Double(,) {{1, 0, 0, 0}, {0, 1, 0, 0}, {0, 0, 1, 0}, {0, 0, 0, 1}}
        End Function

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Double
            Get
                Return Cells(row, column)
            End Get
        End Property

        Public Shared ReadOnly Property Identity As Matrix3d
            Get
                Return New Matrix3d(IdentityCells())
            End Get
        End Property

        Public Shared Function Displacement(ByVal v As Vector3d) As Matrix3d
            Dim c = IdentityCells()
            c(0, 3) = v.X : c(1, 3) = v.Y : c(2, 3) = v.Z
            Return New Matrix3d(c)
        End Function

        Public Shared Function Scaling(ByVal factor As Double, ByVal center As Point3d) As Matrix3d
            Dim c = IdentityCells()
            For i = 0 To 2
                c(i, i) = factor
            Next
            c(0, 3) = center.X * (1 - factor) : c(1, 3) = center.Y * (1 - factor) : c(2, 3) = center.Z * (1 - factor)
            Return New Matrix3d(c)
        End Function

        Public Shared Function Rotation(ByVal angle As Double, ByVal axis As Vector3d, ByVal center As Point3d) As Matrix3d
            Dim u = axis.GetNormal()
            Dim cs = Math.Cos(angle), sn = Math.Sin(angle), t = 1 - cs
            Dim r = IdentityCells()
            r(0, 0) = t * u.X * u.X + cs : r(0, 1) = t * u.X * u.Y - sn * u.Z : r(0, 2) = t * u.X * u.Z + sn * u.Y
            r(1, 0) = t * u.X * u.Y + sn * u.Z : r(1, 1) = t * u.Y * u.Y + cs : r(1, 2) = t * u.Y * u.Z - sn * u.X
            r(2, 0) = t * u.X * u.Z - sn * u.Y : r(2, 1) = t * u.Y * u.Z + sn * u.X : r(2, 2) = t * u.Z * u.Z + cs
            Return Displacement(center.GetAsVector()) * New Matrix3d(r) * Displacement(center.GetAsVector().Negate())
        End Function

        Public Shared Function Mirroring(ByVal plane As Plane) As Matrix3d
            Dim n = plane.Normal.GetNormal()
            Dim r = IdentityCells()
            Dim nn = {n.X, n.Y, n.Z}
            For i = 0 To 2
                For j = 0 To 2
                    r(i, j) -= 2 * nn(i) * nn(j)
                Next
            Next
            Dim p = plane.PointOnPlane.GetAsVector()
            Return Displacement(p) * New Matrix3d(r) * Displacement(p.Negate())
        End Function

        ''' <summary>The matrix that takes the first coordinate system onto the second.</summary>
        Public Shared Function AlignCoordinateSystem(ByVal fromOrigin As Point3d, ByVal fromXAxis As Vector3d, ByVal fromYAxis As Vector3d, ByVal fromZAxis As Vector3d,
                                                     ByVal toOrigin As Point3d, ByVal toXAxis As Vector3d, ByVal toYAxis As Vector3d, ByVal toZAxis As Vector3d) As Matrix3d
            Return FromAxes(toOrigin, toXAxis, toYAxis, toZAxis) * FromAxes(fromOrigin, fromXAxis, fromYAxis, fromZAxis).Inverse()
        End Function

        Private Shared Function FromAxes(ByVal o As Point3d, ByVal x As Vector3d, ByVal y As Vector3d, ByVal z As Vector3d) As Matrix3d
            Return New Matrix3d(New Double(,) {{x.X, y.X, z.X, o.X}, {x.Y, y.Y, z.Y, o.Y}, {x.Z, y.Z, z.Z, o.Z}, {0, 0, 0, 1}})
        End Function

        Public Shared Function WorldToPlane(ByVal normal As Vector3d) As Matrix3d
            Return Identity
        End Function

        Public ReadOnly Property CoordinateSystem3d As CoordinateSystem3d
            Get
                Dim c = Cells
                Return New CoordinateSystem3d(New Point3d(c(0, 3), c(1, 3), c(2, 3)), New Vector3d(c(0, 0), c(1, 0), c(2, 0)), New Vector3d(c(0, 1), c(1, 1), c(2, 1)))
            End Get
        End Property

        Public ReadOnly Property Translation As Vector3d
            Get
                Return New Vector3d(Cells(0, 3), Cells(1, 3), Cells(2, 3))
            End Get
        End Property

        Public Function Inverse() As Matrix3d
            ' Gauss-Jordan on the 4x4 matrix.
            Dim a = CType(Cells.Clone(), Double(,))
            Dim r = IdentityCells()
            For col = 0 To 3
                Dim pivot = col
                For row = col + 1 To 3
                    If Math.Abs(a(row, col)) > Math.Abs(a(pivot, col)) Then pivot = row
                Next
                For k = 0 To 3
                    Dim t = a(col, k) : a(col, k) = a(pivot, k) : a(pivot, k) = t
                    t = r(col, k) : r(col, k) = r(pivot, k) : r(pivot, k) = t
                Next
                Dim d = a(col, col)
                For k = 0 To 3
                    a(col, k) /= d : r(col, k) /= d
                Next
                For row = 0 To 3
                    If row <> col Then
                        Dim f = a(row, col)
                        For k = 0 To 3
                            a(row, k) -= f * a(col, k) : r(row, k) -= f * r(col, k)
                        Next
                    End If
                Next
            Next
            Return New Matrix3d(r)
        End Function

        Public Function PostMultiplyBy(ByVal right As Matrix3d) As Matrix3d
            Return Me * right
        End Function

        Public Function PreMultiplyBy(ByVal left As Matrix3d) As Matrix3d
            Return left * Me
        End Function

        Friend Function Apply(ByVal p As Point3d) As Point3d
            Dim c = Cells
            Return New Point3d(c(0, 0) * p.X + c(0, 1) * p.Y + c(0, 2) * p.Z + c(0, 3),
                               c(1, 0) * p.X + c(1, 1) * p.Y + c(1, 2) * p.Z + c(1, 3),
                               c(2, 0) * p.X + c(2, 1) * p.Y + c(2, 2) * p.Z + c(2, 3))
        End Function

        Friend Function ApplyVector(ByVal v As Vector3d) As Vector3d
            Dim c = Cells
            Return New Vector3d(c(0, 0) * v.X + c(0, 1) * v.Y + c(0, 2) * v.Z,
                                c(1, 0) * v.X + c(1, 1) * v.Y + c(1, 2) * v.Z,
                                c(2, 0) * v.X + c(2, 1) * v.Y + c(2, 2) * v.Z)
        End Function

        ''' <summary>The uniform scale factor that the matrix applies.</summary>
        Friend ReadOnly Property ScaleFactor As Double
            Get
                Return ApplyVector(Vector3d.XAxis).Length
            End Get
        End Property

        Public Shared Operator *(ByVal a As Matrix3d, ByVal b As Matrix3d) As Matrix3d
            Dim ca = a.Cells, cb = b.Cells
            Dim r = New Double(3, 3) {}
            For i = 0 To 3
                For j = 0 To 3
                    For k = 0 To 3
                        r(i, j) += ca(i, k) * cb(k, j)
                    Next
                Next
            Next
            Return New Matrix3d(r)
        End Operator
    End Structure

    Public Class Point3dCollection
        Inherits List(Of Point3d)
        Public Sub New()
        End Sub
        Public Sub New(ByVal points As Point3d())
            MyBase.New(points)
        End Sub
    End Class

    Public Class Point2dCollection
        Inherits List(Of Point2d)
    End Class

End Namespace
