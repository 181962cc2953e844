Imports LMHypKernelWrp10
Imports LMHYPMENUWRP10

''' <summary>
''' The class that the host calls: ShowMenuItems opens the dialog that lists the menu's items beside
''' a PropertyGrid of the one selected. Its resources hold the category CAT_OWNPROP.
''' </summary>
Public Class NETComClass

    Public Sub ShowMenuItems(ByVal kernel As CLMKernel, ByVal menu As CLMMenu)
        Using dialog = CreateDialog(kernel, menu)
            dialog.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Builds the dialog, with one NETComClassMenuItem per item for the dialog's life. Each row of
    ''' the list draws its item's caption as it is now; the first row is selected.
    ''' </summary>
    Public Function CreateDialog(ByVal kernel As CLMKernel, ByVal menu As CLMMenu) As Form
        Dim dialog As New Form With {.Text = menu.ObjectName, .Size = New Size(640, 480)}
        Dim grid As New PropertyGrid With {.Dock = DockStyle.Fill}
        Dim list As New ListBox With {.Dock = DockStyle.Left, .Width = 160, .DrawMode = DrawMode.OwnerDrawFixed}

        For Each menuitem As CLMMenuItem In menu.Items
            Dim item As New NETComClassMenuItem With {.m_kernel = kernel, .m_menu = menu, .m_menuItem = menuitem, .m_propertygrid = grid, .m_listbox = list}
            item.PropsNormal = New NETComClassMenuItem.CPropsNormal(item, menu, menuitem, kernel)
            item.PropsOver = New NETComClassMenuItem.CPropsOver(item, menu, menuitem, kernel)
            list.Items.Add(item)
        Next

        AddHandler list.DrawItem, Sub(sender As Object, e As DrawItemEventArgs)
                                      e.DrawBackground()
                                      If e.Index >= 0 Then TextRenderer.DrawText(e.Graphics, list.Items(e.Index).TextNormal, e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left)
                                  End Sub
        AddHandler list.SelectedIndexChanged, Sub() grid.SelectedObject = list.SelectedItem

        dialog.Controls.Add(grid)
        dialog.Controls.Add(list)
        If list.Items.Count > 0 Then list.SelectedIndex = 0
        Return dialog
    End Function

End Class
