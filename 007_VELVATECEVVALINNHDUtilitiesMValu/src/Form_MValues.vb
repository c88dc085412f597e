' Windows form that recalculates M-values for a flowline feature class the user picks in an ArcGIS
' catalog dialog. Picking a feature class stores it and its workspace, checks whether its feature
' dataset holds a geometric network, and creates a log4net logger whose file name comes from the
' selection's grandparent catalog object. Run removes that network first, when one was found, and
' then passes the feature class and log path to MValueUtility. The network check reopens the
' workspace by path: it tries a file, personal and ArcInfo workspace factory in turn, and each
' probe holds a lock shared by all instances.
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesFile
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports System.Runtime.InteropServices
Imports System.IO
Imports VELVATEC.EVVALIN.FlowlineUtilities
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports log4net.Core
Imports VELVATEC.EVVALIN.NHDUtilities.NHDNetwork

Partial Public Class Form_MValues
    Inherits BaseForm

#Region "Private Enums"
    ''' <summary>
    ''' Values start at 1. None is not handled by ValidateDatabasePath, so passing it falls to Case
    ''' Else and returns False.
    ''' </summary>
    Private Enum eusgs_ESRIDatabaseType
        None = 1
        FileGeodatabase = 2
        PersonalGeodatabase = 3
        Raster = 4
        Shapefile = 5
        ArcInfo = 6
    End Enum
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Set only when a dataset is picked in the catalog dialog. Run passes it to CalculateMValues,
    ''' and IsNetworkDataset reads its feature dataset.
    ''' </summary>
    Private _pFeatureClass_NHDFlowline As IFeatureClass
    Private _pFeatureWorkspace_NHDFlowline As IFeatureWorkspace
    ''' <summary>
    ''' Set at pick time from IsNetworkDataset and cleared once Run removes the network, so a second
    ''' Run on the same selection skips the removal.
    ''' </summary>
    Private _HasNetwork As Boolean
    Private _FileName_Log As String
    Private _Log As log4net.ILog
    ''' <summary>
    ''' Shared, so every probe that opens a workspace factory in any instance of this form runs one
    ''' at a time. Nested SyncLock blocks on it from the same thread do not deadlock, because
    ''' Monitor locks are reentrant.
    ''' </summary>
    Private Shared ReadOnly _pLockObj As New Object
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
        HasNetwork = False
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Button images are loaded once, when the form loads, rather than in the designer.
    ''' </summary>
    Private Sub frmMValuesUtil_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim imgSource = ResourceLoader.LoadBitmap("OpenFolder.png")
        btnInputFlowlineFC.Image = imgSource

        btnShowHelp.Image = ResourceLoader.LoadBitmap("Help3.png")
    End Sub
#End Region

