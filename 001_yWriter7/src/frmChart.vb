' Plots up to four numeric scene fields of the project as coloured line graphs, one point per used
' scene, in displayed chapter order. DrawAll draws onto an off-screen bitmap, calls DrawChart for
' each enabled field and then swaps the bitmap into PicChart. Clicking a legend label toggles its
' field and redraws, and resizing also redraws. Suppress blocks all drawing until Load has applied
' the font, translation and window settings.
Imports LibYW7.modFilteredScenesChapters
Imports LibSpacejockWin.Globals.modGlobals

Friend Class frmChart

    Dim lblLegend() As System.Windows.Forms.Label
    Dim cProject As LibYW7.clsProject
    ''' <summary>
    ''' Stays True until Load runs, so size events raised before then draw nothing.
    ''' </summary>
    Dim Suppress As Boolean = True
    ''' <summary>
    ''' Show0 to Show3 gate fields 1 to 4 and are flipped by the matching legend label clicks.
    ''' </summary>
    Dim Show0 As Boolean = True
    Dim Show1 As Boolean = True
    Dim Show2 As Boolean = True
    Dim Show3 As Boolean = True

    Public Sub New(ByVal ProjectClass As LibYW7.clsProject)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            ' Legend labels sit at indexes 0 to 3, so DrawChart reaches them with FieldIndex - 1.
            lblLegend = New Label() {lblLegend0, lblLegend1, lblLegend2, lblLegend3}

        Catch ex As Exception
        End Try
        ' Add any initialization after the InitializeComponent() call.
        cProject = ProjectClass
    End Sub

    ''' <summary>
    ''' Draws one field (1 to 4) onto G and retitles and recolours its legend label; ratings are
    ''' assumed to run 0 to 10.
    ''' </summary>
    Private Sub DrawChart(ByVal FieldIndex As Integer, ByVal LineColour As Color, ByRef G As System.Drawing.Graphics)
        ' Update the legend
        Dim i, SceneCount As Integer, stepV As Single
        Dim LastX, LastY, X, Y, MaxRating, h As Single
        Dim PenOutline As Pen
        Dim Index As Integer
        Dim cChapter As LibYW7.clsChapter
        Dim cScene As LibYW7.clsScene

        Try

            With lblLegend(FieldIndex - 1)
                .Text = cProject.FieldTitle(FieldIndex)
                .ForeColor = LineColour
            End With
            PenOutline = New Pen(LineColour)

            SceneCount = cProject.UsedSceneCount
            ' The legend is already updated, and leaving here avoids dividing by zero below.
            If SceneCount = 0 Then Exit Sub

            ' Leaves a 5 px margin each side; width 410 with 20 scenes gives stepV 20, so scene 1
            ' is at X 25 and scene 20 at X 405.
            stepV = (PicChart.Width - 10) / SceneCount
            MaxRating = 10
            ' With height 210, h is 20, so a rating of 7 plots at Y = 200 - 140 = 60.
            h = (PicChart.Height - 10) / MaxRating
            ' Can throw if Font is missing from the system
            PicChart.Font = New Font("Arial", 6)

            ' Filter the unused scenes and chapters
            ' Scenes and Chapters are plotted in the displayed order
            ' so the Y co-ordinate has to be evaluated here
            For Each cChapter In AllChaptersUsedNoInfoType(cProject)
                With cChapter
                    For i = 1 To .SceneCount
                        ' Plot scene rating against scene index
                        cScene = cProject.SceneByID(.SceneIDByIndex(i))
                        With cScene
                            If Not .Unused Then
                                ' Index counts only used scenes across all chapters, so X keeps
                                ' rising past chapter boundaries.
                                Index += 1
                                LastX = X
                                LastY = Y
                                X = 5 + (stepV * Index)
                                Y = PicChart.Height - 10 - (h * cScene.Field(FieldIndex))
                                ' The first point has no predecessor, so LastY and (below) LastX
                                ' take its own values and the first segment is a dot rather than a
                                ' line from the corner.
                                If Index = 1 Then LastY = Y
                                If LastX = 0 Then LastX = X
                                G.DrawLine(PenOutline, LastX, LastY, X, Y)
                            End If
                        End With
                    Next
                End With
                ' Draw chapter end marker
                G.DrawLine(PenOutline, X, PicChart.Height - 10 + 1, X, PicChart.Height - 10 + 3)
            Next
        Catch ex As Exception
            'Do not translate
        Finally
            ' Finally also runs on the early Exit Sub, so the pen is released on every path.
            If PenOutline IsNot Nothing Then PenOutline.Dispose()
        End Try
    End Sub

    Private Sub frmChart_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ClientSizeChanged
        ' A minimized form has no usable client area to size the bitmap from.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        DrawAll()
    End Sub


    Private Sub frmChart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saved under the same "Chart" key that Load reads back.
        cSettingsW.StoreWindowSettings("Chart", Me)
    End Sub


    Private Sub frmChart_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        ' Do not translate messages that can only appear during translation
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If
        Suppress = False
        cSettingsW.ReadWindowSettings("Chart", Me, True)
        DrawAll()
    End Sub

    Private Sub DrawAll()
        ' Draw all the selected fields
        If Suppress Then Exit Sub
        Try
            ' Can throw an exception if the workspace is too large
            Dim Surface As Bitmap = New Bitmap(PicChart.ClientSize.Width, PicChart.ClientSize.Height)
            Dim G As Graphics = Graphics.FromImage(Surface)

            If Show0 Then
                DrawChart(1, LibSpacejock.cColours.BlueInk, G)
            Else
                ' A hidden field shows "---" but its label stays clickable to bring it back.
                lblLegend(0).Text = "---"
            End If
            If Show1 Then
                DrawChart(2, LibSpacejock.cColours.DarkGreenInk, G)
            Else
                lblLegend(1).Text = "---"
            End If
            If Show2 Then
                DrawChart(3, LibSpacejock.cColours.RedInk, G)
            Else
                lblLegend(2).Text = "---"
            End If
            If Show3 Then
                DrawChart(4, LibSpacejock.cColours.GreyInk, G)
            Else
                lblLegend(3).Text = "---"
            End If

            ' The old image is disposed only after PicChart holds the new one, so the control
            ' never shows a disposed bitmap.
            Dim OldImage As Image = PicChart.Image
            PicChart.Image = Surface
            If OldImage IsNot Nothing Then OldImage.Dispose()
            G.Dispose()

        Catch ex As Exception
            'Do not translate
        End Try


    End Sub

    Private Sub lblLegend0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLegend0.Click
        Show0 = Not Show0
        DrawAll()
    End Sub
    Private Sub lblLegend1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLegend1.Click
        Show1 = Not Show1
        DrawAll()
    End Sub
    Private Sub lblLegend2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLegend2.Click
        Show2 = Not Show2
        DrawAll()
    End Sub
    Private Sub lblLegend3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLegend3.Click
        Show3 = Not Show3
        DrawAll()
    End Sub

    Private Sub PicChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicChart.Click

    End Sub
End Class
