' Renders chosen chapters and their scenes as one plain-text string marked up with tokens such as
' [PB], [center] and [c]. The four-argument ProjectAsText picks every chapter in project order,
' copies its flags into a clsPickOpts and hands off to the second overload, which does all the
' writing. A caller wanting fewer chapters builds the clsPickOpts itself. Chapters follow the
' order of colPickedChIDs, and scenes follow the order held by each chapter.
Imports LibSpacejock.Globals

Public Module modExportProjectToText
    Public Function ProjectAsText(ByVal P As clsProject, ByVal SaveSummaries As Boolean, ByVal SaveUnused As Boolean, ByVal SaveComments As Boolean) As String

        Dim colChIDs As New clsPickOpts
        colChIDs.SaveSummaries = SaveSummaries
        colChIDs.WithUnused = SaveUnused
        colChIDs.SaveComments = SaveComments
        For Each ch As clsChapter In P.Chapters
            colChIDs.colPickedChIDs.Add(ch.ID, "")
        Next
        Return ProjectAsText(P, colChIDs)

    End Function
    Public Function ProjectAsText(ByVal P As clsProject, ByVal cOpt As clsPickOpts) As String
        Try

            Dim sb As New System.Text.StringBuilder
            For Each ID As Integer In cOpt.colPickedChIDs

                Dim ch As clsChapter = P.ChapterByID(ID)

                ' A chapter that is not regular is written only when unused content is asked for,
                ' and its scenes are then filtered again one by one below.
                If ch.RegularChapter Or cOpt.WithUnused Then

                    ' Each chapter opens with a [PB] line and the title centred between asterisks,
                    ' each padded by fixed runs of blank lines.
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("[PB]")
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("[center]*" & ch.Title & "*")
                    sb.AppendLine("")
                    sb.AppendLine("")
                    sb.AppendLine("")

                    Dim blnWritten As Boolean = False
                    For i As Integer = 1 To ch.SceneCount
                        Dim lngID As Integer = ch(i)
                        Dim s As clsScene = P.SceneByID(lngID)

                        ' A scene flagged for conditional export is left out unless it is marked
                        ' for text export, even when unused scenes are wanted.
                        If s.ExportCondSpecific And Not s.ExportWhenText Then
                            'don't save scene
                        Else
                            If cOpt.WithUnused Or Not s.Unused Then
                                ' The [c]* * * separator goes between two scenes written out, so none follows
                                ' the final one and none comes before a scene left out.
                                If blnWritten Then
                                    sb.AppendLine("[c]* * *")
                                    sb.AppendLine("")
                                End If
                                blnWritten = True
                                ' With summaries on, the scene title and description come before
                                ' the text as: title, blank line, description, two blank lines.
                                If cOpt.SaveSummaries Then
                                    sb.AppendLine(s.Title)
                                    sb.AppendLine("")
                                    sb.AppendLine(s.DescText)
                                    sb.AppendLine("")
                                    sb.AppendLine("")
                                End If

                                Dim strText As String = s.PlainText
                                If Not cOpt.SaveComments Then
                                    strText = cXML.StripBetweenTagsF(strText, "/*", "*/")
                                End If
                                sb.AppendLine(strText)
                                sb.AppendLine("")

                            End If 'checkbox
                        End If

                    Next

                End If

            Next

            Return sb.ToString
        Catch excp As Exception
            Throw excp
        End Try
    End Function

End Module
