' Runs a stand-alone tool that rebuilds hydrography flow data in a chosen geodatabase. Main checks
' out an ArcGIS license, then keeps showing a dialog and passing its settings to BuildFlow until
' the dialog closes with anything but OK. BuildFlow opens the workspace, rebuilds the network on
' the flowline class, sets flow direction and fills the flow table. It then runs the coastline
' enhancement and the two optional flow updates in that fixed order. A shared logger and a
' singleton progress bar are reset or reshown on each BuildFlow call.
Imports System.Reflection

Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports log4net.Core
Imports System.IO

Imports VELVATEC.EVVALIN.NHDUtilities.BuildFlowCoastlineEnhancement
Imports VELVATEC.EVVALIN.NHDUtilities.NHDNetwork
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlowsNHDPlus
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

Public Class Program
	Private Shared ReadOnly Property ProgressBar As ESRIProgressBar
		Get
			Return ESRIProgressBar.Instance
		End Get
	End Property

	Private Shared ReadOnly Property ApplicationTitle As String = "Build Flow"
	''' <summary>
	''' Shared across calls and replaced at the start of every BuildFlow, so log lines go to the
	''' file of the most recent geodatabase.
	''' </summary>
	Private Shared Property Log As log4net.ILog
	Private Shared _FileName_Log As String
	Private Shared Property FileName_Log As String
		Get
			Return _FileName_Log
		End Get
		Set(value As String)
			_FileName_Log = value
		End Set
	End Property

	<STAThread>
	Public Shared Sub Main()
		'***** Initialize License Manager *****
		Dim m_AppROTC As New LicenseInitializer()

		' Any one of the Basic, Standard or Advanced products is accepted and no extension is
		' requested; on failure the user is told and the license manager shuts down before any
		' window opens.
		If m_AppROTC.InitializeApplication(New ESRI.ArcGIS.esriSystem.esriLicenseProductCode() {ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeBasic, ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeStandard, ESRI.ArcGIS.esriSystem.esriLicenseProductCode.esriLicenseProductCodeAdvanced}, New ESRI.ArcGIS.esriSystem.esriLicenseExtensionCode() {}) = False Then
			MsgBox(m_AppROTC.LicenseMessage() & vbCrLf & vbCrLf & "This application could not initialize with the correct ArcGIS license and will shutdown.")

			m_AppROTC.ShutdownApplication()
			Return
		End If

		Application.EnableVisualStyles()
		Application.SetCompatibleTextRenderingDefault(False)
		Dim myApp As Dialog_BuildFlow = New Dialog_BuildFlow()
		Dim bld_rslt As DialogResult = myApp.Show(Nothing, ApplicationTitle)
		' Several geodatabases can be processed in one session; any result but OK ends the loop
		' and falls through to license shutdown.
		Do While bld_rslt.Equals(DialogResult.OK)
			If bld_rslt.Equals(DialogResult.OK) Then
				If BuildFlow(myApp.GDBPath, myApp.UpdateFlows_NHDPlus, myApp.UpdateFlows, myApp.AOIType, New Win32Window(myApp.Handle)) Then
					System.Windows.Forms.MessageBox.Show("Flow Table Built Successfully.", ApplicationTitle)
				Else
					System.Windows.Forms.MessageBox.Show("Error Building Flow Table - see log file for details", ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				End If
				bld_rslt = myApp.Show(Nothing, "Build Flow")
			End If
		Loop

		'***** Shutdown License Manager *****
		m_AppROTC.ShutdownApplication()
	End Sub

	''' <summary>
	''' Returns True only when every step finishes without an exception, and Main relies on that
	''' Boolean to pick its message.
	''' </summary>
	Public Shared Function BuildFlow(ByVal sPath_Gdb As String, Optional ByVal bUpdateFlows_NhdPlus As Boolean = False, Optional ByVal bUpdateFlows As Boolean = False, Optional pWbdAoi As UpdateFlows.MISC.Enums.enhd_WbdAoi = Nothing, Optional ByVal pWindow As IWin32Window = Nothing) As Boolean
		Dim pWs As IWorkspace
		Dim pWf As IWorkspaceFactory

		Const sFCN_Flow As String = "NHDFlow"
		Const sFCN_Flowline As String = "NHDFlowline"

		FileName_Log = Path.GetFileName(sPath_Gdb)
		' Keeps the name up to its last dot and appends "log": for "Area.gdb", InStrRev gives 5
		' and Mid yields "Area.", so the file is "BuildFlow_Area.log"; a name with no dot gives an
		' empty Mid and "BuildFlow_log".
		FileName_Log = $"BuildFlow_{Mid(FileName_Log, 1, InStrRev(FileName_Log, "."))}log"
		' Each run, from the dialog or the command line, gets a logger writing to the file named
		' after the chosen geodatabase.
		Log = SessionHandler.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType, Level.All, FileName_Log)

		Try
			Dim iProgressValue As Integer
			ESRIProgressBar.ShowProgressBar(ApplicationTitle, "Process Build Flow...", 0, 5, False)
			SessionHandler.LogInfo($"Build Flow {Application.ProductVersion} Stand-Alone Utility: Started", Log)
			SessionHandler.LogInfo($"Build Flow Settings: Start -----------------------------", Log)
			SessionHandler.LogInfo($"{vbTab}External Feature Update?: {IIf(bUpdateFlows, "Yes", "No")}", Log)
			SessionHandler.LogInfo($"{vbTab}Target NHDPlus Data?: {IIf(bUpdateFlows_NhdPlus, "Yes", "No")}", Log)
			SessionHandler.LogInfo($"{vbTab}Area-of-Interest: {pWbdAoi}", Log)
			SessionHandler.LogInfo($"Build Flow Settings: End -------------------------------", Log)

			'Create/rebuild the network
			If LCase(Mid(sPath_Gdb, Len(sPath_Gdb) - 3)) = ".gdb" Then pWf = New FileGDBWorkspaceFactory Else pWf = New AccessWorkspaceFactoryClass
			' A path ending in ".gdb", in any case, opens as a file geodatabase; any other opens as an
			' Access personal geodatabase.
			pWs = pWf.OpenFromFile(sPath_Gdb, 0)
			Dim pFWS As IFeatureWorkspace = TryCast(pWs, IFeatureWorkspace)
			Dim pHyd As NHDNetworkClass = New NHDNetworkClass
			' BuildNetwork is called only when removal reports True; otherwise it is skipped and
			' the later steps still run.
			If pHyd.RemoveHydrographyGeometricNetworks(pFWS, sFCN_Flowline) Then
				pHyd.BuildNetwork(pFWS, sFCN_Flowline)
			End If

			'set the direction
			ProgressBar.Increment("Setting Flow Direction...", True)
			pHyd.SetFlowDirection(pFWS, sFCN_Flowline)

			'populate NHDFlow table
			ProgressBar.Increment("Populating NHDFlow Table...", True)
			pHyd.PopulateFlowTable(pFWS, sFCN_Flowline)
			' Saves the bar position after the core steps so it can be restored if the bar is
			' recreated below.
			iProgressValue = ProgressBar.Value

			Dim pNHDFlowTable As ITable = pFWS.OpenTable(sFCN_Flow)
			Dim qf_WhereFlowLine As IQueryFilter
			qf_WhereFlowLine = New QueryFilter With {.WhereClause = "DIRECTION = 714"}
			' The coastline enhancement runs only when at least one NHDFlow row has DIRECTION 714.
			If pNHDFlowTable.RowCount(qf_WhereFlowLine) > 0 Then
				Dim pCoastline As New BuildFlow_CoastlineEnhancement(sPath_Gdb, sFCN_Flowline, sFCN_Flow, UpdateFlows.MISC.Enums.enhd_FType.Coastline, UpdateFlows.MISC.Enums.enhd_FlowType.NonFlowling, "")
				pCoastline.ProcessCoastLineEnhancement()
			End If
			'Check for conditions to update flows
			If bUpdateFlows Then
				' If an earlier step left the bar hidden, a new one with the same 0 to 5 range is
				' shown and set back to the saved value.
				If Not ProgressBar.Visible Then
					ESRIProgressBar.ShowProgressBar(ApplicationTitle, "Process Build Flow...", 0, 5, False)
					ProgressBar.Value = iProgressValue
					ProgressBar.Show()
				End If
				ProgressBar.Increment("Updating NHDPlus flows using external flowline PermIDs...", True)
				' A None area of interest fails the whole run before the updater is created,
				' returning False through the Catch.
				If pWbdAoi.Equals(UpdateFlows.MISC.Enums.enhd_WbdAoi.None) Then Throw New Exception("Area of interest type not set for Update In/Out Flows process.")
				Dim pFlowUpdate As UpdateFlows.Classes.FlowUpdater = New UpdateFlows.Classes.FlowUpdater(pFWS, "")
				pFlowUpdate.DoUpdate(pWbdAoi, pWindow)

			End If
			' When both options are set, the external-flowline update runs first and this one
			' second.
			If bUpdateFlows_NhdPlus Then
				If Not ProgressBar.Visible Then
					ESRIProgressBar.ShowProgressBar(ApplicationTitle, "Process Build Flow...", 0, 5, False)
					ProgressBar.Value = iProgressValue
					ProgressBar.Show()
				End If
				ProgressBar.Increment("Updating NHDPlus flows...", True)
				Dim pFlowUpdate As NHDPlusFlowUpdate = New NHDPlusFlowUpdate(sFCN_Flowline, sFCN_Flow, "")
				pFlowUpdate.UpdateNHDPlusFlow(pWs)
			End If
			SessionHandler.LogInfo("Build Flow: Completed on ", Log)
			Return True

		Catch ex As Exception
			' Any exception from any step is logged here as fatal and becomes the False that Main
			' reports.
			SessionHandler.Log("Exception during Build Flow operation...", LogLevel.Fatal, Log, ex)
			Return False
		Finally
			' Runs on both success and failure, so the progress bar closes and every run logs an end line.
			ESRIProgressBar.HideProgressBar()
			SessionHandler.LogInfo($"Build Flow {Application.ProductVersion}: Ended", Log)
		End Try
	End Function
End Class
