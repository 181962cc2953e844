Imports LMWebCreatorMenuRes10.NETComClassMenuItem

''' <summary>
''' Each test builds a fresh MenuDialog, so no edit carries over from one test to the next.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub OpensWithTheItemsListedAndTheFirstInTheGrid()
        Dim d As New MenuDialog
        Assert.Equal(2, d.List.Items.Count)
        ' The grid already shows the first item because CreateDialog selects index 0, and
        ' SelectedIndexChanged copies the list's selection into the grid.
        Assert.Same(d.Item(0), d.Grid.SelectedObject)
        Assert.Same(d.Menu.Items(1), d.Item(1).m_menuItem)
        ' Category gives the text looked up in resources, not the resource name.
        Assert.Equal("Menu item", MenuDialog.Row(d.Item(0), "TextNormal").Category)
        Assert.Equal("Links and actions", MenuDialog.Row(d.Item(0), "Link").Category)
        Assert.True(MenuDialog.Row(d.Item(0), "PropsNormal").Converter.GetPropertiesSupported())
        Assert.Contains("Font", MenuDialog.Rows(d.Item(0).PropsOver))
    End Sub

    <Fact>
    Public Sub NameJoinsMenuAndItemAndIsReadOnly()
        Dim d As New MenuDialog
        Dim row = MenuDialog.Row(d.Item(0), "Name")
        ' The menu's object name and the item's logical name are joined by an underscore: "Menu1"
        ' and "Home" give "Menu1_Home".
        Assert.Equal("Menu1_Home", row.GetValue(d.Item(0)))
        Assert.True(row.IsReadOnly)
    End Sub

    <Fact>
    Public Sub CaptionsEditTheItem()
        Dim d As New MenuDialog
        MenuDialog.Row(d.Item(0), "TextNormal").SetValue(d.Item(0), "Start")
        MenuDialog.Row(d.Item(0), "TextOver").SetValue(d.Item(0), "Go")
        ' The rows write straight into the CLMMenuItem held by the menu, so the host's item shows
        ' the edit.
        Assert.Equal("Start", d.Menu.Items(0).CaptionNormal)
        Assert.Equal("Go", d.Menu.Items(0).CaptionRollover)
    End Sub

    <Fact>
    Public Sub OverrideSwitchesTheItem()
        Dim d As New MenuDialog
        MenuDialog.Row(d.Item(0), "Override").SetValue(d.Item(0), True)
        Assert.True(d.Menu.Items(0).IsOverride)
    End Sub

    <Fact>
    Public Sub SelectingARowShowsItsItemAndGoingBackShowsTheFirstAsLeft()
        Dim d As New MenuDialog
        MenuDialog.Row(d.Item(0), "TextOver").SetValue(d.Item(0), "Go")
        d.List.SelectedIndex = 1
        Assert.Equal("News", d.Grid.SelectedObject.TextNormal)
        ' Going back shows the same NETComClassMenuItem, which lives for the dialog's life, so
        ' "Go" is still there.
        d.List.SelectedIndex = 0
        Assert.Same(d.Item(0), d.Grid.SelectedObject)
        Assert.Equal("Go", d.Grid.SelectedObject.TextOver)
    End Sub

End Class
