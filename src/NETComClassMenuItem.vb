' Adapts one menu item for editing in a PropertyGrid, exposing its name, captions, link, tooltip,
' rollover targets and two nested groups of appearance settings. The outer class and the nested
' groups build their property descriptor collection once, cache it in globalizedProps, and return
' that cache until a setter clears it and refreshes the grid. CPropsNormal and CPropsOver read and
' write the normal and rollover settings of the same CLMMenuItem. CPropsOver also hides or shows
' some of its entries depending on the menu's style and the invisibility flags. Styles appear as
' localized strings in the grid and are stored as the numeric codes TS_ENGRAVED, TS_NONE and
' TS_EMBOSSED. The kernel, menu, item, grid and listbox references are public fields, so callers
' must set them before the grid reads or writes the properties that use them.
Imports System.Text
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Resources

Imports LMHypKernelWrp10
Imports LMHYPMENUWRP10
Imports LMWebCreatorKernelRes10
Imports LMScriptParserPrj10

''' <summary>
''' The constructor only fills the style labels; every object this class works through arrives later
''' through its public fields.
''' </summary>
Public Class NETComClassMenuItem
    Inherits GlobalizedObject

    Public m_kernel As CLMKernel
    Public m_menu As CLMMenu
    Public m_menuItem As CLMMenuItem
    ''' <summary>
    ''' Starts as an empty CLink, so Link returns an object until a caller assigns something else.
    ''' </summary>
    Public m_link As CLink = New CLink
    ''' <summary>
    ''' Refreshed by Override and by the nested groups' setters, so the grid re-reads the values
    ''' and, after a cache reset, the descriptors.
    ''' </summary>
    Public m_propertygrid As PropertyGrid
    ''' <summary>
    ''' Created per instance; RollOver uses it to scan the kernel's script.
    ''' </summary>
    Public m_scriptparser As New CLMScriptParser10
    ''' <summary>
    ''' TextNormal and TextOver repaint its selected row after changing a caption.
    ''' </summary>
    Public m_listbox As ListBox

    ''' <summary>
    ''' The upper bound TS_EMBOSSED (2) gives three slots, indices 0 to 2, one localized label per
    ''' style code. The Style properties index into it when reading and match against it when
    ''' writing.
    ''' </summary>
    Public m_StyleChoice(TS_EMBOSSED) As String

    ''' <summary>
    ''' These codes are stored in the item's props and also serve as indexes into m_StyleChoice, so
    ''' they must stay within 0 to TS_EMBOSSED.
    ''' </summary>
    Public Const TS_ENGRAVED = 0
    Public Const TS_NONE = 1
    Public Const TS_EMBOSSED = 2

    ''' <summary>
    ''' Labels come from the UCLabelProps resource set for the current UI culture. If two labels
    ''' were equal, the Style setters' Select Case would always pick the first matching code.
    ''' </summary>
    Public Sub New()
        Dim resources As New ResourceManager(GetType(UCLabelProps))

        m_StyleChoice(TS_ENGRAVED) = resources.GetString("radEngraved.Text")
        m_StyleChoice(TS_NONE) = resources.GetString("radNone.Text")
        m_StyleChoice(TS_EMBOSSED) = resources.GetString("radEmbossed.Text")
    End Sub

    ''' <summary>
    ''' Wraps every property that TypeDescriptor returns for the given attribute filter in a
    ''' CMenuItemPropertyDescriptor bound to this instance. The result is cached in globalizedProps,
    ''' so later calls return the first list even if they pass different attributes.
    ''' </summary>
    Public Overrides Function DerivedClassGetPropertiesParam(ByVal attributes() As Attribute) As PropertyDescriptorCollection

        ' We first look to see whether we've previously added the properties to the global property collection
        If globalizedProps Is Nothing Then

            ' Haven't done our thing yet, so get the original collection for this item
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, attributes, True)
            ' Starts empty; it is filled below and kept as the cache.
            globalizedProps = New PropertyDescriptorCollection(Nothing)

            ' Now trawl through and manually add each PropertyDescriptor
            Dim oProp As PropertyDescriptor
            For Each oProp In props
                ' Each wrapper receives Me, which ties it to this menu item object.
                globalizedProps.Add(New CMenuItemPropertyDescriptor(oProp, Me))
            Next oProp

        End If

        Return globalizedProps
    End Function

    ''' <summary>
    ''' Works like DerivedClassGetPropertiesParam but without an attribute filter. Both share one
    ''' cache, so whichever runs first decides the list.
    ''' </summary>
    Public Overrides Function DerivedClassGetProperties() As PropertyDescriptorCollection

        ' We first look to see whether we've previously added the properties to the global property collection
        If globalizedProps Is Nothing Then

            ' Haven't done our thing yet, so get the original collection for this item
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
            globalizedProps = New PropertyDescriptorCollection(Nothing)

            ' Now trawl through and manually add each PropertyDescriptor
            Dim oProp As PropertyDescriptor
            For Each oProp In props
                globalizedProps.Add(New CMenuItemPropertyDescriptor(oProp, Me))
            Next oProp

        End If

        Return globalizedProps
    End Function

#Region " Class for sub items "

    <TypeConverter(GetType(CExpandableObjectConverter))> _
    Partial Public Class CMenuProps
        Inherits LMWebCreatorKernelRes10.GlobalizedObject

        ''' <summary>
        ''' CMenuProps is the base of the normal and rollover groups. Its own property accessors
        ''' hold no data and only fix the names, converters and editors that CPropsNormal and
        ''' CPropsOver override. This field is the back-reference to the owning item, used for the
        ''' shared style labels and the property grid.
        ''' </summary>
        Public m_netclassmenuitem As NETComClassMenuItem
        Public m_menu As CLMMenu
        Public m_menuitem As CLMMenuItem
        Public m_kernel As CLMKernel
        ''' <summary>
        ''' Each subclass constructor sets this to the matching props object of the item. The shown
        ''' overrides read m_menuitem.PropsNormal or PropsOver directly instead.
        ''' </summary>
        Public m_props As CLMMenuProps

        ''' <summary>
        ''' Tells the rollover group (True) from the normal group (False); it is hidden from the
        ''' grid.
        ''' </summary>
        <Browsable(False)> _
        Public Overridable ReadOnly Property IsMouseOver() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Caches its descriptors like the outer class, but hands the raw collection to AddProp to
        ''' fill globalizedProps.
        ''' </summary>
        Public Overrides Function DerivedClassGetPropertiesParam(ByVal attributes() As Attribute) As PropertyDescriptorCollection

            ' We first look to see whether we've previously added the properties to the global property collection
            If globalizedProps Is Nothing Then

                ' Haven't done our thing yet, so get the original collection for this item
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, attributes, True)
                globalizedProps = New PropertyDescriptorCollection(Nothing)

                AddProp(globalizedProps, props)

            End If

            Return globalizedProps
        End Function

        ''' <summary>
        ''' Unfiltered variant that shares the same cache as DerivedClassGetPropertiesParam.
        ''' </summary>
        Public Overrides Function DerivedClassGetProperties() As PropertyDescriptorCollection

            ' We first look to see whether we've previously added the properties to the global property collection
            If globalizedProps Is Nothing Then

                ' Haven't done our thing yet, so get the original collection for this item
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
                globalizedProps = New PropertyDescriptorCollection(Nothing)

                AddProp(globalizedProps, props)

            End If

            Return globalizedProps

        End Function

        ''' <summary>
        ''' Declared here only. CPropsOver maps it to the item, and CPropsNormal hides it from the
        ''' grid.
        ''' </summary>
        <TypeConverter(GetType(TrueFalseConverter))> _
        Public Overridable Property UseNormalStyle() As Boolean
            Get
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        <TypeConverter(GetType(TrueFalseConverter))> _
Public Overridable Property UseNormalLook() As Boolean
            Get
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        ''' <summary>
        ''' Stores the references only; m_props stays Nothing until a subclass constructor sets it.
        ''' </summary>
        Public Sub New(ByVal netclassmenuitem As NETComClassMenuItem, ByVal menu As CLMMenu, ByVal menuitem As CLMMenuItem, ByVal kernel As CLMKernel)
            m_netclassmenuitem = netclassmenuitem
            m_menuitem = menuitem
            m_menu = menu
            m_kernel = kernel
        End Sub

        ''' <summary>
        ''' Placeholder. Both subclasses hide it from the grid and return an empty string.
        ''' </summary>
        Public Overridable Property Texte() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' Hidden from the grid. Each subclass returns the text colour string of its own props.
        ''' </summary>
        <Browsable(False)> _
        Public Overridable ReadOnly Property GetTexteColor() As String
            Get

            End Get
        End Property

        ''' <summary>
        ''' Declares the position converter and editor; the subclasses map the value to their own
        ''' props.
        ''' </summary>
        <TypeConverter(GetType(LMWebCreatorKernelRes10.CPositionConverter)), Editor(GetType(CMenuItemPositionLabelEditor), GetType(UITypeEditor))> _
        Public Overridable Property Position() As Integer
            Get
            End Get
            Set(ByVal value As Integer)
            End Set
        End Property

        ''' <summary>
        ''' Shown through CMenuItemStyleChoice. The subclasses translate the text to and from the
        ''' numeric style codes.
        ''' </summary>
        <TypeConverter(GetType(CMenuItemStyleChoice))> _
        Public Overridable Property Style() As String
            Get
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        <TypeConverter(GetType(CFontDisplayConverter)), Editor(GetType(CMenuItemFontLabelEditor), GetType(UITypeEditor))> _
Public Overridable Property Font() As String
            Get

            End Get
            Set(ByVal value As String)
            End Set
        End Property

        <Editor(GetType(CMenuItemPropsBGColorEditor), GetType(UITypeEditor))> _
Public Overridable Property BGColor() As String
            Get

            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' The subclass setters clear the descriptor cache, so dependent entries can appear or
        ''' vanish.
        ''' </summary>
        <TypeConverter(GetType(TrueFalseConverter))> _
        Public Overridable Property BGColorInvisible() As Boolean
            Get
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        <Editor(GetType(CMenuItemPropsFrameColorEditor), GetType(UITypeEditor))> _
Public Overridable Property FrameColor() As String
            Get
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        <TypeConverter(GetType(TrueFalseConverter))> _
        Public Overridable Property FrameColorInvisible() As Boolean
            Get
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        ''' <summary>
        ''' Kept as a string so the subclass setters can parse and clamp what the user types.
        ''' </summary>
        Public Overridable Property FrameThickness() As String
            Get
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        ''' <summary>
        ''' The subclasses store the chosen file name and show it relative to the kernel.
        ''' </summary>
        <GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass)), Editor(GetType(CMenuItemOpenFileEditor), GetType(UITypeEditor)), TypeConverter(GetType(FilenameNoEditableConverter))> _
Public Overridable Property ImageFilename() As String
            Get
            End Get
            Set(ByVal value As String)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Grid group for the item's normal look. Each property it maps reads and writes
    ''' m_menuitem.PropsNormal.
    ''' </summary>
    Public Class CPropsNormal
        Inherits CMenuProps

        Public Sub New(ByVal netclassmenuitem As NETComClassMenuItem, ByVal menu As CLMMenu, ByVal menuitem As CLMMenuItem, ByVal kernel As CLMKernel)
            MyBase.New(netclassmenuitem, menu, menuitem, kernel)
            ' Dereferences the item, so menuitem must not be Nothing here.
            m_props = m_menuitem.PropsNormal
        End Sub

        <Browsable(False)> _
        Public Overrides ReadOnly Property IsMouseOver() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property GetTexteColor() As String
            Get
                Return m_menuitem.PropsNormal.TextColorStr
            End Get
        End Property

#Region " Override Property Normal "

        ''' <summary>
        ''' Hidden in this group.
        ''' </summary>
        <Browsable(False)> _
        Public Overrides Property Texte() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public Overrides Property Position() As Integer
            Get
                Return m_menuitem.PropsNormal.Position
            End Get
            Set(ByVal value As Integer)
                m_menuitem.PropsNormal.Position = value
            End Set
        End Property

        ''' <summary>
        ''' Hidden here; only CPropsOver maps this flag to the item.
        ''' </summary>
        <Browsable(False)> _
        Public Overrides Property UseNormalStyle() As Boolean
            Get

            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        <Browsable(False)> _
       Public Overrides Property UseNormalLook() As Boolean
            Get

            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        ''' <summary>
        ''' The getter indexes the label table with the stored code, so code 1 gives the TS_NONE
        ''' label. The setter compares the text with each label in turn. Text that matches no label
        ''' leaves the stored code unchanged.
        ''' </summary>
        Public Overrides Property Style() As String
            Get
                Return m_netclassmenuitem.m_StyleChoice(m_menuitem.PropsNormal.Style)
            End Get
            Set(ByVal value As String)
                Select Case value
                    Case m_netclassmenuitem.m_StyleChoice(TS_ENGRAVED)
                        m_menuitem.PropsNormal.Style = TS_ENGRAVED
                    Case m_netclassmenuitem.m_StyleChoice(TS_NONE)
                        m_menuitem.PropsNormal.Style = TS_NONE
                    Case m_netclassmenuitem.m_StyleChoice(TS_EMBOSSED)
                        m_menuitem.PropsNormal.Style = TS_EMBOSSED
                End Select
            End Set
        End Property

        Public Overrides Property Font() As String
            Get
                Return m_menuitem.PropsNormal.FontStr
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsNormal.FontStr = value
            End Set
        End Property

        Public Overrides Property BGColor() As String
            Get
                Return m_menuitem.PropsNormal.BgColorStr
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsNormal.BgColorStr = value
            End Set
        End Property

        Public Overrides Property BGColorInvisible() As Boolean
            Get
                Return m_menuitem.PropsNormal.BgColorInvisible
            End Get
            Set(ByVal value As Boolean)
                m_menuitem.PropsNormal.BgColorInvisible = value
                ' Clearing the cache makes the next descriptor request rebuild the list, and
                ' Refresh makes the grid re-read it.
                globalizedProps = Nothing
                m_netclassmenuitem.m_propertygrid.Refresh()
            End Set

        End Property

        Public Overrides Property FrameColor() As String
            Get
                Return m_menuitem.PropsNormal.FrameColorStr
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsNormal.FrameColorStr = value
            End Set
        End Property

        Public Overrides Property FrameColorInvisible() As Boolean
            Get
                Return m_menuitem.PropsNormal.FrameColorInvisible
            End Get
            Set(ByVal value As Boolean)
                m_menuitem.PropsNormal.FrameColorInvisible = value
                globalizedProps = Nothing
                m_netclassmenuitem.m_propertygrid.Refresh()
            End Set
        End Property

        ''' <summary>
        ''' The setter parses with CInt, which rounds. For example, "4" stores 4, "2.6" stores 3 and
        ''' "-3" is clamped to 0. Text that fails to convert, such as "abc", is swallowed by the
        ''' empty Catch and leaves the width as it was.
        ''' </summary>
        Public Overrides Property FrameThickness() As String
            Get
                Return m_menuitem.PropsNormal.FrameWidth
            End Get
            Set(ByVal value As String)
                Try
                    Dim Width = CInt(value)
                    If Width < 0 Then Width = 0
                    m_menuitem.PropsNormal.FrameWidth = Width
                Catch
                End Try
            End Set
        End Property

        ''' <summary>
        ''' The getter shows the stored name as a path relative to the kernel through
        ''' FileToRelatifPath. The setter stores the editor's value unchanged, so the stored text
        ''' and the shown text can differ.
        ''' </summary>
        Public Overrides Property ImageFilename() As String
            Get
                Return m_kernel.FileToRelatifPath(m_menuitem.PropsNormal.BmpFilename)
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsNormal.BmpFilename = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Returns empty text for any display that uses this group's ToString.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ""
        End Function
    End Class

    Partial Public Class CPropsOver
        Inherits CMenuProps

        ''' <summary>
        ''' Rollover group. It binds to m_menuitem.PropsOver and adds the item-level UseNormalStyle
        ''' and UseNormalLook flags and the X and Y offsets.
        ''' </summary>
        Public Sub New(ByVal netclassmenuitem As NETComClassMenuItem, ByVal menu As CLMMenu, ByVal menuitem As CLMMenuItem, ByVal kernel As CLMKernel)
            MyBase.New(netclassmenuitem, menu, menuitem, kernel)
            m_props = m_menuitem.PropsOver
        End Sub

        ''' <summary>
        ''' Marks this group as the mouse-over one.
        ''' </summary>
        <Browsable(False)> _
       Public Overrides ReadOnly Property IsMouseOver() As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Same caching as the base, routed through this class's private AddProp so the list
        ''' depends on the menu style.
        ''' </summary>
        Public Overrides Function DerivedClassGetPropertiesParam(ByVal attributes() As Attribute) As PropertyDescriptorCollection

            ' We first look to see whether we've previously added the properties to the global property collection
            If globalizedProps Is Nothing Then

                ' Haven't done our thing yet, so get the original collection for this item
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, attributes, True)
                globalizedProps = New PropertyDescriptorCollection(Nothing)

                AddProp(globalizedProps, props)

            End If

            Return globalizedProps
        End Function

        ''' <summary>
        ''' Unfiltered variant that shares the same cache and filter.
        ''' </summary>
        Public Overrides Function DerivedClassGetProperties() As PropertyDescriptorCollection

            ' We first look to see whether we've previously added the properties to the global property collection
            If globalizedProps Is Nothing Then

                ' Haven't done our thing yet, so get the original collection for this item
                Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me, True)
                globalizedProps = New PropertyDescriptorCollection(Nothing)

                AddProp(globalizedProps, props)

            End If

            Return globalizedProps

        End Function

        ''' <summary>
        ''' Filters on m_menu.Style, the menu's own style, not on PropsOver.Style. Under TS_NONE the
        ''' background and frame entries appear, and each colour is dropped while its invisible flag
        ''' is set. Under TS_EMBOSSED, ImageFilename is the only one of those six that is added.
        ''' Under TS_ENGRAVED none of the six appear. Every other name in baseprops is added as it
        ''' is. Each kept descriptor is wrapped in a CPropsOverPropertyDescriptor bound to the menu
        ''' and the item.
        ''' </summary>
        Private Sub AddProp(ByVal globalizedProps As System.ComponentModel.PropertyDescriptorCollection, _
                          ByVal baseprops As System.ComponentModel.PropertyDescriptorCollection)
            Dim oprop As PropertyDescriptor

            For Each oprop In baseprops
                Select Case oprop.Name
                    Case "BGColor"
                        ' Example: with menu style TS_NONE and BGColorInvisible False, BGColor is
                        ' added. Setting the flag to True makes its setter clear the cache, and
                        ' the rebuild then skips BGColor.
                        If m_menu.Style = TS_NONE And Not m_menuitem.PropsOver.BGColorInvisible Then
                            globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                        End If
                    Case "BGColorInvisible"
                        If m_menu.Style = TS_NONE Then
                            globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                        End If
                    Case "FrameColor"
                        If m_menu.Style = TS_NONE And Not m_menuitem.PropsOver.FrameColorInvisible Then
                            globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                        End If
                    Case "FrameColorInvisible"
                        If m_menu.Style = TS_NONE Then
                            globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                        End If
                    Case "FrameThickness"
                        If m_menu.Style = TS_NONE Then
                            globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                        End If
                    Case "ImageFilename"
                        ' The image entry exists only for the embossed style.
                        If m_menu.Style = TS_EMBOSSED Then
                            globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                        End If
                    Case Else
                        globalizedProps.Add(New CPropsOverPropertyDescriptor(oprop, m_menu, m_menuitem))
                End Select
            Next oprop
        End Sub

        Public Overrides ReadOnly Property GetTexteColor() As String
            Get
                Return m_menuitem.PropsOver.TextColorStr
            End Get
        End Property

