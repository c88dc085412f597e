''' <summary>The add-in's application name (its assembly name): clsExtension names itself and its menu's ProgID by it.</summary>
Public Class clsApp
    Public Function getAppName() As String
        Return GetType(clsApp).Assembly.GetName().Name
    End Function
End Class
