Namespace Global.LMWebCreatorKernelRes10

    ''' <summary>The link of a menu item: the row shows its address.</summary>
    Public Class CLink
        Public Property Address As String = ""

        Public Overrides Function ToString() As String
            Return Address
        End Function
    End Class

End Namespace
