' An ArcMap add-in button that copies a chosen personal or file geodatabase into a new geodatabase
' in the same folder and loads its hydrography layers. OnClick asks for a source geodatabase,
' checks that it has a CustomArea feature class and prompts for a new name. It then unregisters
' the source's replicas, copies it, strips geometric networks and topologies from the copy's
' Hydrography dataset, compacts the copy and adds NHDFlowline, NHDWaterbody and NHDArea to the
' map. NHDAppState.DatabasePath is shared state that OnClick rewrites at each step, and OnUpdate
' shows the button checked unless it equals the literal "< unset >". My.Settings.busy is raised
' for the whole click and disables the button until the Finally clears it.
Option Strict Off

Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry


Public Class cmdUsingDB
	Inherits ESRI.ArcGIS.Desktop.AddIns.Button
	''' <summary>
	''' Filled by the constructor; if reading My.ArcMap.Application throws, it stays Nothing and
	''' OnClick's error goes to ErrorMessage.ShowError.
	''' </summary>
	Private _pApplication As IApplication = Nothing
	' Arc Application Window Handle
	Private _arcWindowHandle As IntPtr = Helpers.IntArcWindowHandle

	Public Sub New()
		Try
			Me._pApplication = My.ArcMap.Application
		Catch ex As Exception
			MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
		End Try
	End Sub

	Protected Overrides Sub OnClick()
		' Set before the Try so that the Finally always resets it, even on early Exit Sub.
		My.Settings.busy = True
		Try
			Dim sStatusBarMsg As String = Nothing 'message
			Dim pCustomAreaFC As IFeatureClass
			Dim pDocument = DirectCast(_pApplication.Document, IMxDocument)

			'Starting code
			Dim m_NHDAppDataPath As String = NHDAppState.DatabasePath

			Dim sGDBName As String

			sGDBName = GetGeoDatabasePath()

			' An empty choice, or the unset description compared case-insensitively, clears all
			' map layers and stores the unset value instead of a path.
			If String.Compare(sGDBName, enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription, True) = 0 Or String.IsNullOrEmpty(sGDBName) Then
				'Update Base Map Layers - REMOVING the selected geodatabase. this is used if you want to switch from one database to the other for different tasks
				NHDAppState.DatabasePath = enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription
				modArcMapManip.ArcMapClearLayers(pDocument)
				Exit Sub
			Else
				NHDAppState.DatabasePath = sGDBName
				sStatusBarMsg = "Select a data for this subset."
			End If

			Dim fileExtension As String = System.IO.Path.GetExtension(NHDAppState.DatabasePath)
			If fileExtension = ".gdb" Or fileExtension = ".mdb" Then
				' A .gdb is a folder and a .mdb is a file, so either existence check may succeed.
				If (Not System.IO.File.Exists(NHDAppState.DatabasePath)) And (Not System.IO.Directory.Exists(NHDAppState.DatabasePath)) Then
					MsgBox(String.Concat("Error - GDB: ", NHDAppState.DatabasePath, " is not a valid GDB! Aborting operation."))
					NHDAppState.DatabasePath = enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription
					GoTo ExitRoutine
				End If
			Else
				NHDAppState.DatabasePath = enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription
				GoTo ExitRoutine
			End If

			'confirm that the workbench geodatabase has a "CustomArea" feature class
			'open the geodatabase
			Dim sCurrentGDB As String

			' The shared gdbType chosen here later decides whether the new name gets ".gdb" or
			' ".mdb".
			If fileExtension = ".gdb" Then
				GeoProcessorProcedures.gdbType = GeoProcessorProcedures.GeodatabaseType.file
			Else
				GeoProcessorProcedures.gdbType = GeoProcessorProcedures.GeodatabaseType.personal
			End If

			Dim pGDB As New clsGeoDatabase

			pGDB.OpenDB(NHDAppState.DatabasePath)
			'confirm that the required feature classes exist
			If Not pGDB.FeatureClassExists("CustomArea") Then
				MsgBox("CustomArea feature class does not exist in " & NHDAppState.DatabaseName, MsgBoxStyle.Exclamation, "No CustomArea feature class")
				pGDB.CloseDB()
				pGDB = Nothing
				NHDAppState.DatabasePath = enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription
				Exit Sub
			End If

			pGDB.CloseDB()
			pGDB = Nothing

			Dim sNewDB As String = InputBox("Please enter a name (without an extension) for the geodatabase to be created.", "Enter Subset Database Name", "Subset1")

			' Only one extension is stripped, and wherever it appears; for a file geodatabase
			' "a.gdb.mdb" becomes "a.gdb", then "a.gdb.gdb".
			If sNewDB.Contains(".mdb") Then
				sNewDB = sNewDB.Replace(".mdb", "")
			ElseIf sNewDB.Contains(".gdb") Then
				sNewDB = sNewDB.Replace(".gdb", "")
			End If

			If GeoProcessorProcedures.gdbType = GeoProcessorProcedures.GeodatabaseType.file Then
				sNewDB = sNewDB & ".gdb"
			Else
				sNewDB = sNewDB & ".mdb"
			End If

			If sNewDB = ".mdb" Or sNewDB = ".gdb" Then
				MsgBox("Invalid Input", MsgBoxStyle.Exclamation)
				NHDAppState.DatabasePath = enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription
				Exit Sub
			End If

			' Removes DatabaseName from the full path; if DatabasePath is "C:\Work\Hydro.gdb" and
			' DatabaseName is "Hydro.gdb", sPath is "C:\Work\", whose trailing separator lets the
			' plain concatenations below form valid paths.
			Dim sPath As String = Replace(NHDAppState.DatabasePath, NHDAppState.DatabaseName, "")

			If (System.IO.File.Exists(sPath & sNewDB)) Or (System.IO.Directory.Exists(sPath & sNewDB)) Then
				MsgBox(String.Concat("File: ", sPath, sNewDB, " already exists. Exiting"), MsgBoxStyle.Exclamation)
				NHDAppState.DatabasePath = enMsgVariables.GDBVarEnum.VarUnset.GetEnumDescription
				Exit Sub
			End If

			_pApplication.StatusBar.Message(0) = "Creating " & sNewDB & " geodatabase. . . ."

			' Replicas are unregistered in the source geodatabase itself, before CopyGDB runs.
			RemoveReplica(GDBProcedures.OpenGDB(NHDAppState.DatabasePath))

			Dim sSourceName As String = NHDAppState.DatabaseName

			sCurrentGDB = System.IO.Path.Combine(sPath, sSourceName)

			Dim sDestinationGDBName = System.IO.Path.Combine(sPath, sNewDB)

			'creates new database
			GeoProcessorProcedures.CopyGDB(sCurrentGDB, sDestinationGDBName)

			'Update variable that stores the path to hold the new database name
			NHDAppState.DatabasePath = String.Concat(sPath, sNewDB)


			'Update Base Map Layers
			modArcMapManip.ArcMapClearLayers(pDocument)

			' Reopens the new copy, because DatabasePath now points to it.
			pGDB = New clsGeoDatabase


			pGDB.OpenDB(NHDAppState.DatabasePath)

			' Both removals open the "Hydrography" feature dataset; if it is missing, the error
			' goes to ShowError after the copy has already been made.
			RemoveGeometricNetworks(pGDB.GetWorkspace())
			RemoveTopology(pGDB.GetWorkspace())

			pGDB.CompactDB()


			' The DoEvents calls let this progress form repaint while the layers load on the UI
			' thread.
			Dim frmStatus As New frmTracker
			frmStatus.lbLabel.Text = "Loading NHDFlowline..."
			frmStatus.Reset(4, 0, 1)
			frmStatus.Show()
			System.Windows.Forms.Application.DoEvents()

			Dim pFeatureClass As IFeatureClass = pGDB.GetFeatureClass("NHDFlowline")

			' Only a missing flowline class stops the run; a missing waterbody or area class just
			' shows a message.
			If pFeatureClass Is Nothing Then
				MsgBox(String.Concat("Error loading NHDFlowline in ", NHDAppState.DatabasePath, "."))
				MsgBox("Cannot continue if geodatabase does not have a flowline layer.")
				frmStatus.Hide()
				' This jump skips pGDB.CloseDB and leaves DatabasePath pointing at the new copy.
				GoTo ExitRoutine
			Else
				'Update Base Map Layers
				modArcMapManip.ArcMapAddLayer(pDocument, pFeatureClass)
			End If

			frmStatus.iterate()
			System.Windows.Forms.Application.DoEvents()

			frmStatus.lbLabel.Text = "Loading NHDWaterbody..."
			pFeatureClass = pGDB.GetFeatureClass("NHDWaterbody")

			If pFeatureClass Is Nothing Then
				MsgBox(String.Concat("Error loading NHDWaterbody in ", NHDAppState.DatabasePath, "."))
			Else
				'Update Base Map Layers
				modArcMapManip.ArcMapAddLayer(pDocument, pFeatureClass)
			End If

			frmStatus.iterate()
			System.Windows.Forms.Application.DoEvents()

			frmStatus.lbLabel.Text = "Loading NHDArea..."
			pFeatureClass = pGDB.GetFeatureClass("NHDArea")

			If pFeatureClass Is Nothing Then
				MsgBox(String.Concat("Error loading NHDArea in ", NHDAppState.DatabasePath, "."))
			Else
				'Update Base Map Layers
				modArcMapManip.ArcMapAddLayer(pDocument, pFeatureClass)
			End If

			frmStatus.iterate()
			System.Windows.Forms.Application.DoEvents()
			frmStatus.Hide()
			frmStatus = Nothing

			pGDB.CloseDB()
