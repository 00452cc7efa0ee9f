Public Enum LinearGradientMode
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum

''' <summary>
''' Enumeration used to specify the corners for which a rounded corner
''' curve should be drawn.
''' </summary>
<Flags()>
Public Enum CornerCurveMode As Integer
    None = 0
    TopLeft = 1
    TopRight = 2
    ''' <summary>
    ''' Each combined value is the Or of its single-corner bits. For example, TopLeft (1) Or
    ''' TopRight (2) = 3, and All = 15 sets all four corners.
    ''' </summary>
    TopLeft_TopRight = 3
    BottomLeft = 4
    TopLeft_BottomLeft = 5
    TopRight_BottomLeft = 6
    TopLeft_TopRight_BottomLeft = 7
    BottomRight = 8
    BottomRight_TopLeft = 9
    BottomRight_TopRight = 10
    BottomRight_TopLeft_TopRight = 11
    BottomRight_BottomLeft = 12
    BottomRight_TopLeft_BottomLeft = 13
    BottomRight_TopRight_BottomLeft = 14
    All = 15
End Enum
