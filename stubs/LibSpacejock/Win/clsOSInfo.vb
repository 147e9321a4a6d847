' Replacement for the maker's support library (stubs/LibSpacejock): clsOSInfo (global cOSInfo), facts about the operating system.
Imports System.Runtime.InteropServices

Namespace LibSpacejockWin

    Public Class clsOSInfo

        <DllImport("kernel32.dll", CharSet:=CharSet.Ansi)>
        Private Shared Function GetModuleHandle(ByVal lpModuleName As String) As IntPtr
        End Function

        <DllImport("kernel32.dll", CharSet:=CharSet.Ansi)>
        Private Shared Function GetProcAddress(ByVal hModule As IntPtr, ByVal procName As String) As IntPtr
        End Function

        ''' <summary>True when the program runs on Wine (Windows' ntdll then offers wine_get_version).</summary>
        Public Function IsWine() As Boolean
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
            Try
                Dim h As IntPtr = GetModuleHandle("ntdll.dll")
                If h = IntPtr.Zero Then Return False
                Return GetProcAddress(h, "wine_get_version") <> IntPtr.Zero
            Catch
                Return False
            End Try
        End Function

    End Class

End Namespace
