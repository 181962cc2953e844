Imports LMScriptParserPrj10

''' <summary>
''' Checks how an item's roll-over objects and click event are read from and written into the
''' kernel's script, and how the parser finds roll-over statements.
''' </summary>
Public Class ScriptTests

    <Fact>
    Public Sub RollOverShowsTheObjectsOfTheItemsFunction()
        Dim d As New MenuDialog
        ' Home's mouse-enter function lists both objects in script order, and News has no
        ' function, so its list is empty.
        Assert.Equal("ImgHome,ImgBanner", d.Item(0).RollOver)
        Assert.Equal("", d.Item(1).RollOver)
    End Sub

    <Fact>
    Public Sub RollOverEditorRewritesTheFunctionAndKeepsTheRest()
        Dim d As New MenuDialog
        ' A second function is added after the menu's one, so the test can check that a rewrite
        ' leaves it at the end unchanged.
        d.Kernel.LMScript &= "function Other() { " & CLMScriptParser10.RollOverStatement("ImgOther") & " }"
        ' The typed "ImgA, ImgB" comes back without the space.
        Assert.Equal("ImgA,ImgB", MenuDialog.Edit(d.Item(0), "RollOver", Sub(box) box.Text = "ImgA, ImgB"))
        Assert.Equal("ImgA,ImgB", d.Item(0).RollOver)
        Assert.Contains("Beep();", d.Kernel.LMScript)
        Assert.EndsWith("function Other() { " & CLMScriptParser10.RollOverStatement("ImgOther") & " }", d.Kernel.LMScript)
        ' News had no mouse-enter function, yet the edit must still give it the roll-over.
        MenuDialog.Edit(d.Item(1), "RollOver", Sub(box) box.Text = "ImgC")
        Assert.Equal("ImgC", d.Item(1).RollOver)
    End Sub

    <Fact>
    Public Sub EventActionAddsTheEventFunctionOnce()
        Dim d As New MenuDialog
        ' The event is picked twice, but the script must hold one OnClick function, counted as the
        ' number of split parts minus one.
        For Each time In {1, 2}
            Assert.Equal("", MenuDialog.Edit(d.Item(0), "Event_Action", Sub(list) CType(list, ListBox).SelectedIndex = 0))
        Next
        Assert.Equal(1, d.Kernel.LMScript.Split({"function Menu1_Home_OnClick("}, StringSplitOptions.None).Length - 1)
        Assert.False(MenuDialog.Row(d.Item(0), "Event_Action").Converter.CanConvertFrom(GetType(String)))
    End Sub

    <Fact>
    Public Sub ParserReadsOnlyTheRollOversOfTheNamedFunction()
        Dim parser As New CLMScriptParser10
        Dim script = "function A(e) { if (e) { " & CLMScriptParser10.RollOverStatement("a1") & " } " & CLMScriptParser10.RollOverStatement("a2") & " }" & vbCrLf &
            "function B() { " & CLMScriptParser10.RollOverStatement("b") & " }" & vbCrLf & "function C() { Beep(); }"
        Dim objects() As String = Nothing
        ' Results come back through the ByRef array; "a1" sits inside a nested block, a function
        ' without roll-overs gives Nothing, and so does a missing function.
        parser.GetRollOverObjectsInFunction(script, "A", objects)
        Assert.Equal({"a1", "a2"}, objects)
        parser.GetRollOverObjectsInFunction(script, "B", objects)
        Assert.Equal({"b"}, objects)
        parser.GetRollOverObjectsInFunction(script, "C", objects)
        Assert.Null(objects)
        parser.GetRollOverObjectsInFunction(script, "D", objects)
        Assert.Null(objects)
    End Sub

End Class
