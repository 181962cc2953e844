Imports LMHYPMENUWRP10

Public Class LinkTests

    <Fact>
    Public Sub EachItemKeepsTheLinkTypedForIt()
        Dim d As New MenuDialog
        For index = 0 To 1
            d.List.SelectedIndex = index
            Dim address = "page" & index & ".html"
            ' The lambda sets the text in the editor's box; when the drop-down closes, Accept
            ' turns that text into a new CLink for the selected item only.
            MenuDialog.Edit(d.Grid.SelectedObject, "Link", Sub(box) box.Text = address)
        Next
        d.List.SelectedIndex = 0
        ' The row's converter renders the link through CLink.ToString, which is its address.
        Assert.Equal("page0.html", MenuDialog.Row(d.Grid.SelectedObject, "Link").Converter.ConvertToString(d.Grid.SelectedObject.Link))
        d.List.SelectedIndex = 1
        Assert.Equal("page1.html", d.Grid.SelectedObject.Link.ToString())
    End Sub

    <Fact>
    Public Sub ToolTipTakesMultiLineText()
        Dim d As New MenuDialog
        Dim text = "Back to" & vbCrLf & "the start"
        MenuDialog.Edit(d.Item(0), "ToolTip", Sub(box) box.Text = text)
        Dim tooltip As CLMToolTip = Nothing
        ' GetToolTip hands back the item's own tooltip object, so its Message holds what the row
        ' wrote, line break included.
        d.Menu.Items(0).GetToolTip(tooltip)
        Assert.Equal(text, tooltip.Message)
        Assert.Equal(text, d.Item(0).ToolTip)
    End Sub

End Class
