''' <summary>
''' Holds template, output and log paths; SrcGDBFiles is Shared, so all instances use one list.
''' </summary>
Public Class KeyFileParams
    Public Structure KeyFileParam
        Public Shared SrcGDBFiles As New List(Of String)
        Public TemplatePath As String
        Public OutputDir As String
        Public OutputFileName As String
        Public LogFilePath As String
    End Structure
End Class
