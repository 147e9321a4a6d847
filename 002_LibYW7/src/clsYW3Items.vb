' Loads and holds a project's items through the generic base collection, keyed by item ID.
' ImportYW3 reads the item list file and imports each listed item file, giving each its list
' position as SortOrder.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports System.IO

Public Class clsYW3Items
    Inherits clsGenericYW3Base(Of clsYW3Item)


#Region "Public Methods"
    Public Function ItemByID(ID As Integer) As clsYW3Item
        Return MyBase.ByID(ID)
    End Function

    Public Function ItemByIndex(Index As Integer) As clsYW3Item
        Return MyBase.ByIndex(Index)
    End Function


    Public Function AddItem(Item As clsYW3Item) As Boolean
        If MyBase.Added(Item) Then
            Item.AddedToProject = True
            AddItem = True
        Else
            AddItem = False
        End If

    End Function

    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean
        ' Unlike the chapter and character loaders, this one does not clear the collection first.
        ' An import therefore merges with the items already held and replaces any with the same
        ' ID.
        Try

            Dim FileName As String = cFile.FileOnly(IniFilename)
            Dim itemsIniPath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), FileName)

            Dim cData As New clsSettings

            cData.LoadSettings(itemsIniPath)


            Dim X As Integer
            Dim Item As clsYW3Item
            Dim cFilename As String

            For X = 1 To cData.SetCount("Items")
                Item = New clsYW3Item
                cFilename = cData.sGet("Items_" & X, "")
                ' Items that fail to import are skipped without a log entry, which leaves gaps in
                ' SortOrder.
                If Item.ImportYW3(ProjectPath, cFilename) Then
                    Item.SortOrder = X
                    AddItem(Item)
                End If

            Next

            Return True


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False

        End Try
    End Function

#End Region

End Class
