' Replacement for the maker's support library (stubs/LibSpacejock): cColours.modColours, the named "ink" colours and
' DimOrBrighten.
Namespace LibSpacejock.cColours

    Public Module modColours
        Public ReadOnly RedInk As Color = Color.FromArgb(200, 30, 30)
        Public ReadOnly DarkRedInk As Color = Color.FromArgb(139, 0, 0)
        Public ReadOnly GreyInk As Color = Color.FromArgb(128, 128, 128)
        Public ReadOnly BlueInk As Color = Color.FromArgb(30, 60, 200)
        Public ReadOnly LightBlueInk As Color = Color.FromArgb(70, 150, 230)
        Public ReadOnly GreenInk As Color = Color.FromArgb(40, 160, 40)
        Public ReadOnly DarkGreenInk As Color = Color.FromArgb(0, 100, 0)
        Public ReadOnly BrownInk As Color = Color.FromArgb(140, 80, 30)
        Public ReadOnly OrangeInk As Color = Color.FromArgb(230, 120, 0)
        Public ReadOnly PinkInk As Color = Color.FromArgb(220, 80, 160)
        Public ReadOnly PurpleInk As Color = Color.FromArgb(120, 40, 160)
        Public ReadOnly YellowInk As Color = Color.FromArgb(200, 170, 0)

        ''' <summary>
        ''' A colour Amount steps (0-255 per channel) away from Colour: darker when Colour is light, lighter when it is
        ''' dark, so the result stands out a little against Colour (e.g. a margin beside the editor background).
        ''' </summary>
        Public Function DimOrBrighten(ByVal Colour As Color, ByVal Amount As Integer) As Color
            Dim Brightness As Integer = (CInt(Colour.R) * 299 + CInt(Colour.G) * 587 + CInt(Colour.B) * 114) \ 1000
            Dim d As Integer = If(Brightness >= 128, -Amount, Amount)
            Return Color.FromArgb(Colour.A, Clamp(Colour.R + d), Clamp(Colour.G + d), Clamp(Colour.B + d))
        End Function

        Private Function Clamp(ByVal Value As Integer) As Integer
            If Value < 0 Then Return 0
            If Value > 255 Then Return 255
            Return Value
        End Function
    End Module

End Namespace
