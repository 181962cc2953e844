Imports LMHypKernelWrp10
Imports LMHYPMENUWRP10
Imports LMScriptParserPrj10
Imports LMWebCreatorMenuRes10

''' <summary>
''' Does the host's part: a stand-in kernel with a site folder and a script, a menu Menu1 of three
''' items, handed to NETComClass.
''' </summary>
Module Program

    <STAThread>
    Sub Main()
        Dim kernel As New CLMKernel With {.SiteFolder = AppDomain.CurrentDomain.BaseDirectory}
        kernel.LMScript = "function Menu1_Home_OnMouseEnter() {" & vbCrLf &
            vbTab & CLMScriptParser10.RollOverStatement("ImgHome") & vbCrLf &
            vbTab & CLMScriptParser10.RollOverStatement("ImgBanner") & vbCrLf & "}" & vbCrLf

        Dim menu As New CLMMenu With {.ObjectName = "Menu1", .Style = NETComClassMenuItem.TS_NONE}
        For Each name In {"Home", "News", "Contact"}
            menu.Items.Add(New CLMMenuItem With {.LogicalName = name, .CaptionNormal = name, .CaptionRollover = name})
        Next

        Call New NETComClass().ShowMenuItems(kernel, menu)
        Console.WriteLine(kernel.LMScript)
    End Sub

End Module
