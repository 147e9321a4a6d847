' Keeps a daily word-count history keyed by date text, one entry per working day, and reads and
' writes it as a <WCLog> XML block. UpdateCount and CountonDateWithTime both pass the time through
' WorkingLate, so a working day runs until 04:00 the next morning. Late-night counts therefore
' belong to the previous day. LatestDiff compares the last two entries by collection position to
' give the words added in the latest working day.
Imports System.Text
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat
Imports LibSpacejock.Compat.CompatStd

Public Class clsWordLogs
  Implements System.Collections.IEnumerable

  Public Const OpenTag As String = "<WCLog>"
  Public Const CloseTag As String = "</WCLog>"

  Private mvarCol As LibSpacejock.clsCollection(Of clsWordLog)

  Sub New()
    mvarCol = New LibSpacejock.clsCollection(Of clsWordLog)
  End Sub

  Public Sub Clear()
    Dim WordLog As clsWordLog
    For Each WordLog In mvarCol
      WordLog.Clear()
    Next WordLog
    mvarCol.Clear()
  End Sub

  Public Function CreateFromXML(ByVal XMLData As String) As Boolean
    Dim bOK As Boolean = True

    Dim sArray(1) As String
    Dim Idx As Integer
    Dim WordLog As clsWordLog

    Try
      Me.Clear()
      ' A document with no <WCLog> block counts as an empty history and succeeds.
      If Instr(XMLData, OpenTag, CompareMethod.Text) = 0 Then Return bOK
      cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, clsWordLog.CloseTag, sArray)
      For Idx = 0 To sArray.Length - 1
        If Instr(1, sArray(Idx), clsWordLog.OpenTag, CompareMethod.Text) > 0 Then
          WordLog = New clsWordLog
          WordLog.CreateFromXML(sArray(Idx))
          ' Entries are keyed by their date text without time, the same keys UpdateCount and
          ' CountonDateWithTime build.
          mvarCol.Add(WordLog, LibSpacejock.XMLClasses.modDateTime.DateToStringNoTime(WordLog.LogDate))
        End If
      Next Idx
      Erase sArray
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
      bOK = False
    End Try

    Return bOK
  End Function

  Public Function DataAsXML() As String
    Dim SBL As StringBuilder = New StringBuilder
    Dim WordLog As clsWordLog

    Try
      SBL.AppendLine(vbTab & OpenTag)
      For Each WordLog In mvarCol
        SBL.AppendLine(WordLog.DataAsXML)
      Next
      SBL.AppendLine(vbTab & CloseTag)
      DataAsXML = SBL.ToString
    Catch
      Throw
    End Try
  End Function

  Public Sub UpdateCount(ByVal WordCountExclUnused As Integer, ByVal WordCountWithUnused As Integer)
    UpdateCount(WordCountExclUnused, WordCountWithUnused, Date.Now.Date, Date.Now.TimeOfDay)
  End Sub

  Public Sub UpdateCount(ByVal WordCountExclUnused As Integer, _
      ByVal WordCountWithUnused As Integer, _
      ByVal CountDate As Date, _
      ByVal CountTime As System.TimeSpan)
    Dim WordLog As clsWordLog
    Dim Ky As String

    'Note that this redefines the date that's being passed in if the
    'time is before the working day start, and therefore changes the
    'key...
    CountDate = WorkingLate(CountDate, CountTime)
    Ky = LibSpacejock.XMLClasses.modDateTime.DateToStringNoTime(CountDate)

    WordLog = New clsWordLog
    Try
      ' Any entry already stored for this working day is removed first, so each day keeps one
      ' entry holding the latest counts.
      If mvarCol.Contains(Ky) Then
        mvarCol.Remove(Ky)
      End If

      WordLog.LogDate = CountDate
      WordLog.WordCount = WordCountExclUnused
      WordLog.TotalWordCount = WordCountWithUnused

      mvarCol.Add(WordLog, Ky)
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Public ReadOnly Property Col() As LibSpacejock.clsCollection(Of clsWordLog)
    Get
      Col = mvarCol
    End Get
  End Property

  Public Function CountonDateWithTime(ByVal LogDate As Date, ByVal WithUnused As Boolean) As Integer
    Dim sDate As String
    Dim WordLog As clsWordLog

    'Find the word count on 'date' (allowing for working day start).
    'Note that we expect a full date and time as parameter.
    LogDate = WorkingLate(LogDate.Date, LogDate.TimeOfDay)
    sDate = LibSpacejock.XMLClasses.modDateTime.DateToStringNoTime(LogDate.Date)
    ' A day with no entry gives 0 rather than an error.
    If mvarCol.Contains(sDate) Then
      WordLog = mvarCol(sDate)
      If WithUnused Then
        CountonDateWithTime = WordLog.TotalWordCount
      Else
        CountonDateWithTime = WordLog.WordCount
      End If
    Else
      CountonDateWithTime = 0
    End If
  End Function

  ''' <summary>
  ''' Times at or before 04:00 move to the previous day. A count at 03:30, or at exactly 04:00
  ''' because the test is &lt;=, is filed under the day before, while one at 04:01 stays on its own
  ''' day. When the day is not moved, the date comes back exactly as passed.
  ''' </summary>
  Private Function WorkingLate(ByVal dDate As Date, ByVal tTime As System.TimeSpan) As Date
    Dim tStartTime As New System.TimeSpan(0, 4, 0, 0)
    If tTime <= tStartTime Then
      dDate = dDate.Date.AddDays(-1)
    End If
    WorkingLate = dDate
  End Function

  ''' <summary>
  ''' With one entry, its whole count is treated as new. With more, the result is the last entry
  ''' minus the one before it, so 1250 after 1000 gives 250. Either way the result is 0 when the
  ''' last entry is older than the current working day, so a day with no logged count reads as 0.
  ''' </summary>
  Public Function LatestDiff(ByVal WithUnused As Boolean) As Integer
    Dim WordLogLatest As clsWordLog
    Dim WordLogPrevious As clsWordLog

    Try
      If mvarCol.Count = 0 Then
        LatestDiff = 0
      ElseIf mvarCol.Count = 1 Then
        WordLogLatest = mvarCol(1)
        If WithUnused Then
          LatestDiff = WordLogLatest.TotalWordCount
        Else
          LatestDiff = WordLogLatest.WordCount
        End If
        If WordLogLatest.LogDate < _
            Me.WorkingLate(Date.Now.Date, Date.Now.TimeOfDay) Then
          LatestDiff = 0
        End If
      Else
        WordLogLatest = mvarCol(mvarCol.Count)
        WordLogPrevious = mvarCol(mvarCol.Count - 1)
        If WithUnused Then
          LatestDiff = WordLogLatest.TotalWordCount - WordLogPrevious.TotalWordCount
        Else
          LatestDiff = WordLogLatest.WordCount - WordLogPrevious.WordCount
        End If
        If WordLogLatest.LogDate < _
            Me.WorkingLate(Date.Now.Date, Date.Now.TimeOfDay) Then
          LatestDiff = 0
        End If
      End If
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
      LatestDiff = 0
    End Try
  End Function

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    GetEnumerator = mvarCol.GetEnumerator
  End Function

End Class
