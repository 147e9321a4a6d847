Imports System.ComponentModel
Imports System.Web
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.XPath
Imports System.Windows.Forms

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region
End Class
