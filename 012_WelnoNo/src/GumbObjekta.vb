''' <summary>
''' The button of a fitting on the palette. Setting its BackColor turns UseVisualStyleBackColor
''' off, as Windows Forms does on Windows, and that is the mark of the chosen fitting that the
''' palette and insertBlock5 read; Mono's Button would keep it on. With the mark taken off again it
''' looks like the other buttons, as there.
''' </summary>
Friend Class GumbObjekta
    Inherits System.Windows.Forms.Button

    Public Overrides Property BackColor As System.Drawing.Color
        Get
            Return If(UseVisualStyleBackColor, System.Drawing.SystemColors.Control, MyBase.BackColor)
        End Get
        Set(ByVal value As System.Drawing.Color)
            UseVisualStyleBackColor = False
            MyBase.BackColor = value
        End Set
    End Property

End Class