' Reached by falling through after a full load, or by GoTo after a failed check; it only drops
' references.
ExitRoutine:
			pGDB = Nothing
			pFeatureClass = Nothing
			pCustomAreaFC = Nothing
			pDocument = Nothing

		Catch ex As System.Exception
			ErrorMessage.ShowError(ex)
		Finally
			My.Settings.busy = False
		End Try
	End Sub

	Protected Overrides Sub OnUpdate()
		If NHDAppState.DatabasePath = "< unset >" Then
			Me.Checked = False

		Else
			Me.Checked = True
		End If

		' The right-hand "=" is a comparison, so the button is enabled only while busy is False.
		Me.Enabled = My.Settings.busy = False

		Exit Sub
	End Sub

	''' <summary>
	''' Browses from "D:\" with a personal-geodatabase filter and returns whatever SelectData gives,
	''' wrapping any failure in an ApplicationException.
	''' </summary>
	Protected Function GetGeoDatabasePath() As String
		Try
			Dim sGDBName As String = String.Empty
			sGDBName = Utilities.SelectData(CInt(_arcWindowHandle), "D:\", "Select a GeoDatabase.", New GxFilterPersonalGeodatabasesClass())
			Return sGDBName
		Catch ex As Exception
			Throw New ApplicationException("Error selecting GeoDatabase.", ex)
		End Try
	End Function

	''' <summary>
	''' A Nothing network is ignored; otherwise the network is deleted through its IDataset
	''' interface.
	''' </summary>
	Private Shared Sub DeleteGeometricNetwork(ByVal network As IGeometricNetwork)
		Try
			If network Is Nothing Then
				Return
			End If

			Dim netDataset As IDataset = DirectCast(network, IDataset)
			netDataset.Delete()
		Catch e As Exception
			Throw e
		End Try
	End Sub

	Private Sub RemoveReplica(ByVal pWorkspace As IWorkspace)
		Try
			Dim pWkSp2 As IWorkspaceReplicas2 = DirectCast(pWorkspace, IWorkspaceReplicas2)
			Dim pEnum As IEnumReplica
			pEnum = pWkSp2.Replicas
			' One Next call tests for any replica, and Reset rewinds the enumeration so that the
			' loop starts from the first one.
			If pEnum.Next IsNot Nothing Then
				pEnum.Reset()
				Dim rep As IReplica
				rep = pEnum.Next
				Do Until rep Is Nothing
					Try
						DirectCast(pWkSp2, IWorkspaceReplicasAdmin).UnregisterReplica(rep, True)
						rep = pEnum.Next
					Catch ex As Exception
						' The original error is replaced and not kept as an inner exception.
						Throw New Exception("Error unregistering replicas.")
					End Try
				Loop
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Always reads index 0, so each delete exposes the next network; the loop ends only when
	''' reading or deleting throws, and that throw is not passed on.
	''' </summary>
	Private Shared Sub RemoveGeometricNetworks(ByVal [pWorkSpace] As IWorkspace)
		Try
			Dim fws As IFeatureWorkspace = DirectCast(pWorkSpace, IFeatureWorkspace)
			Dim fds As IFeatureDataset = Nothing
			Dim netColl As INetworkCollection = Nothing

			'get the FD
			fds = fws.OpenFeatureDataset("Hydrography")
			netColl = DirectCast(fds, INetworkCollection)


			Do
				'loop until all geometric networks are deleted
				Try
					'delete a geometric network
					Dim geoNetwork As IGeometricNetwork = netColl.GeometricNetwork(0)
					DeleteGeometricNetwork(geoNetwork)

				Catch e1 As Exception
					Exit Do
				End Try
			Loop
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Same pattern as RemoveGeometricNetworks: it deletes index 0 until reading or deleting a
	''' topology throws.
	''' </summary>
	Private Shared Sub RemoveTopology(ByVal [pWorkSpace] As IWorkspace)
		Try
			Dim fws As IFeatureWorkspace = DirectCast(pWorkSpace, IFeatureWorkspace)
			Dim fds As IFeatureDataset = Nothing
			Dim topoColl As ITopologyContainer = Nothing

			'get the FD
			fds = fws.OpenFeatureDataset("Hydrography")
			topoColl = DirectCast(fds, ITopologyContainer)


			Do
				'loop until all topologies are deleted
				Try
					'delete a topology
					Dim topology As ITopology = topoColl.Topology(0)
					DeleteTopology(topology)

				Catch e1 As Exception
					Exit Do
				End Try
			Loop
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' A Nothing topology is ignored; otherwise it is deleted through IDataset.
	''' </summary>
	Private Shared Sub DeleteTopology(ByVal pTopology As ITopology)
		Try
			If pTopology Is Nothing Then
				Return
			End If

			Dim pDataset As IDataset = DirectCast(pTopology, IDataset)
			pDataset.Delete()
		Catch e As Exception
			Throw e
		End Try
	End Sub

End Class
