Partial Public Class NETComClassMenuItem

    Partial Public Class CMenuProps

        ''' <summary>
        ''' Builds the normal look's rows by the rules of CPropsOver.AddProp: background and frame rows
        ''' only while the menu's style is TS_NONE, a colour row hidden while its Invisible switch is
        ''' on, the image row only while the style is TS_EMBOSSED.
        ''' </summary>
        Private Sub AddProp(ByVal globalizedProps As PropertyDescriptorCollection, ByVal baseprops As PropertyDescriptorCollection)
            For Each oprop As PropertyDescriptor In baseprops
                Select Case oprop.Name
                    Case "BGColor"
                        If m_menu.Style = TS_NONE And Not m_props.BgColorInvisible Then globalizedProps.Add(oprop)
                    Case "FrameColor"
                        If m_menu.Style = TS_NONE And Not m_props.FrameColorInvisible Then globalizedProps.Add(oprop)
                    Case "BGColorInvisible", "FrameColorInvisible", "FrameThickness"
                        If m_menu.Style = TS_NONE Then globalizedProps.Add(oprop)
                    Case "ImageFilename"
                        If m_menu.Style = TS_EMBOSSED Then globalizedProps.Add(oprop)
                    Case Else
                        globalizedProps.Add(oprop)
                End Select
            Next
        End Sub

    End Class

End Class
