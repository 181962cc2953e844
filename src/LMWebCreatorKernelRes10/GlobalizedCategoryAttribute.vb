Namespace Global.LMWebCreatorKernelRes10

    ''' <summary>
    ''' A category whose text is the resource of the given name: in the resources of the given
    ''' class, else in this class's own.
    ''' </summary>
    Public Class GlobalizedCategoryAttribute
        Inherits CategoryAttribute

        Private m_resourceType As Type

        Public Sub New(ByVal name As String)
            Me.New(name, GetType(GlobalizedCategoryAttribute))
        End Sub

        Public Sub New(ByVal name As String, ByVal resourceType As Type)
            MyBase.New(name)
            m_resourceType = resourceType
        End Sub

        Protected Overrides Function GetLocalizedString(ByVal value As String) As String
            Return New ResourceManager(m_resourceType).GetString(value)
        End Function

    End Class

End Namespace
