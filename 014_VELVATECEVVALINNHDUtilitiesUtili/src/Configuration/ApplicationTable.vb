Namespace Configuration

''' <summary>
''' A table of the configuration: its schema version, name, key fields and metadata fields.
''' </summary>
Public Class ApplicationTable

   Public Sub New(ByVal sSchemaVersion As String, ByVal sName As String, ByVal pList_KeyFields As List(Of String))
      Me.SchemaVersion = sSchemaVersion
      Me.Name = sName
      Me.List_KeyFields = pList_KeyFields
   End Sub

   Public ReadOnly Property SchemaVersion As String
   Public ReadOnly Property Name As String
   Public ReadOnly Property List_KeyFields As List(Of String)
   Public ReadOnly Property List_MetadataFields As New List(Of String)

End Class

End Namespace
