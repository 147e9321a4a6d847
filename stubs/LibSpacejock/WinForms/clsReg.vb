' Replacement for the maker's support library (stubs/LibSpacejock): clsReg – the registration check.
' Stand-in for an outside service (registration): it ALWAYS refuses. There is no key and no way past it, so the
' registered state can never be reached.
Namespace LibSpacejockWin

    Public Class clsReg

        ''' <summary>Always False: no name and serial pass, for any product code.</summary>
        Public Function PassedReg(ByVal ProductCode As String, ByVal RegName As String, ByVal RegSerial As String) As Boolean
            Return False
        End Function

    End Class

End Namespace
