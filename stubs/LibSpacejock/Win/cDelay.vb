' Replacement for the maker's support library (stubs/LibSpacejock): cDelay, waiting while the window keeps working.
Namespace LibSpacejockWin

    Public Module cDelay

        Private LastRegular As DateTime = DateTime.MinValue

        ''' <summary>Lets the window process its pending messages.</summary>
        Public Sub DoEvents()
            Application.DoEvents()
        End Sub

        ''' <summary>Processes pending messages twice with a short pause, so that windows just shown get painted.</summary>
        Public Sub DoEventsForced()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            Application.DoEvents()
        End Sub

        ''' <summary>Processes pending messages at most every tenth of a second (for calls inside long loops).</summary>
        Public Sub RegularDoEvents()
            If (DateTime.Now - LastRegular).TotalMilliseconds >= 100 Then
                LastRegular = DateTime.Now
                Application.DoEvents()
            End If
        End Sub

        ''' <summary>Waits Milliseconds without processing messages.</summary>
        Public Sub Sleep(ByVal Milliseconds As Integer)
            Threading.Thread.Sleep(Milliseconds)
        End Sub

        ''' <summary>Waits Seconds while processing messages.</summary>
        Public Sub Delay(ByVal Seconds As Double)
            Dim Until As DateTime = DateTime.Now.AddSeconds(Seconds)
            While DateTime.Now < Until
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End Sub

    End Module

End Namespace
