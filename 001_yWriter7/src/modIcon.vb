
''' <summary>
''' Picks the program icon from the running assembly's major version number. There is an icon
''' resource for each of versions 5 through 8, and any other number gets the version 7 icon.
''' </summary>
Public Module modIcon
    Public Function ProgIco() As Drawing.Icon

        Select Case System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major
            Case 5
                Return My.Resources.yWriter5ico
            Case 6
                Return My.Resources.yWriter6ico
            Case 7
                Return My.Resources.yWriter7ico
            Case 8
                Return My.Resources.yWriter8ico
            Case Else
                Return My.Resources.yWriter7ico
        End Select


    End Function
End Module
