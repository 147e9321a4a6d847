' Stores LaTeX exporter definitions as .ybtex files in the project's EBK folder. SaveLatexExporter
' names the file from the XML's Title and records it as the current exporter, so ReadLatexExporter
' called with that title reads the same text back.
Imports LibSpacejock.Globals

Public Module modLatex

    Public Function ReadLatexExporter(ByVal P As clsProject, ByVal Name As String) As String

        Try
            Dim strFilename As String

            strFilename = Name & ".ybtex"
            strFilename = System.IO.Path.Combine(P.EBKFolder, strFilename)

            ' A missing file gives an empty string rather than an error.
            If cFile.FileExists(strFilename) Then
                Return cFile.ReadUnicodeForcedF(strFilename)
            Else
                Return ""
            End If

        Catch excp As Exception
            Throw excp
        End Try

    End Function
    Public Sub SaveLatexExporter(ByVal P As clsProject, ByVal strXML As String)
        Try
            Dim Name As String
            Name = cXML.ExtractString(strXML, "Title")
            Name = Name & ".ybtex"
            Name = System.IO.Path.Combine(P.EBKFolder, Name)
            cFile.WriteUnicodeForced(Name, strXML)
            P.CurrentLatexExporter = cXML.ExtractString(strXML, "Title")

        Catch excp As Exception
            Throw excp
        End Try
    End Sub
End Module
