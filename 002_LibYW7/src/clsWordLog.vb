' Records one day's word counts, both excluding and including unused material, and converts them
' to and from a <WC> XML block with Date, Count and TotalCount elements.
Imports System.Text
Imports LibSpacejock.Globals

Public Class clsWordLog
  Public Const OpenTag As String = "<WC>"
  Public Const CloseTag As String = "</WC>"

  Private mvarDate As Date
  Private mvarWordCount As Integer
  Private mvarTotalWordCount As Integer

  Public Property LogDate() As Date
    'Date
    Get
      LogDate = mvarDate
    End Get
    Set(ByVal value As Date)
      mvarDate = value
    End Set
  End Property

  Public Property WordCount() As Integer
    'Word count (excluding 'unused')
    Get
      WordCount = mvarWordCount
    End Get
    Set(ByVal value As Integer)
      mvarWordCount = value
    End Set
  End Property

  Public Property TotalWordCount() As Integer
    'Word count (including 'unused')
    Get
      TotalWordCount = mvarTotalWordCount
    End Get
    Set(ByVal value As Integer)
      mvarTotalWordCount = value
    End Set
  End Property

  Public Function DataAsXML() As String
    Dim S As String = ""

    Try
      Dim SB As StringBuilder = New StringBuilder
      Dim SL As String
      SB.AppendLine(vbTab & "<WC>")
      SL = vbTab & vbTab & cXML.EncloseDate(mvarDate, "Date")
      SB.AppendLine(SL)
      SL = vbTab & vbTab & cXML.EncloseInt(mvarWordCount, "Count")
      SB.AppendLine(SL)
      SL = vbTab & vbTab & cXML.EncloseInt(mvarTotalWordCount, "TotalCount")
      SB.AppendLine(SL)
      SB.AppendLine(vbTab & "</WC>")
      S = SB.ToString
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try

    Return S
  End Function

  Public Sub CreateFromXML(ByVal XMLData As String)

    ' A parse error is logged and swallowed, leaving whatever fields were already set.
    Try
      Me.Clear()
      mvarDate = cXML.ExtractDate(XMLData, "Date")
      ' The time of day is dropped so a loaded entry's date matches the date-only keys clsWordLogs
      ' builds from it.
      mvarDate = mvarDate.Date
      mvarWordCount = cXML.ExtractInt(XMLData, "Count")
      mvarTotalWordCount = cXML.ExtractInt(XMLData, "TotalCount")
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Public Sub Clear()
    ' Stamps the current date and time rather than leaving the default date; CreateFromXML
    ' overwrites it straight afterwards.
    mvarDate = Date.Now
    mvarWordCount = 0
    mvarTotalWordCount = 0
  End Sub

End Class
