Namespace Global.LMWebCreatorKernelRes10

    ''' <summary>
    ''' Base of the objects that a PropertyGrid edits. The grid asks it for its rows, and it hands the
    ''' question on to the derived class, which builds them once and keeps them in globalizedProps.
    ''' </summary>
    Public MustInherit Class GlobalizedObject
        Implements ICustomTypeDescriptor

        ''' <summary>
        ''' Starts as Nothing, and nothing in this base class reads or writes it. A derived class
        ''' fills it before handing it back from either GetProperties override, so it decides which
        ''' rows the grid shows.
        ''' </summary>
        Protected globalizedProps As PropertyDescriptorCollection

        ''' <summary>
        ''' Every GetProperties call from the grid arrives here or in the overload below. Only this
        ''' one receives the caller's attribute filter, so a derived class that ignores the filter
        ''' shows the same rows whatever is asked.
        ''' </summary>
        Public MustOverride Function DerivedClassGetPropertiesParam(ByVal attributes() As Attribute) As PropertyDescriptorCollection
        Public MustOverride Function DerivedClassGetProperties() As PropertyDescriptorCollection

        Public Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return DerivedClassGetPropertiesParam(attributes)
        End Function

        Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return DerivedClassGetProperties()
        End Function

        ''' <summary>
        ''' These members pass True for noCustomTypeDesc. TypeDescriptor then reads the class's
        ''' declared metadata instead of calling back into this ICustomTypeDescriptor, which would
        ''' recurse without end.
        ''' </summary>
        Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return TypeDescriptor.GetAttributes(Me, True)
        End Function

        Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
            Return TypeDescriptor.GetClassName(Me, True)
        End Function

        Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return TypeDescriptor.GetComponentName(Me, True)
        End Function

        Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return TypeDescriptor.GetConverter(Me, True)
        End Function

        Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return TypeDescriptor.GetDefaultEvent(Me, True)
        End Function

        Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            Return TypeDescriptor.GetDefaultProperty(Me, True)
        End Function

        Public Function GetEditor(ByVal editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
        End Function

        Public Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, attributes, True)
        End Function

        Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, True)
        End Function

        ''' <summary>
        ''' Each row's descriptor receives this object as its component. A descriptor handed out by
        ''' a derived class must therefore read and write through this object.
        ''' </summary>
        Public Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function

    End Class

End Namespace
