''' <summary>[start]: the program opens its main window on the project named on its command line.</summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsTheProjectOnTheCommandLine()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            Assert.Equal(ProjectFile, F.cProject.FileWithPath)
            Assert.Equal(2, F.SJLChapters.Items.Count)
            Assert.Equal({"Chapter One", "Chapter Two"}, F.SJLChapters.Items.Select(Function(R) R.Text).OrderBy(Function(T) T))
            Assert.Equal(2, F.SJLScenes.Items.Count)
        Finally
            F.Dispose()
        End Try
    End Sub

End Class
