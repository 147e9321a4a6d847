' Replacement for the maker's support library (stubs/LibSpacejock): SJSpeech – read-aloud (clsTalker) and the
' check whether speech can be used (modAvailable).
' Stand-in for an outside service (speech engine): the text is written to a file and handed to Debian's `espeak-ng`
' with the voice, speed and volume stored by frmSpeechConfig; SpeakCompleted is raised when it finishes.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin.SJSpeech

    Public Module modAvailable

        Friend Const EngineName As String = "espeak-ng"

        Private mNotAvailable As Boolean = False
        Private mEngineFile As String = Nothing

        ''' <summary>The engine's program file, found on the PATH ("" when it is not installed).</summary>
        Friend Function EngineFile() As String
            If mEngineFile Is Nothing Then
                mEngineFile = ""
                Dim names As String() = {EngineName, EngineName & ".exe"}
                For Each folder As String In (If(Environment.GetEnvironmentVariable("PATH"), "")).Split(Path.PathSeparator)
                    If folder.Trim = "" Then Continue For
                    For Each n As String In names
                        Try
                            Dim f As String = Path.Combine(folder.Trim, n)
                            If File.Exists(f) Then
                                mEngineFile = f
                                Return mEngineFile
                            End If
                        Catch
                        End Try
                    Next
                Next
            End If
            Return mEngineFile
        End Function

        ''' <summary>False once SetSpeechNotAvailable was called, or when the engine is not installed.</summary>
        Public Function SpeechAvailable() As Boolean
            If mNotAvailable Then Return False
            Return EngineFile() <> ""
        End Function

        Public Sub SetSpeechNotAvailable()
            mNotAvailable = True
        End Sub

    End Module

    ''' <summary>Settings shared by clsTalker and frmSpeechConfig.</summary>
    Friend Module modSpeechSettings
        Friend Const VoiceSetting As String = "SpeechVoice"
        Friend Const RateSetting As String = "SpeechRate"
        Friend Const VolumeSetting As String = "SpeechVolume"
        Friend Const DefaultRate As Integer = 175
        Friend Const DefaultVolume As Integer = 100
    End Module

    Public Class clsTalker

        Public Event SpeakCompleted(ByVal sender As Object, ByVal e As EventArgs)

        Private ReadOnly mContext As SynchronizationContext
        Private mVoice As String = ""
        Private mRate As Integer = DefaultRate
        Private mVolume As Integer = DefaultVolume
        Private mTextFile As String = ""
        Private mProcess As Process

        Public Sub New()
            ' Completion is reported on the thread that made the talker (the editor's UI thread).
            mContext = SynchronizationContext.Current
        End Sub

        ''' <summary>Reads the voice, speed and volume from the settings.</summary>
        Public Sub ReadSettings()
            mVoice = CoreGlobals.cSettings.sGet(VoiceSetting, "")
            mRate = CInt(Val(CoreGlobals.cSettings.sGet(RateSetting, CStr(DefaultRate))))
            mVolume = CInt(Val(CoreGlobals.cSettings.sGet(VolumeSetting, CStr(DefaultVolume))))
            If mRate <= 0 Then mRate = DefaultRate
            If mVolume < 0 Then mVolume = DefaultVolume
        End Sub

        ''' <summary>Writes the text to be spoken to this talker's text file (UTF-8).</summary>
        Public Sub StoreTextFileAndSetVoice(ByVal Text As String)
            If mTextFile = "" Then mTextFile = Path.Combine(Path.GetTempPath(), "SJSpeech_" & Guid.NewGuid.ToString("N") & ".txt")
            File.WriteAllText(mTextFile, Text, New UTF8Encoding(False))
        End Sub

        ''' <summary>Starts speaking the stored text; returns at once. SpeakCompleted follows when the engine ends.</summary>
        Public Sub Start()
            StopSpeaking()
            Dim args As New StringBuilder("-b 1")
            If mVoice <> "" Then args.Append(" -v " & Quote(mVoice))
            args.Append(" -s " & mRate.ToString)
            args.Append(" -a " & mVolume.ToString)
            args.Append(" -f " & Quote(mTextFile))
            Dim psi As New ProcessStartInfo(EngineFile(), args.ToString) With {
                .UseShellExecute = False, .CreateNoWindow = True,
                .RedirectStandardOutput = False, .RedirectStandardError = False}
            Dim p As New Process With {.StartInfo = psi, .EnableRaisingEvents = True}
            AddHandler p.Exited, AddressOf Engine_Exited
            mProcess = p
            p.Start()
        End Sub

        ''' <summary>Stops the engine if it is speaking.</summary>
        Public Sub StopSpeaking()
            Dim p As Process = mProcess
            mProcess = Nothing
            If p Is Nothing Then Exit Sub
            RemoveHandler p.Exited, AddressOf Engine_Exited
            Try
                If Not p.HasExited Then p.Kill()
            Catch
                ' already ended
            End Try
            p.Dispose()
        End Sub

        Private Sub Engine_Exited(ByVal sender As Object, ByVal e As EventArgs)
            If sender IsNot mProcess Then Exit Sub
            mProcess = Nothing
            CType(sender, Process).Dispose()
            If mContext Is Nothing Then
                RaiseEvent SpeakCompleted(Me, EventArgs.Empty)
            Else
                mContext.Post(Sub(state) RaiseEvent SpeakCompleted(Me, EventArgs.Empty), Nothing)
            End If
        End Sub

        Private Shared Function Quote(ByVal s As String) As String
            Return """" & s.Replace("""", "\""") & """"
        End Function

    End Class

End Namespace
