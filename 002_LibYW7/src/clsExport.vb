' Holds one export entry of a project and moves it to and from XML inside PROJECTEXP tags. Named
' string settings go in the base Fields store and on/off overrides go in Bools. Chapter IDs live
' in one semicolon-separated string that AddChID and RemoveChID manage. CreateFromXML clears the
' entry before handing the text to BaseCreateFromXML, and DataAsXML wraps BaseDataAsXML in the
' open and close tags.
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsExport
    Inherits LibSpacejock.XMLClasses.clsBase
    Public Const ObjectName As String = "Export"
    Public Const OpenTag As String = "<PROJECTEXP>"
    Public Const CloseTag As String = "</PROJECTEXP>"

    Public Sub Clear()
        BaseClear()
    End Sub
    Public Property ExporterFilename() As String
        Get
            Return Fields("ExporterFilename")
        End Get
        Set(ByVal value As String)
            Fields("ExporterFilename") = value
        End Set
    End Property
    ''' <summary>
    ''' The value is stored under the key EpubExporter, not EbookExporter, so code that reads Fields
    ''' directly has to use that key.
    ''' </summary>
    Public Property EbookExporter() As String
        Get
            Return Fields("EpubExporter")
        End Get
        Set(ByVal value As String)
            Fields("EpubExporter") = value
        End Set
    End Property
    Public Property LatexExporter() As String
        Get
            Return Fields("LatexExporter")
        End Get
        Set(ByVal value As String)
            Fields("LatexExporter") = value
        End Set
    End Property
    Public Property ExportMobiOverride() As Boolean
        Get
            Return Bools("ExportMobi")
        End Get
        Set(ByVal value As Boolean)
            Bools("ExportMobi") = value
        End Set
    End Property

    Public Property ExportEpubOverride() As Boolean
        Get
            Return Bools("ExportEpub")
        End Get
        Set(ByVal value As Boolean)
            Bools("ExportEpub") = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns mvarAKA directly, while the setter goes through the base AKA property.
    ''' </summary>
    Public Property ChIDsSemiColonSeparated() As String
        Get
            Return mvarAKA
        End Get
        Set(ByVal value As String)
            AKA = value
        End Set
    End Property
    ''' <summary>
    ''' Compares each entry as text with NewID and appends only when it is absent. With the list at
    ''' 3;7, AddChID(5) assigns 3;7;5, and a second AddChID(5) does nothing.
    ''' </summary>
    Public Sub AddChID(ByVal NewID As Integer)
        Dim found As Boolean
        For Each num As String In AKAArray
            If num = NewID.ToString Then
                found = True
                Exit For
            End If
        Next
        If Not found Then
            ChIDsSemiColonSeparated &= ";" & NewID.ToString
        End If
    End Sub
    ''' <summary>
    ''' Blanks every entry equal to NewID, duplicates included, then rebuilds the string from
    ''' AKAArray with CompatStd.Join.
    ''' </summary>
    Public Sub RemoveChID(ByVal NewID As Integer)
        For F As Integer = 0 To AKAArray.Length - 1
            If AKAArray(F) = NewID.ToString Then AKAArray(F) = ""
        Next
        ChIDsSemiColonSeparated = LibSpacejock.Compat.CompatStd.Join(AKAArray, ";", True)
    End Sub

    ''' <summary>
    ''' On any exception the error is logged and an empty string is returned instead of partial
    ''' text.
    ''' </summary>
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try

            Dim SBP As New System.Text.StringBuilder
            SBP.AppendLine(vbTab & OpenTag)
            SBP.Append((BaseDataAsXML))

            SBP.AppendLine(vbTab & CloseTag)
            DataAsXML = SBP.ToString
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Clear()
        Return BaseCreateFromXML(XMLData)
    End Function


End Class
