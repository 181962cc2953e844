Imports LMHYPMENUWRP10

''' <summary>A row of a menu item: reads and writes through the descriptor it wraps.</summary>
Public Class CMenuItemPropertyDescriptor
    Inherits PropertyDescriptor

    Protected m_prop As PropertyDescriptor

    Public Sub New(ByVal prop As PropertyDescriptor, ByVal netclassmenuitem As NETComClassMenuItem)
        MyBase.New(prop)
        m_prop = prop
    End Sub

    Public Overrides ReadOnly Property ComponentType() As Type
        Get
            Return m_prop.ComponentType
        End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_prop.IsReadOnly
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As Type
        Get
            Return m_prop.PropertyType
        End Get
    End Property

    Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
        Return m_prop.CanResetValue(component)
    End Function

    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return m_prop.GetValue(component)
    End Function

    Public Overrides Sub ResetValue(ByVal component As Object)
        m_prop.ResetValue(component)
    End Sub

    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        m_prop.SetValue(component, value)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return m_prop.ShouldSerializeValue(component)
    End Function

End Class

''' <summary>
''' A row of the hover look. A row that the item takes from its normal look is read-only: Style
''' while UseNormalStyle is on, the other look rows while UseNormalLook is on.
''' </summary>
Public Class CPropsOverPropertyDescriptor
    Inherits CMenuItemPropertyDescriptor

    Private m_menuitem As CLMMenuItem

    Public Sub New(ByVal prop As PropertyDescriptor, ByVal menu As CLMMenu, ByVal menuitem As CLMMenuItem)
        MyBase.New(prop, Nothing)
        m_menuitem = menuitem
    End Sub

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Select Case Name
                Case "Style"
                    Return m_menuitem.UseNormalStyle
                Case "Position", "Font", "BGColor", "BGColorInvisible", "FrameColor", "FrameColorInvisible", "FrameThickness", "ImageFilename"
                    Return m_menuitem.UseNormalLook
            End Select
            Return MyBase.IsReadOnly
        End Get
    End Property

    ''' <summary>A read-only row keeps its value, even where the grid lets a dialog editor open on it.</summary>
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        If Not IsReadOnly Then MyBase.SetValue(component, value)
    End Sub

End Class

''' <summary>The Style row: a drop-down of the three captions of the item being edited, no typed text.</summary>
Public Class CMenuItemStyleChoice
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection
        Return New StandardValuesCollection(CType(context.Instance, NETComClassMenuItem.CMenuProps).m_netclassmenuitem.m_StyleChoice)
    End Function

End Class
