''' <summary>
''' Attaches display text to any object; ToString returns that text for list and combo controls.
''' </summary>
Public Class ObjectComboItem
    Public [Object] As Object = Nothing
    Public Text As String = ""

    Public Sub New(obj As Object, text As String)
        [Object] = obj
        Me.Text = text
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
