' Owns the project's items and relays their Saved events outward as DidSomething updates tagged
' eRecord.eItem. Within this class, items enter the collection only through AddItem, so the
' handler and the AddedToProject flag are set in one place. CreateFromXML empties the collection
' first, while UpdateFromXML merges parsed ITEM blocks into whatever is already held. WriteXML and
' SelectedItemsAsXML emit items between ITEMS tags in collection order.
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsItems
    Inherits LibSpacejock.XMLClasses.clsGenericBase(Of clsItem)
    Public Event DidSomething(ByVal Update As IProjectUpdate)
    Public Const OpenTag As String = "<ITEMS>"
    Public Const CloseTag As String = "</ITEMS>"

    Public Function AddItem(ByVal Item As clsItem) As Boolean
        ' The Saved handler is attached only when Added accepts the item, so a rejected item never
        ' raises DidSomething.
        If Added(Item) Then
            AddHandler Item.Saved, AddressOf Handle_Saved
            Item.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Clear()
        Return UpdateFromXML(XMLData, False, False)
    End Function

    Public Function UpdateFromXML(ByVal XMLData As String, ByVal ResetID As Boolean, _
                                  ByVal TriggerSaveEvent As Boolean) As Boolean
        Dim result As Boolean = True
        Try

            Dim ChapterStrings(1) As String
            cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, clsItem.CloseTag, ChapterStrings)
            For F As Integer = 0 To ChapterStrings.Length - 1
                If CompatStd.Instr(1, ChapterStrings(F), clsItem.OpenTag, CompatStd.CompareMethod.Text) > 0 Then
                    Dim NewItem As New clsItem
                    NewItem.CreateFromXML(ChapterStrings(F))
                    ' A zero sort order falls back to the block's position. For example, the third
                    ' extracted block, F = 2, gets SortOrder 3.
                    If NewItem.SortOrder = 0 Then
                        NewItem.SortOrder = F + 1
                    End If
                    ' ResetID overrides that with Count + 1. With four items already held,
                    ' successive new blocks get 5, 6 and so on, because Count grows after each
                    ' add.
                    If ResetID Then
                        NewItem.ID = 0
                        NewItem.SortOrder = Count + 1
                    End If
                    If Not AddItem(NewItem) Then
                        MyGlobals.cLog.AddAction("Unable to add item " & NewItem.Title & " to project.")
                        result = False
                        ' Exit Try stops at the first rejected item; items already added stay in
                        ' the collection and the result is False.
                        Exit Try

                    End If
                    ' Fired only after AddItem has attached Handle_Saved, so any Saved event it
                    ' raises reaches DidSomething.
                    If TriggerSaveEvent Then NewItem.TriggerSaveEvent()
                End If
            Next

            ChapterStrings = Nothing
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            result = False
        End Try
        Return result

    End Function
    Public Function SelectedItemsAsXML(ByVal colIDS As clsCollection(Of Integer)) As String
        SelectedItemsAsXML = ""
        Dim SelChItemsXML As New System.Text.StringBuilder
        Try
            SelChItemsXML.AppendLine(vbTab & OpenTag)

            For Each clItem As clsItem In colObjects
                ' Output follows colObjects order, not colIDS order; with no matches, the result
                ' is just the empty ITEMS wrapper.
                If colIDS.Contains(CStr(clItem.ID)) Then
                    SelChItemsXML.AppendLine(clItem.DataAsXML)
                End If
            Next

            SelChItemsXML.AppendLine(vbTab & CloseTag)
            SelectedItemsAsXML = SelChItemsXML.ToString
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Function

    Public Function WriteXML(ByVal SBP As System.Text.StringBuilder) As Boolean
        WriteXML = True
        Try
            SBP.AppendLine(vbTab & OpenTag)
            For Each CurItem As clsItem In colObjects
                SBP.AppendLine(CurItem.DataAsXML)
            Next
            SBP.AppendLine(vbTab & CloseTag)
        Catch ex As Exception
            WriteXML = False
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Private Sub Handle_Saved(ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateSaved(eRecord.eItem, ID))
    End Sub
    Public ReadOnly Property colItems() As clsCollection(Of clsItem)
        Get
            Return colObjects
        End Get
    End Property


End Class
