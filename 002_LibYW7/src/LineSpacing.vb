Option Explicit Off
Option Strict On

''' <summary>
''' No explicit values, so SingleSpaced is 0 and is the default, and DoubleSpaced is 3.
''' </summary>
Public Enum LineSpacing
    SingleSpaced
    OnePointTwoSpaced
    OnePointFiveSpaced
    DoubleSpaced
End Enum
