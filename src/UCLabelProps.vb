''' <summary>
''' The label properties control. Its resources hold the captions of the three label styles
''' (radEngraved.Text, radNone.Text, radEmbossed.Text), which the Style rows of the menu items show.
''' </summary>
Public Class UCLabelProps
    Inherits UserControl
End Class
