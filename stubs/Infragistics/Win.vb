' Stand-in for the Infragistics WinForms controls (the vendor's library can't be had here):
' the shared types of Infragistics.Win, with only the members that the program calls.
Namespace Global.Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum
    Public Enum HAlign
        [Default]
        Left
        Center
        Right
    End Enum
    Public Enum VAlign
        [Default]
        Middle
    End Enum
    Public Enum GradientStyle
        [Default]
        None
        Vertical
        Horizontal
        BackwardDiagonal
        HorizontalWithMirror = 20
    End Enum
    Public Enum Alpha
        [Default]
        Transparent
        Opaque
    End Enum
    Public Enum BackHatchStyle
        [Default]
        None
        LightDownwardDiagonal = 29
    End Enum
    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
        Dotted
        Raised
    End Enum
    Public Enum EmbeddableElementDisplayStyle
        [Default]
        Office2003
        Office2007
        StandardAllowDisabledSelection
    End Enum
    Public Enum DropDownStyle
        [Default]
        DropDown
        DropDownList
    End Enum
    Public Enum TextPlacement
        [Default]
        Left
    End Enum
    Public Enum ValueListDisplayStyle
        [Default]
        Picture
    End Enum
    <Flags()> Public Enum DrawPhase
        None = 0
        BeforeDrawBorders = 1
        AfterDrawElement = 2
        BeforeDrawFocusRect = 4
    End Enum
    <Flags()> Public Enum SpecialKeys
        None = 0
    End Enum

    Public Class FontData
        Public Name As String
        Public SizeInPoints As Single
        Public Bold As DefaultableBoolean
        Public Italic As DefaultableBoolean
    End Class

    ''' <summary>How a control, row or cell looks; the controls read the colours and the image.</summary>
    Public Class Appearance
        Public BackColor As Color = Color.Empty
        Public BackColor2 As Color = Color.Empty
        Public BackColorDisabled As Color = Color.Empty
        Public BackColorAlpha As Alpha
        Public BackGradientStyle As GradientStyle
        Public BackHatchStyle As BackHatchStyle
        Public BorderColor As Color = Color.Empty
        Public ForeColor As Color = Color.Empty
        Public ReadOnly FontData As New FontData
        Public Property TextHAlign() As HAlign
        Public TextVAlign As VAlign
        Public ThemedElementAlpha As Alpha
        Public Image As Object
        Public ImageHAlign As HAlign
        Public Property TextHAlignAsString() As String
            Get
                Return TextHAlign.ToString()
            End Get
            Set(ByVal value As String)
                TextHAlign = CType([Enum].Parse(GetType(HAlign), value, True), HAlign)
            End Set
        End Property
    End Class

    Public Class ValueListItem
        Public DataValue As Object
        Public DisplayText As String
        Public ReadOnly Appearance As New Appearance
        Public Overrides Function ToString() As String
            If DisplayText Is Nothing AndAlso DataValue IsNot Nothing Then Return DataValue.ToString()
            Return DisplayText
        End Function
    End Class

    Public Class ValueListItemsCollection
        Inherits List(Of ValueListItem)
        Public Overloads Function Add(ByVal dataValue As Object) As ValueListItem
            Dim item As New ValueListItem With {.DataValue = dataValue}
            MyBase.Add(item)
            Return item
        End Function
    End Class

    Public Class ValueList
        Public Key As String
        Public DisplayStyle As ValueListDisplayStyle
        Public ReadOnly ValueListItems As New ValueListItemsCollection
    End Class

    Public Class UIElement
        Public Rect As Rectangle
    End Class

    Public Class UIElementDrawParams
        Public Element As UIElement
        Public Graphics As Graphics
        Public Sub DrawBorders(ByVal borderStyle As UIElementBorderStyle, ByVal sides As Border3DSide, ByVal rect As Rectangle)
            ' Every style other than None is drawn as the same flat 3D border, and nothing is
            ' drawn when Graphics is Nothing. Infragistics draws Solid, Dotted and Raised borders
            ' each in its own way.
            If Graphics IsNot Nothing AndAlso borderStyle <> UIElementBorderStyle.None Then ControlPaint.DrawBorder3D(Graphics, rect, Border3DStyle.Flat, sides)
        End Sub
    End Class

    Public Interface IUIElementDrawFilter
        Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean
        Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase
    End Interface

    ''' <summary>The text box of the editors, so that the Edit menu can work on the focused one.</summary>
    Public Class EmbeddableTextBox
        Inherits TextBox
    End Class

End Namespace
