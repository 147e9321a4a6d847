' Replacement for the maker's support library (stubs/LibSpacejock): modShowError, log an exception and show it to the user.
Imports System.Reflection

Namespace LibSpacejockWin

    Public Module modShowError

        ''' <summary>
        ''' Writes the exception to the log (with the method it happened in) and shows its message in a message box.
        ''' </summary>
        Public Sub LogAndShow(ByVal ex As Exception, ByVal Method As MethodBase)
            Try
                LibSpacejock.Globals.modGlobals.cLog.AddAction(ex, Method)
            Catch
                ' the message box below still tells the user
            End Try
            Dim Where As String = ""
            If Method IsNot Nothing Then
                Where = Method.Name
                If Method.DeclaringType IsNot Nothing Then Where = Method.DeclaringType.Name & "." & Where
            End If
            MessageBox.Show(ex.Message & If(Where = "", "", vbCrLf & vbCrLf & "(" & Where & ")"), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

    End Module

End Namespace
