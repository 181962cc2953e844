Imports LMWebCreatorMenuRes10.NETComClassMenuItem

''' <summary>
''' Checks which property rows the dialog's grid shows for an item's normal and hover looks, and how
''' those rows read and store values on the menu item, all through the MenuDialog helpers.
''' </summary>
Public Class LookTests

    ''' <summary>
    ''' Each case gives a menu style, the rows expected before the hover-only offsets (with a
    ''' trailing comma), and the rows that come after them; for TS_ENGRAVED the hover rows must read
    ''' "Font,OffsetX,OffsetY,Position,Style,UseNormalLook,UseNormalStyle".
    ''' </summary>
    <Theory>
    <InlineData(TS_NONE, "BGColor,BGColorInvisible,Font,FrameColor,FrameColorInvisible,FrameThickness,", "Position,Style")>
    <InlineData(TS_ENGRAVED, "Font,", "Position,Style")>
    <InlineData(TS_EMBOSSED, "Font,ImageFilename,", "Position,Style")>
    Public Sub RowsFollowTheMenuStyle(ByVal style As Integer, ByVal rows As String, ByVal lastRows As String)
        Dim d As New MenuDialog(style)
        Assert.Equal(rows & lastRows, String.Join(",", MenuDialog.Rows(d.Item(0).PropsNormal)))
        ' lastRows has no trailing comma, so the two hover switches are joined on with a leading
        ' one; they sort after Style because Rows lists names alphabetically.
        Assert.Equal(rows & "OffsetX,OffsetY," & lastRows & ",UseNormalLook,UseNormalStyle", String.Join(",", MenuDialog.Rows(d.Item(0).PropsOver)))
    End Sub

    <Fact>
    Public Sub InvisibleSwitchesHideAndShowTheirColourRows()
        Dim d As New MenuDialog
        Dim normal = d.Item(0).PropsNormal
        ' Turning on only the background switch must drop BGColor yet leave FrameColor, so each
        ' switch hides its own colour row and no other.
        MenuDialog.Row(normal, "BGColorInvisible").SetValue(normal, True)
        Assert.DoesNotContain("BGColor", MenuDialog.Rows(normal))
        Assert.Contains("FrameColor", MenuDialog.Rows(normal))
        Dim over = d.Item(0).PropsOver
        MenuDialog.Row(over, "FrameColorInvisible").SetValue(over, True)
        Assert.DoesNotContain("FrameColor", MenuDialog.Rows(over))
        ' Rows is read afresh after each change, so switching back must bring the row back.
        MenuDialog.Row(over, "FrameColorInvisible").SetValue(over, False)
        Assert.Contains("FrameColor", MenuDialog.Rows(over))
    End Sub

    <Fact>
    Public Sub HoverRowsTakenFromTheNormalLookAreReadOnly()
        Dim d As New MenuDialog
        Dim over = d.Item(0).PropsOver
        ' UseNormalStyle locks only Style, while Position stays editable until UseNormalLook is
        ' set.
        MenuDialog.Row(over, "UseNormalStyle").SetValue(over, True)
        Assert.True(MenuDialog.Row(over, "Style").IsReadOnly)
        Assert.False(MenuDialog.Row(over, "Position").IsReadOnly)
        MenuDialog.Row(over, "UseNormalLook").SetValue(over, True)
        For Each rowname As String In {"Position", "Font", "BGColor", "BGColorInvisible", "FrameColor", "FrameColorInvisible", "FrameThickness"}
            Assert.True(MenuDialog.Row(over, rowname).IsReadOnly, rowname)
        Next
        ' The offsets are never taken from the normal look, so they stay editable.
        Assert.False(MenuDialog.Row(over, "OffsetX").IsReadOnly)
        ' A write through a read-only row must not reach the menu item, whose BgColorStr stays
        ' empty.
        MenuDialog.Row(over, "BGColor").SetValue(over, "#FF0000")
        Assert.Equal("", d.Menu.Items(0).PropsOver.BgColorStr)
    End Sub

    <Fact>
    Public Sub StyleOffersTheThreeCaptionsAndStoresTheOnePicked()
        Dim d As New MenuDialog
        Dim normal = d.Item(0).PropsNormal
        Dim row = MenuDialog.Row(normal, "Style")
        ' The converter gets the edited object through this context, as it would from the grid.
        Dim context As New EditorHost(normal)
        Assert.Equal({"Engraved", "None", "Embossed"}, row.Converter.GetStandardValues(context).Cast(Of String)())
        ' Exclusive standard values mean the grid offers only these captions in a fixed drop-down.
        Assert.True(row.Converter.GetStandardValuesExclusive(context))
        row.SetValue(normal, "Embossed")
        Assert.Equal(TS_EMBOSSED, d.Menu.Items(0).PropsNormal.Style)
        ' A caption outside the list leaves the stored style as it was.
        row.SetValue(normal, "Other")
        Assert.Equal("Embossed", row.GetValue(normal))
    End Sub

    <Fact>
    Public Sub PositionShowsNamesAndStoresThePick()
        Dim d As New MenuDialog
        Dim over = d.Item(0).PropsOver
        Dim converter = MenuDialog.Row(over, "Position").Converter
        ' The converter maps 4 to "Middle centre" and "Bottom right" to 8, so the cell shows a
        ' name while the item keeps a number.
        Assert.Equal("Middle centre", converter.ConvertToString(4))
        Assert.Equal(8, converter.ConvertFromString("Bottom right"))
        ' The user picks list entry 5 in the editor's drop-down, and that index ends up as the
        ' item's Position.
        MenuDialog.Edit(over, "Position", Sub(list) CType(list, ListBox).SelectedIndex = 5)
        Assert.Equal(5, d.Menu.Items(0).PropsOver.Position)
    End Sub

    <Fact>
    Public Sub FrameThicknessAndOffsetsKeepWholeNonNegativeNumbers()
        Dim d As New MenuDialog
        Dim normal = d.Item(0).PropsNormal
        ' "3.5" is stored as 4, "wide" leaves the 4 in place, and "-3" is raised to 0.
        normal.FrameThickness = "3.5"
        Assert.Equal(4, d.Menu.Items(0).PropsNormal.FrameWidth)
        normal.FrameThickness = "wide"
        Assert.Equal(4, d.Menu.Items(0).PropsNormal.FrameWidth)
        normal.FrameThickness = "-3"
        Assert.Equal(0, d.Menu.Items(0).PropsNormal.FrameWidth)
        Dim over = d.Item(0).PropsOver
        over.OffsetX = "12"
        ' "-5" becomes "0", and the later "x" is ignored, so OffsetX keeps "12".
        over.OffsetY = "-5"
        over.OffsetX = "x"
        Assert.Equal("12", over.OffsetX)
        Assert.Equal("0", over.OffsetY)
    End Sub

    <Fact>
    Public Sub ImageAndFontRowsTakeNoTypedTextAndTheImageShowsRelativeToTheSite()
        Dim d As New MenuDialog(TS_EMBOSSED)
        Dim normal = d.Item(0).PropsNormal
        Dim row = MenuDialog.Row(normal, "ImageFilename")
        ' A path under the site folder comes back relative to it, here img\home.png.
        row.SetValue(normal, Path.Combine(d.Kernel.SiteFolder, "img", "home.png"))
        Assert.Equal(Path.Combine("img", "home.png"), row.GetValue(normal))
        ' Neither row converts from String, so the grid offers no typed text for them, only their
        ' editors.
        Assert.False(row.Converter.CanConvertFrom(GetType(String)))
        Assert.False(MenuDialog.Row(normal, "Font").Converter.CanConvertFrom(GetType(String)))
    End Sub

End Class