#Region "Button Clicks"

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears only the two text boxes. The stored feature class, workspace, network flag and logger
    ''' keep their last values, but Run checks only txtFlowlineFC, so an empty box stops a run.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        txtFlowlineFC.Text = ""
        txtLogFile.Text = ""
    End Sub

    Private Sub btnShowHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnShowHelp.Click

        Dim sAssemblyName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        WebHelp.ShowHelp(Me, WebHelp.enhdUtility_HelpTopic.NetwokManipulation_MValuesUtility, False, sAssemblyName, Nothing)

    End Sub

#Region "btnOpen Clicks"

    ''' <summary>
    ''' Shows a single-select catalog browser limited to feature classes and wires up all
    ''' per-selection state: feature class, workspace, network flag, log file name and logger.
    ''' </summary>
    Private Sub btnInputFlowlineFC_Click(sender As System.Object, e As System.EventArgs) Handles btnInputFlowlineFC.Click

        Dim pGxDialog As IGxDialog = New GxDialogClass
        Dim pGxFilter As IGxObjectFilter

        pGxFilter = New GxFilterFeatureClasses
        pGxDialog.ObjectFilter = pGxFilter
        pGxDialog.AllowMultiSelect = False
        pGxDialog.Title = "Select a Flowline FeatureClass"

        Dim pGxObjects As IEnumGxObject = Nothing
        Dim pGxObject As IGxObject

        Dim bPickedSomething As Boolean
        ' DoModalOpen returns False when the user cancels, and then nothing changes.
        bPickedSomething = pGxDialog.DoModalOpen(0, pGxObjects)

        If bPickedSomething = True Then

            ' Take the first selected object.
            pGxObjects.Reset()
            ' Only the first item is used. With AllowMultiSelect off there is at most one anyway.
            pGxObject = pGxObjects.Next

            ' Do something with the selected object.
            If pGxObject IsNot Nothing Then
                Dim gxDataset As IGxDataset
                ' A selection that is not a dataset clears the log state only when no earlier
                ' flowline is shown. Otherwise the earlier selection and its logger stay in force.
                If TypeOf (pGxObject) Is IGxDataset Then
                    gxDataset = pGxObject
                    _pFeatureClass_NHDFlowline = gxDataset.Dataset
                    txtFlowlineFC.Text = pGxObject.Name
                    _pFeatureWorkspace_NHDFlowline = gxDataset.Dataset.Workspace
                    ' The network check may throw an ApplicationException from IsNetworkDataset,
                    ' and this handler does not catch it.
                    HasNetwork = IsNetworkDataset(_pFeatureClass_NHDFlowline)

                    ' Uses the base name of the grandparent catalog object. For example, a feature
                    ' class inside feature dataset "Hydrography" inside a geodatabase whose base
                    ' name is "NHD" gives "NHD_mvalues.log".
                    FileName_Log = String.Format("{0}_mvalues.log", pGxObject.Parent.Parent.BaseName)

                    ' The logger is created with this form's type and all levels enabled. The text
                    ' box then shows the full log path that SessionHandler resolved, which is
                    ' later handed to CalculateMValues.
                    Log = SessionHandler.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType, Level.All, FileName_Log)
                    Me.txtLogFile.Text = SessionHandler.FilePath_Log
                    ToolTip1.SetToolTip(txtLogFile, SessionHandler.FilePath_Log)
                Else
                    If String.IsNullOrEmpty(txtFlowlineFC.Text) Then
                        ToolTip1.SetToolTip(txtLogFile, String.Empty)
                        txtLogFile.Text = String.Empty
                        FileName_Log = String.Empty
                        Log = Nothing
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub btnOutputLogFile_Click(sender As System.Object, e As System.EventArgs)

        Dim bRtnValue As DialogResult
        Dim dlg_OpenFile As New OpenFileDialog
        dlg_OpenFile.Title = "Select the Output log file."
        dlg_OpenFile.Filter = "(*.txt) | *.txt | (*.log) | *.log"

        bRtnValue = dlg_OpenFile.ShowDialog()
        If bRtnValue = DialogResult.OK Then
            Me.txtLogFile.Text = dlg_OpenFile.FileName

        End If
    End Sub

#End Region

#End Region


    ''' <summary>
    ''' Controls are disabled for the whole run and re-enabled at the end on every path that returns
    ''' normally, including the missing-input branch.
    ''' </summary>
    Private Sub btnRun_Click(sender As System.Object, e As System.EventArgs) Handles btnRun.Click

        Dim sMsg As String

        Call EnableControls(False)

        If txtFlowlineFC.Text <> "" Then

            ' The workspace path is read only for the start-of-run log entries.
            Dim sPath As String = CType(Me.FlowlineFeatureWorkspace, IWorkspace).PathName

            SessionHandler.LogInfo("--Start: M-Values Calculation Process", Me.Log)
            SessionHandler.LogInfo(String.Format("Input GDB path: {0}", sPath), Me.Log)
            SessionHandler.LogInfo(String.Format("Output log file: {0}", Me.FileName_Log), Me.Log)

            ' The geometric network is removed before M-values are calculated. If removal throws,
            ' an error box is shown but the calculation still runs, and HasNetwork stays True, so
            ' the next Run tries the removal again.
            If Me.HasNetwork Then
                Dim oNetworkMgr As NHDNetworkClass = New NHDNetworkClass(Me.FileName_Log, Level.All)
                Try
                    oNetworkMgr.RemoveNetwork(_pFeatureWorkspace_NHDFlowline)
                    Me.HasNetwork = False
                Catch ex As Exception
                    MessageBox.Show("Could not remove network", "M-value Calculation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            Dim oFlowlineUtil As New MValueUtility()
            ' Receives the log path from the text box (filled at pick time from SessionHandler)
            ' rather than FileName_Log. A False result is reported as a run-time failure recorded
            ' in that log.
            Dim bResults As Boolean = oFlowlineUtil.CalculateMValues(_pFeatureClass_NHDFlowline, txtLogFile.Text, True)

            If bResults Then
                sMsg = "M-value calculations completed successfully."
                MsgBox(sMsg)
            Else
                sMsg = "M-value calculations failed due to an unhandled run-time error.  See error log."
                MsgBox(sMsg, MsgBoxStyle.Exclamation)

            End If
        Else
            sMsg = "Missing required input parameters.  Please specify the input Flowline feature class."
            MsgBox(sMsg, MsgBoxStyle.Critical)
        End If


        Call EnableControls(True)

    End Sub

    ''' <summary>
    ''' Toggles the input group and the Run and Clear buttons together. Cancel stays enabled
    ''' throughout.
    ''' </summary>
    Private Sub EnableControls(ByVal bEnable As Boolean)

        If bEnable Then
            GroupBox1.Enabled = True
            btnRun.Enabled = True
            btnClear.Enabled = True

        Else
            GroupBox1.Enabled = False
            btnRun.Enabled = False
            btnClear.Enabled = False
        End If
    End Sub


#Region "Properties"
    Private Property HasNetwork() As Boolean
        Get
            Return _HasNetwork
        End Get
        Set(ByVal Value As Boolean)
            _HasNetwork = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the getter is used, by Run to read the workspace path. The picker writes the backing
    ''' field directly.
    ''' </summary>
    Private Property FlowlineFeatureWorkspace As IFeatureWorkspace
        Get
            Return _pFeatureWorkspace_NHDFlowline
        End Get
        Set(ByVal Value As IFeatureWorkspace)
            _pFeatureWorkspace_NHDFlowline = Value
        End Set
    End Property

    Private Property FileName_Log() As String
        Get
            Return _FileName_Log
        End Get
        Set(ByVal Value As String)
            _FileName_Log = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides any Log member inherited from BaseForm, so code in this class always reaches
    ''' this form's own logger.
    ''' </summary>
    Private Shadows Property Log As log4net.ILog
        Get
            Return _Log
        End Get
        Set(ByVal value As log4net.ILog)
            _Log = value
        End Set
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Opens a workspace with the first factory whose probe accepts the path, trying file
    ''' geodatabase, then personal geodatabase, then ArcInfo. It returns Nothing when none accepts.
    ''' Each successful probe has already opened the workspace once, so it is opened a second time
    ''' here.
    ''' </summary>
    Private Function GetEsriWorkspace(ByVal sPath_Workspace As String) As IWorkspace

        ' Set Workspace Factory Based on database type.
        Dim pWorkspaceFactory As IWorkspaceFactory = Nothing
        Dim pWorkspace As IWorkspace = Nothing

        Try
            ' The order matters: a path that more than one probe accepts is opened with the
            ' earliest matching factory. Shapefile and raster workspaces are never tried here.
            If Me.ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.FileGeodatabase) Then

                pWorkspaceFactory = New FileGDBWorkspaceFactoryClass

            ElseIf Me.ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.PersonalGeodatabase) Then

                pWorkspaceFactory = New AccessWorkspaceFactoryClass

            ElseIf Me.ValidateDatabasePath(sPath_Workspace, eusgs_ESRIDatabaseType.ArcInfo) Then

                pWorkspaceFactory = New ArcInfoWorkspaceFactoryClass

            End If

            If pWorkspaceFactory IsNot Nothing Then
                pWorkspace = pWorkspaceFactory.OpenFromFile(sPath_Workspace, 0)
            End If

        Catch ex As Exception
            ' The wrapped exception carries an empty message; the real cause is in InnerException.
            Throw New ApplicationException("", ex)
        End Try


        Return pWorkspace

    End Function

    ''' <summary>
    ''' Finds the feature dataset name for the feature class, using an empty name for a standalone
    ''' class, and defers to the path-based overload.
    ''' </summary>
    Private Function IsNetworkDataset(ByVal pFeatureClass As IFeatureClass) As Boolean

        Dim pDataset As IDataset = pFeatureClass
        ' The TryCast succeeds only if the object passed in is itself a feature dataset. Otherwise
        ' the class's parent feature dataset is used.
        Dim pFeatureDataSet = TryCast(pDataset, IFeatureDataset)

        If pFeatureDataSet Is Nothing Then
            pFeatureDataSet = pFeatureClass.FeatureDataset
        End If

        ' An empty name makes the path-based overload return False, so a standalone feature class
        ' is never reported as having a network.
        Dim sFeatureDataSet = If(pFeatureDataSet Is Nothing, String.Empty, pFeatureDataSet.Name)

        Return Me.IsNetworkDataset(pDataset.Workspace.PathName, sFeatureDataSet)


    End Function

    ''' <summary>
    ''' Reopens the workspace by path, opens the named feature dataset and reports whether any
    ''' geometric network can be fetched from it. Any failure, including one from GetEsriWorkspace,
    ''' is rethrown as an ApplicationException naming the dataset and workspace.
    ''' </summary>
    Private Function IsNetworkDataset(ByVal sGdbWorkspacePath As String, ByVal sFeatureDatasetName As String) As Boolean

        Dim bIsNetworkDataset As Boolean = False

        ' Throws an error if the dataset does not exist in the workspace.

        Try
            ' First test for existence of the NHD workspace.
            Dim pWorkspace As IWorkspace = GetEsriWorkspace(sGdbWorkspacePath)


            ' A path that no probe recognises, a workspace that is not a feature workspace, or an
            ' empty dataset name all count as "no network" rather than an error.
            If pWorkspace Is Nothing OrElse Not TypeOf pWorkspace Is IFeatureWorkspace OrElse String.IsNullOrEmpty(sFeatureDatasetName) Then
                Return False
            End If

            Dim pFeatureDataset As IFeatureDataset = CType(pWorkspace, IFeatureWorkspace).OpenFeatureDataset(sFeatureDatasetName)

            If pFeatureDataset Is Nothing Then
                Return False
            End If

            Dim pNetworkCollection = TryCast(pFeatureDataset, INetworkCollection)

            If pNetworkCollection Is Nothing Then
                Return False
            End If

            ' The loop runs up to and including GeometricNetworkCount. The index overload turns a
            ' failed lookup into False, so the loop stops at the first index that yields a
            ' network. For example, with a count of 1 it checks index 0 and, if that yields
            ' nothing, index 1.
            For i As Integer = 0 To pNetworkCollection.GeometricNetworkCount
                bIsNetworkDataset = Me.IsNetworkDataset(pNetworkCollection, i)
                If bIsNetworkDataset Then
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' Test for the existence of the dataset failed.
            Throw New ApplicationException(String.Format("Unable to locate geometric network in target Feature Dataset '{0}'in workspace '{1}'", sFeatureDatasetName, sGdbWorkspacePath), ex)
        End Try


        Return bIsNetworkDataset

    End Function

    ''' <summary>
    ''' Returns True when the collection yields a non-Nothing network at the index. A lookup that
    ''' throws is treated the same as Nothing.
    ''' </summary>
    Private Function IsNetworkDataset(ByVal pNetworkCollection As INetworkCollection, ByVal iIndex As Integer) As Boolean

        Dim bIsNetworkDataset As Boolean = False
        Dim pGeoNetwork As IGeometricNetwork = Nothing

        Try
            pGeoNetwork = pNetworkCollection.GeometricNetwork(iIndex)
        Catch ' Do nothing, geonetwork cannot be found under this index.
        End Try

        If pGeoNetwork IsNot Nothing Then
            bIsNetworkDataset = True
        End If


        Return bIsNetworkDataset

    End Function


