' CAD stand-in: colours of the CAD program's API (ACI index or true colour).
#If GSTAR Then
Namespace Gssoft.Gscad.Colors
#Else
Namespace Teigha.Colors
#End If

    Public Enum ColorMethod As Short
        ByLayer = 192
        ByBlock = 193
        ByColor = 194
        ByAci = 195
        ByPen = 196
        Foreground = 197
        LayerOff = 198
        LayerFrozen = 199
        None = 200
    End Enum

    Public NotInheritable Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Public ReadOnly Property ColorIndex As Short
        Public ReadOnly Property Red As Byte
        Public ReadOnly Property Green As Byte
        Public ReadOnly Property Blue As Byte

        Private Sub New(ByVal method As ColorMethod, ByVal index As Short, ByVal r As Byte, ByVal g As Byte, ByVal b As Byte)
            ColorMethod = method
            ColorIndex = index
            Red = r : Green = g : Blue = b
        End Sub

        Public Shared Function FromRgb(ByVal red As Byte, ByVal green As Byte, ByVal blue As Byte) As Color
            Return New Color(ColorMethod.ByColor, 256, red, green, blue)
        End Function

        Public Shared Function FromColorIndex(ByVal method As ColorMethod, ByVal index As Short) As Color
            Dim rgb = AciToRgb(index)
            If method = ColorMethod.ByLayer Then index = 256
            If method = ColorMethod.ByBlock Then index = 0
            Return New Color(method, index, rgb.R, rgb.G, rgb.B)
        End Function

        Public Shared Function FromColor(ByVal c As System.Drawing.Color) As Color
            Return FromRgb(c.R, c.G, c.B)
        End Function

        Public ReadOnly Property IsByLayer As Boolean
            Get
                Return ColorMethod = ColorMethod.ByLayer
            End Get
        End Property

        Public ReadOnly Property IsByAci As Boolean
            Get
                Return ColorMethod = ColorMethod.ByAci
            End Get
        End Property

        ''' <summary>The colour as a System.Drawing colour made with FromArgb (never a named colour).</summary>
        Public ReadOnly Property ColorValue As System.Drawing.Color
            Get
                Return System.Drawing.Color.FromArgb(255, Red, Green, Blue)
            End Get
        End Property

        Public ReadOnly Property ColorNameForDisplay As String
            Get
                Return ToString()
            End Get
        End Property

        Public Overrides Function ToString() As String
            If ColorMethod = ColorMethod.ByColor Then Return Red & "," & Green & "," & Blue
            If ColorMethod = ColorMethod.ByLayer Then Return "BYLAYER"
            If ColorMethod = ColorMethod.ByBlock Then Return "BYBLOCK"
            Return ColorIndex.ToString()
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim c = TryCast(obj, Color)
            Return c IsNot Nothing AndAlso c.ColorMethod = ColorMethod AndAlso c.ColorIndex = ColorIndex AndAlso c.Red = Red AndAlso c.Green = Green AndAlso c.Blue = Blue
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return ColorIndex Xor (CInt(Red) << 16 Or CInt(Green) << 8 Or Blue)
        End Function

        ''' <summary>The usual RGB of the first ACI colours; the others are grey steps.</summary>
        Friend Shared Function AciToRgb(ByVal index As Integer) As System.Drawing.Color
            Select Case index
                Case 1 : Return System.Drawing.Color.FromArgb(255, 0, 0)
                Case 2 : Return System.Drawing.Color.FromArgb(255, 255, 0)
                Case 3 : Return System.Drawing.Color.FromArgb(0, 255, 0)
                Case 4 : Return System.Drawing.Color.FromArgb(0, 255, 255)
                Case 5 : Return System.Drawing.Color.FromArgb(0, 0, 255)
                Case 6 : Return System.Drawing.Color.FromArgb(255, 0, 255)
                Case 7, 0, 256 : Return System.Drawing.Color.FromArgb(255, 255, 255)
                Case 8 : Return System.Drawing.Color.FromArgb(128, 128, 128)
                Case 9 : Return System.Drawing.Color.FromArgb(192, 192, 192)
                Case Else
                    Dim g = CInt((index Mod 256) * 255 / 255)
                    Return System.Drawing.Color.FromArgb(g, g, g)
            End Select
        End Function
    End Class

    Public Structure EntityColor
        Public ReadOnly ColorIndex As Short
        Public Sub New(ByVal index As Short)
            ColorIndex = index
        End Sub
    End Structure

End Namespace
