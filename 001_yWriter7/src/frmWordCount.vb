' Shows a word-frequency list in a dialog. FillForm adds one row per hash record (word and count),
' totals the counts and can sort by count, most frequent first. Clicking a column header re-sorts
' through the same sorter object. Copy puts the rows on the clipboard as comma-separated lines.
' The context menu raises ShowWordInScene with the focused word for its handlers to act on.
Option Strict Off
Option Explicit On


Imports LibSpacejock
Imports LibSpacejockWin
Imports LibSpacejockWin.Globals
Imports System.Diagnostics.Process
Imports System.ComponentModel
Imports LibYW = LibYW7

Friend Class frmWordCount
    Inherits System.Windows.Forms.Form


	'---------------------------------------------------------------------------
    Public Event ShowWordInScene(ByVal strToFind As String)
    ''' <summary>
    ''' One sorter instance is shared by FillForm and the column clicks, so its Order and SortColumn
    ''' carry over between sorts.
    ''' </summary>
    Private lvwColumnSorter As LibSpacejockWin.clsListViewSort = New LibSpacejockWin.clsListViewSort

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Hiding rather than closing keeps the form instance and its rows.
        Me.Hide()
    End Sub

    Private Sub frmWordCount_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'NOP
    End Sub

    Private Sub frmWordCount_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
    End Sub

    ''' <summary>
    ''' colHash is read by 1-based index up to Count. The total sums each record's Count, and
    ''' "Unique" is the ListView's row count after adding. For example, records ("the",3) and
    ''' ("cat",1) give "Total words: 4 Unique: 2".
    ''' </summary>
    Public Sub FillForm(ByVal colHash As clsCollection(Of LibYW7.HashRec), ByVal WithSort As Boolean)
        Dim i As Integer
        Dim totalWords As Integer
        Try
            cSubs.BusyMouse()
            ListView1.BeginUpdate()
            ListView1.SuspendLayout()

            Dim aWord As LibYW7.HashRec
            With colHash
                For i = 1 To .Count
                    aWord = colHash.Item(i)
                    ' Subitem 1 holds the count as text; this is the column the sort below uses.
                    ListView1.Items.Add(aWord.Word).SubItems.Add(aWord.Count)
                    totalWords += aWord.Count
                Next
            End With
            lblInfo.Text = "Total words: " & totalWords & " Unique: " & ListView1.Items.Count
            If WithSort Then
                ' Descending order on column 1 puts the most frequent words at the top.
                lvwColumnSorter.Order = System.Windows.Forms.SortOrder.Descending
                lvwColumnSorter.SortColumn = 1
                ListView1.ListViewItemSorter = lvwColumnSorter
                ListView1.Sort()
            End If
            ListView1.EndUpdate()
            ListView1.ResumeLayout()
            cSubs.NormalMouse()
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        lvwColumnSorter.DoSort(ListView1, e.Column)
    End Sub


    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        'NOP
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Dim sbrA As New System.Text.StringBuilder()
        ' Each row becomes one line of the form "word,count", in the list's current display order.
        For Each aItem As System.Windows.Forms.ListViewItem In Me.ListView1.Items
            Try
                sbrA.Append(aItem.Text & ",")
                sbrA.AppendLine(aItem.SubItems.Item(1).Text)
            Catch ex As Exception
            End Try
        Next
        ' The clipboard is cleared even when there are no rows, so an empty list leaves it empty.
        System.Windows.Forms.Clipboard.Clear()
        If sbrA.Length > 0 Then
            System.Windows.Forms.Clipboard.SetText(sbrA.ToString())
        End If

    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxRC.Opening

    End Sub

    Private Sub ShowInSceneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInSceneToolStripMenuItem.Click
        Dim strToFind As String = ""
        Try
            If Me.ListView1.SelectedItems.Count > 0 Then
                ' The word comes from the focused item, not from the selection collection, and the
                ' event only fires while something is selected.
                strToFind = Me.ListView1.FocusedItem.Text()
                RaiseEvent ShowWordInScene(strToFind)
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod())
        End Try
    End Sub

    Private Sub lblInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInfo.Click

    End Sub
End Class
