' Represents one project variable held in the shared base fields: its value lives in DescText and
' its conditional flag in Tags, and it is serialised inside a <PROJECTVAR> block.
Imports System.Text
Imports LibSpacejock.Globals

Public Class clsVar
  Inherits LibSpacejock.XMLClasses.clsBase

  Public Const ObjectName As String = "Var"
  Public Const OpenTag As String = "<PROJECTVAR>"
  Public Const CloseTag As String = "</PROJECTVAR>"

  Public Sub Clear()
    Me.BaseClear()
  End Sub

  Public Property Conditional() As Boolean
    Get
      ' Only the exact string "1" reads as True. Setting False stores an empty string, so any
      ' other Tags value also reads False.
      If Tags = "1" Then
        Conditional = True
      Else
        Conditional = False
      End If
    End Get
    Set(ByVal NewProp As Boolean)
      If NewProp Then
        Tags = "1"
      Else
        Tags = ""
      End If
    End Set
  End Property

  Public Property Value() As String
    Get
      Value = DescText
    End Get
    Set(ByVal NewProp As String)
      DescText = NewProp
    End Set
  End Property


  Public Function DataAsXML() As String
    Dim Output As String = ""

    ' On failure the error is logged and an empty string is returned.
    Try
      Dim S As StringBuilder = New StringBuilder
      S.AppendLine(vbTab & "<PROJECTVAR>")
      S.Append(Me.BaseDataAsXML)
      S.AppendLine(vbTab & "</PROJECTVAR>")
      Output = S.ToString
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try

    Return Output
  End Function

  Public Function CreateFromXML(ByVal XMLData As String) As Boolean
    Dim bGood As Boolean = False

    Try
      ' Clearing first stops values from an earlier load surviving when the new XML leaves them
      ' out.
      Me.Clear()
      bGood = BaseCreateFromXML(XMLData)
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try

    Return bGood
  End Function

End Class