#Region " Overrides Property Rollover "

        <Browsable(False)> _
        Public Overrides Property Texte() As String
            Get
                Return ""
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public Overrides Property Position() As Integer
            Get
                Return m_menuitem.PropsOver.Position
            End Get
            Set(ByVal value As Integer)
                m_menuitem.PropsOver.Position = value
            End Set
        End Property

        ''' <summary>
        ''' Stored on the item itself, not in PropsOver. The setter clears the cache and refreshes
        ''' the grid, like the invisibility flags do.
        ''' </summary>
        <TypeConverter(GetType(TrueFalseConverter))> _
        Public Overrides Property UseNormalStyle() As Boolean
            Get
                Return m_menuitem.UseNormalStyle
            End Get
            Set(ByVal value As Boolean)
                m_menuitem.UseNormalStyle = value
                globalizedProps = Nothing
                m_netclassmenuitem.m_propertygrid.Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Item-level flag, handled the same way as UseNormalStyle.
        ''' </summary>
        <TypeConverter(GetType(TrueFalseConverter))> _
        Public Overrides Property UseNormalLook() As Boolean
            Get
                Return m_menuitem.UseNormalLook
            End Get
            Set(ByVal value As Boolean)
                m_menuitem.UseNormalLook = value
                globalizedProps = Nothing
                m_netclassmenuitem.m_propertygrid.Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Uses the same label lookup and matching as the normal group. Unmatched text is ignored.
        ''' </summary>
        Public Overrides Property Style() As String
            Get
                Return m_netclassmenuitem.m_StyleChoice(m_menuitem.PropsOver.Style)
            End Get
            Set(ByVal value As String)
                Select Case value
                    Case m_netclassmenuitem.m_StyleChoice(TS_ENGRAVED)
                        m_menuitem.PropsOver.Style = TS_ENGRAVED
                    Case m_netclassmenuitem.m_StyleChoice(TS_NONE)
                        m_menuitem.PropsOver.Style = TS_NONE
                    Case m_netclassmenuitem.m_StyleChoice(TS_EMBOSSED)
                        m_menuitem.PropsOver.Style = TS_EMBOSSED
                End Select
            End Set
        End Property

        Public Overrides Property Font() As String
            Get
                Return m_menuitem.PropsOver.FontStr
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsOver.FontStr = value
            End Set
        End Property

        Public Overrides Property BGColor() As String
            Get
                Return m_menuitem.PropsOver.BgColorStr
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsOver.BgColorStr = value
            End Set
        End Property

        ''' <summary>
        ''' The cache reset lets AddProp add or drop BGColor on the next rebuild.
        ''' </summary>
        Public Overrides Property BGColorInvisible() As Boolean
            Get
                Return m_menuitem.PropsOver.BgColorInvisible
            End Get
            Set(ByVal value As Boolean)
                m_menuitem.PropsOver.BgColorInvisible = value
                globalizedProps = Nothing
                m_netclassmenuitem.m_propertygrid.Refresh()
            End Set
        End Property

        Public Overrides Property FrameColor() As String
            Get
                Return m_menuitem.PropsOver.FrameColorStr
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsOver.FrameColorStr = value
            End Set
        End Property

        ''' <summary>
        ''' The cache reset lets AddProp add or drop FrameColor on the next rebuild.
        ''' </summary>
        Public Overrides Property FrameColorInvisible() As Boolean
            Get
                Return m_menuitem.PropsOver.FrameColorInvisible
            End Get
            Set(ByVal value As Boolean)
                m_menuitem.PropsOver.FrameColorInvisible = value
                globalizedProps = Nothing
                m_netclassmenuitem.m_propertygrid.Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Same parsing rule as the normal group: CInt rounding, negatives become 0, unconvertible
        ''' text is ignored.
        ''' </summary>
        Public Overrides Property FrameThickness() As String
            Get
                Return m_menuitem.PropsOver.FrameWidth
            End Get
            Set(ByVal value As String)
                Try
                    Dim Width = CInt(value)
                    If Width < 0 Then Width = 0
                    m_menuitem.PropsOver.FrameWidth = Width
                Catch
                End Try
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the path relative to the kernel; the setter stores the raw value.
        ''' </summary>
        Public Overrides Property ImageFilename() As String
            Get
                Return m_kernel.FileToRelatifPath(m_menuitem.PropsOver.BmpFilename)
            End Get
            Set(ByVal value As String)
                m_menuitem.PropsOver.BmpFilename = value
            End Set
        End Property

        ''' <summary>
        ''' Offsets exist only in the rollover group. For example, "-5" stores 0, "12" stores 12,
        ''' and "x" is ignored by the empty Catch.
        ''' </summary>
        Public Property OffsetX() As String
            Get
                Return m_menuitem.PropsOver.OffsetX
            End Get
            Set(ByVal value As String)
                Try
                    Dim Offset = CInt(value)
                    If Offset < 0 Then Offset = 0
                    m_menuitem.PropsOver.OffsetX = Offset
                Catch
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Same clamping and error handling as OffsetX.
        ''' </summary>
        Public Property OffsetY() As String
            Get
                Return m_menuitem.PropsOver.OffsetY
            End Get
            Set(ByVal value As String)
                Try
                    Dim Offset = CInt(value)
                    If Offset < 0 Then Offset = 0
                    m_menuitem.PropsOver.OffsetY = Offset
                Catch
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Empty text, as in the normal group.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ""
        End Function

