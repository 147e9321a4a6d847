' Replacement for the maker's support library (stubs/LibSpacejock): clsWinParam, a window's place, size and state.
Namespace LibSpacejockWin

    ''' <summary>The place, size and state of a form when this object was made (the normal bounds when it is maximised or minimised).</summary>
    Public Class clsWinParam
        Public Property WindowState As FormWindowState
        Public Property WindowLoc As Point
        Public Property WindowSize As Size

        Public Sub New(ByVal Frm As Form)
            WindowState = Frm.WindowState
            If Frm.WindowState = FormWindowState.Normal Then
                WindowLoc = Frm.Location
                WindowSize = Frm.Size
            Else
                WindowLoc = Frm.RestoreBounds.Location
                WindowSize = Frm.RestoreBounds.Size
            End If
        End Sub
    End Class

End Namespace
