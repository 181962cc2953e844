Namespace Global.LMWebCreatorKernelRes10

    ''' <summary>Lets a row of a sub-object expand into the sub-object's own rows.</summary>
    Public Class CExpandableObjectConverter
        Inherits ExpandableObjectConverter
    End Class

    ''' <summary>A switch: True or False, picked from a drop-down.</summary>
    Public Class TrueFalseConverter
        Inherits BooleanConverter
    End Class

    ''' <summary>A string row that takes no typed text: its value comes from the row's editor.</summary>
    Public Class StringComboNoEditableConverter
        Inherits StringConverter

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>A font's text, set through the row's editor only.</summary>
    Public Class CFontDisplayConverter
        Inherits StringComboNoEditableConverter
    End Class

    ''' <summary>A file's path, set through the row's editor only.</summary>
    Public Class FilenameNoEditableConverter
        Inherits StringComboNoEditableConverter
    End Class

    ''' <summary>
    ''' A position 0 to 8, shown by its name: the three places of the top line, then of the middle
    ''' line, then of the bottom line, from left to right.
    ''' </summary>
    Public Class CPositionConverter
        Inherits TypeConverter

        Public Shared ReadOnly PositionNames() As String = {"Top left", "Top centre", "Top right", "Middle left", "Middle centre", "Middle right", "Bottom left", "Bottom centre", "Bottom right"}

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            Dim position = Array.IndexOf(PositionNames, value)
            If position >= 0 Then Return position
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is Integer Then Return PositionNames(value)
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

End Namespace
