' Exports a personal (.mdb) or file geodatabase into a folder tree of shapefiles, dBASE tables and
' .met text files. ExportToShapefile is the entry point. It opens the input workspace, sets the
' output folder and log in module fields, then walks feature datasets and standalone tables. It
' hands Hydrography classes to ExportHydroFC, WBD classes to ExportWBDDataset, HydrologicUnits
' classes to ExportHydroUnitsFeatureClass and tables to ExportTable, and ends with CreateMetFiles.
' The workers read that shared state, so they only work once ExportToShapefile has set it; each
' traps its own exceptions and raises a shared error flag, so one failed class does not stop the
' rest but turns the overall result into False. In the row-copy loops, coded domain values are
' written as their descriptions by GetOutputValue, and any value left undecoded marks the output
' schema version as unsupported.
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesGDB
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities


Module ShapefileExportModule

    ''' <summary>
    ''' Cleared at the start of each run and set True by any worker's Catch block; ExportToShapefile
    ''' returns False whenever it is set.
    ''' </summary>
    Private _bErrorsEncountered As Boolean

    ''' <summary>
    ''' Input workspace opened by ExportToShapefile; every worker opens its source classes and
    ''' tables from it, and it is disposed in ExportToShapefile's Finally block.
    ''' </summary>
    Private _pFeatureWorkspace_In As IFeatureWorkspace

    ''' <summary>
    ''' Created fresh for each run; only CreateMetFiles reads it, for the metadata and citation
    ''' field lists.
    ''' </summary>
    Private _pProjectConfiguration As ProjectConfiguration

    ''' <summary>
    ''' Output root, always ending in a backslash so subfolder names such as hydrography and
    ''' metadata can be appended directly.
    ''' </summary>
    Private _sOutputDir As String

    ''' <summary>
    ''' Key field that links each NHDMetadata row to its NHDSourceCitation rows in CreateMetFiles.
    ''' </summary>
    Private Const _sFIELDNAME_META_PROCESSID As String = "META_PROCESSID"
    Private Const _sTABLENAME_NHDMETADATA As String = "NHDMetadata"
    Private Const _sTABLENAME_NHDSOURCECITATION As String = "NHDSourceCitation"

    ''' <summary>
    ''' Set by GetOutputValue when a coded value had no matching domain entry; reset at the start of
    ''' each run and checked after CreateMetFiles to tag the schema version.
    ''' </summary>
    Private Property DomainBypassed As Boolean
    ''' <summary>
    ''' Logger created per run in ExportToShapefile and closed in its Finally block; workers log
    ''' through it, so they rely on a run being in progress.
    ''' </summary>
    Private Property Log As log4net.ILog


    ''' <summary>
    ''' Replaces any attribute index named Idx_&lt;field&gt;, matched without regard to case, with a
    ''' new single-field index of that name. The old index is dropped before the field is checked,
    ''' so a missing field leaves the table with no such index and only logs a message. Called on
    ''' the exported NHDFlowline shapefile for REACHCODE.
    ''' </summary>
    Public Sub AddIndex(ByRef pTable As ITable, ByRef strFieldName As String)

        Dim pIndexes As IIndexes

        pIndexes = pTable.Indexes
        If Not pIndexes Is Nothing Then

            Dim pAttributeIndex As IIndex
            pAttributeIndex = Nothing

            ' If several indexes match, the last one found is the one deleted.
            For lIndexCount As Short = 0 To pIndexes.IndexCount - 1
                If UCase(pIndexes.Index(lIndexCount).Name) = UCase("Idx_" & strFieldName) Then
                    pAttributeIndex = pIndexes.Index(lIndexCount)
                End If
            Next

            If Not pAttributeIndex Is Nothing Then
                pTable.DeleteIndex(pAttributeIndex)
            End If

        End If

        Dim pFields As IFields
        Dim pFieldsEdit As IFieldsEdit

        ' A one-element field collection is what IIndexEdit.Fields takes for a single-column
        ' index; FieldCount is set first so Field(0) can be assigned.
        pFields = New Fields
        pFieldsEdit = pFields
        pFieldsEdit.FieldCount = 1

        Dim findex As Integer

        findex = pTable.FindField(strFieldName)

        ' FindField returns -1 when the field is absent, and the method returns without adding an
        ' index.
        If findex = -1 Then
            SessionHandler.Log("   Add index failed for field " _
                           & String.Format("{0}", strFieldName) & ": field does not exist",
                           LogLevel.Information, Log, Nothing)
            Return
        End If

        Dim pField As IField
        pField = pTable.Fields.Field(findex)
        pFieldsEdit.Field(0) = pField

        Dim pIndex As IIndex
        Dim pIndexEdit As IIndexEdit


        pIndex = New Index
        pIndexEdit = pIndex
        With pIndexEdit
            .Fields = pFields
            ' The name follows the Idx_<field> pattern searched for above, so a second call
            ' replaces the index instead of adding a duplicate.
            .Name = "Idx_" & strFieldName
        End With

        pTable.AddIndex(pIndex)

        pFields = Nothing
        pFieldsEdit = Nothing
        pField = Nothing
        pIndex = Nothing
        pIndexEdit = Nothing

    End Sub

    ''' <summary>
    ''' Appends a field to the output schema under a name cut to 10 characters, the dBASE limit for
    ''' shapefile field names. It records source name to output name in pFieldsHashTable so callers
    ''' can later map source fields to output fields. Name and alias are both set to the shortened
    ''' name.
    ''' </summary>
    Private Sub AddField(ByRef pFieldsEdit As IFieldsEdit,
                         ByRef sFieldName As Object,
                         ByRef FieldType As esriFieldType,
                         ByRef iLength As Long,
                         ByRef pFieldsHashTable As Hashtable,
                         Optional ByRef iPrecision As Short = 0,
                         Optional ByRef iScale As Short = 0)

        Dim pField As IField
        Dim pFieldEdit As IFieldEdit
        Dim sNewFieldName As String

        ' The untruncated name, as passed in, becomes the hash-table key.
        sNewFieldName = CStr(sFieldName)
        sFieldName = Left(sFieldName, 10)
        'mod below to handle duplicate field names due to truncation
        If pFieldsHashTable.ContainsValue(sFieldName) Then
            Dim dupeNum As Short = 1
            sFieldName = Left(sFieldName, 8) & "_" & dupeNum
            Do While (pFieldsHashTable.ContainsValue(sFieldName))
                dupeNum += 1
                sFieldName = Left(sFieldName, 8) & "_" & dupeNum
            Loop
        End If
        ' Hashtable.Add throws if the same source name is passed twice for one table.
        pFieldsHashTable.Add(sNewFieldName, sFieldName)

        pField = New Field
        pFieldEdit = pField
        With pFieldEdit
            .AliasName = sFieldName
            .Length = iLength
            .Name = sFieldName
            .Precision = iPrecision
            .Scale = iScale
            .Type = FieldType
        End With

        pFieldsEdit.AddField(pField)

    End Sub

    ''' <summary>
    ''' Runs the whole export for the geodatabase at sPath_InputGdb and returns True only if no
    ''' worker raised the error flag. bDomainBypass is written back as True when any coded value was
    ''' exported undecoded; otherwise the caller's value is left as it was.
    ''' </summary>
    Public Function ExportToShapefile(ByRef sPath_InputGdb As String,
                                      Optional ByRef bDomainBypass As Boolean = False) As Boolean
        Try
            ' Module state carries over between calls, so both flags are cleared before any worker
            ' runs.
            DomainBypassed = False
            _bErrorsEncountered = False

            ' The log file is named after the input's file name without extension, e.g. Sample.gdb
            ' logs to Sample.log.
            Dim sLogFile = $"{System.IO.Path.GetFileNameWithoutExtension(sPath_InputGdb)}.log"
            Log = SessionHandler.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType, log4net.Core.Level.All, sLogFile)
            SessionHandler.LogInfo($"--Start: Shapefile Export version {System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()}", Log)

            _pProjectConfiguration = New ProjectConfiguration

            Dim pWorkspaceFactory As IWorkspaceFactory

            ' The last three characters pick the workspace type: a path ending in mdb, in any
            ' case, opens as a personal geodatabase, and anything else as a file geodatabase.
            If UCase(Mid(sPath_InputGdb, Len(sPath_InputGdb) - 2)) = "MDB" Then
                pWorkspaceFactory = New AccessWorkspaceFactory
            Else
                pWorkspaceFactory = New FileGDBWorkspaceFactory
            End If

            Dim pWorkspace As IWorkspace
            pWorkspace = pWorkspaceFactory.OpenFromFile(sPath_InputGdb, 0)
            _pFeatureWorkspace_In = pWorkspace

            Dim sInputGDBName() As String
            ' Turns forward slashes into backslashes, takes the last path segment and keeps the
            ' text before its first dot; e.g. C:/data/Sub_01.gdb gives Sub_01, which names the
            ' output folder under the NHD_SHPEXPORT_OUTPUT environment variable.
            sInputGDBName = Split(sPath_InputGdb.Replace("/", "\"), "\", , CompareMethod.Binary)
            sInputGDBName = Split(sInputGDBName(UBound(sInputGDBName)), ".", , CompareMethod.Binary)

            _sOutputDir = Environ("NHD_SHPEXPORT_OUTPUT") & "\" & sInputGDBName(0) & "\"

            ' An existing output folder is deleted with all its contents, so each run starts from
            ' an empty tree; the delete path is the same folder without the trailing backslash.
            If System.IO.Directory.Exists(_sOutputDir) Then
                System.IO.Directory.Delete($"{Environ("NHD_SHPEXPORT_OUTPUT")}\{sInputGDBName(0)}", True)
            End If

            System.IO.Directory.CreateDirectory(_sOutputDir)
            ' hydrography and metadata are always created; WBD and hydrologicunits only when those
            ' feature datasets are found below.
            System.IO.Directory.CreateDirectory(_sOutputDir & "hydrography")
            System.IO.Directory.CreateDirectory(_sOutputDir & "metadata")

            Dim pEnumDatasetName As IEnumDatasetName
            Dim pDatasetName As IDatasetName
            Dim pSubEnumDatasetName As IEnumDatasetName

            ' Feature datasets are matched by name without regard to case; any other feature
            ' dataset is skipped.
            pEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureDataset)

            pDatasetName = pEnumDatasetName.Next

            Do While Not (pDatasetName Is Nothing)

                If UCase(pDatasetName.Name) = "HYDROGRAPHY" Then

                    ' The inner loop reuses pDatasetName; it ends as Nothing and is refilled from
                    ' the outer enumerator at the bottom, so the outer walk continues.
                    pSubEnumDatasetName = pDatasetName.SubsetNames

                    pDatasetName = pSubEnumDatasetName.Next

                    Do Until pDatasetName Is Nothing

                        ' Classes whose names start with HYDRO_NET, compared with exact case, are
                        ' not exported.
                        If Left(pDatasetName.Name, 9) <> "HYDRO_NET" Then
                            ExportHydroFC(pDatasetName.Name)
                        End If

                        pDatasetName = pSubEnumDatasetName.Next

                    Loop

                ElseIf UCase(pDatasetName.Name) = "WBD" Then

                    System.IO.Directory.CreateDirectory(_sOutputDir & "WBD")

                    ExportWBDDatasets(pDatasetName)

                ElseIf UCase(pDatasetName.Name) = "HYDROLOGICUNITS" Then

                    System.IO.Directory.CreateDirectory(_sOutputDir & "hydrologicunits")

                    pSubEnumDatasetName = pDatasetName.SubsetNames

                    pDatasetName = pSubEnumDatasetName.Next
                    Do Until pDatasetName Is Nothing

                        ' Every class in HydrologicUnits is exported, with no HYDRO_NET filter.
                        ExportHydroUnitsFeatureClass(pDatasetName.Name)


                        pDatasetName = pSubEnumDatasetName.Next

                    Loop

                End If

                pDatasetName = pEnumDatasetName.Next

            Loop

            ' Standalone tables go to the output root as dBASE tables, again skipping names that
            ' start with HYDRO_NET.
            pEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTTable)

            pDatasetName = pEnumDatasetName.Next

            Do While Not (pDatasetName Is Nothing)

                If Left(pDatasetName.Name, 9) <> "HYDRO_NET" Then
                    ExportTable(pDatasetName.Name)
                End If

                pDatasetName = pEnumDatasetName.Next

            Loop

            ' Runs after all exports and reads NHDMetadata and NHDSourceCitation from the input
            ' workspace, not from the exported copies.
            CreateMetFiles()

            ' When any value bypassed its domain, the output root is reopened as a shapefile
            ' workspace and its SchemaVersion parameter gets " - unsupported" appended. This
            ' happens once: a value that already contains unsupported is left alone.
            If DomainBypassed Then
                Dim pShapefileWorkspaceFactory As IWorkspaceFactory = New ShapefileWorkspaceFactory
                Dim workspace_out As IFeatureWorkspace = pShapefileWorkspaceFactory.OpenFromFile(_sOutputDir, 0)
                Dim schemaVersion = UtilityHelper.GetNhdParameter(workspace_out, "SchemaVersion", True)
                If Not schemaVersion.Contains("unsupported") Then
                    If UtilityHelper.SetNhdParameter(workspace_out, "SchemaVersion", $"{schemaVersion} - unsupported", True) Then
                        SessionHandler.LogInfo("ALERT! - Unsupported domain value(s) applied to output data.  " &
                            $"Data schema flagged as '{schemaVersion} - unsupported'!", Log)
                    End If
                End If
                bDomainBypass = DomainBypassed
                COMHelper.ReleaseObject(workspace_out)
            End If

            ' Errors trapped inside the workers surface here as a False result even though no
            ' exception reached this method.
            If _bErrorsEncountered Then
                SessionHandler.LogInfo("--End: Shapefile Export: FAILED", Log)
                Return False
            Else
                SessionHandler.LogInfo("--End: Shapefile Export: Completed Successfully", Log)
                Return True
            End If

        Catch ex As Exception

            ' Only failures outside the workers' own handlers land here, such as opening the input
            ' or creating the output folders.
            _bErrorsEncountered = True

            SessionHandler.Log("Shapefile Export Error", LogLevel.Error, Log, ex)

            Return False

        Finally
            ' The input workspace is released however the run ends, and the log session is closed
            ' after all worker logging is done.
            If Not _pFeatureWorkspace_In Is Nothing Then COMHelper.DisposeObject(_pFeatureWorkspace_In)

            SessionHandler.CloseSession(Log)

        End Try

    End Function

    ''' <summary>
    ''' Exports every feature class in the given WBD feature dataset, by name, through
    ''' ExportWBDDataset; pDatasetName is reused as the enumeration variable.
    ''' </summary>
    Public Sub ExportWBDDatasets(ByVal pDatasetName As IDatasetName)
        'multiple datasets should exist WBD dataset
        Dim pEnumDatasetName As IEnumDatasetName
        pEnumDatasetName = pDatasetName.SubsetNames

        pDatasetName = pEnumDatasetName.Next

        Do Until pDatasetName Is Nothing
            ExportWBDDataset(pDatasetName.Name)
            pDatasetName = pEnumDatasetName.Next
        Loop

    End Sub

    ''' <summary>
    ''' Copies one WBD feature class into a new shapefile in the WBD folder, named after the source
    ''' alias. The schema is a 2D SHAPE field with the source geometry type and spatial reference, a
    ''' non-nullable FID object-id field, and one field per editable source field. Fields with any
    ''' domain become text fields as wide as the longest domain name. Features are then copied one
    ''' by one, with GetOutputValue decoding coded values.
    ''' </summary>
    Public Sub ExportWBDDataset(ByVal sName_FeatureClass_Source As String)

        Dim lIndex_Fields_Source As Short
        Dim pFeatureClass_Out As IFeatureClass
        Dim pFeatureBuffer As IFeatureBuffer
        Dim pFeatureCursor_In As IFeatureCursor
        Dim pFeatureCursor_Out As IFeatureCursor
        Dim pFields As IFields
        Dim pFields_Source As IFields
        Dim pFieldsEdit As IFieldsEdit
        Dim pFieldEdit As IFieldEdit
        Dim pFeatureWorkspace As IFeatureWorkspace

        Dim pGeometryDef As IGeometryDef
        Dim pGeometryDefEdit As IGeometryDefEdit
        pGeometryDef = New GeometryDef
        pGeometryDefEdit = pGeometryDef

        Dim pWorkspaceFactory As IWorkspaceFactory
        pWorkspaceFactory = New ShapefileWorkspaceFactory

        Dim sMessage As String
        sMessage = "ExportWBDDataset "
        Dim pFeatureClass_Source As IFeatureClass
        Dim sAlias_FeatureClass_Source As String

        Dim sWBDDir As String = "WBD"

        Const sFIELDNAME_OID As String = "FID"
        Const sFIELDNAME_SHAPE As String = "SHAPE"


        Dim pField_Source As IField

        Dim pSpatialReference As ISpatialReference

        Try

            pFeatureClass_Source = _pFeatureWorkspace_In.OpenFeatureClass(sName_FeatureClass_Source)
            sAlias_FeatureClass_Source = pFeatureClass_Source.AliasName
            sMessage = sAlias_FeatureClass_Source & ": "

            Dim pGeoDataset As IGeoDataset
            pGeoDataset = pFeatureClass_Source
            ' The output reuses the source spatial reference so the copied shapes keep their
            ' coordinate system.
            pSpatialReference = pGeoDataset.SpatialReference

            pFields_Source = pFeatureClass_Source.Fields

            pFeatureWorkspace = pWorkspaceFactory.OpenFromFile(_sOutputDir & sWBDDir & "\", 0)

            pFields = New Fields
            pFieldsEdit = pFields


            pField_Source = New Field
            pFieldEdit = pField_Source
            With pFieldEdit
                .Name = sFIELDNAME_SHAPE
                .Type = esriFieldType.esriFieldTypeGeometry
            End With

            With pGeometryDefEdit
                .GeometryType = pFeatureClass_Source.ShapeType
                ' Z values are not kept in the output geometry definition.
                .HasZ = False
                .SpatialReference = pSpatialReference
            End With

            pFieldEdit.GeometryDef = pGeometryDef
            pFieldsEdit.AddField(pField_Source)


            pField_Source = New Field
            pFieldEdit = pField_Source
            With pFieldEdit
                .IsNullable = False
                .Name = sFIELDNAME_OID
                .Type = esriFieldType.esriFieldTypeOID
            End With

            pFieldsEdit.AddField(pField_Source)

            Dim pHashTable As Hashtable
            pHashTable = New Hashtable
            pHashTable.Clear()

            For lIndex_Fields_Source = 0 To (pFields_Source.FieldCount - 1)

                pField_Source = pFields_Source.Field(lIndex_Fields_Source)

                ' Non-editable fields such as the object id get no output field, and SHAPE was
                ' already added above.
                If pFields_Source.Field(lIndex_Fields_Source).Editable _
                    And UCase(pField_Source.Name) <> sFIELDNAME_SHAPE Then

                    'This hanldles the field mapping to domain value lookup 
                    'tables  that are now new OCTOBER 2007
                    If Not (pField_Source.Domain Is Nothing) Then

                        ' Any domain type goes through GetDomainLength, which reads it as a coded
                        ' value domain.
                        AddField(pFieldsEdit,
                                    pField_Source.Name,
                                    esriFieldType.esriFieldTypeString,
                                    GetDomainLength(pField_Source.Domain),
                                    pHashTable)

                    Else

                        AddField(pFieldsEdit,
                            pField_Source.Name,
                            pField_Source.Type,
                            pField_Source.Length,
                            pHashTable,
                            pField_Source.Precision,
                            pField_Source.Scale)

                    End If


                End If

            Next

            ' The shapefile is named after the source alias rather than its table name, with no
            ' class IDs or configuration keyword.
            pFeatureClass_Out = pFeatureWorkspace.CreateFeatureClass(sAlias_FeatureClass_Source,
                                                                     pFields,
                                                                     Nothing,
                                                                     Nothing,
                                                                     esriFeatureType.esriFTSimple,
                                                                     sFIELDNAME_SHAPE,
                                                                     "")

            ' Maps each source field index to the output field found under the source name's first
            ' 10 characters. Fields absent from the output, such as the object id, map to -1; the
            ' copy loop never reads them because it skips non-editable fields.
            Dim nIndex_Out As New Dictionary(Of Integer, Integer)

            For lIndex_Fields_Source = 0 To pFeatureClass_Source.Fields.FieldCount - 1

                Dim pField_Old As IField
                pField_Old = pFeatureClass_Source.Fields.Field(lIndex_Fields_Source)
                Dim sFieldName_New As String
                sFieldName_New = Left(pField_Old.Name, 10)
                Dim lIndex_New As Integer
                lIndex_New = pFeatureClass_Out.Fields.FindField(sFieldName_New)
                nIndex_Out.Add(lIndex_Fields_Source, lIndex_New)
            Next

            Dim pComReleaser As ComReleaser
            pComReleaser = New ComReleaser

            Try
                ' The non-recycling search cursor and buffered insert cursor are handed to the
                ' ComReleaser so both are released even if copying fails.
                pFeatureCursor_In = pFeatureClass_Source.Search(Nothing, False)
                pComReleaser.ManageLifetime(pFeatureCursor_In)

                pFeatureCursor_Out = pFeatureClass_Out.Insert(True)
                pComReleaser.ManageLifetime(pFeatureCursor_Out)

                Dim pFeature As IFeature

                pFeature = pFeatureCursor_In.NextFeature

                Dim itemCount As Integer = 0
                ' sMessage tracks the current OID so the error log names the feature being copied
                ' when a failure happens.
                Do While Not (pFeature Is Nothing)

                    sMessage = sAlias_FeatureClass_Source & " feature OID: " & pFeature.OID.ToString
                    ' A new buffer for each feature keeps values from the previous feature out of
                    ' fields that are null in this one.
                    pFeatureBuffer = pFeatureClass_Out.CreateFeatureBuffer
                    pFeatureBuffer.Shape = pFeature.Shape

                    For lIndex_Fields_Source = 0 To (pFields_Source.FieldCount - 1)

                        Dim pField_New As IField
                        pField_New = pFields_Source.Field(lIndex_Fields_Source)

                        Dim pValue_Source As Object
                        pValue_Source = pFeature.Value(lIndex_Fields_Source)

                        ' Null source values are skipped, leaving that field of the fresh buffer
                        ' unset.
                        If pField_New.Editable AndAlso
                            Not String.Equals(pField_New.Name, sFIELDNAME_SHAPE, StringComparison.OrdinalIgnoreCase) AndAlso
                            Not IsDBNull(pValue_Source) Then

                            Dim lIndex_Fields_Out As Integer
                            lIndex_Fields_Out = nIndex_Out.Item(lIndex_Fields_Source)

                            Dim sFieldName_Out As String
                            sFieldName_Out = pFeatureClass_Out.Fields.Field(lIndex_Fields_Out).Name

                            pFeatureBuffer.Value(lIndex_Fields_Out) = GetOutputValue(pFeatureClass_Out.AliasName,
                                                                                     pFeatureClass_Source.AliasName,
                                                                                     pField_New,
                                                                                     pValue_Source,
                                                                                     sFieldName_Out,
                                                                                     pFeature.OID)

                        End If

                    Next

                    pFeatureCursor_Out.InsertFeature(pFeatureBuffer)

                    itemCount += 1
                    If itemCount Mod 5000 = 0 Then
                        ' Tell the Workspace buffer manager to flush so it doesn't run into out-of-memory errors,
                        ' especially a problem with the FileGDB format.
                        pFeatureCursor_Out.Flush()
                    End If

                    ' Each feature and buffer is released as soon as it has been used.
                    COMHelper.ReleaseObject(pFeature)
                    COMHelper.ReleaseObject(pFeatureBuffer)
                    pFeature = pFeatureCursor_In.NextFeature

                Loop
                ' workaround any final features that may be in the buffer that didn't fill the buffer
                pFeatureCursor_Out.Flush()

            Finally
                pComReleaser.Dispose()
            End Try

        Catch ex As Exception

            ' The error message carries the class alias and last OID, but the exception itself is
            ' not passed to the log.
            _bErrorsEncountered = True
            SessionHandler.Log($"Error exporting WBD Dataset ('{sMessage}')", LogLevel.Error, Log, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Wraps sString so lines run about iInterval characters, breaking at a space and starting each
    ''' new line with CR LF plus sTab. The trimmed, wrapped text is both returned and written back
    ''' into the caller's variable. At each interval it finds the nearest spaces before and after
    ''' the scan position. It breaks at the earlier space if the position lies in the first half of
    ''' the word between them, otherwise at the later space. Wrapping stops once no space follows
    ''' the scan position, so the tail is left unbroken.
    ''' </summary>
    Public Function LineWrap(ByRef sString As String,
                             ByRef iInterval As Short,
                             ByRef sTab As String) As String


        sString = Trim(sString)

        Dim iCharacterIndex As Integer
        Dim iCount As Integer

        Dim iLengthOfString As Integer
        iLengthOfString = Len(sString)

        Dim iSpaceBeforeIntervalIndex As Integer
        Dim iSpaceAfterIntervalIndex As Integer
        Dim iSpaceDistanceFromIntervalIndex As Integer
        Dim lDistanceFromIntervalToOriginalIntervalPosition As Integer

        Dim hMidDistance As Short


        Try

            ' iCharacterIndex starts at 0 while Mid is 1-based, so the first break check happens
            ' when the scan reaches character iInterval.
            While (iCharacterIndex < iLengthOfString)

                Try


                    If iCount = iInterval Then

                        iCount = 0

                        'walk backwards including the the start of this subroutine and find the last white space to insert the carriage return
                        For iSpaceBeforeIntervalIndex = iCharacterIndex To 1 Step -1
                            If Mid(sString, iSpaceBeforeIntervalIndex, 1) = " " Then Exit For

                        Next

                        ' Searches forward from the same position; if no space is found the loop
                        ' leaves the index one past the end, which ends the wrapping below.
                        For iSpaceAfterIntervalIndex = iCharacterIndex To iLengthOfString

                            If Mid(sString, iSpaceAfterIntervalIndex, 1) = " " Then Exit For

                        Next

                        ' Width of the word between the two spaces and how far into it the scan
                        ' position lies. E.g. in "aaaa bbbbbbbb cc" with interval 10, the spaces
                        ' are at 5 and 14, the width is 7, the offset 4 and the midpoint
                        ' CShort(3.5) = 4. Since 4 < 4 fails, the break goes after the space at
                        ' 14.
                        iSpaceDistanceFromIntervalIndex = (iSpaceAfterIntervalIndex - 1) - (iSpaceBeforeIntervalIndex + 1)

                        lDistanceFromIntervalToOriginalIntervalPosition = iCharacterIndex - (iSpaceBeforeIntervalIndex + 1)

                        hMidDistance = CShort(iSpaceDistanceFromIntervalIndex / 2)

                        If iSpaceAfterIntervalIndex > Len(sString) Then Exit While

                        If ((lDistanceFromIntervalToOriginalIntervalPosition < hMidDistance)) Then
                            ' The chosen space stays at the end of its line, and leading spaces of
                            ' the remainder are trimmed before the tab is added.
                            sString = Left(sString, iSpaceBeforeIntervalIndex) & _
                                     vbCrLf & sTab & LTrim(Right(sString, iLengthOfString - iSpaceBeforeIntervalIndex))
                        Else
                            sString = Left(sString, iSpaceAfterIntervalIndex) & _
                                      vbCrLf & sTab & LTrim(Right(sString, iLengthOfString - iSpaceAfterIntervalIndex))
                        End If

                        ' The string grew, so the loop bound is refreshed.
                        iLengthOfString = Len(sString)


                    End If

                    iCount = iCount + 1

                    ' The count restarts whenever the scan lands on a CR LF pair, so an inserted
                    ' break lying ahead of the scan starts the next interval.
                    If iCharacterIndex > 0 Then If Mid(sString, iCharacterIndex, 2) = vbCrLf Then iCount = 0

                    iCharacterIndex = iCharacterIndex + 1

                Catch ex As Exception

                    ' Failures are wrapped twice: here without a message, then by the outer
                    ' handler with the text being wrapped.
                    Throw New ApplicationException("", ex)

                End Try

            End While

            Return sString

        Catch ex As Exception

            Throw New ApplicationException(
                $"Unable to create a line wrap string for {sString}", ex)

        End Try

    End Function

    ''' <summary>
    ''' Writes one .met text file per NHDMetadata row into the metadata folder, named by the row's
    ''' object id. It covers each configured metadata field, then each configured field of the
    ''' NHDSourceCitation rows that share the row's META_PROCESSID. Only values longer than 254
    ''' characters, the most a shapefile text field holds, are written, as the field name followed
    ''' by the tab-indented value wrapped at 80 characters. Field lists come from the project
    ''' configuration's default application tables and are resolved to indexes once, before any rows
    ''' are read.
    ''' </summary>
    Private Sub CreateMetFiles()

        Dim iIndex_MetadataField As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
        Dim iIndex_CitationsField As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)

        Dim pOutFileWriter As System.IO.StreamWriter

        Dim pCursor_Metadata As ICursor
        Dim pCursor_Citations As ICursor
        Dim pRow_Metadata As IRow
        Dim pRow_Citations As IRow

        Dim sPath_Out_Met As String
        Dim pTable_Metadata As ITable
        Dim pTable_Citation As ITable

        sPath_Out_Met = _sOutputDir & "metadata\"

        Try

            pTable_Metadata = _pFeatureWorkspace_In.OpenTable(_sTABLENAME_NHDMETADATA)

            pTable_Citation = _pFeatureWorkspace_In.OpenTable(_sTABLENAME_NHDSOURCECITATION)

            Dim pApplicationTable As Configuration.ApplicationTable = Nothing
            Dim pCitationApplicationTable As Configuration.ApplicationTable = Nothing

            pApplicationTable = _pProjectConfiguration.GetApplicationTable(_sTABLENAME_NHDMETADATA, "default")
            pCitationApplicationTable = _pProjectConfiguration.GetApplicationTable(_sTABLENAME_NHDSOURCECITATION, "default")

            ' Key fields are included alongside the metadata fields; the META_PROCESSID lookup
            ' below searches this map.
            iIndex_MetadataField = UtilityHelper.GetFieldIndex(pTable_Metadata,
                                                                pApplicationTable.List_KeyFields,
                                                                pApplicationTable.List_MetadataFields)

            iIndex_CitationsField = UtilityHelper.GetFieldIndex(pTable_Citation,
                                                                pCitationApplicationTable.List_MetadataFields)

            Dim pComReleaser As ComReleaser
            pComReleaser = New ComReleaser

            Try

                pCursor_Metadata = pTable_Metadata.Search(Nothing, False)
                pComReleaser.ManageLifetime(pCursor_Metadata)

                pRow_Metadata = pCursor_Metadata.NextRow

                Do Until pRow_Metadata Is Nothing

                    Dim sOutPath_Metadata As String
                    sOutPath_Metadata = sPath_Out_Met & CStr(pRow_Metadata.OID) & ".met"
                    ' CreateText overwrites any existing file of the same name.
                    pOutFileWriter = System.IO.File.CreateText(sOutPath_Metadata)

                    For Each field In iIndex_MetadataField

                        Dim sFieldName As String

                        sFieldName = field.Key

                        Dim iIndex As Integer
                        iIndex = field.Value

                        Dim pValue As Object
                        pValue = pRow_Metadata.Value(iIndex)

                        ' DBNull gives an empty string here, so it can never pass the
                        ' 254-character test that follows.
                        Dim sValue As String = pValue.ToString()

                        If (Not IsDBNull(pValue)) AndAlso (sValue.Length > 254) Then

                            pOutFileWriter.WriteLine($"{sFieldName}:")
                            pOutFileWriter.WriteLine(vbTab & LineWrap(sValue, 80, vbTab))

                        End If

                    Next

                    Dim pFilter_Citation As IQueryFilter
                    pFilter_Citation = New QueryFilter

                    Dim iKey_Index As Integer
                    ' Found by case-insensitive name; if the map has no such key, FirstOrDefault
                    ' yields a default pair and field index 0 is read instead.
                    iKey_Index = iIndex_MetadataField.FirstOrDefault(Function(x) String.Compare(x.Key, _sFIELDNAME_META_PROCESSID, StringComparison.OrdinalIgnoreCase) = 0).Value
                    Dim KeyValue As String = pRow_Metadata.Value(iKey_Index).ToString()

                    ' Apostrophes in the key are doubled so it stays one quoted SQL literal; e.g.
                    ' ab'c becomes 'ab''c'.
                    pFilter_Citation.WhereClause = $"{_sFIELDNAME_META_PROCESSID} = '{KeyValue.Replace("'", "''")}'"

                    pCursor_Citations = pTable_Citation.Search(pFilter_Citation, False)
                    ' Each per-row citation cursor joins the same ComReleaser, so all of them are
                    ' released together when the outer loop ends.
                    pComReleaser.ManageLifetime(pCursor_Citations)

                    pRow_Citations = pCursor_Citations.NextRow

                    ' Citation values go into the same file as the metadata row they belong to,
                    ' after that row's own fields.
                    Do Until pRow_Citations Is Nothing

                        For Each field In iIndex_CitationsField

                            Dim sFieldName As String

                            sFieldName = field.Key

                            Dim iIndex As Integer
                            iIndex = field.Value

                            Dim pValue As Object
                            pValue = pRow_Citations.Value(iIndex)

                            Dim sValue As String = pValue.ToString()

                            If (Not IsDBNull(pValue)) AndAlso (sValue.Length > 254) Then

                                pOutFileWriter.WriteLine($"{ sFieldName }:")
                                pOutFileWriter.WriteLine(vbTab & LineWrap(sValue, 80, vbTab))

                            End If

                        Next

                        COMHelper.ReleaseObject(pRow_Citations)
                        pRow_Citations = pCursor_Citations.NextRow

                    Loop

                    ' Closed for each row so every file is complete before the next one is opened.
                    pOutFileWriter.Close()

                    COMHelper.ReleaseObject(pRow_Metadata)

                    pRow_Metadata = pCursor_Metadata.NextRow

                Loop

            Finally

                pComReleaser.Dispose()

            End Try

        Catch ex As Exception

            ' Any failure stops all remaining .met files; files already written stay in place.
            _bErrorsEncountered = True

            SessionHandler.Log("Error while creating 'Met' files...", LogLevel.Error, Log, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Copies one Hydrography feature class into a same-named shapefile in the hydrography folder.
    ''' Geometry type and M/Z awareness come from the class name, not the source. NHDPoint and
    ''' NHDPointEventFC become points, NHDFlowline an M-aware polyline, NHDLine and NHDLineEventFC
    ''' plain polylines, and anything else polygons; Z is on unless the name contains Event.
    ''' Coded-domain fields become text sized by GetDomainLength, FTYPE becomes a 24-character text
    ''' field holding the subtype name, and NHDFlowline gets a REACHCODE index after the copy.
    ''' </summary>
    Private Sub ExportHydroFC(ByRef sName_FeatureClass_Source As String)

        Dim iIndex_Fields_Source As Short
        Dim pFeatureClass_Out As IFeatureClass
        Dim pFeatureClass_Source As IFeatureClass
        Dim pFeatureWorkspace As IFeatureWorkspace
        Dim pField_New As IField
        Dim pFieldEdit As IFieldEdit
        Dim pFields_New As IFields
        Dim pFields_Source As IFields
        Dim pFieldsEdit As IFieldsEdit
        Dim pGeometryDef As IGeometryDef
        Dim pGeometryDefEdit As IGeometryDefEdit
        Dim pSpatialReference As ISpatialReference
        Dim pSubtypes As ISubtypes
        Dim pWorkspaceFactory As IWorkspaceFactory

        Const sWORKSPACE_NAME_OUTPUT As String = "hydrography"

        Const sQUALIFIER_FIELD_EVENT As String = "Event"
        Const sFCNAME_FLOWLINE As String = "NHDFlowline"
        Const sFCNAME_LINE As String = "NHDLine"
        Const sFCNAME_LINEEVENTFC As String = "NHDLineEventFC"
        Const sFCNAME_POINT As String = "NHDPoint"
        Const sFCNAME_POINTEVENTFC As String = "NHDPointEventFC"

        Const sFIELDNAME_OID_OUT As String = "FID"
        Dim sFIELDNAME_FTYPE As String = "FTYPE"
        Const sFIELDNAME_REACHCODE As String = "REACHCODE"
        Const sFIELDNAME_SHAPE As String = "SHAPE"

        Dim sMessage As String
        Dim lIndex_Fields_Out As Integer
        Dim sFieldName_Out As String
        Dim pField_Source As IField
        Dim pFields_New_hashTable As Hashtable
        Dim pName_Table_Out As ITable

        Dim pComReleaser As ComReleaser

        sMessage = sName_FeatureClass_Source & ": "

        Try

            pFeatureClass_Source = _pFeatureWorkspace_In.OpenFeatureClass(sName_FeatureClass_Source)

            Dim pGeoDataset As IGeoDataset = pFeatureClass_Source
            pSpatialReference = pGeoDataset.SpatialReference

            pFields_Source = pFeatureClass_Source.Fields

            pWorkspaceFactory = New ShapefileWorkspaceFactory

            pFeatureWorkspace = pWorkspaceFactory.OpenFromFile(_sOutputDir & sWORKSPACE_NAME_OUTPUT & "\", 0)

            pFields_New = New Fields
            pFieldsEdit = pFields_New


            pField_New = New Field

            pFieldEdit = pField_New

            pFieldEdit.Name = sFIELDNAME_SHAPE
            pFieldEdit.Type = esriFieldType.esriFieldTypeGeometry

            pGeometryDef = New GeometryDef
            pGeometryDefEdit = pGeometryDef

            ' Class names are compared with exact case, so a differently cased name falls through
            ' to polygon.
            If sName_FeatureClass_Source = sFCNAME_POINT _
            OrElse sName_FeatureClass_Source = sFCNAME_POINTEVENTFC _
                Then

                pGeometryDefEdit.GeometryType = esriGeometryType.esriGeometryPoint

            ElseIf sName_FeatureClass_Source = sFCNAME_FLOWLINE Then

                pGeometryDefEdit.GeometryType = esriGeometryType.esriGeometryPolyline
                pGeometryDefEdit.HasM = True


            ElseIf sName_FeatureClass_Source = sFCNAME_LINE _
            OrElse sName_FeatureClass_Source = sFCNAME_LINEEVENTFC Then

                pGeometryDefEdit.GeometryType = esriGeometryType.esriGeometryPolyline

            Else

                pGeometryDefEdit.GeometryType = esriGeometryType.esriGeometryPolygon

            End If

            ' InStr returns a 1-based position, and any non-zero result counts as True.
            If InStr(sName_FeatureClass_Source, sQUALIFIER_FIELD_EVENT) Then
                pGeometryDefEdit.HasZ = False
            Else
                pGeometryDefEdit.HasZ = True
            End If


            pGeometryDefEdit.SpatialReference = pSpatialReference


            pFieldEdit.GeometryDef = pGeometryDef

            pFieldsEdit.AddField(pField_New)


            'OID field for shapefiles is used according to MDMT
            'Do not specify length for OID field
            pField_New = New Field

            pFieldEdit = pField_New

            With pFieldEdit
                .IsNullable = False
                .Name = sFIELDNAME_OID_OUT
                .Type = esriFieldType.esriFieldTypeOID
            End With

            pFieldsEdit.AddField(pField_New)

            pFields_New_hashTable = New Hashtable
            pFields_New_hashTable.Clear()

            For iIndex_Fields_Source = 0 To (pFields_Source.FieldCount - 1)

                pField_New = pFields_Source.Field(iIndex_Fields_Source)

                ' Non-editable fields and the source SHAPE field get no output field; geometry and
                ' object id were added above.
                If pFields_Source.Field(iIndex_Fields_Source).Editable And UCase(pField_New.Name) <> sFIELDNAME_SHAPE Then

                    If Not (pField_New.Domain Is Nothing) Then

                        'here's how we do domain fields....old way coet/decoded, replaced by respective name field when possible; dates handled automatically
                        If pField_New.Domain.Type = esriDomainType.esriDTCodedValue Then
                            AddField(pFieldsEdit,
                                     pField_New.Name.ToUpper(),
                                     esriFieldType.esriFieldTypeString,
                                     GetDomainLength(pField_New.Domain),
                                     pFields_New_hashTable)
                        Else
                            ' Domains other than coded-value ones keep the source type, length,
                            ' precision and scale, and their values are copied unchanged.
                            AddField(pFieldsEdit,
                                     pField_New.Name.ToUpper(),
                                     pField_New.Type,
                                     pField_New.Length,
                                     pFields_New_hashTable,
                                     pField_New.Precision,
                                     pField_New.Scale)
                        End If

                    ElseIf UCase(pField_New.Name) = sFIELDNAME_FTYPE Then
                        'this field is a string now due to subtype domain lookup; enforcing a length of 24 below since
                        ' this prevents truncation since the subtype description used is the same length
                        AddField(pFieldsEdit,
                                 sFIELDNAME_FTYPE,
                                 esriFieldType.esriFieldTypeString,
                                 24,
                                 pFields_New_hashTable)
                    Else
                        ' Output names are upper-cased before AddField truncates them, so the
                        ' hash-table keys are upper-case as well.
                        AddField(pFieldsEdit,
                                 pField_New.Name.ToUpper(),
                                 pField_New.Type,
                                 pField_New.Length,
                                 pFields_New_hashTable,
                                 pField_New.Precision,
                                 pField_New.Scale)
                    End If

                End If

            Next

            'create output featureclass
            pFeatureClass_Out = pFeatureWorkspace.CreateFeatureClass(sName_FeatureClass_Source,
                                                                     pFields_New,
                                                                     Nothing,
                                                                     Nothing,
                                                                     esriFeatureType.esriFTSimple,
                                                                     sFIELDNAME_SHAPE,
                                                                     "")

            ' The source class's subtypes supply the FTYPE text written in the copy loop.
            pSubtypes = pFeatureClass_Source

            pComReleaser = New ComReleaser

            Try
                Dim pFeatureCursor_In As IFeatureCursor
                Dim pFeatureCursor_Out As IFeatureCursor

                pFeatureCursor_In = pFeatureClass_Source.Search(Nothing, False)
                pComReleaser.ManageLifetime(pFeatureCursor_In)

                pFeatureCursor_Out = pFeatureClass_Out.Insert(True)
                pComReleaser.ManageLifetime(pFeatureCursor_Out)

                Dim pFeature_In As IFeature

                pFeature_In = pFeatureCursor_In.NextFeature

                Dim nIndex_Out As Dictionary(Of Integer, Integer)
                Dim ftypeFieldIndex_In As Integer
                Dim ftypeFieldIndex_Out As Integer

                ' Source-to-output field index map built by UtilityHelper from both tables and the
                ' name table that AddField filled.
                nIndex_Out = UtilityHelper.ObtainFieldIndexDictionary(
                    CType(pFeatureClass_Source, ITable), CType(pFeatureClass_Out, ITable), pFields_New_hashTable)

                ' FTYPE positions are looked up directly because its value is written outside
                ' GetOutputValue.
                ftypeFieldIndex_In = pFeatureClass_Source.Fields.FindField(sFIELDNAME_FTYPE)
                ftypeFieldIndex_Out = pFeatureClass_Out.Fields.FindField(sFIELDNAME_FTYPE)

                ' Add count of how many records that we have actually inserted so far.
                Dim itemCount As Integer = 0

                Do While Not (pFeature_In Is Nothing)

                    sMessage = $"{sName_FeatureClass_Source} feature OID: {pFeature_In.OID}"
                    'pFeatureBuffer created for the output feature class must be recreated 
                    'inside the loop as the values are not cleared out after each pass 
                    'through the loop.  This means the previously 
                    'set values will remain in the buffer for the current fieldname key
                    'if the current feature row being processed loops around
                    'and has a null value for the current field name.  The
                    'appended record will keep the previously set value for
                    'that null valued fieldname.  
                    'Differs from Delphi IDE appending logic.

                    Dim pFeatureBuffer_Out As IFeatureBuffer
                    pFeatureBuffer_Out = pFeatureClass_Out.CreateFeatureBuffer
                    pFeatureBuffer_Out.Shape = pFeature_In.Shape

                    For iIndex_Fields_Source = 0 To (pFields_Source.FieldCount - 1)

                        pField_Source = pFields_Source.Field(iIndex_Fields_Source)

                        Dim pValue_Source As Object
                        pValue_Source = pFeature_In.Value(iIndex_Fields_Source)

                        ' Null source values are skipped, leaving that field of the fresh buffer
                        ' unset.
                        If pField_Source.Editable And UCase(pField_Source.Name) <> sFIELDNAME_SHAPE AndAlso Not IsDBNull(pValue_Source) Then

                            lIndex_Fields_Out = nIndex_Out.Item(iIndex_Fields_Source)

                            If pField_Source.Name.Equals(sFIELDNAME_FTYPE, StringComparison.OrdinalIgnoreCase) Then
                                ' The stored FTYPE integer is replaced by the subtype name
                                ' registered for that code.
                                pFeatureBuffer_Out.Value(ftypeFieldIndex_Out) = pSubtypes.SubtypeName(CInt(pFeature_In.Value(ftypeFieldIndex_In)))
                            Else
                                sFieldName_Out = pFeatureClass_Out.Fields.Field(lIndex_Fields_Out).Name
                                pFeatureBuffer_Out.Value(lIndex_Fields_Out) =
                                    GetOutputValue(pFeatureClass_Out.AliasName, pFeatureClass_Source.AliasName, pField_Source, pValue_Source, sFieldName_Out, pFeature_In.OID)
                            End If
                        End If
                    Next

                    pFeatureCursor_Out.InsertFeature(pFeatureBuffer_Out)

                    itemCount += 1
                    If itemCount Mod 5000 = 0 Then
                        ' Tell the Workspace buffer manager to flush so it doesn't run into out-of-memory errors,
                        ' especially a problem with the FileGDB format.
                        pFeatureCursor_Out.Flush()
                    End If

                    COMHelper.ReleaseObject(pFeature_In)
                    COMHelper.ReleaseObject(pFeatureBuffer_Out)
                    pFeature_In = pFeatureCursor_In.NextFeature

                Loop
                ' workaround any final features that may be in the buffer that didn't fill the buffer
                pFeatureCursor_Out.Flush()

            Finally

                pComReleaser.Dispose()

            End Try

            ' Only NHDFlowline gets an attribute index, on REACHCODE, added after all its rows are
            ' in.
            If sName_FeatureClass_Source = sFCNAME_FLOWLINE Then

                pName_Table_Out = pFeatureClass_Out

                AddIndex(pName_Table_Out, sFIELDNAME_REACHCODE)

                pFeatureClass_Out = pName_Table_Out

            End If

        Catch ex As Exception

            ' A shapefile already created stays in the output folder; the run continues with the
            ' next class and reports failure at the end.
            _bErrorsEncountered = True

            SessionHandler.Log("Hydro Featureclass Export Error", LogLevel.Error, Log, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies a HydrologicUnits feature class to a same-named shapefile in the hydrologicunits
    ''' folder with the GeoDatabaseUI ExportOperation, which exports the whole class in one call.
    ''' Values do not pass through GetOutputValue, so this method does no domain decoding of its own
    ''' and leaves the field schema to the export operation.
    ''' </summary>
    Private Sub ExportHydroUnitsFeatureClass(ByRef sFeatureClassName As String)
        Try

            Dim pFeatureClass As IFeatureClass
            pFeatureClass = _pFeatureWorkspace_In.OpenFeatureClass(sFeatureClassName)

            Dim pInputDataset As IDataset
            pInputDataset = pFeatureClass

            Dim pInputFeatureClassName As IFeatureClassName
            ' The source's full name object is what ExportFeatureClass takes as its input.
            pInputFeatureClassName = pInputDataset.FullName

            Dim pInputDatasetName As IDatasetName
            pInputDatasetName = pInputFeatureClassName

            Dim pOutputFeatureClassName As IFeatureClassName
            pOutputFeatureClassName = New FeatureClassName

            Dim pOutputDatasetName As IDatasetName
            pOutputDatasetName = pOutputFeatureClassName

            ' The output is described only by name: class name, folder and shapefile workspace
            ' factory ProgID, with the shape type taken from the source.
            pOutputDatasetName.Name = sFeatureClassName

            Dim pWorkspaceName As IWorkspaceName
            pWorkspaceName = New WorkspaceName

            pWorkspaceName.PathName = _sOutputDir & "hydrologicunits\"
            pWorkspaceName.WorkspaceFactoryProgID = "esriDataSourcesFile.ShapefileWorkspaceFactory.1"

            pOutputDatasetName.WorkspaceName = pWorkspaceName

            pOutputFeatureClassName.FeatureType = esriFeatureType.esriFTSimple
            pOutputFeatureClassName.ShapeType = pFeatureClass.ShapeType
            pOutputFeatureClassName.ShapeFieldName = "Shape"

            Dim pExportOperation As ESRI.ArcGIS.GeoDatabaseUI.ExportOperation
            pExportOperation = New ESRI.ArcGIS.GeoDatabaseUI.ExportOperation

            Dim pExportOperationDef As ESRI.ArcGIS.GeoDatabaseUI.IExportOperation
            pExportOperationDef = pExportOperation

            ' No filter, selection set or output geometry definition is passed, so every feature
            ' is exported; 0 is the parent window handle.
            pExportOperationDef.ExportFeatureClass(pInputDatasetName,
                                                   Nothing,
                                                   Nothing,
                                                   Nothing,
                                                   pOutputFeatureClassName,
                                                   0)

        Catch ex As Exception

            _bErrorsEncountered = True

            SessionHandler.Log($"problem while exporting Hydro Units Featureclass {sFeatureClassName}",
                LogLevel.Error, Log, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Copies one standalone table into a same-named dBASE table in the output root. The output
    ''' starts with a non-nullable OID field, then one field per editable source field, upper-cased
    ''' and shortened by AddField. Any field with a domain becomes text sized by GetDomainLength.
    ''' Rows are copied with GetOutputValue decoding coded values, and the insert cursor is flushed
    ''' every 6000 rows.
    ''' </summary>
    Private Sub ExportTable(ByVal sTableName As String)

        Dim pTable_Out As ITable = Nothing

        Try

            Dim pTable_Source As ITable

            pTable_Source = _pFeatureWorkspace_In.OpenTable(sTableName)

            Dim pFields_Source As IFields
            pFields_Source = pTable_Source.Fields

            Dim pFeatureWorkspace_Out As IFeatureWorkspace
            Dim pWorkspaceFactory_Out As IWorkspaceFactory
            pWorkspaceFactory_Out = New ShapefileWorkspaceFactory

            ' Shapefile workspace at the output root, where CreateTable writes a .dbf file.
            pFeatureWorkspace_Out = pWorkspaceFactory_Out.OpenFromFile(_sOutputDir, 0)


            Dim lIndex_field_Out As Short

            Dim pField_Source As IField

            Dim pFields_Out As IFields
            Dim pFieldsEdit_Out As IFieldsEdit
            pFields_Out = New Fields
            pFieldsEdit_Out = pFields_Out

            Dim pField_Out As IField
            pField_Out = New Field

            Dim pFieldEdit_Out As IFieldEdit
            pFieldEdit_Out = pField_Out

            With pFieldEdit_Out
                .IsNullable = False
                .Name = "OID"
                .Type = esriFieldType.esriFieldTypeOID
            End With

            pFieldsEdit_Out.AddField(pField_Out)

            Dim pFields_Out_hashTable As Hashtable
            pFields_Out_hashTable = New Hashtable
            pFields_Out_hashTable.Clear()

            For lIndex_field_Out = 0 To (pFields_Source.FieldCount - 1)

                pField_Source = pFields_Source.Field(lIndex_field_Out)

                ' Unlike the feature-class exports, no SHAPE field is excluded.
                If pFields_Source.Field(lIndex_field_Out).Editable Then

                    If Not (pField_Source.Domain Is Nothing) Then
                        AddField(pFieldsEdit_Out,
                                 pField_Source.Name.ToUpper(),
                                 esriFieldType.esriFieldTypeString,
                                 GetDomainLength(pField_Source.Domain),
                                 pFields_Out_hashTable)
                    Else
                        AddField(pFieldsEdit_Out,
                                 pField_Source.Name.ToUpper(),
                                 pField_Source.Type,
                                 pField_Source.Length,
                                 pFields_Out_hashTable,
                                 pField_Source.Precision,
                                 pField_Source.Scale)

                    End If

                End If

            Next

            pTable_Out = pFeatureWorkspace_Out.CreateTable(sTableName, pFields_Out, Nothing, Nothing, "")

            Dim pComReleaser As ComReleaser
            pComReleaser = New ComReleaser

            Try
                Dim pCursor_Table_Source As ICursor
                pCursor_Table_Source = pTable_Source.Search(Nothing, False)
                pComReleaser.ManageLifetime(pCursor_Table_Source)

                Dim pCursor_Table_Out As ICursor
                pCursor_Table_Out = pTable_Out.Insert(True)
                pComReleaser.ManageLifetime(pCursor_Table_Out)

                Dim pRowBuffer_Out As IRowBuffer
                Dim pRow_Source As IRow
                pRow_Source = pCursor_Table_Source.NextRow

                Dim lCount_Records As Integer

                lCount_Records = 0

                Dim nIndex_Out As Dictionary(Of Integer, Integer)

                ' Source index to output index, built from both tables and the name table that
                ' AddField filled.
                nIndex_Out = UtilityHelper.ObtainFieldIndexDictionary(pTable_Source, pTable_Out, pFields_Out_hashTable)

                Dim sOutputTable As String
                sOutputTable = CType(pTable_Out, IDataset).Name

                Dim sSourceTable As String
                sSourceTable = CType(pTable_Source, IDataset).Name

                Do Until pRow_Source Is Nothing

                    pRowBuffer_Out = pTable_Out.CreateRowBuffer

                    For lIndex_field_Out = 0 To (pFields_Source.FieldCount - 1)

                        pField_Source = pFields_Source.Field(lIndex_field_Out)

                        Dim pValue_Source As Object
                        pValue_Source = pRow_Source.Value(lIndex_field_Out)

                        ' The value is read a second time for the null test; pValue_Source is what
                        ' gets written.
                        If pField_Source.Editable And Not IsDBNull(pRow_Source.Value(lIndex_field_Out)) Then

                            Dim iIndex_Fields_Out As Integer
                            iIndex_Fields_Out = nIndex_Out.Item(CInt(lIndex_field_Out))

                            Dim sFieldName_Out As String
                            sFieldName_Out = pTable_Out.Fields.Field(iIndex_Fields_Out).Name

                            pRowBuffer_Out.Value(iIndex_Fields_Out) =
                                GetOutputValue(sOutputTable, sSourceTable, pField_Source, pValue_Source, sFieldName_Out, pRow_Source.OID)

                        End If

                    Next

                    pCursor_Table_Out.InsertRow(pRowBuffer_Out)
                    lCount_Records = lCount_Records + 1

                    ' Flushes the buffered insert cursor every 6000 rows; the Flush after the loop
                    ' writes the remainder.
                    If lCount_Records Mod 6000 = 0 Then
                        pCursor_Table_Out.Flush()

                    End If

                    COMHelper.ReleaseObject(pRow_Source)
                    COMHelper.ReleaseObject(pRowBuffer_Out)

                    pRow_Source = pCursor_Table_Source.NextRow

                Loop

                pCursor_Table_Out.Flush()

            Finally

                pComReleaser.Dispose()

            End Try

        Catch ex As Exception

            _bErrorsEncountered = True

            ' Logged only as a warning, but the shared error flag still turns the run's result
            ' into failure.
            SessionHandler.Log($"Error while exporting table '{sTableName}'", LogLevel.Warning, Log, Nothing)

        Finally


            ' Runs on success or failure and releases the output table handle before the next
            ' table is exported.
            COMHelper.DisposeObject(pTable_Out)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the coded value name for a given domain and decoded description
    ''' </summary>
    ''' <param name="pDomain">domain object instance</param>
    ''' <param name="sDescription">domain description (decoded value)</param>
    ''' <returns>string</returns>
    ''' <remarks></remarks>
    Private Function GetDomainNameValue(ByVal pDomain As IDomain, ByVal sDescription As String) As String

        ' sDescription is compared with the domain's code values, and the matching entry's Name,
        ' its description, is returned, so a stored code becomes readable text.
        If pDomain Is Nothing Then Throw New ArgumentNullException("pDomain", "unable to acquire code value from null domain")

        ' Stays empty when nothing matches; GetOutputValue treats an empty result as no match.
        Dim sCodeValue As String = String.Empty
        Dim pCodedDomain As ICodedValueDomain

        pCodedDomain = TryCast(pDomain, ICodedValueDomain)
        If pCodedDomain Is Nothing Then
            Throw New ApplicationException(
                $"unable to acquire code value from non-coded domain '{pDomain.Name}'")
        Else
            ' backward compatibility
            ' see if the previous approach of removing whitespace matches the shapefile domain
            Dim sCodeValue_noSpace As String = UtilityHelper.RemoveWhiteSpace(sDescription)
            ' A code matches when it equals the input ignoring case, or when both are equal once
            ' whitespace is removed; e.g. input "a 1" matches code "A1". The loop does not stop
            ' early, so the last match wins.
            For iIndex As Integer = 0 To pCodedDomain.CodeCount - 1
                If (pCodedDomain.Value(iIndex).ToString.Equals(sDescription, StringComparison.OrdinalIgnoreCase)) OrElse
                   (String.Equals(UtilityHelper.RemoveWhiteSpace(pCodedDomain.Value(iIndex).ToString), sCodeValue_noSpace, StringComparison.OrdinalIgnoreCase)) Then
                    sCodeValue = pCodedDomain.Name(iIndex)
                End If
            Next
        End If

        Return sCodeValue

    End Function

    ''' <summary>
    ''' Returns the length of the longest name of a code value domain
    ''' </summary>
    ''' <param name="pDomain">code value domain object instance</param>
    ''' <returns>integer</returns>
    ''' <remarks></remarks>
    Private Function GetDomainLength(ByVal pDomain As IDomain) As Integer

        Dim lMaxLen As Integer = 0

        Dim pCodeValueDomain As ICodedValueDomain

        ' The domain is read as a coded value domain; the result is 0 when it has no codes.
        pCodeValueDomain = pDomain

        For lIndex_Domain_Value = 0 To (pCodeValueDomain.CodeCount - 1)

            ' The width follows the longest name rather than the code, since names are what
            ' GetOutputValue writes into these fields.
            If lMaxLen < Len(pCodeValueDomain.Name(lIndex_Domain_Value)) Then
                lMaxLen = Len(pCodeValueDomain.Name(lIndex_Domain_Value))
            End If

        Next

        Return lMaxLen

    End Function

    ''' <summary>
    ''' Returns the value to write for one non-null source field. Coded-value domain fields yield
    ''' the description for the stored code. If none matches and the source text is not blank, the
    ''' raw value is written instead, DomainBypassed is set so ExportToShapefile flags the schema
    ''' version, and a message naming table, field and object id is logged. Range-domain and plain
    ''' fields pass through unchanged.
    ''' </summary>
    Private Function GetOutputValue(sTableName_Out As String,
                                    sTableName_Source As String,
                                    pField_Source As IField,
                                    pValue_Source As Object,
                                    sFieldName_Out As String,
                                    iOid_Source As Integer
                                   ) As Object


        If Not pField_Source.Domain Is Nothing Then
            'For domain coded values we need to look for the decoded
            'value and insert that text into our table to be exported

            If pField_Source.Domain.Type = esriDomainType.esriDTCodedValue Then

                ' The stored code is compared as text, e.g. an integer code 1 is looked up as "1".
                Dim sName_CodeValue As String = GetDomainNameValue(pField_Source.Domain, CStr(pValue_Source))

                'If the coded value is null attempt to transfer the value
                'if the source value is not null; this scenario runs counter
                'to what is required but is better than losing the data altogether
                If String.IsNullOrEmpty(sName_CodeValue) AndAlso
                   pValue_Source IsNot Nothing AndAlso
                   Not String.IsNullOrWhiteSpace(pValue_Source.ToString) Then

                    GetOutputValue = pValue_Source

                    DomainBypassed = True

                    SessionHandler.Log($"WARNING: (Output Table: {sTableName_Out}) --> " &
                                        $"No Matching Domain entry for output field '{sFieldName_Out}' " &
                                        $"for source record (Table:{sTableName_Source}|ObjectID:{iOid_Source}) " &
                                        $"and non-null source value '{pValue_Source.ToString}'.  " &
                                        "Source value transferred directly to output table.",
                                        LogLevel.Information, Log, Nothing)
                Else
                    ' Also reached when nothing matched and the source text is blank, in which
                    ' case an empty string is written.
                    GetOutputValue = sName_CodeValue
                End If

            Else

                GetOutputValue = pValue_Source

            End If
        Else

            GetOutputValue = pValue_Source

        End If


    End Function

End Module
