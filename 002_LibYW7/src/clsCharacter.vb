' Holds one character: base fields from clsBase plus a full name, bio, goals and a Major flag.
' DataAsXML writes these inside a CHARACTER element and CreateFromXML reads them back. The scene
' and word counts are plain properties that neither XML method touches and Clear does not reset,
' so they hold only what other code assigns. AddedToProject is set by clsCharacters when the
' character joins its collection.
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Class clsCharacter
    Inherits clsBase

    Public Const OpenTag As String = "<CHARACTER>"
    Public Const CloseTag As String = "</CHARACTER>"
    Public Const MyType As eRecord = eRecord.eCharacter
    Private mvarFullName As String = ""
    Private mvarMajor As Boolean
    Private mvarBio As String = ""
    Private mvarGoals As String = ""
    Private mvarVPSceneCount As Integer
    Private mvarSceneCount As Integer
    Private mvarWordCount As Integer
    Private mvarVPSceneCountUnused As Integer
    Public Const ObjectName As String = "Character"
    Public AddedToProject As Boolean


    Public Property Major() As Boolean
        Get
            Major = mvarMajor
        End Get
        Set(ByVal value As Boolean)
            mvarMajor = value
        End Set
    End Property

    Public Property SceneCount() As Integer
        Get
            SceneCount = mvarSceneCount
        End Get
        Set(ByVal value As Integer)
            mvarSceneCount = value
        End Set
    End Property

    Public Property VPSceneCount() As Integer
        Get
            VPSceneCount = mvarVPSceneCount
        End Get
        Set(ByVal value As Integer)
            mvarVPSceneCount = value
        End Set
    End Property

    Public Property VPSceneCountUnused() As Integer
        Get
            VPSceneCountUnused = mvarVPSceneCountUnused
        End Get
        Set(ByVal value As Integer)
            mvarVPSceneCountUnused = value
        End Set
    End Property

    Public Property WordCount() As Integer
        Get
            WordCount = mvarWordCount
        End Get
        Set(ByVal value As Integer)
            mvarWordCount = value
        End Set
    End Property

    Public Property Bio() As String
        Get
            Bio = mvarBio
        End Get
        Set(ByVal value As String)
            mvarBio = value
        End Set
    End Property

    Public Property Goals() As String
        Get
            Goals = mvarGoals
        End Get
        Set(ByVal value As String)
            mvarGoals = value
        End Set
    End Property

    Public Property FullName() As String
        Get
            FullName = mvarFullName
        End Get
        Set(ByVal value As String)
            mvarFullName = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows rather than overrides, so a call through a clsBase reference resets only the base
    ''' fields.
    ''' </summary>
    Public Shadows Sub Clear()

        BaseClear()
        mvarBio = ""
        mvarGoals = ""
        mvarMajor = False
        mvarFullName = ""

    End Sub

    Public Function DataAsXML() As String

        Try

            Dim XML As String
            Dim SBS As New StringBuilder

            SBS.AppendLine(vbTab & OpenTag)

            SBS.Append(BaseDataAsXML)

            ' Each optional element is written only when it has content, and Major appears only
            ' when True. Text goes inside CData so markup in a bio or goals survives.
            If mvarBio.Length > 0 Then
                XML = vbTab & vbTab & cXML.EncloseCData(mvarBio, "<Bio>", "</Bio>")
                SBS.AppendLine(XML)
            End If

            If mvarGoals.Length > 0 Then
                XML = vbTab & vbTab & cXML.EncloseCData(mvarGoals, "<Goals>", "</Goals>")
                SBS.AppendLine(XML)
            End If

            If mvarFullName.Length > 0 Then
                XML = vbTab & vbTab & cXML.EncloseCData(mvarFullName, "<FullName>", "</FullName>")
                SBS.AppendLine(XML)
            End If

            If mvarMajor = True Then
                XML = vbTab & vbTab & cXML.EncloseBool(mvarMajor, "<Major>", "</Major>")
                SBS.AppendLine(XML)
            End If

            SBS.AppendLine(vbTab & CloseTag)

            DataAsXML = SBS.ToString

        Catch ex As Exception

            ' An error discards any partial output, returns an empty string and logs.
            DataAsXML = ""
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        CreateFromXML = False

        Try

            ' Clearing first means no field from earlier content survives. When the base data
            ' fails to parse, the character is left cleared and the result is False.
            Clear()

            If BaseCreateFromXML(XMLData) = True Then
                mvarMajor = cXML.ExtractBool(XMLData, "<Major>", "</Major>")
                mvarFullName = cXML.ExtractCData(XMLData, "<FullName>", "</FullName>")
                mvarBio = cXML.ExtractCData(XMLData, "<Bio>", "</Bio>")
                mvarGoals = cXML.ExtractCData(XMLData, "<Goals>", "</Goals>")
                CreateFromXML = True
            End If

        Catch ex As Exception

            ' An exception is logged and leaves the result False, keeping the fields read before
            ' it.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Function

End Class