#End Region

    End Class
#End Region

    ''' <summary>
    ''' Read-only name that joins the menu's object name and the item's logical name with an
    ''' underscore, so "Menu1" and "Home" give "Menu1_Home". RollOver builds its script function
    ''' name from the same prefix.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass))> _
    Public ReadOnly Property Name() As String
        Get
            Return m_menu.ObjectName & "_" & m_menuItem.LogicalName
        End Get
    End Property

    ''' <summary>
    ''' The setter writes the normal caption and repaints only the selected listbox row. It expects
    ''' a selection, because the row rectangle is fetched by SelectedIndex.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass))> _
    Public Property TextNormal() As String
        Get
            Return m_menuItem.CaptionNormal
        End Get
        Set(ByVal value As String)
            m_menuItem.CaptionNormal = value
            Dim boxrect As Rectangle = m_listbox.GetItemRectangle(m_listbox.SelectedIndex)
            Call m_listbox.Invalidate(boxrect)
        End Set
    End Property

    ''' <summary>
    ''' Same as TextNormal, but for the rollover caption.
    ''' </summary>
    <GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass))> _
    Public Property TextOver() As String
        Get
            Return m_menuItem.CaptionRollover
        End Get
        Set(ByVal value As String)
            m_menuItem.CaptionRollover = value
            Dim boxrect As Rectangle = m_listbox.GetItemRectangle(m_listbox.SelectedIndex)
            Call m_listbox.Invalidate(boxrect)
        End Set
    End Property

    ''' <summary>
    ''' Only swaps the m_link reference; nothing is written to the menu item here.
    ''' </summary>
    <Editor(GetType(CMenuItemLinkEditor), GetType(UITypeEditor)), GlobalizedCategoryAttribute("CAT_LINKSACTIONS")> _
    Public Property Link() As CLink
        Get
            Return m_link
        End Get
        Set(ByVal value As CLink)
            m_link = value
        End Set
    End Property

    ''' <summary>
    ''' Both accessors rely on GetToolTip filling itemToolTip, which starts as Nothing, and then use
    ''' that object's Message.
    ''' </summary>
    <Editor(GetType(CMenuItemToolTipEditor), GetType(UITypeEditor)), GlobalizedCategoryAttribute("CAT_LINKSACTIONS")> _
    Public Property ToolTip() As String
        Get
            Dim itemToolTip As CLMToolTip
            m_menuItem.GetToolTip(itemToolTip)
            Return itemToolTip.Message
        End Get
        Set(ByVal value As String)
            Dim itemToolTip As CLMToolTip
            m_menuItem.GetToolTip(itemToolTip)
            itemToolTip.Message = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the objects named in the script's mouse-enter handler for this item, as one
    ''' comma-separated string.
    ''' </summary>
    <Editor(GetType(CMenuItemRollOverEditor), GetType(UITypeEditor)), GlobalizedCategoryAttribute("CAT_LINKSACTIONS"), TypeConverter(GetType(StringComboNoEditableConverter))> _
    Public Property RollOver() As String
        Get
            ' The handler name follows the pattern menu_item_OnMouseEnter, for example
            ' "Menu1_Home_OnMouseEnter".
            Dim function_name = m_menu.ObjectName & "_" & m_menuItem.LogicalName & "_OnMouseEnter"
            Dim rolloverobjects() As String
            Dim listrollover As String = ""
            Dim g As String

            m_scriptparser.GetRollOverObjectsInFunction(m_kernel.LMScript, function_name, rolloverobjects)
            ' If the parser leaves the array as Nothing, the result stays an empty string.
            If Not rolloverobjects Is Nothing Then
                For Each g In rolloverobjects
                    listrollover = listrollover + g & ","
                Next

                ' Every name is followed by a comma, so the last comma is cut: "Pic1" and "Pic2"
                ' build "Pic1,Pic2," and return "Pic1,Pic2". An empty array builds "" and skips
                ' the trim.
                If Right(listrollover, 1) = "," Then
                    listrollover = Left(listrollover, Len(listrollover) - 1)
                End If

            End If
            Return listrollover

        End Get
        Set(ByVal value As String)
        End Set
    End Property

    <TypeConverter(GetType(StringComboNoEditableConverter)), Editor(GetType(CMenuItemEventActionEditor), GetType(UITypeEditor)), GlobalizedCategoryAttribute("CAT_LINKSACTIONS")> _
    Public Property Event_Action() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' The setter writes the item's IsOverride flag and refreshes the grid. It does not clear a
    ''' descriptor cache, so the property list itself stays the same.
    ''' </summary>
    <TypeConverter(GetType(TrueFalseConverter)), GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass))> _
    Public Property Override() As Boolean
        Get
            Return m_menuItem.IsOverride
        End Get
        Set(ByVal value As Boolean)
            m_menuItem.IsOverride = value
            m_propertygrid.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The group is not created in this class, so a caller must assign it before the grid expands
    ''' it.
    ''' </summary>
    Public m_PropsNormal As CPropsNormal
    <GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass))> _
    Public Property PropsNormal() As CPropsNormal
        Get
            Return m_PropsNormal
        End Get
        Set(ByVal value As CPropsNormal)
            m_PropsNormal = value
        End Set
    End Property

    ''' <summary>
    ''' Like m_PropsNormal, this must be assigned from outside before use.
    ''' </summary>
    Public m_PropsOver As CPropsOver
    <GlobalizedCategoryAttribute("CAT_OWNPROP", GetType(NETComClass))> _
    Public Property PropsOver() As CPropsOver
        Get
            Return m_PropsOver
        End Get
        Set(ByVal value As CPropsOver)
            m_PropsOver = value
        End Set
    End Property

End Class
