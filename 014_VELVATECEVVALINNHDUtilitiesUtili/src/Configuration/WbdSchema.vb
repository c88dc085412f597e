' Holds one schema entry from configuration: a version string, two name prefixes, a key field name
' and a default flag. The version string is parsed into a System.Version once, in the constructor.
' LowerBound and UpperBound start False and can change only through the Friend SetBound, so only
' code in the same assembly can mark an entry as the lowest or highest of its list.
Namespace Configuration
Public Class WbdSchema
   Private ReadOnly _bDefault As Boolean
   Private _bLowerBound As Boolean
   Private _bUpperBound As Boolean
   Private ReadOnly _pVersion As Version
   Private ReadOnly _sDatasetName_Prefix As String
   Private ReadOnly _sKeyField As String
   Private ReadOnly _sName_Prefix As String
   Private ReadOnly _sSchemaVersion As String

   Public Sub New(ByVal sSchemaVersion As String, ByVal sDatasetName_Prefix As String, ByVal sName_Prefix As String, ByVal sKeyField As String, ByVal bDefault As Boolean)
      _sSchemaVersion = sSchemaVersion
      _sDatasetName_Prefix = sDatasetName_Prefix
      _sName_Prefix = sName_Prefix
      _sKeyField = sKeyField
      _bDefault = bDefault
      _bLowerBound = False
      _bUpperBound = False
      ' New Version needs two to four dot-separated numeric parts, so "2.1" parses but "2", an
      ' empty string or Nothing throws and leaves Version as Nothing rather than failing
      ' construction.
      Try
         _pVersion = New Version(_sSchemaVersion)
      Catch ex As Exception
         _pVersion = Nothing
      End Try
   End Sub

   Public ReadOnly Property DatasetName_Prefix As String
      Get
         Return Me._sDatasetName_Prefix
      End Get
   End Property

   Public ReadOnly Property [Default] As Boolean
      Get
         Return Me._bDefault
      End Get
   End Property

   Public ReadOnly Property KeyField As String
      Get
         Return Me._sKeyField
      End Get
   End Property

   Public ReadOnly Property LowerBound As Boolean
      Get
         Return Me._bLowerBound
      End Get
   End Property

   Public ReadOnly Property Name_Prefix As String
      Get
         Return Me._sName_Prefix
      End Get
   End Property

   Public ReadOnly Property SchemaVersion As String
      Get
         Return Me._sSchemaVersion
      End Get
   End Property

   Public ReadOnly Property Version As Version
      Get
         Return Me._pVersion
      End Get
   End Property

   Public ReadOnly Property UpperBound As Boolean
      Get
         Return Me._bUpperBound
      End Get
   End Property

   ''' <summary>
   ''' Any value other than Lower sets UpperBound, and the flags are never cleared, so a single
   ''' entry called with both values carries both bounds.
   ''' </summary>
   Friend Sub SetBound(ByVal pSchemaBound As eusgs_SchemaBound)
      Select Case pSchemaBound
         Case eusgs_SchemaBound.Lower
            Me._bLowerBound = True
         Case Else
            Me._bUpperBound = True
      End Select
   End Sub
End Class
End Namespace
