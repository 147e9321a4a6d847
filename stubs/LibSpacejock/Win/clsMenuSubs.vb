' Replacement for the maker's support library (stubs/LibSpacejock): clsMenuSubs (global cMenuSubs), menu helpers.
Namespace LibSpacejockWin

    Public Class clsMenuSubs

        ''' <summary>Disables every item directly under the menu item.</summary>
        Public Sub DisableDropdownItems(ByVal Menu As ToolStripMenuItem)
            SetEnabled(Menu.DropDownItems, False)
        End Sub

        ''' <summary>Disables every item of the (context) menu.</summary>
        Public Sub DisableDropdownItems(ByVal Menu As ToolStrip)
            SetEnabled(Menu.Items, False)
        End Sub

        ''' <summary>Enables every item directly under the menu item.</summary>
        Public Sub EnableDropdownItems(ByVal Menu As ToolStripMenuItem)
            SetEnabled(Menu.DropDownItems, True)
        End Sub

        Private Sub SetEnabled(ByVal Items As ToolStripItemCollection, ByVal Enabled As Boolean)
            For Each Item As ToolStripItem In Items
                Item.Enabled = Enabled
            Next
        End Sub

    End Class

End Namespace