#End Region

    ''' <summary>
    ''' This method uses an ArcInfoWorkspaceFactory to open an ArcInfo Type workspace 
    ''' to test if the ArcInfo workspace exists.
    ''' </summary>
    ''' <param name="sPath">Path to be tested.</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Function ValidateArcInfoWorkspace(ByVal sPath As String) As Boolean

        Dim pWorkspaceFactory As IWorkspaceFactory2 = Nothing

        SyncLock _pLockObj

            Try

                ' Late-bound creation by ProgID. If the TryCast yields Nothing, the next call
                ' throws, the Catch returns False, and the Finally has nothing to release.
                pWorkspaceFactory = TryCast(CreateObject("esriDataSourcesFile.ArcInfoWorkspaceFactory"), IWorkspaceFactory2)
                pWorkspaceFactory.OpenFromFile(sPath, 0)

                Return True

            Catch ex As Exception

                Return False

            Finally
                ' The Finally runs after the Return value is set, so the factory is released on
                ' both the True and False paths. The workspace that OpenFromFile returned is
                ' discarded without being released here.
                If pWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pWorkspaceFactory)
                End If
            End Try
        End SyncLock

    End Function


    ''' <summary>
    ''' This method supports all vector file types.
    ''' </summary>
    ''' <param name="sPath">Path to validate.</param>
    ''' <returns>True or False.</returns>
    ''' <remarks></remarks>
    Private Function ValidateDatabasePath(ByVal sPath As String, ByVal pDatabaseType As eusgs_ESRIDatabaseType) As Boolean

        ' Holds the shared lock while dispatching. Each Validate method takes the same lock again,
        ' which Monitor permits on the same thread.
        SyncLock _pLockObj

            ' Each case probes by trying to open the path with the matching factory, so True means
            ' the path opened, not just that it has the right extension.
            Select Case pDatabaseType

                Case eusgs_ESRIDatabaseType.PersonalGeodatabase

                    Return Me.ValidatePersonalGDB(sPath)

                Case eusgs_ESRIDatabaseType.FileGeodatabase

                    Return Me.ValidateFileGDB(sPath)

                Case eusgs_ESRIDatabaseType.Shapefile

                    Return Me.ValidateShapefileWorkspace(sPath)

                Case eusgs_ESRIDatabaseType.Raster

                    Return Me.ValidateRasterWorkspace(sPath)

                Case eusgs_ESRIDatabaseType.ArcInfo

                    Return Me.ValidateArcInfoWorkspace(sPath)

                Case Else

                    Return False

            End Select
        End SyncLock

    End Function


    ''' <summary>
    ''' This function tests if the path string is Gdb.
    ''' </summary>
    ''' <param name="sPath">Path to be tested.</param>
    ''' <returns>True if Gdb, else false.</returns>
    ''' <remarks></remarks>
    Public Function ValidateFileGDB(ByVal sPath As String) As Boolean

        ' Newing up the file workspace with type safety.
        Dim pWorkspaceFactory As IWorkspaceFactory2 = Nothing

        SyncLock _pLockObj

            Try

                ' Same probe pattern as the ArcInfo check: create the factory by ProgID, try
                ' OpenFromFile, and map any exception to False.
                pWorkspaceFactory = TryCast(CreateObject("esriDataSourcesGDB.FileGDBWorkspaceFactory"), IWorkspaceFactory2)
                pWorkspaceFactory.OpenFromFile(sPath, 0)

                Return True

            Catch ' error

                Return False

            Finally
                ' Releasing the factory in Finally keeps each probe from holding its COM object
                ' after returning.
                If pWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pWorkspaceFactory)
                End If
            End Try
        End SyncLock

    End Function

    ''' <summary>
    ''' This function tests if the path string is a Pgdb.
    ''' </summary>
    ''' <param name="sPath">Path to be tested.</param>
    ''' <returns>True if Pgdb, else false.</returns>
    ''' <remarks></remarks>
    Private Function ValidatePersonalGDB(ByVal sPath As String) As Boolean
        ' Newing up the file workspace with type safety.
        Dim pWorkspaceFactory As IWorkspaceFactory2 = Nothing

        SyncLock _pLockObj

            Try

                ' The Access-based factory is used for personal geodatabases. Any exception,
                ' including one from a failed cast leaving the factory Nothing, makes the result
                ' False.
                pWorkspaceFactory = TryCast(CreateObject("esriDataSourcesGDB.AccessWorkspaceFactory"), IWorkspaceFactory2)
                pWorkspaceFactory.OpenFromFile(sPath, 0)

                Return True

            Catch ex As Exception

                ' error
                Return False

            Finally
                If pWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pWorkspaceFactory)
                End If
            End Try
        End SyncLock

    End Function


    ''' <summary>
    ''' This method tests if the path string is a raster type workspace
    ''' </summary>
    ''' <param name="sPath">Path to be tested.</param>
    ''' <returns>True if Raster ws, else false.</returns>
    ''' <remarks>
    ''' NOTE: Even though you can build and save Raster Datasets in a Personal GDB
    ''' It is preferred to save your rasters directly to file Gdb or directly to files.
    ''' (Esri default gdb model: DEMs: \MetadataGDB.gdb\ElevatedSurface\GridDataset)
    ''' 
    ''' </remarks>
    Private Function ValidateRasterWorkspace(ByVal sPath As String) As Boolean

        ' Newing up the file workspace with type safety.
        Dim pWorkspaceFactory As IWorkspaceFactory2 = Nothing

        SyncLock _pLockObj

            Try

                ' Type.GetTypeFromProgID returns Nothing for an unregistered ProgID.
                ' Activator.CreateInstance then throws, and the Catch returns False.
                pWorkspaceFactory = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("esriDataSourcesRaster.RasterWorkspaceFactory")), IWorkspaceFactory2)

                pWorkspaceFactory.OpenFromFile(sPath, 0)

                Return True

            Catch ' error

                Return False

            Finally
                If pWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pWorkspaceFactory)
                End If
            End Try
        End SyncLock

    End Function

    ''' <summary>
    ''' This function tests if the path string is a SHP type workspace
    ''' </summary>
    ''' <param name="sPath">Path to be tested.</param>
    ''' <returns>True if SHP, else false.</returns>
    ''' <remarks></remarks>
    Private Function ValidateShapefileWorkspace(ByVal sPath As String) As Boolean

        ' Newing up the file workspace with type safety.
        Dim pWorkspaceFactory As IWorkspaceFactory2 = Nothing

        SyncLock _pLockObj

            Try

                ' The creation and probe pattern matches the raster check. Nothing else in this
                ' class asks for a shapefile probe except the Shapefile case of
                ' ValidateDatabasePath.
                pWorkspaceFactory = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("esriDataSourcesFile.ShapefileWorkspaceFactory")), IWorkspaceFactory2)
                pWorkspaceFactory.OpenFromFile(sPath, 0)

                Return True

            Catch

                Return False

            Finally
                If pWorkspaceFactory IsNot Nothing Then
                    COMHelper.DisposeObject(pWorkspaceFactory)
                End If
            End Try
        End SyncLock

    End Function

End Class
