' Replacement for the maker's support library (stubs/LibSpacejock): clsLog, the program's log file.
Imports System.Reflection

Namespace LibSpacejock

    ''' <summary>
    ''' Collects log lines in memory and appends them to the log file on WriteActionsToLog, on an
    ''' error, on an AddAction asked to write at once, and whenever many lines are waiting.
    ''' Critical is raised when the log file itself cannot be written.
    ''' </summary>
    Public Class clsLog

        Public Event Critical(ByVal Message As String)

        Private Const MaxPending As Integer = 100
        Private ReadOnly mPending As New List(Of String)
        Private ReadOnly mLock As New Object
        Private mLogFilename As String = IO.Path.Combine(IO.Path.GetTempPath(), "Log.txt")

        Public Sub OverrideLogFilename(ByVal Filename As String)
            SyncLock mLock
                mLogFilename = Filename
            End SyncLock
        End Sub

        Public Function CurrentLogFilename() As String
            Return mLogFilename
        End Function

        Private Sub AddLine(ByVal Text As String, ByVal WriteNow As Boolean)
            SyncLock mLock
                mPending.Add(Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Text)
                If WriteNow Or mPending.Count >= MaxPending Then WriteActionsToLog()
            End SyncLock
        End Sub

        ''' <summary>Logs a line as it is.</summary>
        Public Sub Add(ByVal Text As Object)
            AddLine(CStr(Text), False)
        End Sub

        Public Sub AddAction(ByVal Text As String)
            AddLine(Text, False)
        End Sub

        ''' <summary>Logs a line; with WriteNow the waiting lines go to the file at once.</summary>
        Public Sub AddAction(ByVal Text As String, ByVal WriteNow As Boolean)
            AddLine(Text, WriteNow)
        End Sub

        ''' <summary>Logs a line with the routine it came from.</summary>
        Public Sub AddAction(ByVal Text As String, ByVal Method As MethodBase)
            AddLine(Text & " (" & MethodName(Method) & ")", False)
        End Sub

        ''' <summary>Logs an exception with the routine that caught it and writes the log.</summary>
        Public Sub AddAction(ByVal ex As Exception, ByVal Method As MethodBase)
            If ex Is Nothing Then
                AddLine("Error in " & MethodName(Method), True)
            Else
                AddLine("Error in " & MethodName(Method) & ": " & ex.Message & vbCrLf & ex.StackTrace, True)
            End If
        End Sub

        Public Sub AddWarning(ByVal Text As String)
            AddLine("Warning: " & Text, False)
        End Sub

        Public Sub AddWarning(ByVal Text As String, ByVal Method As MethodBase)
            AddLine("Warning: " & Text & " (" & MethodName(Method) & ")", False)
        End Sub

        Public Sub AddError(ByVal Text As String, ByVal Method As MethodBase)
            AddLine("Error: " & Text & " (" & MethodName(Method) & ")", True)
        End Sub

        Public Sub AddDebug(ByVal Text As String)
            AddLine("Debug: " & Text, False)
        End Sub

        ''' <summary>Logs Text only when Condition holds.</summary>
        Public Sub AddIfTrue(ByVal Condition As Boolean, ByVal Text As String)
            If Condition Then AddLine(Text, False)
        End Sub

        Private Shared Function MethodName(ByVal Method As MethodBase) As String
            If Method Is Nothing Then Return "unknown routine"
            If Method.DeclaringType Is Nothing Then Return Method.Name
            Return Method.DeclaringType.Name & "." & Method.Name
        End Function

        ''' <summary>Appends the waiting lines to the log file.</summary>
        Public Sub WriteActionsToLog()
            SyncLock mLock
                If mPending.Count = 0 Then Exit Sub
                Try
                    Dim Folder As String = IO.Path.GetDirectoryName(mLogFilename)
                    If Folder <> "" AndAlso Not IO.Directory.Exists(Folder) Then IO.Directory.CreateDirectory(Folder)
                    IO.File.AppendAllText(mLogFilename, String.Join(vbCrLf, mPending) & vbCrLf, System.Text.Encoding.UTF8)
                    mPending.Clear()
                Catch ex As Exception
                    mPending.Clear()
                    RaiseEvent Critical("Unable to write to the log file " & mLogFilename & ": " & ex.Message)
                End Try
            End SyncLock
        End Sub

        ''' <summary>The whole log (file and waiting lines), lines joined by Separator.</summary>
        Public Function EntireLog(ByVal Separator As String) As String
            Dim Lines As New List(Of String)
            SyncLock mLock
                Try
                    If IO.File.Exists(mLogFilename) Then Lines.AddRange(IO.File.ReadAllLines(mLogFilename))
                Catch
                End Try
                Lines.AddRange(mPending)
            End SyncLock
            Return String.Join(Separator, Lines)
        End Function

    End Class

End Namespace
