''' <summary>
''' Where the caption goes, numbered row by row from top-left as the picker's button Tags are.
''' </summary>
Public Enum TextAlign
    TopLeft
    TopMiddle
    TopRight
    MiddleLeft
    MiddleMiddle
    MiddleRight
    BottomLeft
    BottomMiddle
    BottomRight
End Enum
