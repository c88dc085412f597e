Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.GeoDatabaseDistributed
Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' Stateless shared helpers. The only shared state is the lock that serializes workspace path
''' validation.
''' </summary>
Public Class UtilityHelper

#Region "Class Members"
    ''' <summary>
    ''' Taken by ValidateDatabasePath and again by each validator it calls.
    ''' </summary>
    Private Shared ReadOnly _pLockObj As New Object
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Simple function to convert units.
    ''' </summary>
    ''' <param name="dDistance">Distance to be converted.</param>
    ''' <param name="pFromUnit">From unit.</param>
    ''' <param name="pToUnit">To unit.</param>
    ''' <returns>Converted distance.</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertUnits(ByVal dDistance As Double, _
                                  ByVal pFromUnit As ESRI.ArcGIS.esriSystem.esriUnits, _
                                  ByVal pToUnit As ESRI.ArcGIS.esriSystem.esriUnits) As Double

        Dim pUnitConverter As ESRI.ArcGIS.esriSystem.IUnitConverter

        pUnitConverter = New ESRI.ArcGIS.esriSystem.UnitConverter
        ' Example: 1000 converted from esriMeters to esriFeet gives about 3280.84.
        Return pUnitConverter.ConvertUnits(dDistance, pFromUnit, pToUnit)

    End Function

    ''' <summary>
    ''' Creates a new file geodatabase and returns a reference, if the path (sPath_Gdb) and geodatabase name (sGdbName) are valid. Otherwise, throws an exception.
    ''' </summary>
    ''' <param name="sPath_Gdb">Path to Geodatabase</param>
    ''' <param name="sGdbName">Geodatabase name</param>
    ''' <returns>IWorkspace</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateFileGdbWorkspace(ByVal sPath_Gdb As String, ByVal sGdbName As String) As IWorkspace
        Dim pFileGdbObj As Object, pWorkspace_FileGdb As IWorkspace, pName_Gdb As IName
        Dim pWorkspaceFactory As IWorkspaceFactory
        'validate incoming parameters
        If String.IsNullOrEmpty(sPath_Gdb) Then
            Throw New ArgumentNullException("GDB Path {sPath}")
        End If
        If String.IsNullOrEmpty(sGdbName) Then
            Throw New ArgumentNullException("GDBName Name {sGDBName}")
        End If
        pFileGdbObj = Nothing
        pWorkspace_FileGdb = Nothing
        pName_Gdb = Nothing
        pWorkspaceFactory = Nothing
        'create the workspace
        pFileGdbObj = CreateObject("esriDataSourcesGDB.FileGDBWorkspaceFactory")
        pWorkspaceFactory = CType(pFileGdbObj, IWorkspaceFactory)
        ' A file geodatabase needs no connection properties, and 0 passes no parent window
        ' handle.
        pName_Gdb = pWorkspaceFactory.Create(sPath_Gdb, sGdbName, Nothing, 0)
        'obtain reference to the target workspace
        pWorkspace_FileGdb = pName_Gdb.Open()
        Return pWorkspace_FileGdb
    End Function

    ''' <summary>
    ''' Exports a schema definition from the specified Workspace (pWorkspace) to the given output path (sPath_XMLSchema)
    ''' </summary>
    ''' <param name="pWorkspace">Input Workspace</param>
    ''' <param name="sPath_XmlSchema">Output file path</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function ExportSchema(ByVal pWorkspace As IWorkspace, ByVal sPath_XmlSchema As String) As Boolean
        Dim bSuccess As Boolean, pGdbXmlExport As IGdbXmlExport
        bSuccess = False
        pGdbXmlExport = New GdbExporterClass
        Try
            'validate inputs
            If pWorkspace Is Nothing Then
                Throw New ArgumentNullException("Input workspace(pWorkspace)")
            End If
            If String.IsNullOrEmpty(sPath_XmlSchema) Then
                Throw New ArgumentNullException("Input schema's file path(sPath_XMLSchema)")
            End If
            pGdbXmlExport.ExportWorkspaceSchema(pWorkspace, sPath_XmlSchema, False, False)
            bSuccess = True
        Catch ex As Exception
            ' The argument checks above are wrapped as well, so every failure leaves as
            ' ApplicationException and False is never returned.
            Throw New ApplicationException("Unable to export the input workspace's schema to xml file.", ex)
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Match version number from a given collection of candidate version numbers (aka tracked versions).
    ''' The version number can be lower than the current schema version number
    ''' but must not exceed the most recent version number and the most recent tracked version number that is at or below the current schema version number.
    ''' </summary>
    ''' <param name="pVersion_Current">Current schema version number.</param>
    ''' <param name="pList_Versions">Collection of candidate version numbers (aka tracked versions).</param>
    ''' <returns>System.Version</returns>
    ''' <remarks></remarks>
    Public Shared Function FindVersionMatch(ByVal pVersion_Current As System.Version, ByVal pList_Versions As List(Of System.Version)) As System.Version
        ' Example with tracked versions 1.0, 2.0 and 2.2: current 0.5 gives 1.0, current 2.1
        ' gives 2.0, current 2.2 gives 2.2, and current 3.0 gives 2.2. The result is always
        ' one of the list's own instances.
        Dim versionMostRecent As System.Version, versionLeastRecent As System.Version, versionMatch As System.Version
        'validate incoming parameters
        If pVersion_Current Is Nothing Then
            Throw New ArgumentNullException("pVersion_Current", "invalid current schema version")
        End If
        If pList_Versions Is Nothing Then
            Throw New ArgumentNullException("pList_Versions", "invalid list of tracked support file versions")
        End If
        'determine the most recent version number
        versionMostRecent = pList_Versions.Aggregate(Function(x, y) IIf((x.CompareTo(y) < 0), y, x))
        'determine the least recent version number
        versionLeastRecent = pList_Versions.Aggregate(Function(x, y) IIf((x.CompareTo(y) < 0), x, y))
        'determine version match
        If (pVersion_Current.CompareTo(versionLeastRecent) < 0) Then
            'current version is less than minimum tracked version
            versionMatch = versionLeastRecent
        ElseIf (versionMostRecent.CompareTo(pVersion_Current) < 0) Then
            'current version is greater than most recent tracked version
            versionMatch = versionMostRecent
        Else
            'current version is bound by to the least and most recent tracked versions
            'so select tracked version that is most recent and at or below the current version
            versionMatch = pList_Versions.Where(Function(x) (x.CompareTo(pVersion_Current) <= 0)).Aggregate(Function(x, y) IIf((x.CompareTo(y) < 0), y, x))
        End If
        'return the determined version match
        Return versionMatch
    End Function

    ''' <summary>
    ''' Fetches a ESRI.ArcGIS.Geometry.IGeometry(Polygon) for buffering purposes.
    ''' </summary>
    ''' <param name="pGeometry">Input Geometry</param>
    ''' <param name="dBufferDistance">Buffer distance</param>
    ''' <returns>ESRI.ArcGIS.Geometry.IGeometry</returns>
    ''' <remarks></remarks>
    Public Shared Function GetBufferGeometry(ByVal pGeometry As ESRI.ArcGIS.Geometry.IGeometry, ByVal dBufferDistance As Double) As ESRI.ArcGIS.Geometry.IGeometry
        Try
            If pGeometry Is Nothing OrElse pGeometry.IsEmpty Then
                Throw New ArgumentNullException("unable to complete buffer operation (invalid 'empty' geometry)")
            End If
            If dBufferDistance.Equals(0.0) = True Then
                ' A zero distance returns the same instance that was passed in, not a new
                ' polygon, so changes to the result also change the input.
                Return pGeometry
            Else
                ' Any nonzero distance, including a negative one, goes to Buffer. The geometry
                ' must implement ITopologicalOperator.
                Return CType(pGeometry, ESRI.ArcGIS.Geometry.ITopologicalOperator).Buffer(dBufferDistance)
            End If
        Catch ex As Exception
            ' The argument check above is wrapped as well, so callers see ApplicationException
            ' for empty input too.
            Throw New ApplicationException("Unable to get buffer geometry.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Assembles a dictionary of values that correspond with an associated coded value domain's coded values.
    ''' </summary>
    ''' <param name="pCodedValueDomain">geodatabase coded value domain</param>
    ''' <returns>Dictionary of values that correspond with an associated coded value domain's coded values.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDomainDictionary(ByVal pCodedValueDomain As ESRI.ArcGIS.Geodatabase.ICodedValueDomain) As Collections.Generic.Dictionary(Of Object, String)
        Dim iCodeCount As Integer
        'instantiate a dictionary
        Dim pDictionary_Domain As New Collections.Generic.Dictionary(Of Object, String)
        Try
            'interrogate the geodatabase domain and populate the dictionary of values
            iCodeCount = pCodedValueDomain.CodeCount
            If iCodeCount > 0 Then
                For index As Integer = 0 To (iCodeCount - 1)
                    ' Keys keep the boxed type of the domain's values, so a lookup must use
                    ' the same type: an Integer 1 and a Long 1 are different keys. Duplicate
                    ' code values make Add throw ArgumentException, which is wrapped below.
                    pDictionary_Domain.Add(pCodedValueDomain.Value(index), pCodedValueDomain.Name(index))
                Next
            Else
                ' An empty domain yields Nothing rather than an empty dictionary, so callers
                ' must check for Nothing before reading it.
                pDictionary_Domain = Nothing
            End If
        Catch ex As Exception
            Throw New ApplicationException("Unable to assemble a collection of the geodatabase domain values", ex)
        End Try
        Return pDictionary_Domain
    End Function

    ''' <summary>
    ''' Fetches a dataset of type ESRI.ArcGIS.Geodatabase.IFeatureClass from an input workspace
    ''' </summary>
    ''' <param name="pWorkspace">ESRI Workspace oject</param>
    ''' <param name="sDatasetName">Valid dataset name to fetch</param>
    ''' <returns>ESRI.ArcGIS.Geodatabase.IFeatureClass</returns>
    ''' <remarks>The dataset's parent workspace must make reference to a valid gdb path on disk</remarks>
    Public Shared Function GetESRIFeatureClass(ByVal pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace, ByVal sDatasetName As String) As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        pFeatureClass = Nothing
        'validate incoming parameters
        If pWorkspace Is Nothing Then
            Throw New NullReferenceException("Invalid workspace.")
        End If
        If String.IsNullOrEmpty(sDatasetName) Then
            Throw New NullReferenceException("Invalid dataset's name")
        End If
        'open the feature class
        pFeatureClass = CType(pWorkspace, ESRI.ArcGIS.Geodatabase.IFeatureWorkspace).OpenFeatureClass(sDatasetName)
        Return pFeatureClass
    End Function

    ''' <summary>
    ''' Fetches a dataset of type ESRI.ArcGIS.Geodatabase.ITable from an input workspace
    ''' </summary>
    ''' <param name="pWorkspace">ESRI Workspace oject</param>
    ''' <param name="sDatasetName">Valid dataset name to fetch</param>
    ''' <returns>ESRI.ArcGIS.Geodatabase.ITable</returns>
    ''' <remarks>The dataset's parent workspace must make reference to a valid gdb path on disk</remarks>
    Public Shared Function GetESRITable(ByVal pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace, ByVal sDatasetName As String) As ESRI.ArcGIS.Geodatabase.ITable
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        pTable = Nothing
        'validate incoming parameters
        If pWorkspace Is Nothing Then
            Throw New NullReferenceException("Invalid workspace.")
        End If
        If String.IsNullOrEmpty(sDatasetName) Then
            Throw New NullReferenceException("Invalid table's name")
        End If
        'open the table
        pTable = CType(pWorkspace, ESRI.ArcGIS.Geodatabase.IFeatureWorkspace).OpenTable(sDatasetName)
        Return pTable
    End Function

    ''' <summary>
    ''' Fetches a Workspace object from the given storage path (sPath_Gdb)
    ''' </summary>
    ''' <param name="sPath_Workspace"></param>
    ''' <returns>ESRI.ArcGIS.Geodatabase.IWorkspace</returns>
    ''' <remarks>Throws an exception for invalid input (sPath_Gdb) parameter.</remarks>
    Public Shared Function GetESRIWorkspace(ByVal sPath_Workspace As String) As ESRI.ArcGIS.Geodatabase.IWorkspace

        Dim pWorkspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory = Nothing
        Dim pWorkspace As IWorkspace = Nothing

        ' Every failure here, including a path that no factory can open, leaves as
        ' ApplicationException naming the path.
        Try

            If String.IsNullOrEmpty(sPath_Workspace) Then
                Throw New ArgumentNullException("Workspace path {sPath_Workspace}", "Invalid input GBD path.")
            End If

            'determine which workspace factory to create
            If ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.FileGeodatabase) = True Then
                ' Types are tried in this order: file geodatabase, shapefile folder, personal
                ' geodatabase. The first whose validation opens the path picks the factory, so
                ' a valid path is opened once to validate and again below.
                pWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory
            ElseIf ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.Shapefile) = True Then
                pWorkspaceFactory = New ESRI.ArcGIS.DataSourcesFile.ShapefileWorkspaceFactory
            ElseIf ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.PersonalGeodatabase) = True Then
                pWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory
            End If

            'create the workspace from the specified path
            pWorkspace = pWorkspaceFactory.OpenFromFile(sPath_Workspace, 0)

        Catch ex As Exception
            Throw New ApplicationException(String.Format("Unable to get the workpace {0}", sPath_Workspace), ex)
        End Try

        Return pWorkspace

    End Function

    ''' <summary>
    ''' Obtains a a dictionary of key/value pair items from a supplied table (pTable) and field name (pList_FieldNames) parameters.
    ''' </summary>
    ''' <param name="pTable">ESRI.ArcGIS.Geodatabase.ITable object</param>
    ''' <param name="pList_FieldNames">List of supplied field names</param>
    ''' <returns>Dictionary of items (key/value pair)</returns>
    ''' <remarks>Key = Field Name, Value = Field index </remarks>
    Public Shared Function GetFieldIndex(ByVal pTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal pList_FieldNames As List(Of String)) As Collections.Generic.Dictionary(Of String, Integer)
        Dim pDictionary_FieldIndex As New Dictionary(Of String, Integer)
        Dim iFldIndex As Integer
        ' The name is read outside the Try, so a Nothing table fails here unwrapped. It is
        ' used only in the field-not-found message.
        Dim sTableName As String = CType(pTable, IDataset).Name

        Try
            'enumerate through dictionary and populate field index for each field name added
            For Each sFieldName As String In pList_FieldNames
                iFldIndex = pTable.FindField(sFieldName)
                If iFldIndex = -1 Then
                    Throw New ApplicationException(String.Format("Field {0} not exist in table {1}", sFieldName, sTableName))
                End If
                ' A name listed twice makes Add throw ArgumentException, which is wrapped
                ' below; on any failure no dictionary is returned.
                pDictionary_FieldIndex.Add(sFieldName, iFldIndex)
            Next
        Catch ex As Exception
            Throw New ApplicationException(String.Format("Unable to GetFieldIndex collection."), ex)
        End Try

        Return pDictionary_FieldIndex

    End Function

    ''' <summary>
    ''' Obtains a a dictionary of key/value pair items from a supplied table (pTable) and main key (pFieldName_Key) and field name (pList_FieldNames) parameters.
    ''' </summary>
    ''' <param name="pTable">ESRI.ArcGIS.Geodatabase.ITable object</param>
    ''' <param name="pList_FieldNames_Key">main field name (i.e. "Permanent_Identifier")</param>
    ''' <param name="pList_FieldNames">List of supplied field names</param>
    ''' <returns>Dictionary of items (key/value pair)</returns>
    ''' <remarks>Key = Field Name, Value = Field index</remarks>
    Public Shared Function GetFieldIndex(ByVal pTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal pList_FieldNames_Key As List(Of String), ByVal pList_FieldNames As List(Of String)) As Collections.Generic.Dictionary(Of String, Integer)
        Dim pDictionary_FieldIndex As New Dictionary(Of String, Integer), iFldIndex As Integer
        Dim sTableName As String = CType(pTable, ESRI.ArcGIS.Geodatabase.IDataset).Name
        Try
            'add key values first
            For Each sFieldName As String In pList_FieldNames_Key
                iFldIndex = pTable.FindField(sFieldName)
                If iFldIndex = -1 Then
                    Throw New ApplicationException(String.Format("Field {0} not exist in table {1}", sFieldName, sTableName))
                End If
                pDictionary_FieldIndex.Add(sFieldName, iFldIndex)
            Next
            'enumerate through dictionary and populate field index for each field name added
            For Each sFieldName As String In pList_FieldNames
                iFldIndex = pTable.FindField(sFieldName)
                If iFldIndex = -1 Then
                    Throw New ApplicationException(String.Format("Field {0} not exist in table {1}", sFieldName, sTableName))
                End If
                pDictionary_FieldIndex.Add(sFieldName, iFldIndex)
            Next
        Catch ex As Exception
            Throw New ApplicationException(String.Format("Unable to GetFieldIndex collection."), ex)
        End Try
        Return pDictionary_FieldIndex
    End Function


    ''' <summary>
    ''' Obtains the index number for a given field name found in the specified table.
    ''' </summary>
    ''' <param name="pTable">Target table</param>
    ''' <param name="sFieldName">Target field name</param>
    ''' <returns>Object (Integer)</returns>
    ''' <remarks>Throws an exception if field can not be found</remarks>
    Public Shared Function GetFieldIndex(ByVal pTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal sFieldName As String) As Object
        Dim iFieldIndex As Integer
        Try
            'obtain the index number for the specified field name
            iFieldIndex = pTable.FindField(sFieldName)
            If iFieldIndex = -1 Then
                Throw New ApplicationException("Field not exist in the specified table.")
            End If
            ' The index is returned boxed as Object. The inner exception is not attached, so a
            ' null table and a missing field give the same message.
            Return iFieldIndex
        Catch ex As Exception
            Throw New ApplicationException("Unable to retrieve field index in specified table.")
        End Try
    End Function

    ''' <summary>
    ''' Obtains the full field name from a specified table's fields collection that matches a specified, short field name as found in the current NHDUtilities schema's table list.
    ''' </summary>
    ''' <param name="pTable">NHDUtilities schema table</param>
    ''' <param name="sName_Field_Short">Specified field name (short version) as found in the current NHDUtilities schema's table list</param>
    ''' <returns>Returns a string that corresponds with the full field name that matches a specified short field name as found in the current NHDUtilities schema's table.</returns>
    ''' <remarks>Returns the last field name examined if a matching field can not be located.</remarks>
    Public Shared Function GetFieldName(ByVal pTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal sName_Field_Short As String) As String
        Dim sName_Field As String = String.Empty
        'iterate through the specified table's field collection to locate a field name match
        For index As Integer = 0 To pTable.Fields.FieldCount - 1
            sName_Field = pTable.Fields.Field(index).Name
            ' Left returns up to 10 characters and gives shorter names back whole. A full name
            ' matches when its first 10 characters equal the short name exactly, in the same
            ' letter case. Example: "Permanent_Identifier" matches "Permanent_".
            If Left(sName_Field, 10).Equals(sName_Field_Short) = True Then
                'found a full name that matches the short field name
                Return sName_Field
            End If
        Next
        ' With no match this returns the last field's name, and String.Empty for a table with
        ' no fields.
        Return sName_Field
    End Function

    ''' <summary>
    ''' Gets count of 'network' datasets that resides inside specified feature dataset.
    ''' </summary>
    ''' <param name="pFeatureWorkspace">feature workspace</param>
    ''' <param name="sDatasetName">feature dataset name</param>
    ''' <returns>Network count</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNetworkCount(ByVal pFeatureWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByVal sDatasetName As String) As Integer
        Dim iCount_Network As Integer, pNetworkCollection As INetworkCollection
        iCount_Network = 0
        Try
            ' TryCast yields Nothing when the opened dataset does not implement
            ' INetworkCollection, and the count is then 0. A missing dataset makes
            ' OpenFeatureDataset throw, which surfaces as ApplicationException without the
            ' original exception.
            pNetworkCollection = TryCast(pFeatureWorkspace.OpenFeatureDataset(sDatasetName), INetworkCollection)
            If pNetworkCollection IsNot Nothing Then
                ' With a reported count of zero this loop still probes index 0 once.
                ' IsNetworkDataset turns a failed lookup into False, so the count stays 0
                ' unless a network is actually found there.
                If pNetworkCollection.GeometricNetworkCount = 0 Then
                    'check all indecies
                    For index As Integer = 0 To pNetworkCollection.GeometricNetworkCount
                        If IsNetworkDataset(pNetworkCollection, index) = True Then
                            iCount_Network += 1
                        End If
                    Next
                Else
                    'only valid indecies
                    For index As Integer = 0 To (pNetworkCollection.GeometricNetworkCount - 1)
                        If IsNetworkDataset(pNetworkCollection, index) = True Then
                            iCount_Network += 1
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Throw New ApplicationException("Unable to get Network count.")
        End Try
        Return iCount_Network
    End Function

    ''' <summary>
    ''' Obtains a NHD Processing Parameter's text value (DEFAULT text value if the input parameter can not be obtained)
    ''' </summary>
    ''' <param name="pFeatureWorkspace">NHD geodatabase workspace</param>
    ''' <param name="sParameterName">Parameter name</param>
    ''' <param name="bShapeFile">option to validate input workspace as shape file</param>
    ''' <returns>Parameter Value</returns>
    ''' <remarks>Returns a value of 'default' if a given parameter name can not be found in the NHD Process Parameters table</remarks>
    Public Shared Function GetNhdParameter(ByVal pFeatureWorkspace As IFeatureWorkspace, ByVal sParameterName As String, Optional bShapeFile As Boolean = False) As String

        ' Returned unchanged when no row has the requested name; IsSchemaMatch compares
        ' against this exact text.
        Dim sParameterValue As String = "default"
        Dim sName_Table As String = eusgs_Name.NHDProcessingParameters.ToString
        Dim sName_Field_ParameterValue As String = eusgs_Name.PARAMETERVALUE.ToString
        Dim sName_Field_ParameterName As String = eusgs_Name.PARAMETERNAME.ToString

        Try

            'locate the NHD Process Parameters table
            If bShapeFile = True Then
                ' Shapefile attributes are stored in dBASE tables, which limit field names to
                ' 10 characters, so the names are cut to match. Both enum names are longer
                ' than 10 characters, so Substring cannot run past the end.
                sName_Field_ParameterName = sName_Field_ParameterName.Substring(0, 10)
                sName_Field_ParameterValue = sName_Field_ParameterValue.Substring(0, 10)
            End If
            Dim pTable As ITable = pFeatureWorkspace.OpenTable(sName_Table)
            If pTable Is Nothing Then
                Throw New NullReferenceException(String.Format("Unable to obtain table {0}", sName_Table))
            End If
            'locate field index number
            Dim iFld_ParamValue As Integer = pTable.Fields.FindField(sName_Field_ParameterValue)
            'locate the parameter name row
            Dim pQueryFilter As New QueryFilterClass
            ' Single quotes in the name are doubled so the value stays one SQL string literal.
            ' A null name is searched as an empty string.
            pQueryFilter.WhereClause = String.Format("{0} = '{1}'", sName_Field_ParameterName, If(sParameterName, String.Empty).Replace("'", "''"))
            Using pComReleaser As New ComReleaser
                ' The recycling cursor reuses one row object per fetch. Only the first
                ' matching row is read, and its value is copied to a string before the cursor
                ' is released.
                Dim pCursor As ICursor = pTable.Search(pQueryFilter, True)
                pComReleaser.ManageLifetime(pCursor)
                Dim pRow As IRow = pCursor.NextRow
                pComReleaser.ManageLifetime(pRow)
                If pRow IsNot Nothing Then
                    ' A null value field comes back as DBNull, whose ToString is an empty
                    ' string. An empty result therefore means the row exists with no value,
                    ' while "default" means no row matched.
                    sParameterValue = pRow.Value(iFld_ParamValue).ToString
                End If
            End Using
        Catch ex As Exception
            ' The original exception is not attached, so a missing table, a missing field and
            ' a bad query all give the same message.
            Throw New ApplicationException(String.Format("Unable to obtain '{0}' value.", sParameterName))
        End Try

        'return the result
        Return sParameterValue

    End Function

    ''' <summary>
    ''' Sets existing NHD Processing Parameter's text value
    ''' </summary>
    ''' <param name="pFeatureWorkspace">NHD geodatabase workspace</param>
    ''' <param name="sParameterName">Parameter name</param>
    ''' <param name="sParameterValue">Parameter value</param>
    ''' <param name="bShapeFile">option to validate input workspace as shape file</param>
    ''' <returns>Parameter value as boolean (True = Success, False = Failure)</returns>
    ''' <remarks>Returns False if a given parameter name can not be found in the NHD Process Parameters table</remarks>
    Public Shared Function SetNhdParameter(ByVal pFeatureWorkspace As IFeatureWorkspace, ByVal sParameterName As String, ByVal sParameterValue As String, Optional bShapeFile As Boolean = False) As Boolean

        Dim bSetNhdParameter As Boolean = False
        Dim sName_Table As String = eusgs_Name.NHDProcessingParameters.ToString
        Dim sName_Field_ParameterValue As String = eusgs_Name.PARAMETERVALUE.ToString
        Dim sName_Field_ParameterName As String = eusgs_Name.PARAMETERNAME.ToString

        Try

            'locate the NHD Process Parameters table
            If bShapeFile = True Then
                sName_Field_ParameterName = sName_Field_ParameterName.Substring(0, 10)
                sName_Field_ParameterValue = sName_Field_ParameterValue.Substring(0, 10)
            End If
            Dim pTable As ITable = pFeatureWorkspace.OpenTable(sName_Table)

            If pTable Is Nothing Then
                Throw New NullReferenceException(String.Format("Unable to obtain table {0}", sName_Table))
            End If

            'locate field index number
            Dim iFld_ParamValue As Integer = pTable.Fields.FindField(sName_Field_ParameterValue)
            'locate the parameter name row
            Dim pQueryFilter As New QueryFilterClass
            pQueryFilter.WhereClause = String.Format("{0} = '{1}'", sName_Field_ParameterName, If(sParameterName, String.Empty).Replace("'", "''"))
            Using pComReleaser As New ComReleaser
                Dim pCursor As ICursor = pTable.Search(pQueryFilter, True)
                pComReleaser.ManageLifetime(pCursor)
                Dim pRow As IRow = pCursor.NextRow
                'update the parameter's value
                If pRow IsNot Nothing Then
                    ' Only the first row matching the name is updated; other rows with the
                    ' same name keep their old values. When no row matches, nothing is written
                    ' and False is returned.
                    pRow.Value(iFld_ParamValue) = sParameterValue
                    pRow.Store()
                    bSetNhdParameter = True
                End If
                'release resources
                COMHelper.ReleaseObject(pRow)

            End Using
        Catch ex As Exception
            ' The cause's message is included in the text, but the exception itself is not
            ' attached.
            Throw New ApplicationException(String.Format("Unable to set '{0}' value ({1}).", sParameterName, ex.Message))
        End Try

        'return the result
        Return bSetNhdParameter

    End Function


    ''' <summary>
    ''' Queries and returns a list of 'Permanent_Identifier' field values from a supplied table (pTable) and where clause (sWhereClause) parameters.
    ''' </summary>
    ''' <param name="pTable">ESRI.ArcGIS.Geodatabase.ITable object</param>
    ''' <param name="sWhereClause">where clause</param>
    ''' <returns>List of Permanent_Identifier field values  (List(Of String))</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPermIDByQuery(ByVal pTable As ITable, ByVal sWhereClause As String) As List(Of String)
        Dim pList_PermIDs As New Collections.Generic.List(Of String)
        Dim pQueryFilter As IQueryFilter = New QueryFilterClass
        Dim pRow As IRow
        Dim sTableName As String = String.Empty
        Try
            If pTable Is Nothing Then
                Throw New NullReferenceException("Input table.")
            End If
            sTableName = CType(pTable, ESRI.ArcGIS.Geodatabase.IDataset).Name
            Dim sName_Field_PermanentID As String = eusgs_Name.Permanent_Identifier.ToString()
            Dim iFldIndex_PermanentID As Integer = pTable.FindField(sName_Field_PermanentID)
            If iFldIndex_PermanentID = -1 Then
                Throw New ApplicationException(String.Format("Field {0} not exist in table {1}", sName_Field_PermanentID, sTableName))
            End If
            ' An empty or null clause leaves the filter unrestricted, so every row's
            ' identifier is returned.
            If Not String.IsNullOrEmpty(sWhereClause) Then
                pQueryFilter.WhereClause = sWhereClause
            End If

            pQueryFilter.SubFields = sName_Field_PermanentID

            Using pComReleaser As New ComReleaser
                ' A non-recycling cursor gives a separate row object per fetch, so each row is
                ' released right after its value is read.
                Dim pCursor As ICursor = pTable.Search(pQueryFilter, False)
                If pCursor IsNot Nothing Then
                    pComReleaser.ManageLifetime(pCursor)
                    pRow = pCursor.NextRow
                    While pRow IsNot Nothing
                        ' Null identifiers are added as empty strings, and duplicates are
                        ' kept, in cursor order.
                        pList_PermIDs.Add(pRow.Value(iFldIndex_PermanentID).ToString)
                        COMHelper.ReleaseObject(pRow)
                        pRow = pCursor.NextRow
                    End While
                End If
            End Using

        Catch ex As Exception
            Throw New ApplicationException(String.Format("Unable to get a list of Permanent_Identifier from table {0}", sTableName), ex)
        End Try
        Return pList_PermIDs

    End Function

    ''' <summary>
    ''' Returns a path to the nhd template geodatabase since some templates may be found within 'Alternative' directories.
    ''' </summary>
    ''' <param name="sSchemaVersion">Current schema version</param>
    ''' <returns>Path to a hard-coded NHD TemplateGdb path</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTemplatePath(ByVal sSchemaVersion As String) As String

        Dim sVersionNumber As String = String.Empty
        Dim sTemplateNumber As String = String.Empty
        Dim sPath_TemplateGdb As String = String.Empty

        Try

            'validate incoming parameters
            If String.IsNullOrEmpty(sSchemaVersion) Then
                Throw New ApplicationException("NHD Schema version {sSchemaVersion}")
            End If

            'replace periods with underscores
            sVersionNumber = String.Join("_", sSchemaVersion.Split(New Char() {"."c}))

            'format the version number
            sTemplateNumber = String.Format("{0}{1}.xml", My.Settings.NhdTemplatePath, sVersionNumber)
            ' Path.Combine returns the second part unchanged when it is rooted, so an absolute
            ' setting bypasses the assembly folder. The file's existence is not checked.
            sPath_TemplateGdb = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), sTemplateNumber)

        Catch ex As Exception
            Throw New ApplicationException("Unable to get NHD Template gdb path.", ex)
        End Try

        Return sPath_TemplateGdb

    End Function

    ''' <summary>
    ''' Based upon the specified path (sPath_Gdb) of the template, extract the schema version.
    ''' </summary>
    ''' <param name="sPath_Gdb">Template Path</param>
    ''' <returns>String</returns>
    ''' <remarks>[Example paths: *\NHD_X_X_X_Template.gdb, *\NHD_X_X_X_Template.xml and *\NHD_X_X_X.xsd]</remarks>
    Public Shared Function GetTemplateSchemaVersion(ByVal sPath_Gdb As String) As String
        Dim sNumber_Version As String = String.Empty, sNumber_Version_Alt As String = String.Empty
        Dim sNumber_Version_Result As String = String.Empty

        Try

            If String.IsNullOrEmpty(sPath_Gdb) Then
                Throw New ArgumentNullException("sPath_Gdb", "GeoDatabase Path")
            End If

            'standard template path
            Dim sName_File As String = IO.Path.GetFileName(sPath_Gdb)
            'must accomodate different schema versioning convensions...
            Dim pRegEx_NumberPeriod As New System.Text.RegularExpressions.Regex("\d+(?:\.\d+)+")
            Dim pRegEx_NumberUnderscore As New System.Text.RegularExpressions.Regex("\d+(?:_\d+)+")
            Dim pMatch_NumberPeriod As System.Text.RegularExpressions.Match = _
                pRegEx_NumberPeriod.Match(sName_File)
            Dim pMatch_NumberUnderscore As System.Text.RegularExpressions.Match = _
                pRegEx_NumberUnderscore.Match(sName_File)

            If pMatch_NumberPeriod.Success = True Then
                sNumber_Version = pMatch_NumberPeriod.Groups(0).ToString
            End If
            If pMatch_NumberUnderscore.Success = True Then
                sNumber_Version_Alt = pMatch_NumberUnderscore.Groups(0).ToString
            End If

            'validate the version number found
            If Not String.IsNullOrEmpty(sNumber_Version) Then
                sNumber_Version_Result = sNumber_Version
            Else
                sNumber_Version_Result = sNumber_Version_Alt.Replace("_", ".")
            End If

        Catch ex As Exception
            ' The original exception is not attached.
            Throw New ApplicationException(String.Format("Unable to extract the version number from file name off path '{0}'", sPath_Gdb))
        End Try

        Return sNumber_Version_Result
    End Function

    ''' <summary>
    ''' Returns the ESRI.ArcGIS.esriSystem.esriUnits value from the passed in ESRI.ArcGIS.Geometry.IGeometry object. Currently this method supports only metric and imperial units.
    ''' </summary>
    ''' <param name="pGeometry">ESRI.ArcGIS.Geometry.IGeometry object</param>
    ''' <returns>ESRI.ArcGIS.esriSystem.esriUnits object</returns>
    ''' <remarks></remarks>
    Public Shared Function GetUnits(ByVal pGeometry As ESRI.ArcGIS.Geometry.IGeometry) As ESRI.ArcGIS.esriSystem.esriUnits
        Dim pUnits As ESRI.ArcGIS.esriSystem.esriUnits
        pUnits = Nothing
        Try
            'get units
            pUnits = GetUnits(pGeometry.SpatialReference)
        Catch ex As Exception
            Throw New ApplicationException("Unable to acquire units type from target geometry.", ex)
        End Try
        Return pUnits
    End Function

    ''' <summary>
    ''' Returns the ESRI.ArcGIS.esriSystem.esriUnits value from the passed in ESRI.ArcGIS.Geometry.ISpatialReference object. Currently this method supports only metric and imperial units.
    ''' </summary>
    ''' <param name="pSpatialReference">ESRI.ArcGIS.Geometry.ISpatialReference object</param>
    ''' <returns>ESRI.ArcGIS.esriSystem.esriUnits object</returns>
    ''' <remarks></remarks>
    Public Shared Function GetUnits(ByVal pSpatialReference As ESRI.ArcGIS.Geometry.ISpatialReference) As ESRI.ArcGIS.esriSystem.esriUnits
        Dim pUnits As ESRI.ArcGIS.esriSystem.esriUnits

        pUnits = Nothing

        ' TypeOf is False for Nothing, so a null reference goes to the projected branch and
        ' fails there.
        If TypeOf pSpatialReference Is ESRI.ArcGIS.Geometry.IGeographicCoordinateSystem Then
            pUnits = esriUnits.esriDecimalDegrees
        Else
            ' Any reference that is neither geographic nor projected fails this cast. Only the
            ' four names below, in any letter case, are accepted; every other linear unit name
            ' throws.
            Select Case CType(pSpatialReference, ESRI.ArcGIS.Geometry.IProjectedCoordinateSystem). _
                CoordinateUnit.Name.ToUpper()
                Case "FEET", "FOOT"
                    pUnits = esriUnits.esriFeet
                Case "METER", "METERS"
                    pUnits = esriUnits.esriMeters
                Case Else
                    Throw New ApplicationException("Unsupported unit.")
            End Select
        End If

        Return pUnits
    End Function

    ''' <summary>
    ''' Get coordinate system of featureclass and return a ESRI.ArcGIS.esriSystem.esriUnits object. Currently this method supports only metric and imperial units.
    ''' </summary>
    ''' <param name="pFeatureClass">ESRI.ArcGIS.Geodatabase.IFeatureclass object</param>
    ''' <returns>ESRI.ArcGIS.esriSystem.esriUnits object</returns>
    ''' <remarks></remarks>
    Public Shared Function GetUnits(ByVal pFeatureClass As ESRI.ArcGIS.Geodatabase.IFeatureClass) As ESRI.ArcGIS.esriSystem.esriUnits
        Dim pUnits As ESRI.ArcGIS.esriSystem.esriUnits
        pUnits = Nothing
        Try
            ' The feature class must implement IGeoDataset for its spatial reference to be
            ' read.
            pUnits = GetUnits(CType(pFeatureClass, ESRI.ArcGIS.Geodatabase.IGeoDataset).SpatialReference)
        Catch ex As Exception
            Throw New ApplicationException(String.Format("Unable to get units from featureclass {0}.", pFeatureClass.AliasName), ex)
        End Try
        Return pUnits
    End Function

    ''' <summary>
    ''' Imports schema from an existing xml definition into the specified Workspace (pWorkspace). Returns True if the Import operation is successful.
    ''' </summary>
    ''' <param name="pWorkspace">Specified ESRI Workspace object</param>
    ''' <param name="sPath_XmlSchema">Source xml schema file path</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function ImportSchema(ByVal pWorkspace As IWorkspace, ByVal sPath_XmlSchema As String) As Boolean
        'https://support.esri.com/en/technical-article/000010834
        Dim pGdbXmlImport As IGdbXmlImport, pEnumNameMapping As IEnumNameMapping
        pGdbXmlImport = New GdbImporterClass
        pEnumNameMapping = Nothing
        Try
            'validate inputs
            If pWorkspace Is Nothing Then
                Throw New ArgumentNullException("pWorkspace", "Input Workspace")
            End If
            If String.IsNullOrEmpty(sPath_XmlSchema) Then
                Throw New ArgumentNullException("sPath_XMLSchema", "The path of the Schema's xml")
            End If
            ' GenerateNameMapping fills pEnumNameMapping through its ByRef argument with the
            ' names the XML's items will take in this workspace, so it has to run before
            ' ImportWorkspace.
            pGdbXmlImport.GenerateNameMapping(sPath_XmlSchema, pWorkspace, pEnumNameMapping)
            ' The final True imports the schema only, without any data rows the XML may hold.
            pGdbXmlImport.ImportWorkspace(sPath_XmlSchema, pEnumNameMapping, pWorkspace, True)
        Catch ex As Exception
            Throw New ApplicationException("Unable to import schema to the input workspace", ex)
        End Try
        ' Every failure throws, so True is the only value ever returned.
        Return True
    End Function

    ''' <summary>
    ''' Determines whether a geometric network can be obtained at the specified index of a network collection.
    ''' </summary>
    ''' <param name="pNetworkCollection">Network collection</param>
    ''' <param name="iIndex">Geometric network index</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function IsNetworkDataset(ByVal pNetworkCollection As INetworkCollection, ByVal iIndex As Integer) As Boolean
        Dim pGeometricNetwork As IGeometricNetwork = Nothing
        Dim bIsNetworkDataset As Boolean = False
        Try
            ' Any exception from the lookup, including an index out of range, is swallowed, so
            ' False covers both a missing network and a failed call.
            pGeometricNetwork = pNetworkCollection.GeometricNetwork(iIndex)
        Catch ex As Exception
        End Try
        If pGeometricNetwork IsNot Nothing Then
            bIsNetworkDataset = True
        End If
        Return bIsNetworkDataset
    End Function

    ''' <summary>
    ''' Checks the 'SchemaVersion' to make sure the version numbers match.
    ''' </summary>
    ''' <param name="pFeatureWorkspace_InputGdb">Input feature workspace.</param>
    ''' <param name="sPath_Template">Path to the template geodatabase.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function IsSchemaMatch(ByVal pFeatureWorkspace_InputGdb As IFeatureWorkspace, ByVal sPath_Template As String, Optional bShapeFile As Boolean = False) As Boolean

        Dim bIsSchemaMatch As Boolean = False

        Try

            'retrieve version numbers
            Dim sNumber_Version_GDB As String = (GetNhdParameter(pFeatureWorkspace_InputGdb, "SchemaVersion", bShapeFile)).Replace(" - unsupported", "")
            ' An unrecognized template file name yields an empty string, which matches only an
            ' empty stored value.
            Dim sNumber_Version_Template As String = GetTemplateSchemaVersion(sPath_Template)

            'compare version numbers
            If sNumber_Version_GDB.Equals("default") = True Then
                'already validated parameter name. Therefore, this block should never get executed.
                bIsSchemaMatch = True
            Else
                ' The comparison is exact text, so "2.3" and "2.3.0" do not match.
                bIsSchemaMatch = sNumber_Version_GDB.Equals(sNumber_Version_Template)
            End If

        Catch ex As Exception
            ' Every failure, including a missing parameters table or an empty template path,
            ' is reported as a mismatch, and the original exception is not attached.
            Throw New ApplicationException("Input schema Not matching with Template schema.")
        End Try

        Return bIsSchemaMatch

    End Function

    ''' <summary>
    ''' Returns a dictionary that contains field indexes of fields that can be matched between the union of both a source and target table.
    ''' </summary>
    ''' <param name="pTable_Source">Source table</param>
    ''' <param name="pTable_Out">Target table</param>
    ''' <param name="pHashTable_Fields">A system hash table of field names supported by the target table object</param>
    ''' <returns>Dictionary(Of Key=Source Table Field Index, Value=Target Table Field Index)</returns>
    ''' <remarks>Hashtable Key = NHDUtilities schema's field name in uppercase, Value = NHDUtilities schema's Short field name (All Caps).</remarks>
    Public Shared Function ObtainFieldIndexDictionary(ByVal pTable_Source As ITable, ByVal pTable_Out As ITable, ByVal pHashTable_Fields As Hashtable) As Collections.Generic.Dictionary(Of Integer, Integer)

        Dim pDictionary_FieldMap As Collections.Generic.Dictionary(Of Integer, Integer)
        pDictionary_FieldMap = New Collections.Generic.Dictionary(Of Integer, Integer)

        For index As Integer = 0 To pTable_Source.Fields.FieldCount - 1

            'input table
            Dim sFieldName_Source As String = pTable_Source.Fields.Field(index).Name
            ' Hashtable keys compare case-sensitively by default, so source names are
            ' upper-cased to match its keys. A missing key returns Nothing, and that field is
            ' skipped.
            Dim sFieldName_Target As String = pHashTable_Fields(sFieldName_Source.ToUpper)

            'add a mapping index for the output table in the dictionary (AFTER its initialized)
            If sFieldName_Target IsNot Nothing Then
                ' Example: source field "ReachCode" at index 3 maps through key "REACHCODE" to
                ' its target name. If that name sits at index 5 in the output table, the entry
                ' is 3 → 5. Target names absent from the output table are skipped without
                ' error.
                Dim iFieldIndex_Target As Integer = pTable_Out.Fields.FindField(sFieldName_Target)
                If iFieldIndex_Target <> -1 Then
                    ' Each source index is added at most once, so Add cannot collide, but two
                    ' source fields may map to the same target index.
                    pDictionary_FieldMap.Add(index, iFieldIndex_Target)
                End If
            End If

        Next

        Return pDictionary_FieldMap

    End Function

    ''' <summary>
    ''' Removes any embedded white space characters from a given input string and returns the result.
    ''' </summary>
    ''' <param name="sInput">String value</param>
    ''' <returns>Clean string (String)</returns>
    ''' <remarks></remarks>
    Public Shared Function RemoveWhiteSpace(ByVal sInput As String) As String
        Return New String((From x In sInput Where Not Char.IsWhiteSpace(x)).ToArray)
    End Function

    ''' <summary>
    ''' Adjusts 'dropdown list' control's drop down width space based upon the text width of its contents.
    ''' </summary>
    ''' <param name="sender">'dropdown list' control object (ComboBox)</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>courtesy: https://support.microsoft.com/en-us/help/304862/how-to-automatically-adjust-the-width-of-a-combo-box-drop-down-list</remarks>
    Public Shared Sub ResetDropdownWidth(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The (Object, EventArgs) signature lets this be attached directly as a combo box
        ' event handler.
        Try

            'validate the control item object is valid
            If sender Is Nothing OrElse _
                TypeOf (sender) IsNot Windows.Forms.ComboBox OrElse _
                CType(sender, Windows.Forms.ComboBox).Items.Count = 0 Then
                ' Anything other than a non-empty ComboBox leaves the drop-down width
                ' unchanged and raises no error.
                Exit Try
            End If

            'cast the control to its derived type {dropdown} and grab its width (end result should not shrink w/in its current default setting)
            Dim pComboBox As ComboBox = CType(sender, ComboBox)
            Dim iComboBox_Width As Integer = pComboBox.Width

            'define the amount of padded horizontal space that will be used to enable the dropdown to display its contents 
            Dim iDropDownWidth As Integer = 0
            Dim iWidth_DropDownItem As Integer
            Using pGraphic As Drawing.Graphics = pComboBox.CreateGraphics

            'examine the first item and extract the 'derived' type
            Dim oItem As Object = pComboBox.Items(0)

            If TypeOf oItem Is ObjectComboItem Then
                For Each iItem As ObjectComboItem In pComboBox.Items
                    ' MeasureString returns a fractional width. Convert.ToInt32 rounds it to
                    ' the nearest whole number, with halves going to the even number.
                    iWidth_DropDownItem = Convert.ToInt32(pGraphic.MeasureString(iItem.Text.TryTrim, pComboBox.Font).Width)
                    If iWidth_DropDownItem > iDropDownWidth Then
                        iDropDownWidth = iWidth_DropDownItem
                    End If
                Next

            ElseIf TypeOf oItem Is KeyValuePair Then
                For Each iItem As KeyValuePair In pComboBox.Items
                    iWidth_DropDownItem = Convert.ToInt32(pGraphic.MeasureString(iItem.Value.ToString.TryTrim, pComboBox.Font).Width)
                    If iWidth_DropDownItem > iDropDownWidth Then
                        iDropDownWidth = iWidth_DropDownItem
                    End If
                Next

            ElseIf TypeOf oItem Is KeyValuePair(Of Integer, String) Then
                For Each iItem As KeyValuePair(Of Integer, String) In pComboBox.Items
                    iWidth_DropDownItem = Convert.ToInt32(pGraphic.MeasureString(iItem.Value.TryTrim, pComboBox.Font).Width)
                    If iWidth_DropDownItem > iDropDownWidth Then
                        iDropDownWidth = iWidth_DropDownItem
                    End If
                Next

            ElseIf TypeOf oItem Is KeyValuePair(Of Long, String) Then
                For Each iItem As KeyValuePair(Of Long, String) In pComboBox.Items
                    iWidth_DropDownItem = Convert.ToInt32(pGraphic.MeasureString(iItem.Value.TryTrim, pComboBox.Font).Width)
                    If iWidth_DropDownItem > iDropDownWidth Then
                        iDropDownWidth = iWidth_DropDownItem
                    End If
                Next

            ElseIf TypeOf oItem Is KeyValuePair(Of String, String) Then
                For Each iItem As KeyValuePair(Of String, String) In pComboBox.Items
                    iWidth_DropDownItem = Convert.ToInt32(pGraphic.MeasureString(iItem.Value.TryTrim, pComboBox.Font).Width)
                    If iWidth_DropDownItem > iDropDownWidth Then
                        iDropDownWidth = iWidth_DropDownItem
                    End If
                Next

            ElseIf TypeOf oItem Is String Then
                For Each iItem As String In pComboBox.Items
                    iWidth_DropDownItem = Convert.ToInt32(pGraphic.MeasureString(iItem.TryTrim, pComboBox.Font).Width)
                    If iWidth_DropDownItem > iDropDownWidth Then
                        iDropDownWidth = iWidth_DropDownItem
                    End If
                Next

            End If
            End Using

            'set the combo box's drop down width, if neccessary, to include all of its contents
            If iDropDownWidth > iComboBox_Width Then
                ' Example: a 120-pixel combo box whose longest item measures 142 gets a
                ' drop-down width of 142. If the longest item measures 90, the width stays at
                ' 120, so the list never gets narrower than the control.
                iComboBox_Width = iDropDownWidth
            End If

            'set the new drop down width
            pComboBox.DropDownWidth = iComboBox_Width

        Catch ex As Exception
            Throw New ApplicationException("Unable to reset the width of a target 'dropdown list' control to accomodate the text width of its contents", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the Geodatabase path from the input type.
    ''' </summary>
    ''' <param name="spath">Input Geodatabase path</param>
    ''' <param name="pDatabaseType">Input Geodatabase type</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function ValidateDatabasePath(ByVal sPath As String, ByVal pDatabaseType As eusgs_ESRIDatabaseType) As Boolean
        Dim bSuccess As Boolean = False
        ' The validators below take this same lock again. Monitor locks are re-entrant for the
        ' thread that holds them, so the nested SyncLock does not deadlock, and only one path
        ' validation runs at a time across all threads.
        SyncLock _pLockObj
            Select Case pDatabaseType
                Case eusgs_ESRIDatabaseType.FileGeodatabase
                    bSuccess = ValidateFileGDB(sPath)
                Case eusgs_ESRIDatabaseType.Shapefile
                    bSuccess = ValidateShapefileWorkspace(sPath)
                Case eusgs_ESRIDatabaseType.PersonalGeodatabase
                    bSuccess = ValidatePersonalGDB(sPath)
                Case Else
                    ' Types without a validator are reported as invalid.
                    bSuccess = False
            End Select
        End SyncLock
        Return bSuccess
    End Function

    ''' <summary>
    ''' Validates if FileGDB path is valid and can be loaded.
    ''' </summary>
    ''' <param name="sPath">File GDB Path</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function ValidateFileGDB(ByVal sPath As String) As Boolean
        Dim bSuccess As Boolean = False
        Dim pFileGdbWorkspaceFactory As IWorkspaceFactory2 = Nothing
        SyncLock _pLockObj
            Try
                ' The path is judged by actually opening it, and the opened workspace is
                ' discarded. A failed TryCast or any open failure ends in the bare Catch and
                ' returns False.
                pFileGdbWorkspaceFactory = TryCast(CreateObject("esriDataSourcesGDB.FileGDBWorkspaceFactory"), IWorkspaceFactory2)
                pFileGdbWorkspaceFactory.OpenFromFile(sPath, 0)
                bSuccess = True
            Catch
                bSuccess = False
            Finally
                If pFileGdbWorkspaceFactory IsNot Nothing Then
                    ' The factory is released whether or not the open succeeded.
                    COMHelper.DisposeObject(pFileGdbWorkspaceFactory)
                End If
            End Try
        End SyncLock
        Return bSuccess
    End Function

    ''' <summary>
    ''' Validates if the Personal GDB Path is valid and can be loaded. 
    ''' </summary>
    ''' <param name="sPath">Personal GDB Path</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Shared Function ValidatePersonalGDB(ByVal sPath As String) As Boolean
        Dim bSuccess As Boolean = False
        Dim pPersonalGdbWorkspaceFactory As IWorkspaceFactory2 = Nothing
        SyncLock _pLockObj
            Try
                ' This uses the same approach as ValidateFileGDB with the personal geodatabase
                ' factory; any failure returns False.
                pPersonalGdbWorkspaceFactory = TryCast(CreateObject("esriDataSourcesGDB.AccessWorkspaceFactory"), IWorkspaceFactory2)
                pPersonalGdbWorkspaceFactory.OpenFromFile(sPath, 0)
                bSuccess = True
            Catch ex As Exception
                bSuccess = False
            Finally
                If pPersonalGdbWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pPersonalGdbWorkspaceFactory)
                End If
            End Try
        End SyncLock
        Return bSuccess
    End Function
    ''' <summary>
    ''' Validates if the Shapefile Workspace path is valid and can be loaded. 
    ''' </summary>
    ''' <param name="sPath">Shapefile Workspace path</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Shared Function ValidateShapefileWorkspace(ByVal sPath As String) As Boolean
        Dim bSuccess As Boolean = False
        Dim pShpWorkspaceFactory As IWorkspaceFactory2 = Nothing
        SyncLock _pLockObj
            Try
                ' This uses the same approach as ValidateFileGDB with the shapefile factory;
                ' any failure returns False.
                pShpWorkspaceFactory = TryCast(CreateObject("esriDataSourcesFile.ShapefileWorkspaceFactory"), IWorkspaceFactory2)
                pShpWorkspaceFactory.OpenFromFile(sPath, 0)
                bSuccess = True
            Catch
                bSuccess = False
            Finally
                If pShpWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pShpWorkspaceFactory)
                End If
            End Try
        End SyncLock
        Return bSuccess
    End Function

#End Region

End Class
