' Converts a folder of shapefiles and dBASE tables into a new file geodatabase built from an XML
' schema template: tables come from the folder root, feature classes from its Hydrography and WBD
' subfolders. Shp2Gdb checks the schema version, creates the output, can widen coded-value domains
' for input values they lack and export the widened schema, then runs ConvertTables before
' ConvertFeatureClasses. Truncated shapefile field names are matched back to geodatabase names,
' and domain descriptions are turned into codes. Per-record failures are logged and counted, not
' fatal, and progress goes to the two bars on frmShp2Gdb.
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.GeoDatabaseDistributed
Imports System.Reflection
Imports log4net
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.XmlUtilities

' ********************************************************************************************************************************************************************
Friend Module modShp2Gdb
    ''' <summary>
    ''' Shared across calls. Shp2Gdb reuses a non-Nothing value without checking its path, while
    ''' GetShapeFileWorkspaceVersion compares PathName and reopens on a difference. A conversion
    ''' points it at each dataset subfolder in turn and clears it when it ends.
    ''' </summary>
    Public _pFeatureWorkspace_In As IFeatureWorkspace = Nothing
    ''' <summary>
    ''' Output file geodatabase. Shp2Gdb sets it from the newly created workspace, and ConvertFC,
    ''' ConvertTable and the SchemaVersion update all read it, so it must be set before any of them
    ''' runs.
    ''' </summary>
    Public _pFeatureWorkspace_Out As IFeatureWorkspace
    ''' <summary>
    ''' Root input workspace. Shp2Gdb uses it for the schema check, item count and domain scan, and
    ''' GetShapeFileWorkspaceVersion refreshes it. Unlike _pFeatureWorkspace_In it is not cleared
    ''' when a conversion ends, and ConvertFeatureClasses does not move it to a subfolder.
    ''' </summary>
    Public _pWorkspace_ShapeFile_Input As IWorkspace = Nothing

    ''' <summary>
    ''' Set to True by Shp2Gdb when a run fails; nothing in this module sets it back to False.
    ''' </summary>
    Private _bErrorsEncountered As Boolean
    ''' <summary>
    ''' True once the output schema must be marked unsupported, either because the caller said so or
    ''' because UpdateOutputWorkspace found input values missing from a domain. Shp2Gdb reads it
    ''' after loading to decide whether to rewrite the SchemaVersion parameter.
    ''' </summary>
    Private _DomainUpdated As Boolean
    ''' <summary>
    ''' Logger for the current run, replaced at the start of each Shp2Gdb call and closed in its
    ''' Finally block; every logging call in the module and in DomainUpdate writes through it.
    ''' </summary>
    Private _Log As ILog

    Private Property DomainUpdated() As Boolean
        Get
            Return _DomainUpdated
        End Get
        Set(ByVal Value As Boolean)
            _DomainUpdated = Value
        End Set
    End Property

    Private Property Log As ILog
        Get
            Return _Log
        End Get
        Set(value As ILog)
            _Log = value
        End Set
    End Property

    ''' <summary>
    ''' Disposes the object if it implements IDisposable, then calls ReleaseComObject repeatedly
    ''' until the runtime callable wrapper's reference count reaches zero, so the underlying COM
    ''' object is let go even if several managed references were taken. Disposal errors are
    ''' swallowed, and any release error only ends the loop.
    ''' </summary>
    Public Sub DisposeObject(ByVal pCOMObj As Object)
        Dim iRet As Integer

        ' make sure object exists
        If Not (pCOMObj Is Nothing) Then

            ' call dispose if offered
            If (TypeOf pCOMObj Is IDisposable) Then
                Try
                    DirectCast(pCOMObj, System.IDisposable).Dispose()
                Catch
                    ' eat disposal error
                End Try
            End If
        End If


        ' iterate the release call until final release
        If Not (pCOMObj Is Nothing) Then
            ' ReleaseComObject returns the remaining count. For a wrapper held three times, the
            ' loop runs three times (2, 1, 0). If the call throws, for example on an object that
            ' is not a COM wrapper, the loop exits quietly.
            Do
                Try
                    iRet = System.Runtime.InteropServices.Marshal.ReleaseComObject(pCOMObj)
                Catch
                    ' release call failed - break loop
                    Exit Do

                End Try
            Loop While (iRet > 0)
        End If

    End Sub

    ''' <summary>
    ''' Releases one reference only, unlike DisposeObject, and lets any exception from
    ''' ReleaseComObject reach the caller unchanged.
    ''' </summary>
    Public Sub ReleaseObject(ByVal sComObj As Object)
        Try
            If Not (sComObj Is Nothing) Then
                Runtime.InteropServices.Marshal.ReleaseComObject(sComObj)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs a whole conversion and returns True only if no exception escaped. sErrorMessage doubles
    ''' as an input switch: pass "Yes" to get the error text and stack trace back in it on failure.
    ''' sAlertMessage is set only when the output schema is flagged unsupported. bUpdateTemplate
    ''' turns on the domain scan and the export of the widened schema to sPath_UpdateTemplate. The
    ''' caller must have frmShp2Gdb loaded, because progress bars and the final message box use it.
    ''' </summary>
    Public Function Shp2Gdb(sPath_ShapefileWorkspace As String, sPath_Template As String, sPath_GdbOutput As String,
                            sName_GdbOutput As String, Optional ByRef sErrorMessage As String = "",
                            Optional bUpdateTemplate As Boolean = False, Optional sPath_UpdateTemplate As String = "",
                            Optional bUnsupportedSchema As Boolean = False,
                            Optional ByRef sAlertMessage As String = "") As Boolean
        Dim bSuccess As Boolean = False
        ' The log file is named after the text before the first dot of the output name; for
        ' example "NHD_0101.gdb" gives "NHD_0101.log" and "a.b.gdb" gives "a.log".
        Dim sLogFileName = $"{sName_GdbOutput.Split(".")(0)}.log"
        Log = SessionHandler.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType, log4net.Core.Level.All, sLogFileName)
        Try
            SessionHandler.LogInfo($"--Start: Convert Shp2Gdb version {Assembly.GetExecutingAssembly().GetName().Version}", Log)

            ' Reset on each run because the flag is module state and would otherwise carry over
            ' from an earlier conversion.
            DomainUpdated = False
            If bUnsupportedSchema Then DomainUpdated = True

            'Get the input shape workspace
            If _pFeatureWorkspace_In Is Nothing Then
                ' Opened only when no earlier call left a workspace, so a workspace set by
                ' GetShapeFileWorkspaceVersion is reused as is, whatever its path.
                _pWorkspace_ShapeFile_Input = UtilityHelper.GetESRIWorkspace(sPath_ShapefileWorkspace)
                _pFeatureWorkspace_In = TryCast(_pWorkspace_ShapeFile_Input, IFeatureWorkspace)
            End If

            If _pFeatureWorkspace_In Is Nothing Then
                Throw New System.ApplicationException("Unable to get FeatureWorkspace")
            End If

            'Verify that the Schema Version matches
            If Not UtilityHelper.IsSchemaMatch(_pWorkspace_ShapeFile_Input, sPath_Template, True) Then
                ' The check compares the input against the template before anything is created, so
                ' a mismatch leaves no output geodatabase behind.
                Throw New System.ApplicationException("Input reported schema version doesn't match Template schema version.")
            End If

            'Create the target GDB
            Dim pWkSpc As IWorkspace = XmlHelper.CreateFileGdbFromXMLSchema(sPath_Template, sPath_GdbOutput, sName_GdbOutput)
            ' Kept in the module field because ConvertFC, ConvertTable and the SchemaVersion
            ' update below all reach the output through it rather than through pWkSpc.
            _pFeatureWorkspace_Out = CType(pWkSpc, IFeatureWorkspace)
            ' "Table" stands for dBASE tables in the input root; the other entries are subfolder
            ' names whose feature classes are counted, as handled in GetCountFromShapeWorkspace.
            Dim pSchemaList As New List(Of String) From {
                "Hydrography",
                "WBD",
                "Table"
            }

            ' One progress step per table and feature class; ConvertFC and ConvertTable each
            ' advance the overall bar once on success.
            Dim iDataItemCount As Integer =
                    GetCountFromShapeWorkspace(_pWorkspace_ShapeFile_Input, pSchemaList)

            ' The overall bar is given five steps, matching the five IncrementOverallProgress
            ' calls made by the two extract-domain methods, ExtractUntrackedDomainValues,
            ' UpdateOutputWorkspace and ExportSchemaTemplate. Domains are widened before any rows
            ' load, so ConvertFC and ConvertTable can already find codes for the new descriptions.
            If bUpdateTemplate Then
                frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgOverall, 0, 5,
                                            "Untracked Domain Value Scan and Update")
                UpdateOutputWorkspace(_pWorkspace_ShapeFile_Input, pWkSpc, iDataItemCount)
                ExportSchemaTemplate(pWkSpc, sPath_UpdateTemplate, iDataItemCount)
            End If

            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgOverall, 0, iDataItemCount,
                "Database Creation and Population")
            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, 0, "Load Status")

            ' Summed as a Double because ConvertTables and ConvertFeatureClasses return Double;
            ' only whether it is above zero is used.
            Dim iCount_Problem As Double = 0
            ' Tables must be converted first: they are enumerated from _pFeatureWorkspace_In at
            ' the folder root, and each ConvertFeatureClasses call below repoints that field to a
            ' subfolder.
            iCount_Problem += ConvertTables()
            ' Each ConvertFeatureClasses call reopens the workspace from sPath_ShapefileWorkspace
            ' before moving to the subfolder, so the WBD pass starts from the root again, not from
            ' Hydrography.
            iCount_Problem += ConvertFeatureClasses("Hydrography", sPath_ShapefileWorkspace)

            Try
                ' Any exception from the WBD pass is dropped here, so a failing WBD subfolder does
                ' not fail the run; problem records from a pass that throws are not added to the
                ' count.
                iCount_Problem += ConvertFeatureClasses("WBD", sPath_ShapefileWorkspace)
            Catch
                'ignore
            End Try

            ' Runs when the caller flagged the schema or new domain values were added. For
            ' SchemaVersion "2.3" the parameter is rewritten to "2.3 - unsupported". If the value
            ' already contains "unsupported", only the domain alert is raised; if SetNhdParameter
            ' returns False, no alert is set.
            If DomainUpdated Then
                Dim sSchemaVersion As String = UtilityHelper.GetNhdParameter(_pFeatureWorkspace_Out, "SchemaVersion", False)
                If Not sSchemaVersion.Contains("unsupported") AndAlso
                        UtilityHelper.SetNhdParameter(_pFeatureWorkspace_Out, "SchemaVersion",
                                                      $"{sSchemaVersion} - unsupported", False) Then
                    If bUnsupportedSchema Then
                        sAlertMessage = $"ALERT! - Data schema flagged as '{sSchemaVersion} - unsupported'!"
                        SessionHandler.Log(sAlertMessage, LogLevel.Warning, Log, Nothing)
                    Else
                        sAlertMessage =
                            "ALERT! - database domain(s) updated to account for unsupported value(s).  " &
                            $"Data schema flagged as '{sSchemaVersion} - unsupported'!"
                        SessionHandler.Log(sAlertMessage, LogLevel.Warning, Log, Nothing)
                    End If
                ElseIf sSchemaVersion.Contains("unsupported") Then
                    sAlertMessage =
                        "ALERT! - database domain(s) updated to account for unsupported value(s)."
                    SessionHandler.Log(sAlertMessage, LogLevel.Warning, Log, Nothing)
                End If
            End If

            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, 0, "Load Status")
            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgOverall, 0, 0, "Database Creation and Population")

            ' The message box is modal over the form and only says that details are in the log;
            ' the run still counts as a success.
            If iCount_Problem > 0 Then
                Dim sbMessage As New System.Text.StringBuilder
                sbMessage.AppendLine("There are some records causing either warning or error")
                sbMessage.AppendLine("Please look at these records in the log file")

                MessageBox.Show(New Win32Window(frmShp2Gdb.Handle), sbMessage.ToString,
                                "Shape To File Geodatabase", MessageBoxButtons.OK,
                                MessageBoxIcon.Information)

            End If
            SessionHandler.LogInfo($"--End: Convert Shp2Gdb", Log)
            bSuccess = True

        Catch ex As Exception
            ' The message is only overwritten when the caller passed "Yes"; any other incoming
            ' text is returned unchanged.
            If Not String.IsNullOrEmpty(sErrorMessage) AndAlso
                   sErrorMessage.Equals("Yes", StringComparison.OrdinalIgnoreCase) Then
                sErrorMessage = $"Failed at converting Shp2Gdb.  Error Message: {ex.Message}{vbCrLf}." &
                                $" StackTrace: {ex.StackTrace}{vbCrLf}"
            End If
            _bErrorsEncountered = True
            SessionHandler.Log("Convert Shp2Gdb Error", LogLevel.Fatal, Log, ex)
        Finally
            SessionHandler.CloseSession(Log)
            ' Cleared on success and failure alike, so the next Shp2Gdb or
            ' GetShapeFileWorkspaceVersion call opens the input afresh instead of reusing a
            ' subfolder workspace left by ConvertFeatureClasses.
            _pFeatureWorkspace_In = Nothing
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Returns the SchemaVersion parameter stored with the input, or an empty string with sError
    ''' filled if anything throws. The shared input workspace fields are left pointing at
    ''' sPath_ShapeWorkspace, so a following Shp2Gdb call on the same folder reuses them.
    ''' </summary>
    Friend Function GetShapeFileWorkspaceVersion(sPath_ShapeWorkspace As String, ByRef sError As String) As String
        Dim sVersion As String = String.Empty
        sError = String.Empty
        Try
            If _pFeatureWorkspace_In Is Nothing Then
                _pWorkspace_ShapeFile_Input = UtilityHelper.GetESRIWorkspace(sPath_ShapeWorkspace)
                _pFeatureWorkspace_In = TryCast(_pWorkspace_ShapeFile_Input, IFeatureWorkspace)
            Else
                _pWorkspace_ShapeFile_Input = CType(_pFeatureWorkspace_In, IWorkspace)
                ' PathName is compared with case-sensitive ordinal Equals, so the same folder
                ' written with different case or a trailing backslash is reopened.
                If Not _pWorkspace_ShapeFile_Input.PathName.Equals(sPath_ShapeWorkspace) Then
                    _pWorkspace_ShapeFile_Input = UtilityHelper.GetESRIWorkspace(sPath_ShapeWorkspace)
                    _pFeatureWorkspace_In = CType(_pWorkspace_ShapeFile_Input, IFeatureWorkspace)
                End If
            End If
            sVersion = UtilityHelper.GetNhdParameter(_pFeatureWorkspace_In, "SchemaVersion", True)
        Catch ex As Exception
            sError = $"Error at GetShapeFileWorkspaceVersion. Error Message: {ex.Message}"
        End Try
        Return sVersion
    End Function

    ''' <summary>
    ''' Copies all features of one feature class from the current input workspace into the output
    ''' class of the same name, inside an edit session, and returns how many records raised a
    ''' warning or failed. Returns 0 (the Integer value of Nothing) when either class cannot be
    ''' opened. Per-feature errors are counted and skipped; any other error stops editing without
    ''' saving and is rethrown wrapped in an ApplicationException.
    ''' </summary>
    Private Function ConvertFC(ByRef sFeatureClassName As String) As Integer
        Dim iCount_Problem As Integer = 0
        Dim pFeatureClass_ShapeFile As IFeatureClass = Nothing
        Dim pFeatureClass_Database As IFeatureClass = Nothing
        Dim pFeatureClassLoad As IFeatureClassLoad
        Dim pWKSEdit As IWorkspaceEdit = Nothing

        Try
            With frmShp2Gdb
                .ResetProgressBar(frmShp2Gdb.prgLoad, 0, 0, $"Loading {sFeatureClassName}")
            End With

            SessionHandler.LogInfo($"   Start: Converting {sFeatureClassName}...", Log)

            Try
                ' _pFeatureWorkspace_In here is the subfolder workspace set by
                ' ConvertFeatureClasses.
                pFeatureClass_ShapeFile = _pFeatureWorkspace_In.OpenFeatureClass(sFeatureClassName)
            Catch
                'Doesn't exist, that's okay.
            End Try
            If pFeatureClass_ShapeFile Is Nothing Then Return Nothing

            Try
                pFeatureClass_Database = _pFeatureWorkspace_Out.OpenFeatureClass(sFeatureClassName)
            Catch
                'Doesn't exist
            End Try
            If pFeatureClass_Database Is Nothing Then Return Nothing

            pFeatureClassLoad = pFeatureClass_Database
            ' Load-only mode is switched on for the bulk insert and back off after the final flush
            ' below.
            pFeatureClassLoad.LoadOnlyMode = True

            'Link together the shapefile and geodatabase fields
            Dim pFields_Gdb As IFields = pFeatureClass_Database.Fields
            ' Keys are shapefile-style names such as "FCODE_DESC", values the full upper-case
            ' geodatabase names; the crosswalk below turns these into index pairs.
            Dim pHashTable_ShapeToGdbField As Hashtable = ReturnShapeToGdbFieldHash(pFields_Gdb)

            'Obtain the field index cross-walk between the shape file and geodatabase feature class.
            Dim pTable_ShapeFile As ITable = CType(pFeatureClass_ShapeFile, ITable)
            Dim pTable_Database As ITable = CType(pFeatureClass_Database, ITable)
            ' Maps each input field index to the output field index. Only pairs in this dictionary
            ' are copied, so fields without a match stay at the buffer's defaults.
            Dim iFieldIndex_Crosswalk As Dictionary(Of Integer, Integer) =
                    UtilityHelper.ObtainFieldIndexDictionary(pTable_ShapeFile, pTable_Database, pHashTable_ShapeToGdbField)

            'Hook onto the subtypes
            Dim pSubtypes As ISubtypes = CType(pFeatureClass_Database, ISubtypes)
            Dim pSubtypeHashTable As New Hashtable
            Dim pEnumSubtype As IEnumSubtype = pSubtypes.Subtypes
            Dim iSubtypeCode As Integer
            Dim sSubtypeName As String
            ' Builds a lookup from subtype name to subtype code, used below for the FTYPE field.
            ' IEnumSubtype.Next returns an empty name when the enumeration ends, which stops the
            ' loop.
            sSubtypeName = pEnumSubtype.Next(iSubtypeCode)
            Do While Len(sSubtypeName) > 0
                pSubtypeHashTable.Add(pSubtypes.SubtypeName(iSubtypeCode), iSubtypeCode)
                sSubtypeName = pEnumSubtype.Next(iSubtypeCode)
            Loop

            'Track progress
            Dim iFeatureCount As Integer = pTable_ShapeFile.RowCount(Nothing)
            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, iFeatureCount, "")

            'Obtain the field collection on the shapefile feature class
            Dim pFields_ShapeFileset As IFields = pFeatureClass_ShapeFile.Fields

            pWKSEdit = CType(_pFeatureWorkspace_Out, IWorkspaceEdit)
            Using pCom As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                ' The edit session wraps the whole insert so that the Catch block can stop it with
                ' StopEditing(False) and save nothing from this class.
                pWKSEdit.StartEditing(True)
                pWKSEdit.StartEditOperation()

                Dim pFeatureCursorIn As IFeatureCursor = pFeatureClass_ShapeFile.Search(Nothing, False)
                ' A buffered insert cursor; rows sit in its buffer until Flush, which happens
                ' every 5000 inserts and once after the loop.
                Dim pFeatureCursorOut As IFeatureCursor = pFeatureClass_Database.Insert(True)

                If pFeatureCursorIn IsNot Nothing AndAlso pFeatureCursorOut IsNot Nothing Then
                    pCom.ManageLifetime(pFeatureCursorIn)
                    pCom.ManageLifetime(pFeatureCursorOut)

                    Dim pFeatureIn As IFeature = pFeatureCursorIn.NextFeature
                    Dim iCount As Integer = 0

                    ' An exception on a feature skips that feature and counts as a problem; loading
                    ' goes on with the next feature of this class.
                    Do Until pFeatureIn Is Nothing
                        Try
                            Dim pFeatureBuffer As IFeatureBuffer = pFeatureClass_Database.CreateFeatureBuffer
                            ' ShapeCopy gives the buffer its own geometry, which is then released
                            ' separately from the source feature below.
                            Dim pGeometry_In As IGeometry = pFeatureIn.ShapeCopy
                            pFeatureBuffer.Shape = pGeometry_In

                            For Each ifld In iFieldIndex_Crosswalk

                                Dim iIndexIn As Integer = ifld.Key
                                Dim iIndexOut As Integer = ifld.Value

                                Dim pField_Wk As IField = pFields_ShapeFileset.Field(iIndexIn)

                                Dim oShapeValue_In As Object = pFeatureIn.Value(iIndexIn)
                                ' DBNull.ToString gives an empty string, so null as well as blank
                                ' or all-space values are skipped here, and the output field keeps
                                ' its default.
                                If oShapeValue_In.ToString.Trim = "" Then Continue For

                                ' Non-editable fields such as the object ID and the SHAPE field
                                ' are never copied, since geometry was already set from ShapeCopy
                                ' above.
                                If (pField_Wk.Editable) And (UCase(pField_Wk.Name) <> "SHAPE") Then
                                    If IsDBNull(oShapeValue_In) = False Then
                                        Dim pField As IField = pFields_Gdb.Field(iIndexOut)

                                        ' FTYPE holds the subtype name as text, and the subtype
                                        ' code is looked up by that name; for example, a source
                                        ' value that equals the name of subtype 460 stores 460.
                                        If (UCase(pField_Wk.Name) = "FTYPE") Then
                                            pFeatureBuffer.Value(iIndexOut) =
                                                pSubtypeHashTable(CStr(oShapeValue_In))
                                        Else

                                            If pField.Domain IsNot Nothing Then
                                                If pField.Domain.Type = esriDomainType.esriDTCodedValue Then
                                                    ' The source value is passed as text, and
                                                    ' GetDomainValue matches it against the domain
                                                    ' descriptions to get the stored code.
                                                    Dim oDomainValue = GetDomainValue(pField, oShapeValue_In)

                                                    ' An unmatched description leaves DBNull or an empty
                                                    ' string, which is written anyway, and the record
                                                    ' counts as one problem but is still inserted.
                                                    If oDomainValue Is DBNull.Value OrElse String.IsNullOrEmpty(oDomainValue.ToString) Then
                                                        If oShapeValue_In IsNot Nothing AndAlso
                                                            oShapeValue_In IsNot DBNull.Value AndAlso
                                                            Not String.IsNullOrWhiteSpace(oShapeValue_In.ToString) Then
                                                            SessionHandler.Log(
                                                                $"WARNING: No Matching Domain Value in output field: {pField.Name} " &
                                                                $"for source record (ObjectID:{pFeatureIn.OID}) " &
                                                                $"and non-null source value '{oShapeValue_In}'",
                                                                LogLevel.Warning, Log, Nothing)
                                                            iCount_Problem += 1
                                                        End If
                                                    End If

                                                    pFeatureBuffer.Value(iIndexOut) = oDomainValue
                                                Else
                                                    pFeatureBuffer.Value(iIndexOut) = oShapeValue_In
                                                End If
                                            Else
                                                pFeatureBuffer.Value(iIndexOut) = oShapeValue_In
                                            End If
                                        End If
                                    End If
                                End If

                            Next

                            ' A feature that throws anywhere above is not inserted; the loop moves
                            ' to the next source feature either way.
                            pFeatureCursorOut.InsertFeature(pFeatureBuffer)
                            iCount += 1
                            If iCount Mod 5000 = 0 Then pFeatureCursorOut.Flush()

                            'increment progress bar
                            frmShp2Gdb.UpdateLoadProgress(iCount)

                            'Cleanup
                            COMHelper.ReleaseObject(pFeatureIn)
                            COMHelper.ReleaseObject(pGeometry_In)
                            COMHelper.ReleaseObject(pFeatureBuffer)
                        Catch ex As Exception
                            ' pFeatureIn is still the failing feature here, so its OID can be
                            ' logged.
                            iCount_Problem += 1
                            SessionHandler.Log($"WARNING: Failure at Source record with objectid = {pFeatureIn.OID}",
                                               LogLevel.Warning, Log, ex)
                        End Try

                        pFeatureIn = pFeatureCursorIn.NextFeature
                    Loop

                    ' Writes the rows still buffered after the last multiple of 5000.
                    pFeatureCursorOut.Flush()
                    pFeatureClassLoad.LoadOnlyMode = False
                End If

                ' Edits are saved with StopEditing(True) even when some features failed; only an
                ' exception outside the per-feature loop discards them.
                pWKSEdit.StopEditOperation()
                pWKSEdit.StopEditing(True)
            End Using

            frmShp2Gdb.IncrementOverallProgress()

            SessionHandler.LogInfo($"   End: Converting {sFeatureClassName}", Log)
        Catch ex As Exception
            ' pWKSEdit is Nothing if the failure came before the edit session began.
            If pWKSEdit IsNot Nothing Then
                pWKSEdit.StopEditing(False)
            End If
            Throw New ApplicationException($"Shape-to-GDB Error - converting featureclass {sFeatureClassName}", ex)
        End Try
        Return iCount_Problem
    End Function

    ''' <summary>
    ''' Points the shared input workspace at the named subfolder of sSourceShapePath and converts
    ''' every feature class found there through ConvertFC, returning the summed problem count. The
    ''' shared field stays on the subfolder afterwards, which is why ConvertTables must run first.
    ''' </summary>
    Private Function ConvertFeatureClasses(sName_Dataset As String, sSourceShapePath As String) As Double
        Dim iCount_Problem As Double = 0
        Dim pWorkspace_In As IWorkspace = _pFeatureWorkspace_In

        ' Opens the root from the given path rather than from the current field, so a repeated
        ' call does not nest one subfolder inside another.
        pWorkspace_In = pWorkspace_In.WorkspaceFactory.OpenFromFile(sSourceShapePath, 0)
        ' For example, sSourceShapePath "C:\data\shp" and sName_Dataset "WBD" open
        ' "C:\data\shp\WBD".
        pWorkspace_In = pWorkspace_In.WorkspaceFactory.OpenFromFile($"{pWorkspace_In.PathName}\{sName_Dataset}", 0)
        _pFeatureWorkspace_In = pWorkspace_In

        ' The name enumeration is taken from the subfolder workspace, so only shapefiles in that
        ' folder are visited.
        Dim pEnumDN_In As IEnumDatasetName = pWorkspace_In.DatasetNames(esriDatasetType.esriDTFeatureClass)

        Dim pDN_In As IDatasetName = pEnumDN_In.Next
        Do Until pDN_In Is Nothing
            iCount_Problem += ConvertFC(pDN_In.Name)
            pDN_In = pEnumDN_In.Next
        Loop
        Return iCount_Problem
    End Function

    ''' <summary>
    ''' Copies all rows of one input table into the output table of the same name and returns the
    ''' number of rows that warned or failed. Returns 0 if the output table cannot be opened. Unlike
    ''' ConvertFC, blank text values are copied rather than skipped, and there is no subtype or
    ''' SHAPE handling and no edit session. Other errors are rethrown wrapped.
    ''' </summary>
    Private Function ConvertTable(ByRef sTableName As String) As Integer
        Dim iCount_Problem As Integer = 0
        Try
            With frmShp2Gdb
                .ResetProgressBar(frmShp2Gdb.prgLoad, 0, 0, $"Loading {sTableName}")
            End With

            SessionHandler.LogInfo($"   Start: Converting table {sTableName}...", Log)

            ' Not guarded: if the input table cannot be opened, the exception is wrapped and
            ' rethrown, stopping the run.
            Dim pTable_ShapeFile As ITable = _pFeatureWorkspace_In.OpenTable(sTableName)

            Dim pTable_Database As ITable
            Try
                pTable_Database = _pFeatureWorkspace_Out.OpenTable(sTableName)
            Catch
                'Skip if it fails
                Return iCount_Problem
            End Try

            'Obtain field cross-walks for the output to the input.
            Dim pFields_Gdb As IFields = pTable_Database.Fields
            Dim pHashTable_ShapeToGdbField As Hashtable = ReturnShapeToGdbFieldHash(pFields_Gdb)

            Dim iFieldIndex_Crosswalk As Dictionary(Of Integer, Integer) =
                    UtilityHelper.ObtainFieldIndexDictionary(pTable_ShapeFile, pTable_Database,
                                                             pHashTable_ShapeToGdbField)

            'Track progress
            Dim iFeatureCount As Integer = pTable_ShapeFile.RowCount(Nothing)
            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, iFeatureCount, "")

            'Obtain the field collection on the shapefile table
            Dim pFields_ShapeFileset As IFields = pTable_ShapeFile.Fields


            ' Starts at 1 so that the value passed to UpdateLoadProgress equals the number of rows
            ' processed so far, including the current one.
            Dim iCount As Integer = 1

            Using pCom As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                Dim pCursorIn As ICursor = pTable_ShapeFile.Search(Nothing, False)
                Dim pCursorOut As ICursor = pTable_Database.Insert(True)

                ' If either cursor is Nothing, no rows are copied and the table still counts as
                ' done for overall progress.
                If pCursorIn IsNot Nothing AndAlso pCursorOut IsNot Nothing Then
                    pCom.ManageLifetime(pCursorIn)
                    pCom.ManageLifetime(pCursorOut)

                    Dim pRowIn As IRow = pCursorIn.NextRow
                    Dim iProgressCount As Integer = 0

                    Do Until pRowIn Is Nothing
                        Try
                            Dim pField_Wk As IField
                            Dim oShapeValue_In As Object
                            Dim iIndexIn As Integer
                            Dim iIndexOut As Integer

                            Dim pRowBuffer As IRowBuffer = pTable_Database.CreateRowBuffer
                            For Each item In iFieldIndex_Crosswalk
                                iIndexIn = item.Key
                                iIndexOut = item.Value

                                pField_Wk = pFields_ShapeFileset.Field(iIndexIn)
                                oShapeValue_In = pRowIn.Value(iIndexIn)

                                ' Only editable fields with a non-null source value are written;
                                ' other output fields keep their defaults.
                                If (pField_Wk.Editable) And (IsDBNull(oShapeValue_In) = False) Then
                                    Dim pField As IField = pFields_Gdb.Field(iIndexOut)
                                    If pField.Domain IsNot Nothing Then
                                        If pField.Domain.Type.Equals(esriDomainType.esriDTCodedValue) Then
                                            Dim oDomainValue = GetDomainValue(pField, oShapeValue_In)
                                            ' As in ConvertFC, an unmatched description logs a
                                            ' warning and counts one problem, but the row is still
                                            ' inserted with the fallback value.
                                            If oDomainValue Is DBNull.Value OrElse String.IsNullOrEmpty(oDomainValue.ToString) Then
                                                If oShapeValue_In IsNot Nothing AndAlso
                                                        oShapeValue_In IsNot DBNull.Value AndAlso
                                                        Not String.IsNullOrWhiteSpace(oShapeValue_In.ToString) Then
                                                    SessionHandler.Log(
                                                        $"WARNING: No Matching Domain Value in output field '{pField.Name}' " &
                                                                $"for source record (ObjectID:{pRowIn.OID}) " &
                                                                $"and non-null source value '{oShapeValue_In}'",
                                                                LogLevel.Warning, Log, Nothing)
                                                    iCount_Problem += 1
                                                End If
                                            End If
                                            ' The value written is the code returned by
                                            ' GetDomainValue, or its DBNull or empty-string
                                            ' fallback.
                                            pRowBuffer.Value(iIndexOut) = oDomainValue
                                        Else
                                            pRowBuffer.Value(iIndexOut) = oShapeValue_In
                                        End If

                                    Else
                                        pRowBuffer.Value(iIndexOut) = oShapeValue_In
                                    End If
                                End If
                            Next

                            '*** Actually add the row ***
                            pCursorOut.InsertRow(pRowBuffer)

                            iProgressCount += 1
                            ' Flushes every 10000 inserted rows; the rest is written by the Flush
                            ' after the loop.
                            If iProgressCount Mod 10000 = 0 Then pCursorOut.Flush()

                            'increment progress bar
                            frmShp2Gdb.UpdateLoadProgress(iCount)

                            'Cleanup
                            COMHelper.ReleaseObject(pRowIn)
                            COMHelper.ReleaseObject(pRowBuffer)

                            iCount += 1
                            pRowIn = pCursorIn.NextRow
                        Catch ex As Exception
                            ' Both this path and the success path advance the cursor, so a failing
                            ' row is skipped rather than retried.
                            iCount_Problem += 1
                            SessionHandler.Log(
                                $"WARNING: Failed on record with objectid = {pRowIn.OID}.",
                                LogLevel.Warning, Log, Nothing)
                            pRowIn = pCursorIn.NextRow
                        End Try
                    Loop

                    pCursorOut.Flush()
                End If
            End Using

            frmShp2Gdb.IncrementOverallProgress()

            SessionHandler.LogInfo($"   End: Converting table {sTableName}...", Log)
        Catch ex As Exception
            Throw New ApplicationException($"Shape-to-GDB Error: problem converting table {sTableName}", ex)
        End Try
        Return iCount_Problem
    End Function

    ''' <summary>
    ''' Converts every table in the current input workspace through ConvertTable and returns the
    ''' summed problem count. It must run while _pFeatureWorkspace_In still points at the folder
    ''' root, before ConvertFeatureClasses repoints it.
    ''' </summary>
    Private Function ConvertTables() As Double
        Dim iCount_Problem As Double = 0
        Dim pWorkspace_In As IWorkspace = _pFeatureWorkspace_In

        Dim pEnumDN_In As IEnumDatasetName = pWorkspace_In.DatasetNames(esriDatasetType.esriDTTable)
        Dim pDN_In As IDatasetName = pEnumDN_In.Next
        Do Until pDN_In Is Nothing
            iCount_Problem += ConvertTable(pDN_In.Name)
            pDN_In = pEnumDN_In.Next
        Loop
        Return iCount_Problem
    End Function

    ''' <summary>
    ''' Writes the schema of the output geodatabase, without data, to an XML template at
    ''' sPath_Template. It collects the names of every feature dataset with its feature classes and
    ''' of every table, maps them into a new scratch workspace to find and rename name clashes, then
    ''' exports through the resulting mapping. The overall bar advances once whether or not the
    ''' export succeeds.
    ''' </summary>
    Private Sub ExportSchemaTemplate(pWorkspace As IWorkspace, sPath_Template As String, iCount_DataItems As Integer)
        Dim pEnumName As IEnumNameEdit = New NamesEnumeratorClass
        Try
            With frmShp2Gdb
                .ResetProgressBar(frmShp2Gdb.prgLoad, 0, iCount_DataItems, "Exporting GDB Schema as XML template...")
            End With
            Dim pEnumNameMap As IEnumNameMapping = Nothing
            'establish the feature dataset level component of the pEnumName enumerator
            Using pCOMReleaser As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                ' Feature datasets are added before their member feature classes, so each class
                ' follows its dataset in the name list.
                Dim pEnumDatasetNames_FeatureDataset As IEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureDataset)
                pCOMReleaser.ManageLifetime(pEnumDatasetNames_FeatureDataset)
                pEnumDatasetNames_FeatureDataset.Reset()
                Dim pName As IName = TryCast(pEnumDatasetNames_FeatureDataset.Next, IName)

                'iterate through each of the feature datasets so we can, as well, examine subset feature classes within
                Do While (pName IsNot Nothing)
                    ' The dataset name is added even when it does not open as a feature dataset;
                    ' only its member classes then go missing.
                    pEnumName.Add(pName)
                    'access the subset feature classes
                    Dim pDataset As Object = pName.Open
                    If TypeOf pDataset Is IFeatureDataset Then
                        Using pCOMReleaser_Subclasses As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                            Dim pFeatureDataset As IFeatureDataset = TryCast(pDataset, IFeatureDataset)
                            pCOMReleaser_Subclasses.ManageLifetime(pFeatureDataset)
                            Dim pEnumDataset_FeatureClasses As IEnumDataset = pFeatureDataset.Subsets
                            pCOMReleaser_Subclasses.ManageLifetime(pEnumDataset_FeatureClasses)
                            Dim pDataset_FC As IDataset = pEnumDataset_FeatureClasses.Next
                            Do While (pDataset_FC IsNot Nothing)
                                If pDataset_FC.Type.Equals(esriDatasetType.esriDTFeatureClass) Then
                                    ' Only member datasets of type feature class are added; each
                                    ' member still advances the load bar.
                                    pEnumName.Add(pDataset_FC.FullName)
                                End If
                                frmShp2Gdb.IncrementLoadProgress()
                                COMHelper.ReleaseObject(pDataset_FC)

                                pDataset_FC = pEnumDataset_FeatureClasses.Next
                            Loop
                        End Using
                    End If
                    COMHelper.ReleaseObject(pName)
                    pName = TryCast(pEnumDatasetNames_FeatureDataset.Next, IName)
                Loop
            End Using

            Using pCOMReleaser As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                ' Tables are taken from the workspace root; this pass adds them after all feature
                ' datasets.
                Dim pEnumDatasetNames_Tables As IEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTTable)
                pCOMReleaser.ManageLifetime(pEnumDatasetNames_Tables)
                pEnumDatasetNames_Tables.Reset()
                Dim pDatasetName_Table As IDatasetName = pEnumDatasetNames_Tables.Next
                'iterate through each of the tables so we export table schemas also
                Do While (pDatasetName_Table IsNot Nothing)
                    Dim pName As IName = CType(pDatasetName_Table, IName)
                    pEnumName.Add(pName)
                    frmShp2Gdb.IncrementLoadProgress()
                    COMHelper.ReleaseObject(pDatasetName_Table)

                    pDatasetName_Table = pEnumDatasetNames_Tables.Next
                Loop
            End Using

            Dim pEnumMappingEnumName As IEnumName = pEnumName
            ' A new scratch workspace serves only as the target for GenerateNameMapping, so
            ' clashes are found against it.
            Dim pName_WorkspaceOutput As IName = CType(CType(New ScratchWorkspaceFactoryClass,
                IScratchWorkspaceFactory).CreateNewScratchWorkspace, IDataset).FullName
            Dim pGDBDataTransfer As IGeoDBDataTransfer = New GeoDBDataTransferClass
            ' pEnumNameMap is filled by the call; the code treats a True result as name conflicts
            ' found and renames them before export.
            If pGDBDataTransfer.GenerateNameMapping(pEnumMappingEnumName, pName_WorkspaceOutput, pEnumNameMap) Then
                ResolveMappingConflicts(pEnumNameMap, pName_WorkspaceOutput)
            End If

            Dim pSchemaExporter As IGdbXmlExport = New GdbExporterClass
            ' The mapping is used even when GenerateNameMapping returned False, so the export
            ' follows whatever names it produced.
            pSchemaExporter.ExportDatasetsSchema(pEnumNameMap, sPath_Template, False, False)
        Catch ex As Exception
            Throw New ApplicationException("Error exporting output schema to XML template...", ex)
        Finally
            frmShp2Gdb.IncrementOverallProgress()
            COMHelper.ReleaseObject(pEnumName)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one DomainTracker per field with a coded-value domain, for each feature class inside
    ''' each feature dataset of the workspace. Feature classes directly at the workspace root are
    ''' not visited. Errors are rethrown with the workspace path, or as a NullReferenceException
    ''' when the workspace is Nothing.
    ''' </summary>
    Private Sub ExtractFeatureClassDomains(pWorkspace As IWorkspace, ByRef pList_DomainTracker As List(Of DomainTracker))
        Try
            Using pComReleaser As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                Dim pEnumDatasetName_FDs As IEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureDataset)
                pComReleaser.ManageLifetime(pEnumDatasetName_FDs)

                Dim pDatasetName_FD As IDatasetName = pEnumDatasetName_FDs.Next

                Do Until pDatasetName_FD Is Nothing
                    If TypeOf pDatasetName_FD Is IName Then
                        Dim pDataset As Object = CType(pDatasetName_FD, IName).Open
                        If TypeOf pDataset Is IFeatureDataset Then
                            Using pComReleaser_Subclasses As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                                Dim pFeatureDataset As IFeatureDataset = TryCast(pDataset, IFeatureDataset)
                                pComReleaser_Subclasses.ManageLifetime(pFeatureDataset)

                                Dim pEnumDataset As IEnumDataset = pFeatureDataset.Subsets
                                pComReleaser_Subclasses.ManageLifetime(pEnumDataset)

                                Dim pDataset_FC As IDataset = pEnumDataset.Next
                                Do While (pDataset_FC IsNot Nothing)
                                    If pDataset_FC.Type.Equals(esriDatasetType.esriDTFeatureClass) Then
                                        Dim pFeatureClass As IFeatureClass = CType(pDataset_FC, IFeatureClass)
                                        For i As Integer = 0 To pFeatureClass.Fields.FieldCount - 1
                                            ' One field produces one tracker, so a domain shared
                                            ' by several fields or classes appears once per field;
                                            ' ExtractUntrackedDomainValues groups these by domain
                                            ' name.
                                            If pFeatureClass.Fields.Field(i).Domain IsNot Nothing AndAlso
                                                    TypeOf pFeatureClass.Fields.Field(i).Domain Is ICodedValueDomain Then
                                                pList_DomainTracker.Add(
                                                    New DomainTracker(pFeatureDataset.Name, pDataset_FC.Name,
                                                                      esriDatasetType.esriDTFeatureClass,
                                                                      pFeatureClass.Fields.Field(i)))
                                            End If
                                        Next

                                    End If

                                    frmShp2Gdb.IncrementLoadProgress()
                                    COMHelper.ReleaseObject(pDataset_FC)

                                    pDataset_FC = pEnumDataset.Next
                                Loop
                            End Using
                        End If
                    End If

                    COMHelper.ReleaseObject(pDatasetName_FD)
                    pDatasetName_FD = pEnumDatasetName_FDs.Next
                Loop
            End Using
        Catch ex As Exception
            ' Checked here because a Nothing workspace fails on its first use above, and the
            ' message then cannot include a path.
            If pWorkspace Is Nothing Then
                Throw New NullReferenceException(
                    "Error - unable to complete tracking of featureclass domains (null workspace)...",
                    ex)
            Else
                Throw New ApplicationException(
                    "Error - unable to complete tracking of featureclass domains within " &
                    $"workspace '{pWorkspace.PathName}'...",
                    ex)
            End If
        Finally
            frmShp2Gdb.IncrementOverallProgress()
        End Try
    End Sub

    ''' <summary>
    ''' Appends one DomainTracker for each coded-value-domain field of each table in the workspace,
    ''' with an empty feature dataset name so that later lookups treat it as a table. The overall
    ''' bar advances once, even on failure.
    ''' </summary>
    Private Sub ExtractTableDomains(pWorkspace As IWorkspace, ByRef pList_DomainTracker As List(Of DomainTracker))
        Try
            Using pComReleaser As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                Dim pEnumDatasetName_Tables As IEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTTable)
                pComReleaser.ManageLifetime(pEnumDatasetName_Tables)

                Dim pDatasetName_Table As IDatasetName = pEnumDatasetName_Tables.Next
                Do Until pDatasetName_Table Is Nothing

                    Dim pName_Table As IName = CType(pDatasetName_Table, IName)
                    Dim pDataset As Object = pName_Table.Open
                    ' Names that do not open as an ITable are skipped but still advance the load
                    ' bar.
                    If TypeOf pDataset Is ITable Then
                        Dim pTable As ITable = CType(pName_Table.Open, ITable)
                        For i As Integer = 0 To pTable.Fields.FieldCount - 1
                            If pTable.Fields.Field(i).Domain IsNot Nothing AndAlso
                                TypeOf pTable.Fields.Field(i).Domain Is ICodedValueDomain Then
                                pList_DomainTracker.Add(
                                    New DomainTracker(String.Empty, pDatasetName_Table.Name,
                                                      esriDatasetType.esriDTTable, pTable.Fields.Field(i)))
                            End If
                        Next

                        COMHelper.ReleaseObject(pTable)
                    End If

                    frmShp2Gdb.IncrementLoadProgress()
                    COMHelper.ReleaseObject(pDatasetName_Table)

                    pDatasetName_Table = pEnumDatasetName_Tables.Next
                Loop
            End Using
        Catch ex As Exception
            If pWorkspace Is Nothing Then
                Throw New NullReferenceException(
                    "Error - unable to complete tracking of table domains (null workspace)...", ex)
            Else
                Throw New ApplicationException(
                    "Error - unable to complete tracking of table domains within " &
                    $"workspace'{pWorkspace.PathName}'...", ex)
            End If
        Finally
            frmShp2Gdb.IncrementOverallProgress()
        End Try
    End Sub

    ''' <summary>
    ''' For each coded-value domain in the trackers, scans the matching input fields for distinct
    ''' values that match none of the domain's descriptions, and returns one DomainUpdate per domain
    ''' that found any. Each tracker also gets FieldName_Shape set to its input field name. Datasets
    ''' or fields missing from the input are skipped without error.
    ''' </summary>
    Private Function ExtractUntrackedDomainValues(pWorkspace_ShapeFile As IWorkspace,
                                                  pWorkspace_Output As IWorkspace,
                                                  pList_DomainTracker As List(Of DomainTracker)) _
            As List(Of DomainUpdate)
        Try
            Dim pList_DomainUpdate As New List(Of DomainUpdate)
            ' Groups trackers by domain name, so a domain used by several fields is scanned once
            ' per field but collects all of its new names in one DomainUpdate.
            Dim pDictionary_DomainList As Dictionary(Of String, IEnumerable(Of DomainTracker)) =
                    (From pDomainTracker In pList_DomainTracker
                     Group pDomainTracker By Name = pDomainTracker.Domain.Name
                Into pGroup_ByDomain = Group) _
                .ToDictionary(Of String, IEnumerable(Of DomainTracker))(
                    Function(pGroup) pGroup.Name,
                    Function(pGroup) pGroup.pGroup_ByDomain.OfType(Of DomainTracker)())

            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, pDictionary_DomainList.Count,
                                        "Extracting Untracked Domain Values...")

            For Each sName As String In pDictionary_DomainList.Keys
                frmShp2Gdb.IncrementLoadProgress()

                ' The first tracker of the group supplies the domain object and field type for the
                ' update; all trackers in a group share one domain name.
                Dim pDomainUpdate As New DomainUpdate(pDictionary_DomainList(sName).ToList()(0))
                For Each pDomainTracker As DomainTracker In pDictionary_DomainList(sName)
                    'open the corresponding dataset in the parent shape workspace
                    Dim pTable_Input As ITable
                    Dim pWorkspace_Feature As IWorkspace = Nothing

                    ' Tables are looked up in the input root, feature classes outside feature
                    ' datasets across the whole input workspace, and others in the input subfolder
                    ' named after their feature dataset.
                    If pDomainTracker.DatasetType.Equals(esriDatasetType.esriDTTable) Then
                        pTable_Input = OpenWorkspaceTable _
                            (pWorkspace_ShapeFile, pDomainTracker.Name_Dataset)
                    ElseIf String.IsNullOrEmpty(pDomainTracker.Name_FeatureDataset) Then
                        pTable_Input = TryCast(GetFeatureClassFromWorkspace _
                                                   (pWorkspace_ShapeFile, pDomainTracker.Name_Dataset), ITable)
                    Else
                        ' For feature dataset "Hydrography" in input "C:\data\shp", the subfolder
                        ' "C:\data\shp\Hydrography" is used; if it is not a workspace the tracker
                        ' is skipped.
                        Dim sWorkspacePath As String =
                                $"{pWorkspace_ShapeFile.PathName}\{pDomainTracker.Name_FeatureDataset}"
                        If Not pWorkspace_ShapeFile.WorkspaceFactory.IsWorkspace(sWorkspacePath) Then
                            Continue For
                        End If
                        pWorkspace_Feature =
                            pWorkspace_ShapeFile.WorkspaceFactory.OpenFromFile(sWorkspacePath, 0)

                        pTable_Input = TryCast(GetFeatureClassFromWorkspace _
                                                   (pWorkspace_Feature, pDomainTracker.Name_Dataset), ITable)
                    End If

                    ' The subfolder workspace is released before skipping, since nothing else
                    ' holds it.
                    If pTable_Input Is Nothing Then
                        COMHelper.ReleaseObject(pWorkspace_Feature)
                        Continue For
                    End If

                    'open the corresponding table or feature class in the compiled output.
                    Dim pTable_Output As ITable
                    If pDomainTracker.DatasetType.Equals(esriDatasetType.esriDTTable) Then
                        pTable_Output = OpenWorkspaceTable(pWorkspace_Output, pDomainTracker.Name_Dataset)
                    Else
                        pTable_Output = CType(
                            GetFeatureClassFromWorkspace(pWorkspace_Output, pDomainTracker.Name_Dataset), ITable)
                    End If

                    'Determine the matching shape field name
                    pDomainTracker.FieldName_Shape = ReturnMatchingShapeFieldName(pDomainTracker.FieldName_Gdb,
                                                                                  pTable_Output, pTable_Input)

                    ' When no input field matches, this tracker adds nothing, and its subfolder
                    ' workspace is left for the runtime to release.
                    If Not String.IsNullOrEmpty(pDomainTracker.FieldName_Shape) Then
                        Dim pFilter As IQueryFilter = New QueryFilterClass
                        pFilter.WhereClause = String.Empty
                        ' Restricts the cursor to the one field being scanned.
                        pFilter.SubFields = pDomainTracker.FieldName_Shape

                        'derive the unique values contained within the shape
                        Using pComReleaser As ComReleaser = New ComReleaser
                            Dim pCursor As ICursor = pTable_Input.Search(pFilter, False)
                            'add a reference to the cursor so it is deterministically released
                            pComReleaser.ManageLifetime(pCursor)

                            Dim pDataStatistics As IDataStatistics = New DataStatisticsClass
                            pDataStatistics.Field = pDomainTracker.FieldName_Shape
                            pDataStatistics.Cursor = pCursor
                            ' IDataStatistics reads the whole cursor and gives each distinct value
                            ' once.
                            Dim pEnumerator As IEnumerator = pDataStatistics.UniqueValues

                            pComReleaser.ManageLifetime(pEnumerator)

                            Do While pEnumerator.MoveNext
                                Dim oValue_In As Object = pEnumerator.Current

                                Dim sValue_In As String = String.Empty
                                If oValue_In IsNot Nothing AndAlso
                                                            oValue_In IsNot DBNull.Value Then _
                                    sValue_In = pEnumerator.Current.ToString.Trim

                                ' Values are trimmed first, and a value counts as new only if it
                                ' equals no description ignoring case. For example, with
                                ' description "Perennial", the value "PERENNIAL " matches and is
                                ' not added.
                                If oValue_In IsNot Nothing AndAlso
                                    oValue_In IsNot DBNull.Value AndAlso
                                    Not String.IsNullOrEmpty(sValue_In) AndAlso
                                    Not pDomainTracker.DomainDictionary.Values.Any(
                                        Function(sValue_Dict) String.Equals(sValue_Dict, sValue_In,
                                                                            StringComparison.OrdinalIgnoreCase)) Then
                                    ' A second test compares both sides after
                                    ' UtilityHelper.RemoveWhiteSpace, again ignoring case; only
                                    ' values failing both tests are recorded.
                                    Dim sValue_InReduced As String = UtilityHelper.RemoveWhiteSpace(sValue_In)
                                    If Not pDomainTracker.DomainDictionary.Values.Any(
                                        Function(sValue_Dict) String.Equals(
                                            UtilityHelper.RemoveWhiteSpace(sValue_Dict), sValue_InReduced,
                                            StringComparison.OrdinalIgnoreCase)) Then _
                                        pDomainUpdate.NewNames.Add(sValue_In)
                                End If
                            Loop
                        End Using
                        COMHelper.ReleaseObject(pWorkspace_Feature)
                    End If
                Next

                ' Domains where nothing new was found are left out, so the caller can update each
                ' returned entry without further checks.
                If pDomainUpdate.NewNames.Count > 0 Then pList_DomainUpdate.Add(pDomainUpdate)
            Next

            Return pList_DomainUpdate
        Catch ex As Exception
            Throw New ApplicationException(
                "Error - unable to extract untracked domain values from input workspace '" &
                $"'{pWorkspace_ShapeFile.PathName}'...", ex)
        Finally
            frmShp2Gdb.IncrementOverallProgress()
        End Try
    End Function

    ''' <summary>
    ''' Counts the datasets of one type in the workspace opened at the input path plus
    ''' sName_Dataset. With the default empty name the path is the root followed by a backslash, for
    ''' example "C:\data\shp\", which is how table counts are taken. Any failure is rethrown
    ''' wrapped.
    ''' </summary>
    Private Function GetCountFromDataset(pWorkspace As IWorkspace, pDatasetType As esriDatasetType,
                                         Optional sName_Dataset As String = "") As Integer
        Dim iCount As Integer = 0
        Try
            Dim pEnumDatasetName_Workspace As IEnumDatasetName
            ' The workspace is reopened through the factory so that a subfolder such as
            ' "C:\data\shp\WBD" can be counted separately from the root.
            Dim sFullName_Workspace As String =
                    $"{pWorkspace.PathName}\{sName_Dataset}"
            pEnumDatasetName_Workspace = pWorkspace.WorkspaceFactory.OpenFromFile(sFullName_Workspace, 0).DatasetNames(pDatasetType)

            Dim pDatasetName_WorkspaceFeatureClass As IDatasetName = pEnumDatasetName_Workspace.Next
            Do Until pDatasetName_WorkspaceFeatureClass Is Nothing
                iCount += 1
                pDatasetName_WorkspaceFeatureClass = pEnumDatasetName_Workspace.Next
            Loop
        Catch ex As Exception
            Throw New ApplicationException("Unable to obtain the dataset count in the shapefile gdb.", ex)
        End Try
        Return iCount
    End Function

    ''' <summary>
    ''' Sums dataset counts for each entry of pDatasetList. For Shp2Gdb's list, 3 root tables, 12
    ''' classes in Hydrography and 4 in WBD give 19.
    ''' </summary>
    Private Function GetCountFromShapeWorkspace(pWorkspace As IWorkspace, pDatasetList As List(Of String)) As Integer
        Dim iCount As Integer = 0
        Try
            If pDatasetList Is Nothing Then
                Throw New NullReferenceException("Dataset list {pDatasetList}")
            End If

            For Each sDatasetName In pDatasetList
                ' "Table" in any case counts tables at the root; every other entry is treated as a
                ' subfolder name and counts its feature classes.
                If sDatasetName.ToUpper.Equals("TABLE") Then
                    iCount += GetCountFromDataset(pWorkspace, esriDatasetType.esriDTTable)
                Else
                    iCount += GetCountFromDataset(pWorkspace, esriDatasetType.esriDTFeatureClass, sDatasetName)
                End If
            Next
        Catch
            Throw
        End Try
        Return iCount
    End Function

    ''' <summary>
    ''' Turns a domain description into its stored code. The field must carry a coded-value domain,
    ''' or the cast below throws and is rethrown wrapped. The codes are scanned in order and the
    ''' first match is returned. With no match, the result is DBNull for a nullable field and an
    ''' empty string otherwise.
    ''' </summary>
    Private Function GetDomainValue(pField As IField, sDescription As String) As Object
        Try
            Dim oValue As Object

            If pField.IsNullable Then
                oValue = DBNull.Value
            Else
                oValue = String.Empty
            End If
            Dim pCodedValueDomain As ICodedValueDomain = CType(pField.Domain, ICodedValueDomain)
            Dim sDescriptionReduced As String = UtilityHelper.RemoveWhiteSpace(sDescription)
            For iIndex As Integer = 0 To pCodedValueDomain.CodeCount - 1
                Dim sCodeName As String = pCodedValueDomain.Name(iIndex)
                ' For each code, a case-insensitive match on the exact description is tried first;
                ' for example, "stream/river" matches the description "Stream/River" and returns
                ' its code.
                If String.Equals(sCodeName, sDescription, StringComparison.OrdinalIgnoreCase) Then
                    oValue = pCodedValueDomain.Value(iIndex)
                    Exit For
                End If
                ' Tested within the same pass, so an earlier code that matches only after
                ' RemoveWhiteSpace wins over a later exact match.
                If String.Equals(UtilityHelper.RemoveWhiteSpace(sCodeName), sDescriptionReduced,
                        StringComparison.OrdinalIgnoreCase) Then
                    oValue = pCodedValueDomain.Value(iIndex)
                    Exit For
                End If
            Next
            Return oValue
        Catch ex As Exception
            Throw New ApplicationException($"Unable to get Domain value for field {pField.Name}. {ex.Message}", ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the non-empty names of all feature datasets in the workspace, in enumeration order.
    ''' </summary>
    Private Function GetFeatureDatasetNames(pWorkspace As IWorkspace)
        Dim pDatasetName_FD As IDatasetName
        Dim pEnumDatasetName_FDs As IEnumDatasetName
        Dim pList As New List(Of String)

        Using pComReleaser As ComReleaser = New ComReleaser
            pEnumDatasetName_FDs = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureDataset)
            pComReleaser.ManageLifetime(pEnumDatasetName_FDs)

            pDatasetName_FD = pEnumDatasetName_FDs.Next

            Do Until pDatasetName_FD Is Nothing
                If Not String.IsNullOrEmpty(pDatasetName_FD.Name) Then
                    pList.Add(pDatasetName_FD.Name)
                End If
                COMHelper.ReleaseObject(pDatasetName_FD)

                pDatasetName_FD = pEnumDatasetName_FDs.Next
            Loop
        End Using

        Return pList

    End Function

    ''' <summary>
    ''' Finds a feature class by name, ignoring case. It looks among classes at the workspace root
    ''' first, then inside each feature dataset, and returns Nothing if none is found.
    ''' </summary>
    Private Function GetFeatureClassFromWorkspace(pWorkspace As IWorkspace,
                                                  sTableName As String) As IFeatureClass
        Dim pFeatureClass As IFeatureClass = Nothing
        Dim pDatasetName_FC As IDatasetName
        Dim pEnumDatasetName_FCs As IEnumDatasetName

        'Open the input feature class
        Dim pFWorkspace As IFeatureWorkspace = TryCast(pWorkspace, IFeatureWorkspace)
        ' The first pass only runs for feature workspaces; a class that exists but fails to open
        ' is skipped and the search goes on.
        If pFWorkspace IsNot Nothing Then
            Using pComReleaser As ComReleaser = New ComReleaser
                pEnumDatasetName_FCs = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureClass)
                pComReleaser.ManageLifetime(pEnumDatasetName_FCs)
                pDatasetName_FC = pEnumDatasetName_FCs.Next
                Do Until pDatasetName_FC Is Nothing
                    If String.Equals(pDatasetName_FC.Name, sTableName, StringComparison.OrdinalIgnoreCase) Then
                        Try
                            pFeatureClass = Nothing
                            pFeatureClass = pFWorkspace.OpenFeatureClass(pDatasetName_FC.Name)
                        Catch
                            ' ignore
                        End Try

                        If pFeatureClass IsNot Nothing Then Exit Do
                    End If
                    COMHelper.ReleaseObject(pDatasetName_FC)

                    pDatasetName_FC = pEnumDatasetName_FCs.Next
                Loop
            End Using
        End If

        ' Reached when the root search found nothing; the class may be a member of a feature
        ' dataset.
        If pFeatureClass Is Nothing Then
            Using pComReleaser As ComReleaser = New ComReleaser
                pEnumDatasetName_FCs = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureDataset)
                pComReleaser.ManageLifetime(pEnumDatasetName_FCs)
                pDatasetName_FC = pEnumDatasetName_FCs.Next
                Do Until pDatasetName_FC Is Nothing
                    Dim pFeatureDataset As IFeatureDataset = pFWorkspace.OpenFeatureDataset(pDatasetName_FC.Name)
                    Using pComReleaser_Subclasses As ESRI.ArcGIS.ADF.ComReleaser = New ESRI.ArcGIS.ADF.ComReleaser
                        Dim pEnumDataset As IEnumDataset
                        pEnumDataset = pFeatureDataset.Subsets
                        pComReleaser_Subclasses.ManageLifetime(pEnumDataset)
                        pEnumDataset.Reset()
                        Dim pDataset_FC As IDataset = pEnumDataset.Next
                        Do While (pDataset_FC IsNot Nothing)
                            ' Members are compared by name only; a member that is not a feature
                            ' class is skipped by the TryCast below.
                            If String.Equals(pDataset_FC.Name, sTableName, StringComparison.OrdinalIgnoreCase) Then
                                pFeatureClass = TryCast(pDataset_FC, IFeatureClass)
                                If pFeatureClass IsNot Nothing Then Exit Do
                            End If
                            COMHelper.ReleaseObject(pDataset_FC)

                            pDataset_FC = pEnumDataset.Next
                        Loop
                    End Using

                    ' Exit Do above only leaves the inner member loop, so this check is needed to
                    ' stop scanning further feature datasets once the class is found.
                    If pFeatureClass IsNot Nothing Then Exit Do

                    COMHelper.ReleaseObject(pDatasetName_FC)

                    pDatasetName_FC = pEnumDatasetName_FCs.Next
                Loop
            End Using
        End If

        Return pFeatureClass
    End Function

    ''' <summary>
    ''' Opens a table by name, ignoring case, by scanning the workspace's table names. Returns
    ''' Nothing if the workspace is not a feature workspace or has no such table. Open errors are
    ''' rethrown with the table name and workspace path.
    ''' </summary>
    Private Function OpenWorkspaceTable(pWorkspace As IWorkspace, sTableName As String) As ITable
        Dim pTable As ITable = Nothing
        Try
            If pWorkspace IsNot Nothing AndAlso
                TypeOf pWorkspace Is IFeatureWorkspace Then
                Dim pDatasetName_Table As IDatasetName
                Dim pFeatureWorkspace As IFeatureWorkspace = CType(pWorkspace, IFeatureWorkspace)

                Using pComReleaser As ComReleaser = New ComReleaser
                    Dim pEnumDatasetName_Tables As IEnumDatasetName = pWorkspace.DatasetNames(esriDatasetType.esriDTTable)
                    pComReleaser.ManageLifetime(pEnumDatasetName_Tables)

                    pDatasetName_Table = pEnumDatasetName_Tables.Next
                    Do Until pDatasetName_Table Is Nothing
                        ' Opening by the enumerated name, rather than sTableName, uses the name as
                        ' stored in the workspace.
                        If pDatasetName_Table.Name.ToUpper.Equals(sTableName.ToUpper) Then
                            pTable = pFeatureWorkspace.OpenTable(pDatasetName_Table.Name)
                            Exit Do
                        End If
                        COMHelper.ReleaseObject(pDatasetName_Table)

                        pDatasetName_Table = pEnumDatasetName_Tables.Next
                    Loop
                End Using
            End If
        Catch ex As Exception
            If pWorkspace Is Nothing Then Throw New NullReferenceException(
                "Error - unable to extract table from null workspace...",
                ex)
            Throw New ApplicationException(
                $"Error - unable to extract table '{sTableName}' from workspace " &
                $"'{pWorkspace.PathName}'", ex)
        End Try
        Return pTable
    End Function

    ''' <summary>
    ''' Renames every conflicting target in the export mapping to the name suggested for the scratch
    ''' workspace, logging each change. Top-level mappings and their direct children are checked;
    ''' deeper levels are not visited.
    ''' </summary>
    Private Sub ResolveMappingConflicts(pEnumNameMapping As IEnumNameMapping,
                                        pName_Workspace As IName)
        Try
            SessionHandler.Log("Conflicts identified generating export schema template mapping (attempting to resolve)...",
                               LogLevel.Warning, Log, Nothing)

            pEnumNameMapping.Reset()

            Dim pNameMapping_In As INameMapping

            pNameMapping_In = pEnumNameMapping.Next

            Dim sName_Output As String
            Dim sName_Update As String

            Do While (pNameMapping_In IsNot Nothing)
                ' NameConflicts marks a target name that clashes with the workspace or with
                ' another mapping.
                If pNameMapping_In.NameConflicts Then
                    sName_Output = pNameMapping_In.TargetName
                    sName_Update = pNameMapping_In.GetSuggestedName _
                        (pName_Workspace)

                    SessionHandler.LogInfo($"...updating mapped target name from '{sName_Output}' to " &
                                           $"'{sName_Update}'", Log)
                    pNameMapping_In.TargetName = sName_Update
                End If

                ' Children, for example the feature classes of a feature dataset, are checked even
                ' when the parent had no conflict.
                Dim pEnumNameMapping_Child As IEnumNameMapping = pNameMapping_In.Children
                If pEnumNameMapping_Child IsNot Nothing Then
                    pEnumNameMapping_Child.Reset()
                    Dim pNameMapping_Child As INameMapping = pEnumNameMapping_Child.Next
                    Do While pNameMapping_Child IsNot Nothing
                        If pNameMapping_Child.NameConflicts Then
                            sName_Output = pNameMapping_Child.TargetName
                            sName_Update = pNameMapping_Child.GetSuggestedName _
                                (pName_Workspace)

                            SessionHandler.LogInfo("...updating mapped target name of parent dataset " &
                                                   $"'{pNameMapping_In.TargetName}' from '{sName_Output}' to " &
                                                   $"'{sName_Update}'", Log)
                            pNameMapping_Child.TargetName = sName_Update
                        End If

                        pNameMapping_Child = pEnumNameMapping_Child.Next
                    Loop
                End If

                pNameMapping_In = pEnumNameMapping.Next
            Loop
        Catch ex As Exception
            Throw New ApplicationException("unable to resolve name mapping conflicts in XML Schema export...",
                                           ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the input field name for a geodatabase field, following the same naming scheme as
    ''' ReturnShapeToGdbFieldHash. Names under 8 characters are looked up unchanged, in upper case.
    ''' For longer names, earlier output fields sharing the first 8 characters decide whether the
    ''' input name is the 10-character prefix or "PREFIX8_n". Returns an empty string when nothing
    ''' matches.
    ''' </summary>
    Private Function ReturnMatchingShapeFieldName(sFieldName_Gdb As String, pTable_Gdb As ITable,
                                                  pTable_Shape As ITable) As String
        Dim iFieldIndex_Found As Integer
        Dim sFieldName_Shape As String = String.Empty

        'Determine the matching shape field name
        If sFieldName_Gdb.Length < 8 Then
            ' For example, "FCODE" is looked up as "FCODE".
            iFieldIndex_Found = pTable_Shape.Fields.FindField(sFieldName_Gdb.ToUpper)
            If iFieldIndex_Found > -1 Then _
                sFieldName_Shape = pTable_Shape.Fields.Field(iFieldIndex_Found).Name
        Else
            ' Names of 8 or 9 characters also take this path; for them the 10-character prefix is
            ' the whole name.
            Dim sID As String = Left(sFieldName_Gdb, 8)
            Dim iIndex As Integer = 0
            For iFieldIndex As Integer = 0 To pTable_Gdb.Fields.FieldCount - 1
                Dim sFieldName As String = pTable_Gdb.Fields.Field(iFieldIndex).Name

                ' The target is the first field with its 8-character prefix: with fields
                ' "FCODE_DESCRIPTION" then "FCODE_DESCRIPTOR", a target of "FCODE_DESCRIPTION" is
                ' looked up as "FCODE_DESC".
                If iIndex.Equals(0) AndAlso sFieldName.Equals(sFieldName_Gdb, StringComparison.OrdinalIgnoreCase) Then
                    iFieldIndex_Found = pTable_Shape.Fields.FindField(Left(sFieldName, 10).ToUpper)

                    If iFieldIndex_Found > -1 Then
                        sFieldName_Shape = pTable_Shape.Fields.Field(iFieldIndex_Found).Name
                    End If
                    Exit For

                Else
                    Dim sFieldName_TruncatedGdb As String = Left(sFieldName, 8)
                    If Not sFieldName.Equals(sFieldName_Gdb, StringComparison.OrdinalIgnoreCase) Then
                        ' Counts earlier fields that share the target's 8-character prefix; that
                        ' count becomes the suffix below.
                        If String.Equals(sFieldName_TruncatedGdb, sID, StringComparison.OrdinalIgnoreCase) Then
                            iIndex += 1
                        End If
                    Else
                        ' Continuing the example, for "FCODE_DESCRIPTOR" one earlier field shares
                        ' "FCODE_DE", so "FCODE_DE_1" is looked up.
                        iFieldIndex_Found =
                            pTable_Shape.Fields.FindField(
                                $"{sFieldName_TruncatedGdb}_{iIndex}".ToUpper)
                        If iFieldIndex_Found > -1 Then _
                            sFieldName_Shape = pTable_Shape.Fields.Field(iFieldIndex_Found).Name

                    End If
                End If
            Next
        End If

        Return sFieldName_Shape
    End Function

    ''' <summary>
    ''' Maps each shapefile-style field name to the full upper-case geodatabase name. A field's key
    ''' is its first 10 characters in upper case. When that key is taken, the key becomes the first
    ''' 8 characters plus "_" and the lowest unused number. For example, "FCODE_DESCRIPTION" takes
    ''' "FCODE_DESC" and "FCODE_DESCRIPTOR" takes "FCODE_DE_1".
    ''' </summary>
    Private Function ReturnShapeToGdbFieldHash(pFields_Gdb As IFields) As Hashtable
        Dim pHashtable_ShapeToGdbField As New Hashtable
        For iGdb As Integer = 0 To pFields_Gdb.FieldCount - 1
            'We should key off the FieldNames and not the AliasNames
            If pHashtable_ShapeToGdbField.ContainsKey(Left(pFields_Gdb.Field(iGdb).Name, 10).ToUpper) Then
                ' Counting starts at 1 and rises past any suffix already present, so a third clash
                ' gives "_2".
                Dim i As Integer = 1
                While pHashtable_ShapeToGdbField.Contains(
                        $"{Left(pFields_Gdb.Field(iGdb).Name, 8).ToUpper}_{i}")
                    i += 1
                End While
                pHashtable_ShapeToGdbField.Add(
                    $"{Left(pFields_Gdb.Field(iGdb).Name, 8).ToUpper}_{i}",
                    pFields_Gdb.Field(iGdb).Name.ToUpper)
            Else
                pHashtable_ShapeToGdbField.Add(Left(pFields_Gdb.Field(iGdb).Name, 10).ToUpper,
                                               pFields_Gdb.Field(iGdb).Name.ToUpper)
            End If
        Next
        Return pHashtable_ShapeToGdbField
    End Function

    ''' <summary>
    ''' Extends the output geodatabase's coded-value domains with the input values they lack: it
    ''' collects the output's domain fields, scans the input for unmatched values, then adds codes
    ''' through DomainUpdate. It must run after the output is created and before any rows load. Any
    ''' error is rethrown with the output path, and the overall bar advances once.
    ''' </summary>
    Private Sub UpdateOutputWorkspace(pWorkspace_Shapefile As IWorkspace,
                                      pWorkspace_Output As IWorkspace,
                                      iCount_DataItems As Integer)
        Try
            'Get the code/name enumerations for each of the output domains, as well as the new
            'name values (if any) requiring added code/name pairings for the target
            Dim pList_DomainTracker_Output As New List(Of DomainTracker)

            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, iCount_DataItems, "Extracting Output Domains...")
            ' Feature class domains are collected before table domains; both fill one list, and
            ' each advances the overall bar once.
            ExtractFeatureClassDomains(pWorkspace_Output, pList_DomainTracker_Output)
            ExtractTableDomains(pWorkspace_Output, pList_DomainTracker_Output)

            ' The trackers receive their FieldName_Shape during this scan.
            Dim pList_DomainUpdate As List(Of DomainUpdate) =
                    ExtractUntrackedDomainValues(pWorkspace_Shapefile, pWorkspace_Output,
                                                 pList_DomainTracker_Output)

            ' New names found set the flag; a True set from bUnsupportedSchema in Shp2Gdb stays.
            DomainUpdated = DomainUpdated OrElse pList_DomainUpdate.Any(Function(x) x.NewNames.Count > 0)

            ' Each DomainUpdate advances the load bar once in its Finally block, matching this
            ' bar's length.
            frmShp2Gdb.ResetProgressBar(frmShp2Gdb.prgLoad, 0, pList_DomainUpdate.Count, "Updating Output GDB Domains...")
            For Each pDomainUpdate As DomainUpdate In pList_DomainUpdate
                'use update object to push new code/name pairings into the output
                'name to code value mappings.
                pDomainUpdate.UpdateDomain(pWorkspace_Output)
            Next
        Catch ex As Exception
            Throw New ApplicationException(
                $"Error - unable to update the output workspace '{pWorkspace_Output.PathName}'" &
                "to conform to input data domain field values...",
                ex)
        Finally
            frmShp2Gdb.IncrementOverallProgress()
        End Try
    End Sub

    ' ****************************************************************************************************************************************************************
    Private Class DomainTracker
        ''' <summary>
        ''' Captures where a coded-value-domain field lives (feature dataset, dataset name and type)
        ''' and its name, type and domain, for the input scan in ExtractUntrackedDomainValues.
        ''' FieldName_Shape is the only settable property and is filled in during that scan.
        ''' </summary>
        Sub New(sName_FeatureDataset As String, sName_Dataset As String, pDatasetType As esriDatasetType,
                pField As IField)
            _Name_FeatureDataset = sName_FeatureDataset
            _Name_Dataset = sName_Dataset
            _DatasetType = pDatasetType
            _FieldName_Gdb = pField.Name
            _FieldType = pField.Type
            _Domain = pField.Domain
            _DomainDictionary = Nothing

            ' DomainDictionary stays Nothing unless the field's domain is coded-value; the extract
            ' methods only create trackers for such fields. Its values are the descriptions
            ' compared against input values.
            Dim pCodedValueDomain As ICodedValueDomain = TryCast(Domain, ICodedValueDomain)
            If pCodedValueDomain IsNot Nothing Then _
                _DomainDictionary = UtilityHelper.GetDomainDictionary(pCodedValueDomain)

        End Sub

        ReadOnly Property DatasetType As esriDatasetType

        ReadOnly Property Domain As IDomain

        ReadOnly Property DomainDictionary As Dictionary(Of Object, String)

        ReadOnly Property FieldName_Gdb As String

        Property FieldName_Shape As String

        ReadOnly Property FieldType As esriFieldType

        ReadOnly Property Name_Dataset As String

        ReadOnly Property Name_FeatureDataset As String
    End Class
    ' ****************************************************************************************************************************************************************
    Private Class DomainUpdate
        ''' <summary>
        ''' Holds one domain, its existing codes and the new descriptions found in the input;
        ''' UpdateDomain turns each new description into a code added to the domain. The field type
        ''' is taken from the first tracker of the domain's group.
        ''' </summary>
        Sub New(pDomainTracker As DomainTracker)
            _Name = pDomainTracker.Domain.Name
            _Domain = pDomainTracker.Domain
            _NewNames = New List(Of String)
            _FieldType = pDomainTracker.FieldType

            ' Values holds every existing code and is the basis for choosing new codes that do not
            ' clash.
            If TypeOf Domain Is ICodedValueDomain Then
                _Values = New List(Of Object)
                For iValueIndex As Integer = 0 To CodedValueDomain.CodeCount - 1
                    Values.Add(CodedValueDomain.Value(iValueIndex))
                Next
            End If
        End Sub

        ReadOnly Property CodedValueDomain As ICodedValueDomain
            Get
                Return TryCast(Domain, ICodedValueDomain)
            End Get
        End Property

        ReadOnly Property Values As List(Of Object)

        ReadOnly Property Domain As IDomain

        ReadOnly Property Name As String

        ReadOnly Property NewNames As List(Of String)

        ReadOnly Property FieldType As esriFieldType

        ''' <summary>
        ''' Adds a code for each name in NewNames to the domain under an exclusive schema lock, and
        ''' saves the domain with AlterDomain after each addition. Only integer and string fields
        ''' are handled; for any other field type nothing is added. The lock drops back to shared
        ''' and the load bar advances, even on failure.
        ''' </summary>
        Sub UpdateDomain(pWorkspace As IWorkspace)
            'Modify the lock to accept new name/value pairings
            Dim pSchemaLock As ISchemaLock = CType(Domain, ISchemaLock)
            Try
                'push the lock as we want to add code value pairings to the domain
                pSchemaLock.ChangeSchemaLock(esriSchemaLock.esriExclusiveSchemaLock)

                'Process the new names (if any) based upon field type
                Dim pDomains As IWorkspaceDomains2 = CType(pWorkspace, IWorkspaceDomains2)
                Select Case FieldType

                    Case esriFieldType.esriFieldTypeInteger

                        ' Existing codes are sorted so that the smallest is first.
                        Dim lstValues As List(Of Integer) = Values.Cast(Of Integer)().ToList
                        lstValues.Sort()
                        ' New integer codes count down from below the smallest existing code and
                        ' are always negative. Codes 1, 2, 5 give a start of 0, raised to -1, then
                        ' -2 for the next name; codes -3, 4 give -4, then -5.
                        Dim iCode As Integer = lstValues(0) - 1
                        ' Keeps new codes out of the non-negative range even when the smallest
                        ' existing code is 0 or more.
                        If iCode >= 0 Then iCode = -1

                        For Each sName_New As String In NewNames
                            CodedValueDomain.AddCode(iCode, sName_New)
                            pDomains.AlterDomain(Domain)

                            SessionHandler.Debug($"Adding value (Code:{iCode}|Name:{sName_New}) to domain" +
                                                  $" '{Name}'", Log)
                            iCode -= 1
                        Next
                    Case esriFieldType.esriFieldTypeString
                        ' String codes are compared against every existing code and every code
                        ' already made in this call.
                        Dim lstValues As List(Of String) = Values.Cast(Of String)().ToList
                        lstValues.Sort(StringComparer.OrdinalIgnoreCase)
                        ' New codes have the length of the longest existing code; with codes "A1"
                        ' and "B22" they are three characters long.
                        Dim iMaxLength As Integer = lstValues.Aggregate(Function(agg, x) CStr(IIf(x.Length > agg.Length, x, agg))).Length

                        Dim lstCodes_New As New List(Of String)
                        Dim pRand As New Random
                        For Each sName_New As String In NewNames
                            Dim sCode_New As String = String.Empty
                            ' Random codes are drawn until one differs from all existing codes and
                            ' from those already made in this call.
                            Do While String.IsNullOrEmpty(sCode_New) OrElse lstValues.Contains(sCode_New) OrElse lstCodes_New.Contains(sCode_New)
                                'generate a random code
                                Dim pStringBuilder As New System.Text.StringBuilder
                                For index As Integer = 0 To iMaxLength - 1
                                    Dim i As Integer = pRand.Next(0, 35)
                                    pStringBuilder.Append("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789".Substring(i, 1))
                                Next

                                sCode_New = pStringBuilder.ToString
                            Loop
                            lstCodes_New.Add(sCode_New)

                            'Add the code and new name to the domain
                            CodedValueDomain.AddCode(sCode_New, sName_New)
                            ' The domain is saved after each new code, so codes added before a
                            ' later failure stay in the output.
                            pDomains.AlterDomain(Domain)

                            SessionHandler.Debug($"Adding value (Code:{sCode_New}|Name:{sName_New}) to " +
                                                 $"domain '{Name}'", Log)

                        Next
                End Select

            Catch ex As Exception
                Throw New ApplicationException(
                    $"Error - unable to generate new code/name pairings for domain '{Domain.Name}'",
                    ex)
            Finally
                'reduce back to shared lock as we've made our new value additions
                pSchemaLock.ChangeSchemaLock(esriSchemaLock.esriSharedSchemaLock)

                ' Counts one step on the load bar per domain, whether it was updated or failed.
                frmShp2Gdb.IncrementLoadProgress()
            End Try
        End Sub
    End Class
    ' ****************************************************************************************************************************************************************
End Module
' -----------------------------------------------------------------------------------------------------------------------------------------------------------------------
