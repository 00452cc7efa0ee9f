' Stand-in for the Infragistics grid/data source (look-and-feel types of Infragistics.Win), written for BulkPWEdit: the values are kept, not drawn.

Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum UIElementBorderStyle
        [Default]
        Solid
        Dotted
    End Enum

    Public Enum GradientStyle
        [Default]
        Vertical
        Horizontal
        VerticalBump
    End Enum

    Public Enum GradientAlignment
        [Default]
        Element
    End Enum

    Public Enum TextTrimming
        [Default]
        EllipsisCharacter
    End Enum

    Public Enum HeaderStyle
        [Default]
        WindowsXPCommand
    End Enum

    ''' <summary>
    ''' Colours and text settings of one part of a grid. The grid keeps them but draws with the
    ''' standard look.
    ''' </summary>
    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BorderColor As Color
        Public Property ForeColor As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property TextTrimming As TextTrimming
        Public Property TextHAlignAsString As String
        Public ReadOnly Property FontData As FontData = New FontData()
    End Class

    Public Class FontData
        Public Property Bold As DefaultableBoolean
        Public Property BoldAsString As String
        Public Property ItalicAsString As String
    End Class

End Namespace
