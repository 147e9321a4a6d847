' Replacement for the maker's support library (stubs/LibSpacejock): clsUIFont (global cUIFont), the font of the program's windows.
Namespace LibSpacejockWin

    Public Class clsUIFont

        Private Const NameKey As String = "UIFontName"
        Private Const SizeKey As String = "UIFontSize"
        Private mFont As Font

        ''' <summary>
        ''' The user interface font, kept in the settings (UIFontName, UIFontSize); the system's dialog font while none is
        ''' stored. Setting it stores it.
        ''' </summary>
        Public Property UIFont As Font
            Get
                Dim Settings = LibSpacejock.Globals.modGlobals.cSettings
                Dim DefaultFont As Font = SystemFonts.MessageBoxFont
                Dim FName As String = Settings.sGet(NameKey, DefaultFont.FontFamily.Name)
                Dim FSize As Single = CSng(Settings.sGet(SizeKey, CInt(Math.Round(DefaultFont.SizeInPoints))))
                If FSize <= 0 Then FSize = DefaultFont.SizeInPoints
                If mFont Is Nothing OrElse mFont.FontFamily.Name <> FName OrElse mFont.SizeInPoints <> FSize Then
                    Try
                        mFont = New Font(FName, FSize, FontStyle.Regular, GraphicsUnit.Point)
                    Catch
                        mFont = New Font(DefaultFont.FontFamily, FSize, FontStyle.Regular, GraphicsUnit.Point)
                    End Try
                End If
                Return mFont
            End Get
            Set(ByVal value As Font)
                Dim Settings = LibSpacejock.Globals.modGlobals.cSettings
                Settings.sSet(NameKey, value.FontFamily.Name)
                Settings.sSet(SizeKey, CInt(Math.Round(value.SizeInPoints)))
                mFont = Nothing
            End Set
        End Property

    End Class

End Namespace
