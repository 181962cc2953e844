Imports LMWebCreatorKernelRes10

''' <summary>The Position row: a drop-down list of the nine position names; the number picked is stored.</summary>
Public Class CMenuItemPositionLabelEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    Protected Overridable Function Choices(ByVal context As ITypeDescriptorContext) As String()
        Return CPositionConverter.PositionNames
    End Function

    ''' <summary>What the row stores for the line picked: here its index, the position.</summary>
    Protected Overridable Function Pick(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal index As Integer) As Object
        Return index
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim service As IWindowsFormsEditorService = provider.GetService(GetType(IWindowsFormsEditorService))
        Dim list As New ListBox
        list.Items.AddRange(Choices(context))
        AddHandler list.Click, Sub() service.CloseDropDown()
        service.DropDownControl(list)
        If list.SelectedIndex < 0 Then Return value
        Return Pick(context, value, list.SelectedIndex)
    End Function

End Class

''' <summary>
''' The Event_Action row: a drop-down list of the item's mouse events. Picking one adds the empty
''' function Menu_Item_Event to the page's script, where the action is then written.
''' </summary>
Public Class CMenuItemEventActionEditor
    Inherits CMenuItemPositionLabelEditor

    Protected Overrides Function Choices(ByVal context As ITypeDescriptorContext) As String()
        Return {"OnClick", "OnMouseEnter", "OnMouseLeave"}
    End Function

    Protected Overrides Function Pick(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal index As Integer) As Object
        Dim item As NETComClassMenuItem = context.Instance
        item.m_kernel.LMScript = item.m_scriptparser.AddFunction(item.m_kernel.LMScript, item.Name & "_" & Choices(context)(index))
        Return value
    End Function

End Class

''' <summary>The Link row: a drop-down text box; the address typed becomes the item's CLink.</summary>
Public Class CMenuItemLinkEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    ''' <summary>Stores the text typed and gives what the row then holds.</summary>
    Protected Overridable Function Accept(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal text As String) As Object
        Return New CLink With {.Address = text}
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim service As IWindowsFormsEditorService = provider.GetService(GetType(IWindowsFormsEditorService))
        Dim box As New TextBox With {.Text = value.ToString()}
        AddHandler box.KeyDown, Sub(sender, e) If e.KeyCode = Keys.Enter Then service.CloseDropDown()
        service.DropDownControl(box)
        Return Accept(context, value, box.Text)
    End Function

End Class

''' <summary>
''' The RollOver row: a drop-down text box of the object names, comma-joined. The rollover
''' statements of the item's OnMouseEnter function are rewritten to the names typed.
''' </summary>
Public Class CMenuItemRollOverEditor
    Inherits CMenuItemLinkEditor

    Protected Overrides Function Accept(ByVal context As ITypeDescriptorContext, ByVal value As Object, ByVal text As String) As Object
        Dim item As NETComClassMenuItem = context.Instance
        Dim names = (From name In text.Split(","c) Where name.Trim() <> "" Select name.Trim()).ToArray()
        item.m_kernel.LMScript = item.m_scriptparser.SetRollOverObjectsInFunction(item.m_kernel.LMScript, item.Name & "_OnMouseEnter", names)
        ' The row reads the script, so it already holds what is returned: the grid must read it again.
        item.m_propertygrid.Refresh()
        Return item.RollOver
    End Function

End Class

''' <summary>The ToolTip row: multi-line text, edited by System.Design's MultilineStringEditor.</summary>
Public Class CMenuItemToolTipEditor
    Inherits UITypeEditor

    Private m_editor As New MultilineStringEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return m_editor.GetEditStyle(context)
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Return m_editor.EditValue(context, provider, value)
    End Function

End Class

''' <summary>The font rows: a FontDialog set to the current font; the font chosen is stored as its invariant text.</summary>
Public Class CMenuItemFontLabelEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Dim converter As New FontConverter
        Using dialog As New FontDialog
            Try
                dialog.Font = converter.ConvertFromInvariantString(value)
            Catch ex As Exception
                ' Text that reads as no font leaves the dialog's own.
            End Try
            If dialog.ShowDialog() = DialogResult.OK Then Return converter.ConvertToInvariantString(dialog.Font)
        End Using
        Return value
    End Function

End Class

''' <summary>The colour rows: a ColorDialog set to the current colour; the colour chosen is stored as #RRGGBB.</summary>
Public Class CMenuItemPropsBGColorEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Using dialog As New ColorDialog With {.Color = ColorTranslator.FromHtml(value)}
            If dialog.ShowDialog() = DialogResult.OK Then Return String.Format("#{0:X2}{1:X2}{2:X2}", dialog.Color.R, dialog.Color.G, dialog.Color.B)
        End Using
        Return value
    End Function

End Class

Public Class CMenuItemPropsFrameColorEditor
    Inherits CMenuItemPropsBGColorEditor
End Class

''' <summary>The image rows: an OpenFileDialog for images; the path chosen is stored.</summary>
Public Class CMenuItemOpenFileEditor
    Inherits UITypeEditor

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.Modal
    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Using dialog As New OpenFileDialog With {.Filter = "Images|*.bmp;*.gif;*.jpg;*.jpeg;*.png"}
            If dialog.ShowDialog() = DialogResult.OK Then Return dialog.FileName
        End Using
        Return value
    End Function

End Class
