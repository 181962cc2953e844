' Stand-in for the host's kernel: the web page editor hands these objects to the menu library
' (in the product, through its COM wrappers). They only store what they are given, so that the
' library, its example and its tests run without the editor.

Namespace LMHypKernelWrp10

    Public Class CLMKernel
        ''' <summary>The site's folder: a file under it is shown relative to it.</summary>
        Public Property SiteFolder As String = ""
        ''' <summary>The page's script.</summary>
        Public Property LMScript As String = ""

        Public Function FileToRelatifPath(ByVal filename As String) As String
            Dim folder = SiteFolder.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            If SiteFolder <> "" AndAlso filename.StartsWith(folder) Then Return filename.Substring(folder.Length)
            Return filename
        End Function
    End Class

End Namespace

Namespace LMHYPMENUWRP10

    Public Class CLMMenu
        Public Property ObjectName As String = ""
        Public Property Style As Integer
        Public ReadOnly Property Items As New List(Of CLMMenuItem)
    End Class

    Public Class CLMMenuItem
        Public Property LogicalName As String = ""
        Public Property CaptionNormal As String = ""
        Public Property CaptionRollover As String = ""
        Public Property IsOverride As Boolean
        Public Property UseNormalStyle As Boolean
        Public Property UseNormalLook As Boolean
        Public ReadOnly Property PropsNormal As New CLMMenuProps
        Public ReadOnly Property PropsOver As New CLMMenuProps
        Private ReadOnly m_toolTip As New CLMToolTip

        ''' <summary>Hands out the item's own tooltip, so that what is set on it changes the item.</summary>
        Public Sub GetToolTip(ByRef tooltip As CLMToolTip)
            tooltip = m_toolTip
        End Sub
    End Class

    Public Class CLMMenuProps
        Public Property TextColorStr As String = ""
        Public Property Position As Integer
        Public Property Style As Integer
        Public Property FontStr As String = ""
        Public Property BgColorStr As String = ""
        Public Property BgColorInvisible As Boolean
        Public Property FrameColorStr As String = ""
        Public Property FrameColorInvisible As Boolean
        Public Property FrameWidth As Integer
        Public Property BmpFilename As String = ""
        Public Property OffsetX As Integer
        Public Property OffsetY As Integer
    End Class

    Public Class CLMToolTip
        Public Property Message As String = ""
    End Class

End Namespace
