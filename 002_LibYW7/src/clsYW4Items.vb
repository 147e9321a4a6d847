' Collection of clsYW4Item on the generic YW4 base, with item-named lookup and add wrappers.
' ImportYW4 splits an ITEMS block into fragments, builds and adds an item for each fragment
' holding an item open tag, and stops at the first add the collection refuses.
Imports System
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Items
    Inherits clsGenericYW4Base(Of clsYW4Item)

    Public Function ItemByID(ByVal ID As Integer) As clsYW4Item
        Return ByID(ID)
    End Function

    Public Function ItemByIndex(ByVal Index As Integer) As clsYW4Item
        Return ByIndex(Index)
    End Function

    Public Function AddItem(ByVal Item As clsYW4Item) As Boolean
        If Added(Item) Then
            Item.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        Dim cItem As clsYW4Item
        Dim Data(1) As String
        Dim I As Integer
        Try
            ImportYW4 = True
            Me.Clear()
            cXML.ExtractXMLArray(XMLData, "<ITEMS>", "</ITEMS>", "</ITEM>", Data)
            For I = 0 To (Data.Length - 1)
                If CompatStd.Instr(1, Data(I), "<ITEM>", CompatStd.CompareMethod.Text) > 0 Then
                    cItem = New clsYW4Item
                    cItem.ImportYW4(Data(I))
                    ' An item's own import never sets SortOrder, so each one gets its 1-based
                    ' fragment index. For example, the first fragment (I = 0) gets 1.
                    If (cItem.SortOrder = 0) Then cItem.SortOrder = I + 1
                    If Not AddItem(cItem) Then
                        cLog.AddAction("Unable to add item " & cItem.Title & " to project.")
                        ' Items added before the failure stay in the collection.
                        Return False
                    End If
                End If
            Next
            Return True

        Catch e As Exception
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class
