' Replacement for the maker's support library (stubs/LibSpacejock): clsSounds (global cSounds), playing short sounds.
Namespace LibSpacejockWin

    Public Class clsSounds

        ''' <summary>Plays the WAV data of the stream (from its start) without waiting for the end.</summary>
        Public Sub PlayWavData(ByVal WavData As IO.Stream)
            WavData.Position = 0
            Using Player As New Media.SoundPlayer(WavData)
                Player.Play()
            End Using
        End Sub

    End Class

End Namespace
