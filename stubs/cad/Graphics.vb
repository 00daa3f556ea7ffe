' CAD stand-in: the drawing interface that jigs draw their preview through. The stand-in shows
' no drawing, so what is drawn is only counted.
#If GSTAR Then
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Namespace Gssoft.Gscad.GraphicsInterface
#Else
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Namespace Teigha.GraphicsInterface
#End If

    Public Enum ArcType
        ArcSimple = 0
        ArcSector = 1
        ArcChord = 2
    End Enum

    Public Class WorldGeometry
        Friend Drawn As Integer
        Public Function Draw(ByVal drawable As Entity) As Boolean
            Drawn += 1
            Return True
        End Function
        Public Function WorldLine(ByVal startPoint As Point3d, ByVal endPoint As Point3d) As Boolean
            Drawn += 1
            Return True
        End Function
        Public Function Circle(ByVal center As Point3d, ByVal radius As Double, ByVal normal As Vector3d) As Boolean
            Drawn += 1
            Return True
        End Function
        Public Function CircularArc(ByVal startPoint As Point3d, ByVal pointOnArc As Point3d, ByVal endPoint As Point3d, ByVal type As ArcType) As Boolean
            Drawn += 1
            Return True
        End Function
    End Class

    Public Class WorldDraw
        Public ReadOnly Property Geometry As New WorldGeometry()
        Public ReadOnly Property RegenAbort As Boolean
    End Class

End Namespace
