' Stand-in for DevComponents.DotNetBar (a commercial control library that no registry serves):
' only the members frmIRBasic, frmIRSend and frmIRBatch use, built on the plain WinForms controls.
Namespace DevComponents.DotNetBar

    Public Enum eDotNetBarStyle
        StyleManagerControlled
        Office2016
    End Enum

    Public Enum eColorSchemePart
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
        BarBackground
        BarBackground2
        BarDockedBorder
        ItemText
    End Enum

    Public Enum eBorderType
        SingleLine
    End Enum

    Public Enum eCornerType
        Square
    End Enum

    Public Enum eButtonColor
        BlueOrb
        OrangeWithBackground
    End Enum

    Public Enum eSymbolSet
        Material
    End Enum

    Public Class OfficeForm
        Inherits Form
        Public Property EnableGlass As Boolean
    End Class

    Public Class ColorSchemeColor
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    Public Class ElementStyle
        Public Property Alignment As StringAlignment
        Public ReadOnly Property BackColor1 As New ColorSchemeColor
        Public ReadOnly Property BackColor2 As New ColorSchemeColor
        Public ReadOnly Property BorderColor As New ColorSchemeColor
        Public ReadOnly Property ForeColor As New ColorSchemeColor
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
        Public Property CornerType As eCornerType
    End Class

    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        Public ReadOnly Property Style As New ElementStyle

        ''' <summary>
        ''' Only a SingleLine border is painted, always in ControlDark. The Style colours, gradient
        ''' and corners are stored but not painted, whereas the library's PanelEx paints them.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Style.Border = eBorderType.SingleLine Then ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle

        ''' <summary>Shown as the label's horizontal alignment, centred vertically.</summary>
        Public Property TextAlignment As StringAlignment
            Get
                Return _TextAlignment
            End Get
            Set(value As StringAlignment)
                _TextAlignment = value
                TextAlign = If(value = StringAlignment.Far, ContentAlignment.MiddleRight, If(value = StringAlignment.Center, ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft))
            End Set
        End Property
        Private _TextAlignment As StringAlignment
    End Class

    Public Class RoundRectangleShapeDescriptor
    End Class

    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Shape As RoundRectangleShapeDescriptor
        Public Property Style As eDotNetBarStyle
        ''' <summary>
        ''' The Symbol settings are only stored here, so this stub shows text alone. The library's
        ''' ButtonX draws the symbol glyph.
        ''' </summary>
        Public Property Symbol As String
        Public Property SymbolColor As Color
        Public Property SymbolSet As eSymbolSet
        Public Property SymbolSize As Single

        ''' <summary>Shown as the button's text colour.</summary>
        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property
    End Class

End Namespace
