' Merges hydrography geodatabases (Hydrography and WBD feature datasets plus tables) into one new
' file geodatabase built from an XML schema template, and can also copy geodatabase contents into
' an SDE connection. Main picks the mode: with no arguments it runs the start-up form, and with
' one argument it reads a key file and runs the merge unattended. A shared flag, "FORM" or "ARGS",
' later tells each step whether to read its settings from the forms or from the key-file
' parameters. ExecuteDataMerge runs a fixed sequence: create the output from the template, save
' and drop its relationship classes, load every feature class and table from each input, delete
' rows with repeated keys, then recreate the relationship classes. Loads go through ObjectLoader
' with a field map limited to editable fields that both sides share, and failures collect in three
' lists that are later logged or shown.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.EditorExt
Imports ESRI.ArcGIS.esriSystem
Imports log4net
Imports log4net.Core
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.XmlUtilities
Imports System.Text

Partial Public Class LoadMerge
    ''' <summary>
    ''' Created by GetOutputFeatWorkspace; every merge load writes here, and duplicate removal and
    ''' the relationship steps work on it.
    ''' </summary>
    Private _pFeatureWorkspace_Out As IFeatureWorkspace 'output geodatabase
    ''' <summary>
    ''' Reassigned for each input geodatabase in turn, so after StartDataLoads it still points at
    ''' the last input, which CleanUpFeatureClasses uses to find the WBD schema.
    ''' </summary>
    Private _pFeatureWorkspace_Source As IFeatureWorkspace 'input geodatabase
    ''' <summary>
    ''' Set by GetSdeConnectionParams and cast to IGxDatabase2 in GetSdeFeatureWorkspace, so the
    ''' connection dialog must run before any SDE load.
    ''' </summary>
    Private _pGxObject_Out As IGxObject  'output sde connection
    ''' <summary>
    ''' Filled by GetRelationshipInfo before the output's relationship classes are deleted, read by
    ''' AddRelationships to recreate them, and set to Nothing when the merge ends.
    ''' </summary>
    Private _pList_RelationshipParams As List(Of RelationshipParams.Relationship)
    Private _pProjectConfiguration As ProjectConfiguration
    ''' <summary>
    ''' Name of the running step; ExecuteDataMerge and LoadSde prefix it to the message of any
    ''' exception they rethrow, so each step sets it first.
    ''' </summary>
    Private _sCurrentSubFuncName As String
    ''' <summary>
    ''' Built in SetGlobals by adding ".gdb" to the chosen name, e.g. "Merged" gives "Merged.gdb".
    ''' </summary>
    Private _sName_GdbOut As String  'output gdb name
    ''' <summary>
    ''' Set by GetOutputFeatWorkspace and used by CheckTemplate to compare each input's schema, so
    ''' the output must be created before any input is checked.
    ''' </summary>
    Private _sPath_Template As String 'xml template path
    ''' <summary>
    ''' Feature dataset names walked, in this order, by the feature class loads, the SDE load and
    ''' duplicate removal.
    ''' </summary>
    Private ReadOnly _pList_HydroDatasets As New List(Of String) From {_sDATASET_HYDROGRAPHY, _sDATASET_WBD}
    ''' <summary>
    ''' Names of source or target items the open helpers could not open; ShowMessages reports them.
    ''' </summary>
    Private ReadOnly _pList_InvalidDbLoads As New List(Of String)
    ''' <summary>
    ''' Feature classes or tables whose ObjectLoader call threw; the merge carries on and these are
    ''' reported at the end.
    ''' </summary>
    Private ReadOnly _pList_InvalidLoad As New List(Of String)
    Private ReadOnly _pList_InvalidTemplateDb As New List(Of String)
    ''' <summary>
    ''' Shared "FORM" or "ARGS", set in Main; each method that needs a path or name checks it to
    ''' read either the forms or the key-file parameters.
    ''' </summary>
    Private Shared _sInputFlag_Src As String
    ''' <summary>
    ''' Shared handle on the progress dialog; the load and clean-up methods set its message and
    ''' status, so a bar must have been shown first.
    ''' </summary>
    Public Shared _pProgressBar As ESRIProgressBar

    Private Const _sDATASET_HYDROGRAPHY As String = "Hydrography"
    Private Const _sDATASET_WBD As String = "WBD"

    Private Shared Property FileName_SessionLog As String
    Private Shared Property FileName_ParentLog As String
    Private Shared Property Log As ILog
    Private Shared Property Log_Parent As ILog

    Private Shared ReadOnly AoLicenseInitializer As New LicenseInitializer()
    ''' <summary>
    ''' Holds the key-file values (template, output folder and name, log path); InitializeLogger
    ''' also writes the form's log path into it.
    ''' </summary>
    Private Shared _pKeyParam As KeyFileParams.KeyFileParam = Nothing 'XML key parameters

    ''' <summary>
    ''' Fixed list of tables that LoadSde copies to the SDE target after the feature classes; its
    ''' count is also added to the progress maximum.
    ''' </summary>
    Private Shared Function GetTables() As IEnumerable(Of String)
        Dim query = New List(Of String) From {
            "NHDSOURCECITATION", "NHDFCODE",
            "NHDMETADATA", "NHDFLOWLINEVAA",
            "NHDREACHCODEMAINTENANCE",
            "NHDFEATURETOMETADATA", "NHDFLOW",
            "NHDREACHCROSSREFERENCE",
            "NHDVERTICALRELATIONSHIP", "NHDPROCESSINGPARAMETERS"
        }

        Return query
    End Function

    ' ReSharper disable once UnusedMember.Local
    Private Shared Function GetHydroDatasets() As IEnumerable(Of String)
        Dim query = New List(Of String) From {
            "NHDArea", "NHDAreaEventFC", "NHDFlowline", "NHDLine", "NHDLineEventFC",
            "NHDPoint", "NHDPointEventFC",
            "NHDWaterbody", "WBDHU10", "WBDHU12", "WBDHU14", "WBDHU16",
            "WBDHU2", "WBDHU4", "WBDHU6", "WBDHU8", "WBDLine"
        }

        Return query
    End Function

    ''' <summary>
    ''' Reads the file's explicit and inherited access rules keyed by SID and keeps those whose
    ''' rights include every Write bit. Any Allow among them sets the result and any Deny vetoes it,
    ''' so one Allow rule plus one Deny rule gives False.
    ''' </summary>
    Public Shared Function HasFileWritePermission(ByVal sFilePath As String) As Boolean
        Dim bReturn = False
        Dim bDeny = False
        Dim pList_Rules As List(Of FileSystemAccessRule)
        ' Any failure in here, such as a missing file or an unreadable access list, is swallowed
        ' and leaves both flags False, so the method returns False.
        Try
            pList_Rules = System.Linq.Enumerable.Cast(Of FileSystemAccessRule)(
                File.GetAccessControl(sFilePath).GetAccessRules(True, True, GetType(System.Security.Principal.SecurityIdentifier))).ToList
            ' A rule matches only if ANDing its rights with Write leaves all Write bits set, e.g.
            ' Modify matches while ReadAndExecute does not.
            Dim result = pList_Rules.Where(Function(pAccessRule_Test)
                                               ' ReSharper disable once PossibleUnintendedLinearSearchInSet
                                               Return (FileSystemRights.Write And
                                                      pAccessRule_Test.FileSystemRights).Equals(FileSystemRights.Write)
                                           End Function)
            For Each pAccessRule As FileSystemAccessRule In result
                If pAccessRule.AccessControlType.Equals(AccessControlType.Allow) Then
                    bReturn = True
                ElseIf pAccessRule.AccessControlType.Equals(AccessControlType.Deny) Then
                    bDeny = True
                End If
            Next
        Catch
        End Try
        ' write is true in case of Allow, false in case of Deny
        Return ((bReturn) AndAlso Not (bDeny))
    End Function

    ''' <summary>
    ''' Writes the template and load failure lists to the parent log, each as a warning header
    ''' followed by one indented line per entry; an empty list writes nothing. The open-helper
    ''' failure list is not written here.
    ''' </summary>
    Public Sub AddMessagesLog()
        Dim index As Integer
        If _pList_InvalidTemplateDb.Count > 0 Then
            SessionHandler.Log("Invalid File Geodatabase Template", LogLevel.Warning, Log_Parent, Nothing)
            For index = 0 To _pList_InvalidTemplateDb.Count - 1
                SessionHandler.Log(String.Format("  - {0}", _pList_InvalidTemplateDb.Item(index)), LogLevel.Information, Log_Parent, Nothing)
            Next
        End If

        If _pList_InvalidLoad.Count > 0 Then
            SessionHandler.Log(String.Format("{0}Error Load Objects - Unable to Fully Load Datasets", vbCrLf),
                               LogLevel.Warning, Log_Parent, Nothing)
            For index = 0 To _pList_InvalidLoad.Count - 1
                SessionHandler.Log(String.Format("  - {0}", _pList_InvalidLoad.Item(index)), LogLevel.Information, Log_Parent, Nothing)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closes the start-up form's default instance and hides any progress bar still showing.
    ''' </summary>
    Public Sub CloseForms()
        FrmStartUp.Close()
        ESRIProgressBar.HideProgressBar()
    End Sub

    ''' <summary>
    ''' Takes the log path from the form label in GUI mode, copying it into the key parameters, or
    ''' from the key file otherwise, then names the session log after the path's base name, e.g.
    ''' "D:\out\run1.txt" gives "run1.log". An empty path passes an empty file name to
    ''' SessionHandler.GetLogger.
    ''' </summary>
    Public Sub InitializeLogger()
        Dim pPath_LogFile As String

        _sCurrentSubFuncName = "InitializeLogger"

        If _sInputFlag_Src = "FORM" Then
            pPath_LogFile = frmMerge.lblLogFileOutput.Text
            _pKeyParam.LogFilePath = pPath_LogFile
        Else
            pPath_LogFile = _pKeyParam.LogFilePath
        End If

        If Not String.IsNullOrEmpty(pPath_LogFile) Then
            FileName_SessionLog = String.Format("{0}.log", Path.GetFileNameWithoutExtension(pPath_LogFile))
        Else
            FileName_SessionLog = String.Empty
        End If

        Log = SessionHandler.GetLogger(MethodBase.GetCurrentMethod.DeclaringType, Level.All, FileName_SessionLog)
    End Sub

    ''' <summary>
    ''' Opens a multi-select file geodatabase browser and appends each chosen path to the merge
    ''' form's list box when the id is "Merge", otherwise to the SDE loader form's. Paths already
    ''' listed are skipped, and the list is set to sorted only after a confirmed dialog.
    ''' </summary>
    Public Sub GetInputDBs(ByVal sUtilityId As String)
        Dim pGxObjects As IEnumGxObject
        Dim pGxObject As IGxObject
        Dim pGxFilter As IGxObjectFilter
        Dim pGxDialog As IGxDialog
        pGxObjects = Nothing
        pGxFilter = New GxFilterFileGeodatabases
        pGxDialog = New GxDialog
        ' The second argument False leaves this filter out as the dialog's default filter.
        DirectCast(pGxDialog, IGxObjectFilterCollection).AddFilter(pGxFilter, False)
        pGxDialog.Title = "Select Geodatabases to Merge"
        pGxDialog.ButtonCaption = "Select"
        pGxDialog.AllowMultiSelect = True
        ' DoModalOpen returns False when the user cancels, leaving the list untouched.
        If pGxDialog.DoModalOpen(0, pGxObjects) Then
            pGxObject = pGxObjects.Next
            If Not pGxObject Is Nothing Then
                Do Until pGxObject Is Nothing
                    If sUtilityId.Equals("Merge") Then
                        If Not frmMerge.lstboxDataset.Items.Contains(pGxObject.FullName) = True Then
                            frmMerge.lstboxDataset.Items.Add(pGxObject.FullName)
                        End If
                    ElseIf Not frmSdeLoader.lstboxDataset.Items.Contains(pGxObject.FullName) = True Then
                        frmSdeLoader.lstboxDataset.Items.Add(pGxObject.FullName)
                    End If
                    pGxObject = pGxObjects.Next
                Loop
            End If
            If sUtilityId.Equals("Merge") Then
                frmMerge.lstboxDataset.Sorted = True
            Else
                frmSdeLoader.lstboxDataset.Sorted = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Single-select workspace browser; the chosen object is kept in the field so later SDE loads
    ''' can open its workspace, and its full name is shown on the loader form.
    ''' </summary>
    Public Sub GetSdeConnectionParams(ByVal utilityId As String)
        Dim pGxObjects As IEnumGxObject
        Dim pGxFilter As IGxObjectFilter
        Dim pGxDialog As IGxDialog

        pGxObjects = Nothing
        pGxFilter = New GxFilterWorkspaces()
        pGxDialog = New GxDialog()
        DirectCast(pGxDialog, IGxObjectFilterCollection).AddFilter(pGxFilter, True)
        pGxDialog.Title = "Select Target SDE GeoDatabase Connection"
        pGxDialog.ButtonCaption = "Select"
        pGxDialog.AllowMultiSelect = False
        If pGxDialog.DoModalOpen(0, pGxObjects) Then
            ' Only the first object of the enumeration is kept, matching the single-select dialog.
            _pGxObject_Out = pGxObjects.Next
            frmSdeLoader.tbxSDEConnection.Text = _pGxObject_Out.FullName
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick one file geodatabase as the template and puts its full name in the merge
    ''' form's template box, which GetOutputFeatWorkspace reads when the schema-version option is
    ''' not checked.
    ''' </summary>
    Public Sub GetTemplate()
        Dim pGxObjects As IEnumGxObject
        Dim pGxObject As IGxObject
        Dim pGxFilter As IGxObjectFilter
        Dim pGxDialog As IGxDialog
        pGxObjects = Nothing
        pGxFilter = New GxFilterFileGeodatabases
        pGxDialog = New GxDialog
        DirectCast(pGxDialog, IGxObjectFilterCollection).AddFilter(pGxFilter, True)
        pGxDialog.Title = "Select File Geodatabase Template"
        pGxDialog.ButtonCaption = "Select"
        pGxDialog.AllowMultiSelect = False
        If pGxDialog.DoModalOpen(0, pGxObjects) Then
            pGxObject = pGxObjects.Next
            frmMerge.tbxTemplate.Text = pGxObject.FullName
        End If
    End Sub


    ''' <summary>
    ''' Binds to the Desktop runtime and checks out an Advanced license before anything else, since
    ''' every later ArcObjects call needs both; on failure it shows the license message, shuts down
    ''' and returns. The parent log is named after the key file when one is given, e.g. "job.txt"
    ''' gives "LoadMerge_job.log". No arguments runs the start-up form, exactly one runs the
    ''' unattended merge and logs its issue lists, and more than one leaves Main through Exit Sub.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main(ByVal pArguments As String())
        RuntimeManager.Bind(ProductCode.Desktop)

        If Not AoLicenseInitializer.InitializeApplication(New esriLicenseProductCode() {
            esriLicenseProductCode.esriLicenseProductCodeAdvanced},
                            New esriLicenseExtensionCode() {}) Then
            MsgBox(
                String.Format("{0}{1}{1}This application could not initialize with the correct ArcGIS license and will shutdown.",
                              AoLicenseInitializer.LicenseMessage(), vbCrLf))
            AoLicenseInitializer.ShutdownApplication()
            Return
        End If

        '##Setup the Log Parent Log name by default
        FileName_ParentLog = "LoadMerge.log"

        If pArguments.Length > 0 Then
            Dim fileName = pArguments(0)
            FileName_ParentLog = String.Format("LoadMerge_{0}.log", Path.GetFileNameWithoutExtension(fileName))
        End If

        Log_Parent = SessionHandler.GetLogger(MethodBase.GetCurrentMethod.DeclaringType, Level.All, FileName_ParentLog)
        ' Errors from the form path are shown through this instance's ShowErrMessages; the
        ' key-file path runs its whole merge on it.
        With New LoadMerge
            If pArguments.Length.Equals(0) Then
                '##NO Arguments Need to call GUI
                Try
                    ' Set before the form runs so every later step reads its settings from the
                    ' forms.
                    _sInputFlag_Src = "FORM"
                    Application.EnableVisualStyles()
                    Application.Run(FrmStartUp)
                Catch ex As Exception
                    SessionHandler.Log("Load Merge Session Error", LogLevel.Error, Log_Parent, ex)
                    .ShowErrMessages(ex.Message)
                End Try
            Else
                Try
                    ' Set before the merge so every later step reads its settings from the
                    ' key-file parameters.
                    _sInputFlag_Src = "ARGS"
                    If pArguments.Length.Equals(1) Then
                        .StartDataMergeArgs(pArguments(0))
                        ' Runs only after StartDataMergeArgs returns without throwing, so the
                        ' parent log gets the template and load problems of a finished merge.
                        .AddMessagesLog()
                    Else
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' In key-file mode an error is only written to the parent log; no dialog
                    ' appears and the license is still shut down below.
                    SessionHandler.Log("Load Merge Session Failure", LogLevel.Error, Log_Parent, ex)
                End Try
            End If
        End With
        AoLicenseInitializer.ShutdownApplication()
    End Sub

    ''' <summary>
    ''' Shows a dialog only in GUI mode; in key-file mode the message is dropped here, and Main logs
    ''' the exception before calling it.
    ''' </summary>
    Public Sub ShowErrMessages(ByVal msg As String)
        If _sInputFlag_Src = "FORM" Then
            MessageBox.Show(msg, "Application Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Shows one dialog per non-empty failure list, each entry on its own line, and the success
    ''' dialog only when all three lists are empty.
    ''' </summary>
    Public Sub ShowMessages()
        Dim index As Integer
        Dim strUnableMerge As String = String.Empty

        If _pList_InvalidDbLoads.Count > 0 Then
            For index = 0 To _pList_InvalidDbLoads.Count - 1
                strUnableMerge += _pList_InvalidDbLoads.Item(index) + vbCrLf
            Next
            strUnableMerge = "Unable to Merge the Following Datasets:" + vbCrLf + vbCrLf + strUnableMerge
            MessageBox.Show(strUnableMerge, "NHD Merge Exception Report ",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        Dim strInvalidDB As String = String.Empty
        If _pList_InvalidTemplateDb.Count > 0 Then
            For index = 0 To _pList_InvalidTemplateDb.Count - 1
                strInvalidDB += _pList_InvalidTemplateDb.Item(index) + vbCrLf
            Next
            MessageBox.Show(strInvalidDB, "Invalid File Geodatabase Template ",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Dim strUnableLoad As String = String.Empty
        If _pList_InvalidLoad.Count > 0 Then
            For index = 0 To _pList_InvalidLoad.Count - 1
                strUnableLoad += _pList_InvalidLoad.Item(index) + vbCrLf
            Next
            MessageBox.Show(strUnableLoad, "Unable to Fully Load Datasets ",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


        If _pList_InvalidDbLoads.Count = 0 AndAlso
           _pList_InvalidTemplateDb.Count = 0 AndAlso
           _pList_InvalidLoad.Count = 0 Then _
            MessageBox.Show("Data Merge Successfully Completed", "All Done",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Runs the merge in a fixed order, each step relying on state the one before set: the output
    ''' workspace and template path, then the saved relationship definitions, which must be read
    ''' before they are deleted and can only be recreated after loads and duplicate removal. The
    ''' Finally still hides the bar, drops the relationship list and releases both workspaces when a
    ''' step fails.
    ''' </summary>
    Public Sub ExecuteDataMerge()
        Try
            InitializeLogger()
            SessionHandler.LogInfo("--Start: Data Merge", Log)

            ' Fresh configuration each run; CleanUpFeatureClasses reads the WBD schema from it and
            ' CleanUpTables reads the per-table key fields.
            _pProjectConfiguration = New ProjectConfiguration

            _sCurrentSubFuncName = "Data Merge"

            SetGlobals()
            GetOutputFeatWorkspace()
            GetRelationshipInfo()
            DeleteRelationshipsOutGdb()
            StartDataLoads()
            StartRemoveDuplicates()
            AddRelationships()
        Catch ex As Exception
            ' The message carries the step name, e.g. "StartDataLoads: ...", while the original
            ' stays as inner exception.
            Throw New Exception(String.Format("{0}: {1}", _sCurrentSubFuncName, ex.Message), ex)
        Finally
            ESRIProgressBar.HideProgressBar()
            _pList_RelationshipParams = Nothing
            FinalCleanUp()
            SessionHandler.LogInfo("--End: Data Merge", Log)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the COM workspaces, then forces a collection and pumps window messages so released
    ''' objects and pending UI updates are processed before returning.
    ''' </summary>
    Private Sub FinalCleanUp()
        If Not _pFeatureWorkspace_Source Is Nothing Then COMHelper.ReleaseObject(_pFeatureWorkspace_Source)
        If Not _pFeatureWorkspace_Out Is Nothing Then COMHelper.ReleaseObject(_pFeatureWorkspace_Out)
        GC.Collect()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads the key file and starts the session log, then rejects the run with an exception when
    ''' the template path, output folder or output name is empty or no source geodatabase was
    ''' listed, before anything is created.
    ''' </summary>
    Public Sub StartDataMergeArgs(ByVal sArguments_In As String)
        Dim sPath_KeyFile As String

        sPath_KeyFile = sArguments_In
        GetKeyFileParams(sPath_KeyFile)
        InitializeLogger()
        'Check for invalid parameters
        'check for templatepath, outputdir, outputfilename, srcgeodatabase files
        If (String.IsNullOrEmpty(_pKeyParam.TemplatePath) OrElse
            String.IsNullOrEmpty(_pKeyParam.OutputDir) OrElse
            String.IsNullOrEmpty(_pKeyParam.OutputDir) OrElse
            String.IsNullOrEmpty(_pKeyParam.OutputDir) OrElse
            String.IsNullOrEmpty(_pKeyParam.OutputFileName) OrElse
            KeyFileParams.KeyFileParam.SrcGDBFiles.Count = 0) Then

            Throw New Exception("StartDataMergeArgs: Invalid Key File Parameters - Please Check")
        End If
        ExecuteDataMerge()
    End Sub

    ''' <summary>
    ''' Reads the key file line by line; each non-empty line with a colon splits at its first colon
    ''' into a trimmed key and value, so "TemplatePath: C:\t\s.xml" yields key "TemplatePath" and
    ''' value "C:\t\s.xml". Lines without a colon and unknown keys are ignored, a repeated key
    ''' overwrites the earlier value, and every "SrcGDB" line adds one more source.
    ''' </summary>
    Private Sub GetKeyFileParams(ByVal sPath_KeyFile As String)
        Dim pStreamReader_KeyFile As StreamReader
        Dim sLine As String
        Dim sKey As String
        Dim sValue As String
        Dim iIndex_Colon As Integer

        _sCurrentSubFuncName = "GetKeyFileParams"

        pStreamReader_KeyFile = File.OpenText(sPath_KeyFile)
        Do While pStreamReader_KeyFile.Peek >= 0
            sLine = pStreamReader_KeyFile.ReadLine()
            If Not sLine = "" Then
                iIndex_Colon = sLine.IndexOf(":", StringComparison.Ordinal)
                If Not iIndex_Colon = -1 Then
                    sKey = sLine.Substring(0, iIndex_Colon).Trim()
                    sValue = sLine.Substring(iIndex_Colon + 1).Trim()
                    Select Case sKey
                        Case "TemplatePath"
                            _pKeyParam.TemplatePath = sValue
                        Case "OutputDirectory"
                            _pKeyParam.OutputDir = sValue
                        Case "OutputName"
                            _pKeyParam.OutputFileName = sValue
                        Case "LogFilePath"
                            _pKeyParam.LogFilePath = sValue
                        Case "SrcGDB"
                            ' The source list is reached through the KeyFileParam type, not
                            ' through the _pKeyParam value.
                            KeyFileParams.KeyFileParam.SrcGDBFiles.Add(sValue)
                    End Select
                End If
            End If
        Loop
        pStreamReader_KeyFile.Close()
    End Sub

    ''' <summary>
    ''' Shows an indeterminate bar (maximum 0) and captures it in the shared field, because the
    ''' clean-up methods update its message and status; feature classes are cleaned before tables.
    ''' </summary>
    Private Sub StartRemoveDuplicates()
        ESRIProgressBar.ShowProgressBar("Removing Duplicates...", "", 0, 0, False)
        _pProgressBar = ESRIProgressBar.Instance
        SessionHandler.LogInfo("Removing Duplicates", Log)
        Application.DoEvents()
        CleanUpFeatureClasses()
        CleanUpTables()
    End Sub

    ''' <summary>
    ''' Deletes rows whose combined key repeats. Each key field index is looked up first and a
    ''' missing one throws. The table is sorted ascending on the keys, then each row's values are
    ''' joined with "_" (DBNull written as "Null") and compared with the previous row's; equal means
    ''' delete. Equal keys sort next to each other, so the first row of each group survives, e.g.
    ''' keys A,B over rows (1,x),(1,x),(1,y) give "1_x","1_x","1_y" and only the second row is
    ''' deleted.
    ''' </summary>
    Public Sub RemoveDuplicateTables(ByVal sTableName As String, ByVal pList_Key As List(Of String))
        Try
            _sCurrentSubFuncName = "RemoveDupsTbl"
            'remove rows with duplicated key from table
            Dim pTable_Out As ITable
            ' Nothing here means the open failed and GetOutputTable has already recorded the name.
            pTable_Out = GetOutputTable(sTableName)
            SessionHandler.LogInfo($" Table: {sTableName}", Log)
            If pTable_Out Is Nothing Then
                SessionHandler.LogInfo($"   - Unable to Find Target Table {sTableName}", Log)
            Else
                Dim sKey_Current As String
                Dim sKey_Previous As String
                Dim dictKeyList = New Dictionary(Of String, Integer)
                For Each sKey In pList_Key
                    Dim iFieldIndex = pTable_Out.Fields.FindField(sKey)
                    If iFieldIndex < 0 Then
                        Throw New ApplicationException($"Field {sKey} not exist in table {sTableName}")
                    Else
                        dictKeyList.Add(sKey, iFieldIndex)
                    End If
                Next

                ' Status refresh interval: up to 10 rows refreshes every row, 11 to 9999 every
                ' tenth of the count, and 10000 or more every 10000 rows; e.g. 250 rows gives 25,
                ' and 25 rows gives CInt(2.5) = 2 under banker's rounding.
                Dim iFC_Count As Integer = pTable_Out.RowCount(Nothing)
                Dim iInc_Update As Integer
                If iFC_Count <= 10 Then
                    iInc_Update = 1
                ElseIf iFC_Count > 10 And iFC_Count < 10000 Then
                    iInc_Update = CInt(iFC_Count / 10)
                Else
                    iInc_Update = 10000
                End If

                ' The bar is only reset when open; the Status updates in the loop below still go
                ' to the shared field, which StartRemoveDuplicates already set.
                If ESRIProgressBar.IsOpen Then
                    _pProgressBar = ESRIProgressBar.Instance()
                    _pProgressBar.Message = sTableName
                    _pProgressBar.Increment($"Feature Count: 0 of {iFC_Count.ToString}", True)
                End If

                ' The key names form a comma list, e.g. "A,B", which TableSort takes as its sort
                ' fields.
                Dim sFields = String.Join(",", pList_Key.ToArray).Trim(","c)
                Dim pTblSort As ITableSort = New TableSort()
                pTblSort.Fields = sFields
                pTblSort.Ascending(sFields) = True
                pTblSort.QueryFilter = Nothing
                pTblSort.Table = pTable_Out
                pTblSort.Sort(Nothing)

                ' The releaser frees the sorted cursor when the Using block ends, even on an
                ' exception; each row is released by hand inside the loop.
                Using pComRel As New ComReleaser
                    Dim pRowCursor As ICursor = pTblSort.Rows
                    pComRel.ManageLifetime(pRowCursor)

                    Dim pRow As IRow = pRowCursor.NextRow
                    Dim iFeatureCount As Integer = 0
                    sKey_Current = String.Empty
                    sKey_Previous = String.Empty
                    Dim sbKeyValue = New StringBuilder()
                    Do Until pRow Is Nothing
                        iFeatureCount = iFeatureCount + 1
                        For Each kvp As KeyValuePair(Of String, Integer) In dictKeyList
                            Dim objValue = pRow.Value(kvp.Value)
                            Dim sValue = String.Empty
                            If objValue Is DBNull.Value Then
                                sValue = "Null"
                            Else
                                sValue = objValue.ToString
                            End If
                            sbKeyValue.AppendFormat("{0}_", sValue)
                        Next
                        ' Trim removes the separator added after the last value.
                        sKey_Current = sbKeyValue.ToString().Trim("_"c)
                        ' The previous key is updated even after a delete, so a run of three equal
                        ' keys deletes the last two.
                        If sKey_Current.Equals(sKey_Previous) Then pRow.Delete()
                        sKey_Previous = sKey_Current

                        If iFeatureCount Mod iInc_Update = 0 Then _pProgressBar.Status =
                            $"Feature Count: {iFeatureCount.ToString()} of {iFC_Count.ToString}"

                        ' Cleared per row so each composite key starts empty.
                        sbKeyValue.Clear()
                        COMHelper.ReleaseObject(pRow)
                        pRow = pRowCursor.NextRow
                    Loop
                End Using
            End If

        Catch ex As Exception
            ' Wraps any failure, including a missing key field, with the table name and keeps the
            ' original as inner exception; nothing above catches it, so the remaining clean-up
            ' stops.
            Throw New ApplicationException($"Unable to remove duplicate records in table {sTableName}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each input in list order, opens its workspace (replacing the previous one), refuses to
    ''' go on if its schema differs from the template, then loads feature classes before tables. A
    ''' mismatch throws and ends the whole merge, with earlier inputs already loaded into the
    ''' output.
    ''' </summary>
    Private Sub StartDataLoads()
        Dim index As Integer
        Dim sInputDb As String
        Dim sDbName As String
        Dim pList_InputDbs As List(Of String)

        _sCurrentSubFuncName = "StartDataLoads"

        pList_InputDbs = GetInputGeodatabases()
        SessionHandler.LogInfo("Merging Datasets", Log)
        For index = 0 To pList_InputDbs.Count - 1
            sInputDb = pList_InputDbs.Item(index)
            sDbName = Path.GetFileNameWithoutExtension(sInputDb)
            SessionHandler.LogInfo($" Geodatabase: {sDbName}", Log)
            ' A fresh indeterminate bar per input shows the geodatabase name; the loaders below
            ' resize it to their own counts.
            ESRIProgressBar.ShowProgressBar("Merging Datasets...", sDbName, 0, 0, False)
            _pProgressBar = ESRIProgressBar.Instance()
            _pFeatureWorkspace_Source = DirectCast(UtilityHelper.GetESRIWorkspace(sInputDb), IFeatureWorkspace)
            If Not CheckTemplate() Then Throw New ApplicationException("Input schema not matching Template schema.")
            StartLoadFeatureClass()
            StartTableLoads()
        Next
    End Sub

    ''' <summary>
    ''' For each feature dataset the enumeration is walked twice: once to count its feature classes
    ''' and size the bar, then, after Reset, to load each one from the input into the same-named
    ''' output class. Feature classes outside the datasets are loaded afterwards by
    ''' LoadStandAloneFeatureClass.
    ''' </summary>
    Private Sub StartLoadFeatureClass()
        _sCurrentSubFuncName = "StartLoadFeatureClass"

        For Each sLayerName In _pList_HydroDatasets
            Using pComReleaser As New ComReleaser
                ' Nothing here catches a failure to open either dataset, so such an error ends the
                ' merge through ExecuteDataMerge.
                Dim pEnumDataset_FDS As IEnumDataset = _pFeatureWorkspace_Source.OpenFeatureDataset(sLayerName).Subsets
                pComReleaser.ManageLifetime(pEnumDataset_FDS)

                Dim iFC_Count As Integer = 0
                Dim pDataset_FDS As IDataset = pEnumDataset_FDS.Next()
                Do Until pDataset_FDS Is Nothing
                    iFC_Count = iFC_Count + 1
                    pDataset_FDS = pEnumDataset_FDS.Next()
                Loop
                ' Re-shows the bar with the current title and this dataset's class count as
                ' maximum, so each LoadFeatureClass call advances it by one.
                ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, "", 0, iFC_Count, False)

                pEnumDataset_FDS.Reset()
                pDataset_FDS = pEnumDataset_FDS.Next()
                Do Until pDataset_FDS Is Nothing
                    LoadFeatureClass(pDataset_FDS.Name, "FGDB", "Merge")
                    COMHelper.ReleaseObject(pDataset_FDS)
                    pDataset_FDS = pEnumDataset_FDS.Next()
                Loop
            End Using
        Next

        LoadStandAloneFeatureClass()
    End Sub

    ''' <summary>
    ''' IsSchemaMatch compares the current input workspace with _sPath_Template, so
    ''' GetOutputFeatWorkspace must already have run.
    ''' </summary>
    Private Function CheckTemplate() As Boolean
        'make sure work space is set for the input database 
        CheckTemplate = UtilityHelper.IsSchemaMatch(_pFeatureWorkspace_Source, _sPath_Template, False)
    End Function


    ''' <summary>
    ''' In GUI mode returns the list box entries as they are; in key-file mode checks each source
    ''' first, paths containing ".mdb" as files and all others as folders, since a file geodatabase
    ''' is a directory. The first missing source throws, so a partial list is never returned.
    ''' </summary>
    Private Function GetInputGeodatabases() As List(Of String)
        Dim index As Integer
        Dim sInput As String
        Dim bIsValid As Boolean
        Dim pList_GDB As New List(Of String)
        If _sInputFlag_Src = "FORM" Then
            For index = 0 To frmMerge.lstboxDataset.Items.Count - 1
                pList_GDB.Add(CStr(frmMerge.lstboxDataset.Items.Item(index)))
            Next
        Else
            For Each sInput In KeyFileParams.KeyFileParam.SrcGDBFiles
                ' ".mdb" is matched anywhere in the path, not only as the extension.
                If sInput.Contains(".mdb") = True Then
                    bIsValid = File.Exists(sInput)
                Else
                    bIsValid = Directory.Exists(sInput)
                End If
                If bIsValid = False Then Throw New Exception("Invalid Source Geodatabase Name - " + sInput)
                pList_GDB.Add(sInput)
            Next
        End If
        Return pList_GDB
    End Function

    ''' <summary>
    ''' Resets the per-run failure and relationship lists and derives the output geodatabase name
    ''' from the form or key file.
    ''' </summary>
    Private Sub SetGlobals()
        'set global variables
        _sCurrentSubFuncName = "SetGlobals"
        _pList_InvalidDbLoads.Clear()
        _pList_InvalidLoad.Clear()
        _pList_RelationshipParams = New List(Of RelationshipParams.Relationship)
        If _sInputFlag_Src = "FORM" Then
            _sName_GdbOut = String.Format("{0}.gdb", frmMerge.tbxOutFileName.Text)
        Else
            _sName_GdbOut = String.Format("{0}.gdb", _pKeyParam.OutputFileName)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the template: in GUI mode a bundled template for the selected schema version or the
    ''' path typed in the box, otherwise the key file's path. XmlHelper then builds a new file
    ''' geodatabase from that XML schema in the output folder, and the result becomes the output
    ''' workspace.
    ''' </summary>
    Private Sub GetOutputFeatWorkspace()
        Dim pPath_Template As String
        Dim sPath_OutDir As String
        Dim pWorkspace_Out As IWorkspace

        _sCurrentSubFuncName = "GetOutFeatWorkspace"

        'Get the Geodatabase Template Schema Path
        If _sInputFlag_Src = "FORM" Then
            If frmMerge.rdbSchemaVersion.Checked = True Then
                pPath_Template = UtilityHelper.GetTemplatePath(frmMerge.cbxSchemaVersion.SelectedItem.ToString())
            Else
                pPath_Template = frmMerge.tbxTemplate.Text.Trim
            End If
            sPath_OutDir = frmMerge.tbxOutputDir.Text
        Else
            pPath_Template = _pKeyParam.TemplatePath
            sPath_OutDir = _pKeyParam.OutputDir
        End If

        _sPath_Template = pPath_Template

        'Create Output Geodatabase From XML Schema
        pWorkspace_Out =
            XmlHelper.CreateFileGdbFromXMLSchema(pPath_Template, sPath_OutDir, _sName_GdbOut)
        _pFeatureWorkspace_Out = DirectCast(pWorkspace_Out, IFeatureWorkspace)
    End Sub

    ''' <summary>
    ''' Opens the workspace behind the connection chosen in GetSdeConnectionParams; with no
    ''' selection the field is Nothing and reading Workspace throws a NullReferenceException.
    ''' </summary>
    Private Function GetSdeFeatureWorkspace() As IFeatureWorkspace
        Return DirectCast(DirectCast(_pGxObject_Out, IGxDatabase2).Workspace, IFeatureWorkspace)
    End Function

    ''' <summary>
    ''' Picks the workspace factory by path: a path containing ".mdb" opens as an Access personal
    ''' geodatabase, anything else as a file geodatabase; the result replaces the current source
    ''' workspace.
    ''' </summary>
    Private Sub GetSourceFeatWorkspace(ByVal sPath_Gdb As String)
        Dim pWorkspaceFact_Source As IWorkspaceFactory

        If sPath_Gdb.Contains(".mdb") Then
            pWorkspaceFact_Source = New AccessWorkspaceFactory
        Else
            pWorkspaceFact_Source = New FileGDBWorkspaceFactory
        End If

        _pFeatureWorkspace_Source = DirectCast(pWorkspaceFact_Source.OpenFromFile(sPath_Gdb, 0), IFeatureWorkspace)
    End Sub

    ''' <summary>
    ''' Copies every property needed to recreate each output relationship class, including the
    ''' origin and destination class objects themselves, into the parameter list. This must run
    ''' before DeleteRelationshipsOutGdb, since the definitions are gone afterwards.
    ''' </summary>
    Private Sub GetRelationshipInfo()
        Dim pEnumDatasetName_RC As IEnumDatasetName
        Dim pDatasetName_RC As IDatasetName
        Dim pRelationshipClass_Out As IRelationshipClass
        Dim pRelationshipClassParams As RelationshipParams.Relationship

        _sCurrentSubFuncName = "GetRelationshipInfo"

        pEnumDatasetName_RC = DirectCast(_pFeatureWorkspace_Out, IWorkspace).DatasetNames(esriDatasetType.esriDTRelationshipClass)
        Using pComReleaser As New ComReleaser
            pDatasetName_RC = pEnumDatasetName_RC.Next()
            pComReleaser.ManageLifetime(pDatasetName_RC)
            Do Until pDatasetName_RC Is Nothing
                pRelationshipClass_Out = _pFeatureWorkspace_Out.OpenRelationshipClass(pDatasetName_RC.Name)
                pRelationshipClassParams = New RelationshipParams.Relationship
                pRelationshipClassParams.RelClassName = pDatasetName_RC.Name
                pRelationshipClassParams.ForwardPathLabel = pRelationshipClass_Out.ForwardPathLabel
                pRelationshipClassParams.BackwardPathLabel = pRelationshipClass_Out.BackwardPathLabel
                pRelationshipClassParams.Cardinality = pRelationshipClass_Out.Cardinality
                pRelationshipClassParams.Notification = pRelationshipClass_Out.Notification
                pRelationshipClassParams.IsComposite = pRelationshipClass_Out.IsComposite
                pRelationshipClassParams.IsAttributed = pRelationshipClass_Out.IsAttributed
                pRelationshipClassParams.OriginPrimaryKey = pRelationshipClass_Out.OriginPrimaryKey
                pRelationshipClassParams.DestinationPrimaryKey = pRelationshipClass_Out.DestinationPrimaryKey
                pRelationshipClassParams.OriginForeignKey = pRelationshipClass_Out.OriginForeignKey
                pRelationshipClassParams.DestinationForeignKey = pRelationshipClass_Out.DestinationForeignKey
                pRelationshipClassParams.OriginClass = pRelationshipClass_Out.OriginClass
                pRelationshipClassParams.DestinationClass = pRelationshipClass_Out.DestinationClass
                _pList_RelationshipParams.Add(pRelationshipClassParams)

                COMHelper.ReleaseObject(pRelationshipClass_Out)
                COMHelper.ReleaseObject(pDatasetName_RC)
                pDatasetName_RC = pEnumDatasetName_RC.Next()
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Runs after GetRelationshipInfo has captured the output's relationship classes, so
    ''' AddRelationships can create them again once the loads and duplicate removal are done.
    ''' </summary>
    Private Sub DeleteRelationshipsOutGdb()
        ' Each relationship class is opened by name and deleted through IDataset while the
        ' enumeration continues; the class and its name are released on every pass.
        Dim pEnumDatasetName_RC As IEnumDatasetName
        Dim pDatasetName_RC As IDatasetName
        Dim pDataset_RC As IDataset

        _sCurrentSubFuncName = "DeleteRelationshipsOutGdb"

        pEnumDatasetName_RC = DirectCast(_pFeatureWorkspace_Out, IWorkspace).DatasetNames(esriDatasetType.esriDTRelationshipClass)
        Using pComReleaser As New ComReleaser
            pComReleaser.ManageLifetime(pEnumDatasetName_RC)
            pDatasetName_RC = pEnumDatasetName_RC.Next()
            Do Until pDatasetName_RC Is Nothing
                pDataset_RC = DirectCast(_pFeatureWorkspace_Out.OpenRelationshipClass(pDatasetName_RC.Name), IDataset)
                pDataset_RC.Delete()
                COMHelper.ReleaseObject(pDataset_RC)
                COMHelper.ReleaseObject(pDatasetName_RC)
                pDatasetName_RC = pEnumDatasetName_RC.Next()
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Copies rows from one feature class to another. "FGDB" reads the input and writes the output
    ''' geodatabase; any other load type writes to the SDE class "owner.name" and reads the merged
    ''' output when the id is "Merge", the source otherwise. A side that cannot be opened is logged
    ''' and the class is skipped.
    ''' </summary>
    Private Sub LoadFeatureClass(ByVal sLayerName As String, ByVal sLoadType As String, ByVal sUtilityId As String)
        Dim pFeatClass_In As IFeatureClass = Nothing
        Dim pFeatClass_Out As IFeatureClass = Nothing
        Dim pFields_In As IFields
        Dim pFields_Out As IFields
        Dim pField_In As IField
        Dim pObjectLoader As IObjectLoader
        Dim pFields_Load As IFieldsEdit
        Dim iField_In As Integer
        Dim iField_Load As Integer
        Dim sSubFields As String
        Dim pQFilter As IQueryFilter
        Dim pEnumInvalidObj As IEnumInvalidObject

        _sCurrentSubFuncName = "LoadFC"

        ' The bar advances before the lookups, so skipped classes still count toward the maximum
        ' the caller set.
        _pProgressBar.Message = sLayerName
        _pProgressBar.Increment(sLoadType, True)

        If [String].Equals(sLoadType, "FGDB") Then
            pFeatClass_In = GetSourceFeatureClass(sLayerName)
            pFeatClass_Out = GetOutputFeatureClass(sLayerName)
        Else
            If [String].Equals(sUtilityId, "Merge") Then
                pFeatClass_In = GetOutputFeatureClass(sLayerName)
            Else
                pFeatClass_In = GetSourceFeatureClass(sLayerName)
            End If
            ' The target name is qualified with the owner typed on the loader form, e.g. owner
            ' "nhd" and class "NHDFlowline" give "nhd.NHDFlowline".
            pFeatClass_Out = GetSdeFeatureWorkspace().OpenFeatureClass(frmSdeLoader.tbxSchemaOwner.Text + "." + sLayerName)
        End If

        If pFeatClass_In Is Nothing Then
            SessionHandler.LogInfo(String.Format("  - {0}: Unable to Find Source Feature Class", sLayerName), Log)
            Exit Sub
        End If
        If pFeatClass_Out Is Nothing Then
            SessionHandler.LogInfo(String.Format("  - {0}: - Unable to Find Target Feature Class", sLayerName), Log)
            Exit Sub
        End If
        pFields_In = pFeatClass_In.Fields
        pFields_Out = pFeatClass_Out.Fields
        pFields_Load = New FieldsClass
        sSubFields = String.Empty
        ' Builds the field map: the OID field and non-editable input fields are skipped, and only
        ' names that also exist in the target are kept, using the target's field definitions. E.g.
        ' input OBJECTID, Shape, Permanent_Identifier and a non-editable Shape_Length give
        ' sSubFields "Shape, Permanent_Identifier, ".
        For iField_In = 0 To pFields_In.FieldCount - 1
            pField_In = pFields_In.Field(iField_In)
            'Don't update the mandatory esri fields: OBJECTID, ShapeLength, ShapeArea, Shape
            'Don't update the NON-Editable and ESRI field will be populated automatically 02/21//2014
            If Not pField_In.Name = pFeatClass_In.OIDFieldName AndAlso pField_In.Editable Then
                ' FindField returns -1 for names the target lacks, so such fields are left out of
                ' the load.
                iField_Load = pFields_Out.FindField(pField_In.Name)
                If iField_Load <> -1 Then
                    pFields_Load.AddField(pFields_Out.Field(iField_Load))
                    sSubFields = sSubFields + String.Format("{0}, ", pField_In.Name)
                End If
            End If
        Next

        'set query filter to make sure reference data is always loaded.
        pQFilter = New QueryFilterClass
        pQFilter.WhereClause = "OBJECTID > 0"
        ' Drops the trailing ", ", giving "Shape, Permanent_Identifier"; with no shared field the
        ' string is empty and Substring throws outside the Try, so the error reaches the caller.
        pQFilter.SubFields = sSubFields.Substring(0, sSubFields.Length - 2)

        pEnumInvalidObj = Nothing
        pObjectLoader = New ObjectLoader
        Try
            ' Snapping is off (False, tolerance 0) and 100 is the flush interval; no cancel
            ' tracker is passed.
            pObjectLoader.LoadObjects(Nothing, pFeatClass_In, pQFilter, pFeatClass_Out, pFields_Load, False, 0, False,
                                      False, 100, pEnumInvalidObj)
        Catch ex As Exception
            ' A failed load is recorded and the method returns, so one bad class does not stop the
            ' other classes or inputs.
            _pList_InvalidLoad.Add(String.Format("{0} - Unable to Load Feature Class - {1}", sLayerName, ex.Message))
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Counts the input's top-level feature class names to size the bar, then loads each into the
    ''' same-named output class; classes inside feature datasets do not appear in this enumeration.
    ''' </summary>
    Private Sub LoadStandAloneFeatureClass()
        Dim pWks As IWorkspace
        Dim pEnumDatasetName_FC As IEnumDatasetName
        Dim pDatasetName_FC As IDatasetName
        Dim iFC_Count As Integer
        pWks = DirectCast(_pFeatureWorkspace_Source, IWorkspace)
        Using pComReleaser As New ComReleaser
            pEnumDatasetName_FC = pWks.DatasetNames(esriDatasetType.esriDTFeatureClass)
            pComReleaser.ManageLifetime(pEnumDatasetName_FC)

            iFC_Count = 0
            pDatasetName_FC = pEnumDatasetName_FC.Next()

            Do Until pDatasetName_FC Is Nothing
                iFC_Count = iFC_Count + 1
                pDatasetName_FC = pEnumDatasetName_FC.Next()
            Loop
            ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, "", 0, iFC_Count, False)

            pEnumDatasetName_FC.Reset()

            pDatasetName_FC = pEnumDatasetName_FC.Next()
            Do Until pDatasetName_FC Is Nothing
                LoadFeatureClass(pDatasetName_FC.Name, "FGDB", "Merge")
                COMHelper.ReleaseObject(pDatasetName_FC)
                pDatasetName_FC = pEnumDatasetName_FC.Next()
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Table counterpart of LoadFeatureClass with the same direction rules, field map and failure
    ''' handling; the bar advances with an empty status.
    ''' </summary>
    Private Sub LoadTable(ByVal sTableName As String, ByVal sLoadType As String, ByVal sUtilityId As String)
        Dim pTable_In As ITable = Nothing
        Dim pTable_Out As ITable = Nothing
        Dim pFields_In As IFields
        Dim pFields_Out As IFields
        Dim pField_In As IField
        Dim pObjectLoader As IObjectLoader
        Dim pFields_Load As IFieldsEdit
        Dim iField_In As Integer
        Dim iField_Load As Integer
        Dim sSubFields As String
        Dim pQFilter As IQueryFilter
        Dim pEnumInvalidObj As IEnumInvalidObject

        _sCurrentSubFuncName = "LoadTable"

        _pProgressBar.Message = sTableName
        _pProgressBar.Increment("", True)

        If sLoadType = "FGDB" Then
            pTable_In = GetSourceTable(sTableName)
            pTable_Out = GetOutputTable(sTableName)
        Else
            Dim pFeatWorkspace_Out_Sde As IFeatureWorkspace
            pFeatWorkspace_Out_Sde = GetSdeFeatureWorkspace()
            If sUtilityId = "Merge" Then
                pTable_In = GetOutputTable(sTableName)
            Else
                pTable_In = GetSourceTable(sTableName)
            End If
            Dim sOwner As String
            sOwner = frmSdeLoader.tbxSchemaOwner.Text
            pTable_Out = pFeatWorkspace_Out_Sde.OpenTable(sOwner + "." + sTableName)
        End If


        If pTable_In Is Nothing Then
            SessionHandler.LogInfo(String.Format("  - {0}: Unable to Find Source Table", sTableName), Log)
            Exit Sub
        End If
        If pTable_Out Is Nothing Then
            SessionHandler.LogInfo(String.Format("  - {0}: Unable to Find Target Table", sTableName), Log)
            Exit Sub
        End If

        pFields_In = pTable_In.Fields
        pFields_Out = pTable_Out.Fields

        pFields_Load = New FieldsClass

        sSubFields = String.Empty

        For iField_In = 0 To pFields_In.FieldCount - 1
            pField_In = pFields_In.Field(iField_In)
            'Don't update the mandatory esri fields: OBJECTID, ShapeLength, ShapeArea, Shape
            'Don't update the non-editable field and esri field will populate automatically 02/21/2014
            If Not pField_In.Name = pTable_In.OIDFieldName And pField_In.Editable = True Then
                iField_Load = pFields_Out.FindField(pField_In.Name)
                If (iField_Load <> -1) Then
                    pFields_Load.AddField(pFields_Out.Field(iField_Load))
                    sSubFields = sSubFields + pField_In.Name + ", "
                End If
            End If
        Next

        'set query filter to make sure reference data is always loaded.
        pQFilter = New QueryFilterClass
        pQFilter.WhereClause = "OBJECTID > 0"
        ' As in LoadFeatureClass, an empty shared-field list makes Substring throw here.
        pQFilter.SubFields = sSubFields.Substring(0, sSubFields.Length - 2)

        pEnumInvalidObj = Nothing
        pObjectLoader = New ESRI.ArcGIS.EditorExt.ObjectLoader

        Try
            pObjectLoader.LoadObjects(Nothing, pTable_In, pQFilter, pTable_Out, pFields_Load, False, 0, False, False,
                                      100, pEnumInvalidObj)
        Catch ex As Exception
            _pList_InvalidLoad.Add(String.Format("{0} - Unable to Load Table - {1}", sTableName, ex.Message))
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Loads into SDE from the merged output when the id is "Merge" and from the current source
    ''' otherwise. It first counts the feature classes in both datasets and adds the fixed table
    ''' list, e.g. 9 and 8 classes plus 10 tables give a maximum of 27, then loads the classes
    ''' dataset by dataset and the tables by name.
    ''' </summary>
    Public Sub LoadSde(ByVal sUtilityId As String)
        Dim pEnumDataset_FDS As IEnumDataset
        Dim pDataset_FDS As IDataset
        Dim iTotalRecordCount As Integer
        ' Records whether a caller had a bar showing before this method, so the Finally hides the
        ' bar only when this method opened it.
        Dim bProgressBarOpen As Boolean = False

        ' The progress maximum is the number of feature classes in the loaded datasets plus
        ' the fixed table list from GetTables.
        Try
            _sCurrentSubFuncName = "LoadSde"

            iTotalRecordCount = 0
            ' Hydro network count
            For Each sLayerName In _pList_HydroDatasets
                Using pComReleaser As New ComReleaser
                    ' The same workspace choice is repeated in the load loop below, so the count
                    ' and the loads cover the same datasets.
                    pEnumDataset_FDS = If(sUtilityId = "Merge", _pFeatureWorkspace_Out, _pFeatureWorkspace_Source).OpenFeatureDataset(sLayerName).Subsets
                    pComReleaser.ManageLifetime(pEnumDataset_FDS)
                    pDataset_FDS = pEnumDataset_FDS.Next()
                    Do Until pDataset_FDS Is Nothing
                        iTotalRecordCount = iTotalRecordCount + 1
                        pDataset_FDS = pEnumDataset_FDS.Next()
                    Loop
                End Using
            Next

            Dim pTables As IEnumerable(Of String)
            pTables = GetTables()
            ' Adds the ten fixed table names from GetTables.
            iTotalRecordCount = iTotalRecordCount + pTables.Count

            'Open progress bar if not already open and load hydro
            bProgressBarOpen = ESRIProgressBar.IsOpen
            _pProgressBar = ESRIProgressBar.Instance()
            ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, _pProgressBar.Message, 0, iTotalRecordCount, False)

            For Each sLayerName In _pList_HydroDatasets
                Using pComReleaser As New ComReleaser
                    pEnumDataset_FDS = If(sUtilityId = "Merge", _pFeatureWorkspace_Out, _pFeatureWorkspace_Source).OpenFeatureDataset(sLayerName).Subsets
                    pComReleaser.ManageLifetime(pEnumDataset_FDS)
                    _pProgressBar = ESRIProgressBar.Instance()
                    pDataset_FDS = pEnumDataset_FDS.Next()
                    Do Until pDataset_FDS Is Nothing
                        LoadFeatureClass(pDataset_FDS.Name, "SDE", sUtilityId)
                        COMHelper.ReleaseObject(pDataset_FDS)
                        pDataset_FDS = pEnumDataset_FDS.Next()
                    Loop
                End Using
            Next

            'load tables to SDE geodatabase
            For Each sTable In pTables
                LoadTable(sTable, "SDE", sUtilityId)
            Next

        Catch ex As Exception
            ' Wraps with the step name and keeps the inner exception; the Finally still runs.
            Throw New ApplicationException($"{_sCurrentSubFuncName}: {ex.Message}", ex)
        Finally
            If Not bProgressBarOpen Then ESRIProgressBar.HideProgressBar()
        End Try
    End Sub

    ''' <summary>
    ''' Loads each geodatabase in the SDE loader list into the chosen connection, opening it as the
    ''' source and calling LoadSde with a non-"Merge" id so data is read from that source. Because a
    ''' bar is shown first, LoadSde leaves it open and this method hides it at the end before
    ''' releasing the workspaces.
    ''' </summary>
    Public Sub StartSdeLoads()
        Try
            _sCurrentSubFuncName = "StartSdeLoads"
            _pList_InvalidDbLoads.Clear()
            _pList_InvalidLoad.Clear()

            Dim index As Integer
            Dim sInputDb As String
            Dim sDbName As String
            ' Inputs are processed in list box order, each replacing the previous source
            ' workspace.
            For index = 0 To frmSdeLoader.lstboxDataset.Items.Count - 1
                sInputDb = frmSdeLoader.lstboxDataset.Items.Item(index).ToString()
                sDbName = Path.GetFileNameWithoutExtension(sInputDb)
                ESRIProgressBar.ShowProgressBar("Loading Datasets...", sDbName, 0, 0, False)
                GetSourceFeatWorkspace(sInputDb)
                LoadSde("SdeLoad")
            Next
        Catch ex As Exception
            Throw New Exception(_sCurrentSubFuncName + ": " + ex.Message)
        Finally
            ESRIProgressBar.HideProgressBar()
            FinalCleanUp()
        End Try
    End Sub

    ''' <summary>
    ''' Each open helper returns Nothing instead of throwing when the class or table cannot be
    ''' opened, and records the name with a source or target note in the list ShowMessages reports.
    ''' </summary>
    Private Function GetSourceFeatureClass(ByVal sLayerName As String) As IFeatureClass
        Try
            Return _pFeatureWorkspace_Source.OpenFeatureClass(sLayerName)
        Catch ex As Exception
            _pList_InvalidDbLoads.Add(String.Format("{0} - Unable to Find Source Feature Class", sLayerName))
            Return Nothing
        End Try
    End Function

    Private Function GetOutputFeatureClass(ByVal sLayerName As String) As IFeatureClass
        Try
            Return _pFeatureWorkspace_Out.OpenFeatureClass(sLayerName)
        Catch ex As Exception
            _pList_InvalidDbLoads.Add(String.Format("{0} - Unable to Find Target Feature Class", sLayerName))
            Return Nothing
        End Try
    End Function

    Private Function GetSourceTable(ByVal sTableName As String) As ITable
        Try
            Return _pFeatureWorkspace_Source.OpenTable(sTableName)
        Catch ex As Exception
            _pList_InvalidDbLoads.Add(String.Format("{0} - Unable to Find Source Table", sTableName))
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Also used by RemoveDuplicateTables, so a missing output table is recorded here during
    ''' clean-up as well.
    ''' </summary>
    Private Function GetOutputTable(ByVal sTableName As String) As ITable
        Try
            Return _pFeatureWorkspace_Out.OpenTable(sTableName)
        Catch ex As Exception
            _pList_InvalidDbLoads.Add(String.Format("{0} - Unable to Find Target Table", sTableName))
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Removes duplicates from the output's standalone feature classes after sizing the bar to
    ''' their count. Only "GAZ_HYDROFEATURES" is known, deduplicated on gaz_id; any other standalone
    ''' class throws and stops the clean-up.
    ''' </summary>
    Private Sub CleanUpStandAloneFeatureClass()
        Dim pDatasetNames As IEnumDatasetName
        Dim pDatasetName As IDatasetName

        Using pComReleaser As New ComReleaser
            pDatasetNames = CType(_pFeatureWorkspace_Out, IWorkspace).DatasetNames(esriDatasetType.esriDTFeatureClass)
            pComReleaser.ManageLifetime(pDatasetNames)

            Dim iFC_Count As Integer = 0
            pDatasetName = pDatasetNames.Next
            Do Until pDatasetName Is Nothing
                iFC_Count = iFC_Count + 1
                pDatasetName = pDatasetNames.Next()
            Loop
            ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, "", 0, iFC_Count, False)

            pDatasetNames.Reset()
            pDatasetName = pDatasetNames.Next
            Do Until pDatasetName Is Nothing
                Dim sKey As String = String.Empty
                Select Case pDatasetName.Name
                    Case "GAZ_HYDROFEATURES"
                        sKey = "gaz_id"
                    Case Else
                        Throw New ApplicationException($"Unsupported data set {pDatasetName.Name}")
                End Select
                RemoveFeatureClassDuplicates(pDatasetName.Name, sKey)
                COMHelper.ReleaseObject(pDatasetName)
                pDatasetName = pDatasetNames.Next
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' For each dataset picks the key field: Permanent_Identifier for Hydrography, and for WBD the
    ''' key of the schema ProjectConfiguration finds for the source workspace, which at this point
    ''' is the last input loaded. Every class in that output dataset is then deduplicated on the
    ''' key, with standalone classes handled last.
    ''' </summary>
    Private Sub CleanUpFeatureClasses()
        For Each sDataset In _pList_HydroDatasets
            Dim sKey As String = String.Empty
            Select Case sDataset
                Case _sDATASET_HYDROGRAPHY
                    sKey = "Permanent_Identifier"
                Case _sDATASET_WBD
                    Dim wbdSchema = _pProjectConfiguration.WbdSchemaTracking.FindSchema(_pFeatureWorkspace_Source)
                    ' When no WBD schema matches, the key stays empty.
                    If wbdSchema IsNot Nothing Then sKey = wbdSchema.KeyField
            End Select

            'remove rows with duplicated key from feature class
            Using pComReleaser As New ComReleaser
                Dim pEnumDataset_FDS As IEnumDataset = _pFeatureWorkspace_Out.OpenFeatureDataset(sDataset).Subsets
                pComReleaser.ManageLifetime(pEnumDataset_FDS)

                Dim iFC_Count As Integer = 0
                Dim pDataset_FDS As IDataset = pEnumDataset_FDS.Next()
                Do Until pDataset_FDS Is Nothing
                    iFC_Count = iFC_Count + 1
                    pDataset_FDS = pEnumDataset_FDS.Next()
                Loop
                ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, "", 0, iFC_Count, False)

                pEnumDataset_FDS.Reset()
                pDataset_FDS = pEnumDataset_FDS.Next()

                Do Until pDataset_FDS Is Nothing
                    Dim sKeyHuc As String = sKey
                    ' A "HUC_" key is completed per class from its name: the second
                    ' underscore-separated part with its first two characters removed, so a class
                    ' named "X_HU8" uses key "HUC_8".
                    If sKey.Equals("HUC_") Then
                        Dim sHucName As String = pDataset_FDS.Name.Split("_"c)(1).Substring(2)
                        sKeyHuc = String.Format("{0}{1}", sKey, sHucName)
                    End If
                    RemoveFeatureClassDuplicates(pDataset_FDS.Name, sKeyHuc)
                    COMHelper.ReleaseObject(pDataset_FDS)
                    pDataset_FDS = pEnumDataset_FDS.Next()
                Loop
            End Using
        Next

        CleanUpStandAloneFeatureClass()
    End Sub

    ''' <summary>
    ''' Sorts the output class ascending on one key and deletes each feature whose key equals the
    ''' one before it, so the first in sort order survives. Features with a null key are never
    ''' deleted and do not change the current key, so in K, null, K the last K still matches the
    ''' carried K and is deleted.
    ''' </summary>
    Private Sub RemoveFeatureClassDuplicates(ByVal sName_FeatureClass As String, ByVal sKey As String)
        Try
            _sCurrentSubFuncName = "RemoveDupsFC"
            'remove rows with duplicated key from feature class
            Dim pFClass_Out As IFeatureClass
            pFClass_Out = GetOutputFeatureClass(sName_FeatureClass)
            SessionHandler.LogInfo($" Start: {sName_FeatureClass}", Log)
            If pFClass_Out Is Nothing Then
                SessionHandler.LogInfo("   - Unable to Find Target Feature Class", Log)
            Else
                ' Same refresh interval rule as RemoveDuplicateTables, e.g. 5000 features refresh
                ' every 500.
                Dim iFC_Count As Integer = pFClass_Out.FeatureCount(Nothing)
                Dim iInc_Update As Integer
                If iFC_Count <= 10 Then
                    iInc_Update = 1
                ElseIf iFC_Count > 10 And iFC_Count < 10000 Then
                    iInc_Update = CInt(iFC_Count / 10)
                Else
                    iInc_Update = 10000
                End If

                _pProgressBar.Message = sName_FeatureClass
                _pProgressBar.Increment($"Feature Count: 0 of {iFC_Count.ToString}", True)

                Dim pTblSort As ITableSort = New TableSort()
                pTblSort.Fields = sKey
                pTblSort.Ascending(sKey) = True
                pTblSort.QueryFilter = Nothing
                pTblSort.Table = pFClass_Out
                pTblSort.Sort(Nothing)

                Using pComRel As New ComReleaser
                    Dim pFeatCursor As IFeatureCursor = pTblSort.Rows
                    pComRel.ManageLifetime(pFeatCursor)

                    Dim sKey_Current As String = String.Empty
                    Dim sKey_Previous As String = String.Empty
                    Dim pFeat As IFeature = pFeatCursor.NextFeature()
                    Dim iFeatureCount As Integer = 0
                    ' If the key field is missing this index is -1 and reading Value with it
                    ' throws, which is wrapped below with the class and key names.
                    Dim iFieldIndex_Key As Integer = pFClass_Out.Fields.FindField(sKey)
                    Do Until pFeat Is Nothing
                        iFeatureCount = iFeatureCount + 1
                        If Not pFeat.Value(iFieldIndex_Key) Is DBNull.Value Then _
                            sKey_Current = CStr(pFeat.Value(iFieldIndex_Key))
                        If (sKey_Current = sKey_Previous) AndAlso Not pFeat.Value(iFieldIndex_Key) Is DBNull.Value Then _
                            pFeat.Delete()

                        If iFeatureCount Mod iInc_Update = 0 Then _pProgressBar.Status =
                            $"Feature Count: {iFeatureCount.ToString()} of {iFC_Count.ToString}"

                        sKey_Previous = sKey_Current
                        COMHelper.ReleaseObject(pFeat)
                        pFeat = pFeatCursor.NextFeature()
                    Loop
                End Using
            End If


        Catch ex As Exception
            Throw New ApplicationException($"Unable to RemoveDupsFC for {sName_FeatureClass} with Key {sKey}", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the input's tables to size the bar, then after Reset loads each into the same-named
    ''' output table; every input table is attempted, unlike LoadSde's fixed list.
    ''' </summary>
    Private Sub StartTableLoads()
        Dim pEnumDataset_TB As IEnumDataset
        Dim pDataset_TB As IDataset
        Dim pWks As IWorkspace
        Dim iTotalRecordCount As Integer
        _sCurrentSubFuncName = "StartTableLoads"

        pWks = DirectCast(_pFeatureWorkspace_Source, IWorkspace)
        Using pComReleaser As New ComReleaser
            pEnumDataset_TB = pWks.Datasets(esriDatasetType.esriDTTable)
            pComReleaser.ManageLifetime(pEnumDataset_TB)

            iTotalRecordCount = 0
            pDataset_TB = pEnumDataset_TB.Next()
            Do Until pDataset_TB Is Nothing
                iTotalRecordCount = iTotalRecordCount + 1
                pDataset_TB = pEnumDataset_TB.Next()
            Loop

            'Show tables record volume in progress bar
            ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, "", 0, iTotalRecordCount, False)

            pEnumDataset_TB.Reset()
            pDataset_TB = pEnumDataset_TB.Next()
            Do Until pDataset_TB Is Nothing
                LoadTable(pDataset_TB.Name, "FGDB", "Merge")
                COMHelper.ReleaseObject(pDataset_TB)
                pDataset_TB = pEnumDataset_TB.Next()
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Walks the output's tables; one with an ApplicationTable entry under "default" in the project
    ''' configuration is deduplicated on that entry's key fields, while the others only advance the
    ''' bar so the count still matches.
    ''' </summary>
    Private Sub CleanUpTables()
        Dim pWorkspace As IWorkspace
        pWorkspace = CType(_pFeatureWorkspace_Out, IWorkspace)

        Using pComReleaser As New ComReleaser

            Dim pEnumDataset_TB As IEnumDataset
            pEnumDataset_TB = pWorkspace.Datasets(esriDatasetType.esriDTTable)
            pComReleaser.ManageLifetime(pEnumDataset_TB)

            Dim iTotalRecordCount As Integer = 0
            Dim pDataset_TB As IDataset
            pDataset_TB = pEnumDataset_TB.Next()
            Do Until pDataset_TB Is Nothing
                iTotalRecordCount = iTotalRecordCount + 1
                pDataset_TB = pEnumDataset_TB.Next()
            Loop
            'Show tables record volume in progress bar
            ESRIProgressBar.ShowProgressBar(_pProgressBar.Title, "", 0, iTotalRecordCount, False)

            pEnumDataset_TB.Reset()
            pDataset_TB = pEnumDataset_TB.Next()
            Do Until pDataset_TB Is Nothing
                ' Nothing here means the table has no configured key fields.
                Dim appTable = _pProjectConfiguration.GetApplicationTable(pDataset_TB.Name, "default")
                If appTable IsNot Nothing Then
                    RemoveDuplicateTables(pDataset_TB.Name, appTable.List_KeyFields)
                Else
                    'Increment if no ApplicationTable
                    _pProgressBar.Increment("", True)
                End If

                COMHelper.ReleaseObject(pDataset_TB)
                pDataset_TB = pEnumDataset_TB.Next()
            Loop
        End Using
    End Sub

    ''' <summary>
    ''' Recreates each saved relationship class in the output with its saved name, labels,
    ''' cardinality, notification, composite and attributed flags and keys, passing Nothing for the
    ''' relationship attribute fields. The origin and destination objects are the ones captured
    ''' before the deletions.
    ''' </summary>
    Private Sub AddRelationships()
        _sCurrentSubFuncName = "AddRelationships"
        Dim sRelClassName As String
        Dim sForwardPathLabel As String
        Dim sBackwardPathLabel As String
        Dim cardinality As esriRelCardinality
        Dim notification As esriRelNotification
        Dim bIsComposite As Boolean
        Dim bIsAttributed As Boolean
        Dim sOriginPrimaryKey As String
        Dim sDestinationPrimaryKey As String
        Dim sOriginForeignKey As String
        Dim sDestinationForeignKey As String
        Dim pOriginClass As IObjectClass
        Dim pDestinationClass As IObjectClass

        ' Definitions are replayed in the order GetRelationshipInfo read them.
        For Each pRelationshipParams As RelationshipParams.Relationship In _pList_RelationshipParams
            sRelClassName = pRelationshipParams.RelClassName
            sForwardPathLabel = pRelationshipParams.ForwardPathLabel
            sBackwardPathLabel = pRelationshipParams.BackwardPathLabel
            cardinality = pRelationshipParams.Cardinality
            notification = pRelationshipParams.Notification
            bIsComposite = pRelationshipParams.IsComposite
            bIsAttributed = pRelationshipParams.IsAttributed
            sOriginPrimaryKey = pRelationshipParams.OriginPrimaryKey
            sDestinationPrimaryKey = pRelationshipParams.DestinationPrimaryKey
            sOriginForeignKey = pRelationshipParams.OriginForeignKey
            sDestinationForeignKey = pRelationshipParams.DestinationForeignKey
            pOriginClass = pRelationshipParams.OriginClass
            pDestinationClass = pRelationshipParams.DestinationClass
            _pFeatureWorkspace_Out.CreateRelationshipClass(sRelClassName, pOriginClass, pDestinationClass,
                                                           sForwardPathLabel,
                                                           sBackwardPathLabel,
                                                           cardinality, notification, bIsComposite, bIsAttributed,
                                                           Nothing,
                                                           sOriginPrimaryKey,
                                                           sDestinationPrimaryKey, sOriginForeignKey,
                                                           sDestinationForeignKey)
        Next
    End Sub
End Class
