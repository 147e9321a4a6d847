Imports System.Reflection

Namespace My

    ' Under Mono, a modal dialog disables every other window and enables them again only when the dialog closes; the
    ' program's dialogs mostly end with Hide(), which left the main window and the editors disabled. Each idle moment,
    ' the windows that a dialog hidden since then had disabled are enabled again. (Nothing happens on .NET, whose Form
    ' has no such field.)
    Partial Friend Class MyApplication

        Private ReadOnly DisabledByShowDialog As FieldInfo = GetType(Form).GetField("disabled_by_showdialog", BindingFlags.NonPublic Or BindingFlags.Instance)
        Private ReadOnly ModalDialogs As New List(Of Form)

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            If DisabledByShowDialog IsNot Nothing Then AddHandler System.Windows.Forms.Application.Idle, AddressOf EnableWindowsAfterHiddenDialogs
        End Sub

        Private Sub EnableWindowsAfterHiddenDialogs(ByVal sender As Object, ByVal e As EventArgs)
            For Each F As Form In System.Windows.Forms.Application.OpenForms
                If F.Modal AndAlso F.Visible AndAlso Not ModalDialogs.Contains(F) Then ModalDialogs.Add(F)
            Next
            For Each Dialog As Form In ModalDialogs.ToArray()
                If Dialog.Visible AndAlso Not Dialog.IsDisposed Then Continue For
                ModalDialogs.Remove(Dialog)
                Dim Disabled As IList = TryCast(DisabledByShowDialog.GetValue(Dialog), IList)
                If Disabled Is Nothing Then Continue For
                For Each Window As Form In Disabled
                    Window.Enabled = True
                Next
                Disabled.Clear()
            Next
        End Sub

    End Class

End Namespace
