Imports LMHypKernelWrp10
Imports LMHYPMENUWRP10
Imports LMScriptParserPrj10

''' <summary>The dialog as NETComClass builds it for a menu Menu1 of the items Home and News, not shown.</summary>
Public Class MenuDialog
    ''' <summary>
    ''' Image paths are stored relative to this folder.
    ''' </summary>
    Public Kernel As New CLMKernel With {.SiteFolder = Path.Combine(Path.GetTempPath(), "site")}
    ''' <summary>
    ''' ObjectName is the first part of the item function names, as in Menu1_Home_OnMouseEnter.
    ''' </summary>
    Public Menu As New CLMMenu With {.ObjectName = "Menu1"}
    Public List As ListBox
    Public Grid As PropertyGrid

    Public Sub New(Optional ByVal style As Integer = NETComClassMenuItem.TS_NONE)
        ' Home gets a mouse-enter function with two roll-over statements around a Beep() call,
        ' which ScriptTests reads back as "ImgHome,ImgBanner" and expects to survive a rewrite.
        Kernel.LMScript = "function Menu1_Home_OnMouseEnter() {" & vbCrLf & vbTab & CLMScriptParser10.RollOverStatement("ImgHome") &
            vbCrLf & vbTab & "Beep();" & vbCrLf & vbTab & CLMScriptParser10.RollOverStatement("ImgBanner") & vbCrLf & "}" & vbCrLf
        ' The style is set before the dialog is built, so the rows it shows follow the style from
        ' the start.
        Menu.Style = style
        For Each name In {"Home", "News"}
            ' LogicalName supplies the item part of each function name, and the tests treat index
            ' 0 as Home and 1 as News.
            Menu.Items.Add(New CLMMenuItem With {.LogicalName = name, .CaptionNormal = name})
        Next
        Dim dialog = New NETComClass().CreateDialog(Kernel, Menu)
        ' Single throws unless the built dialog holds exactly one list box, and the same holds for
        ' the grid.
        List = dialog.Controls.OfType(Of ListBox)().Single()
        Grid = dialog.Controls.OfType(Of PropertyGrid)().Single()
    End Sub

    Public Function Item(ByVal index As Integer) As NETComClassMenuItem
        Return List.Items(index)
    End Function

    ''' <summary>The names of the rows that the grid shows for an object, in alphabetical order.</summary>
    Public Shared Function Rows(ByVal instance As Object) As String()
        ' Only browsable properties are kept, matching the rows the grid shows, and the names are
        ' sorted so the tests can compare joined strings.
        Return (From row As PropertyDescriptor In TypeDescriptor.GetProperties(instance, {BrowsableAttribute.Yes}) Select row.Name Order By Name).ToArray()
    End Function

    Public Shared Function Row(ByVal instance As Object, ByVal name As String) As PropertyDescriptor
        ' Returns Nothing for a name that is hidden or unknown, so later calls on it fail.
        Return TypeDescriptor.GetProperties(instance, {BrowsableAttribute.Yes})(name)
    End Function

    ''' <summary>Edits a row through its editor as the grid does, then stores what the editor gives.</summary>
    Public Shared Function Edit(ByVal instance As Object, ByVal name As String, ByVal user As Action(Of Control)) As Object
        Dim descriptor = Row(instance, name)
        Dim host As New EditorHost(instance, user)
        ' The host acts as both context and service provider: the editor asks it for
        ' IWindowsFormsEditorService, and DropDownControl hands the drop-down to the user action.
        Dim value = descriptor.GetEditor(GetType(UITypeEditor)).EditValue(host, host, descriptor.GetValue(instance))
        ' As in the grid, the editor's result is written back through the descriptor.
        descriptor.SetValue(instance, value)
        Return value
    End Function
End Class

''' <summary>What the grid hands an editor: the object edited, and a drop-down on which the test's user acts.</summary>
Public Class EditorHost
    Implements ITypeDescriptorContext, IWindowsFormsEditorService

    Private m_instance As Object
    ''' <summary>
    ''' The action plays the user on whatever control an editor drops down; it must be given
    ''' whenever an editor opens a drop-down.
    ''' </summary>
    Private m_user As Action(Of Control)

    Public Sub New(ByVal instance As Object, Optional ByVal user As Action(Of Control) = Nothing)
        m_instance = instance
        m_user = user
    End Sub

    Public ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
        Get
            Return m_instance
        End Get
    End Property

    ''' <summary>
    ''' Both stay Nothing, so editors get no container or descriptor from this context.
    ''' </summary>
    Public ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
    Public ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor

    Public Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub

    Public Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
        ' Returning True lets every change go ahead.
        Return True
    End Function

    Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        ' Only the editor service is offered, and any other request gets Nothing.
        Return If(serviceType Is GetType(IWindowsFormsEditorService), Me, Nothing)
    End Function

    Public Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
        ' The action runs synchronously, so the control is already changed when the editor reads
        ' it after this call returns.
        m_user(control)
    End Sub

    Public Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
    End Sub

    Public Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
        ' Modal dialogs are cancelled without being shown.
        Return DialogResult.Cancel
    End Function
End Class
