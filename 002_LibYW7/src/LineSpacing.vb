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
    ' Other names the editor uses for the same spacings.
    SingleSpace = SingleSpaced
    OnePointTwoSpacing = OnePointTwoSpaced
    OnePointFiveSpacing = OnePointFiveSpaced
    DoubleSpacing = DoubleSpaced
    [Single] = SingleSpaced
    OnePointTwo = OnePointTwoSpaced
    OnePointFive = OnePointFiveSpaced
    [Double] = DoubleSpaced
End Enum
