Imports ESRI.ArcGIS.Geodatabase
Public Class RelationshipParams
  ''' <summary>
  ''' Holds the settings for one geodatabase relationship class linking OriginClass to
  ''' DestinationClass; all members are public fields with no checks.
  ''' </summary>
  Structure Relationship
    Public RelClassName As String
    Public ForwardPathLabel As String   'alias for forward direction
    Public BackwardPathLabel As String  'aliase for reverse direction
    Public Cardinality As esriRelCardinality
    Public Notification As esriRelNotification
    Public IsComposite As Boolean
    ''' <summary>
    ''' In ArcGIS, attributed relationships keep their links in a separate table, which also uses
    ''' DestinationForeignKey.
    ''' </summary>
    Public IsAttributed As Boolean
    Public OriginPrimaryKey As String
    Public DestinationPrimaryKey As String
    Public OriginForeignKey As String
    Public DestinationForeignKey As String
    Public OriginClass As IObjectClass
    Public DestinationClass As IObjectClass
  End Structure
End Class
