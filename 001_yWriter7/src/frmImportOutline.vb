' Parses an outline typed into txtMain, where each line starts with [chapter], [scene] or [desc],
' into a preview tree of chapters and scenes, keeping each description in its node's Tag. Any edit
' to the text clears DidPreview and disables OK, so OK can be used only after the current text has
' previewed without errors. OK and Cancel hide the form rather than close it, which leaves
' Cancelled and TreeView1 for the caller to read.
Imports LibSpacejockWin.Globals
Imports yWriter7.YWSubs

Public Class frmImportOutline

    ''' <summary>
    ''' Set only by a Preview that finds no errors, and cleared by any text edit. cmdOkay_Click
    ''' refuses to finish without it.
    ''' </summary>
    Private DidPreview As Boolean
    Public Cancelled As Boolean

    Private Sub txtMain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMain.TextChanged

        cmdOkay.Enabled = False
        DidPreview = False

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Cancelled = True
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()

    End Sub

    Private Sub cmdPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreview.Click

        Preview()

    End Sub

    Private Sub cmdOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOkay.Click

        If Not DidPreview Then MsgBox("You must preview your outline before applying it to the project") : Exit Sub

        Cancelled = False
        Me.DialogResult = DialogResult.OK
        Me.Hide()

    End Sub

    Private Sub Preview()

        Dim st As String
        Dim lfc As TreeNode, lfchp As TreeNode, lfscn As TreeNode
        Dim lfLastHasScenes As Boolean

        Try

            Dim lines() As String

            listErrors.Items.Clear()
            TreeView1.Nodes.Clear()

            st = txtMain.Text

            ' Text passes this check if it contains either bracket. Text with no brackets is
            ' rejected, and the tree and error list have already been cleared by then.
            If Not st.Contains("[") And Not st.Contains("]") Then
                MsgBox("Invalid outline. Please see the instructions on the Help tab")
                Exit Sub
            End If

            ' Line endings become LF so that splitting on Chr(10) leaves no stray CR on titles or
            ' descriptions.
            st = cText.CRLF2LF(st)
            lines = Split(st, Chr(10))
            lfchp = Nothing
            ' lfscn starts at the root, but lfLastHasScenes stays False until the first chapter,
            ' so scenes cannot attach to the root.
            lfc = TreeView1.Nodes.Add("Project")
            lfscn = lfc

            For Each line As String In lines

                If line.Trim = "" Then Continue For

                ' Tags match case-insensitively through ToLower and Replace with
                ' CompareMethod.Text. For example, "[Chapter] Arrival" becomes a chapter node
                ' titled "Arrival".
                If line.ToLower.StartsWith("[chapter]") Then

                    lfchp = lfc.Nodes.Add(Replace(line, "[chapter]", "", Compare:=CompareMethod.Text).Trim)
                    lfchp.Tag = ""
                    lfscn = lfchp
                    lfLastHasScenes = True

                ElseIf line.ToLower.StartsWith("[scene]") Then

                    If lfLastHasScenes = False Then
                        listErrors.Items.Add("[scene] appeared before first chapter")
                        Continue For
                    End If
                    ' Scenes go under the latest chapter. lfchp now points at the newest node, so
                    ' a following [desc] goes to this scene, or to the chapter when no scene has
                    ' followed it yet.
                    lfchp = lfscn.Nodes.Add(Replace(line, "[scene]", "", Compare:=CompareMethod.Text).Trim)
                    lfchp.Tag = ""

                ElseIf line.ToLower.StartsWith("[desc]") Then

                    ' Before any chapter, lfchp is Nothing, so setting Tag throws and the catch
                    ' records the error. A second [desc] for the same node replaces the first.
                    Try
                        lfchp.Tag = Replace(line, "[desc]", "", Compare:=CompareMethod.Text).Trim
                        Continue For
                    Catch ex As Exception
                        listErrors.Items.Add("[desc] line appeared before first chapter")
                        Continue For
                    End Try

                Else
                    listErrors.Items.Add("Line does not start with [chapter] or [scene] or [desc]: " & line)
                End If

            Next

            ' An unrecognised line adds one entry (message plus the line), so one bad line
            ' reports "1 error(s)".
            If listErrors.Items.Count > 0 Then
                MsgBox(listErrors.Items.Count & " error(s) in your outline. See the Errors tab for details.")
            Else
                ' A preview with errors skips this branch, so OK stays disabled and the partly
                ' built tree stays visible.
                TreeView1.ExpandAll()
                DidPreview = True
                cmdOkay.Enabled = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick

        Try
            ' Chapter and scene Tags hold their description, or "" when no [desc] line was given.
            ' The root "Project" node never gets a Tag.
            txtDesc.Text = CStr(e.Node.Tag)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmImportOutline_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only a user close counts as cancel; Hide leaves the form alive so the caller can read
        ' Cancelled and the tree. OK and Cancel set a DialogResult, which Mono also reports as a
        ' user close (and needs, to enable the main window again).
        If e.CloseReason = CloseReason.UserClosing And Me.DialogResult = DialogResult.None Then Cancelled = True

    End Sub

    Private Sub frmImportOutline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        StandardSetup(Me)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub

End Class
