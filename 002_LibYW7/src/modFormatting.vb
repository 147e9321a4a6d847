' Cleans text for plain export by removing blocks meant for other output formats and, on request,
' comments.
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Module modFormatting


    Public Function RemoveRawCode(ByVal StringtoStrip As String, ByVal RemoveComments As Boolean) As String
        'Strips the string of all comments (if selected) and all html, tex, rtf, rtfimg and rtfurl code
        If StringtoStrip.ToLower.StartsWith("<html>") = True Then StringtoStrip = ""
        If StringtoStrip.ToLower.StartsWith("<tex>") = True Then StringtoStrip = ""
        StringtoStrip = cXML.StripBetweenTagsF(StringtoStrip, "<tex", "/tex>")
        StringtoStrip = cXML.StripBetweenTagsF(StringtoStrip, "<htm", "/htm>")
        StringtoStrip = cXML.StripBetweenTagsF(StringtoStrip, "<rtf", "/rtf>")
        StringtoStrip = cXML.StripBetweenTagsF(StringtoStrip, "<rtfimg", "/rtfimg>")
        StringtoStrip = cXML.StripBetweenTagsF(StringtoStrip, "<rtfurl", "/rtfurl>")
        If RemoveComments Then
            StringtoStrip = cXML.StripBetweenTagsF(StringtoStrip, "/*", "*/")
        End If
        Return StringtoStrip

    End Function

End Module
