' Builds ProjectPath\RTF, the folder clsYW4Scene.ImportV4RTF loads scene RTF files from.
Option Strict Off
Option Explicit On

Imports System.IO
Imports LibSpacejock.Globals.modGlobals
Module modYW4Subs

    Public Function RTFPathV4(ByVal ProjectPath As String) As String
        RTFPathV4 = Path.Combine(ProjectPath, "RTF")
    End Function

End Module
