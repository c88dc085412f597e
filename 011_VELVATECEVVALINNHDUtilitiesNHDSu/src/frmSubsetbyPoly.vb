' Lets the user pick CustomArea polygons by ObjectID in a modal ArcMap dialog and then cuts the
' open NHD geodatabase down to the area those polygons cover. On load the combo is filled with
' every CustomArea ObjectID. Choosing an entry adds it to the list box, selects all listed
' polygons on the map's CustomArea layer and zooms to them; Remove drops an entry and selects the
' rest again. OK clears the map, adds CustomArea back, merges the listed polygons with
' Subset.CollectPolygons and runs the Subset calls one after another, with the permid lists and
' one reach code list passed along the way, then compacts the database. The form must be shown
' through OpenWithMode, because that is where the application reference used by every map and
' status-bar step is set.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Windows.Forms

Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Carto

Imports System.Diagnostics

Friend Class frmSubsetbyPoly
    Inherits System.Windows.Forms.Form

#Region "Member Variables"
    ''' <summary>
    ''' Guards the event handlers: each handler that reads this flag does nothing while it is True.
    ''' As a Boolean field it starts as False.
    ''' </summary>
    Dim initializing As Boolean
    ''' <summary>
    ''' Set only in OpenWithMode. The selection, subset and layer-reload code reads the map document
    ''' and the status bar through it.
    ''' </summary>
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication

    ''' <summary>
    ''' These seven lists are used only in cmdOK_Click, where each is handed to the Subset calls.
    ''' Because they are form fields, a second run of cmdOK_Click on the same form instance receives
    ''' them in whatever state the first run left them.
    ''' </summary>
    Dim flowlinePermidList As New Generic.List(Of String)
    Dim waterbodyPermidList As New Generic.List(Of String)
    Dim areaPermidList As New Generic.List(Of String)
    Dim linePermidList As New Generic.List(Of String)
    Dim pointPermidList As New Generic.List(Of String)
    Dim pointEventPermidList As New Generic.List(Of String)
    Dim reachcodePermidList As New Generic.List(Of String)


#End Region

    Private Const c_sModuleFileName As String = "D:\devuser\VB\subset_by_poly_12072007\frmSubsetbyPoly.frm"

    ''' <summary>
    ''' Adds the chosen ObjectID to the list box at most once and builds an "ObjectID in" list from
    ''' the old entries plus the new one. For example, with 3 and 7 already listed, choosing 12
    ''' appends "3," then "7", then ",12)", which gives "(3,7,12)". With an empty list, choosing 5
    ''' gives "(5)".
    ''' </summary>
    Private Sub cbbSubbasinH8_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbbWBD_HU8.SelectedIndexChanged
        If initializing = False Then
            Dim i As Short
            Dim bExists As Boolean
            bExists = False


            Try

                ''Create List box")
                Dim WhereClause As New StringBuilder("(")

                If IsDBNull(cbbWBD_HU8.SelectedItem.ToString) Or cbbWBD_HU8.SelectedIndex = -1 Then
                    Exit Sub
                End If

                ''Populte the listbox
                For i = 0 To lstWBDHU8s.Items.Count - 1
                    ' The last existing entry gets no trailing comma, because the new entry is
                    ' added below with its own leading comma.
                    If i = lstWBDHU8s.Items.Count - 1 Then
                        WhereClause.Append(lstWBDHU8s.Items(i).ToString)
                    Else
                        WhereClause.Append(lstWBDHU8s.Items(i).ToString & ",")
                    End If
                    ' Duplicates are found by comparing the text forms of the combo item and the
                    ' list item.
                    If cbbWBD_HU8.SelectedItem.ToString = lstWBDHU8s.Items(i).ToString Then
                        bExists = True
                    End If
                Next i

                If bExists = False Then
                    If lstWBDHU8s.Items.Count = 0 Then
                        WhereClause.Append(cbbWBD_HU8.SelectedItem.ToString & ")")
                    Else
                        WhereClause.Append("," & cbbWBD_HU8.SelectedItem.ToString & ")")
                    End If
                    lstWBDHU8s.Items.Add(cbbWBD_HU8.SelectedItem.ToString)
                Else
                    ' A duplicate pick leaves the list, the map selection and the zoom as they
                    ' were.
                    Exit Sub
                End If

                ''Select WBD from Areas by attribute
                Dim m_pDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
                Dim pMap As ESRI.ArcGIS.Carto.IMap
                Dim pEnumLayer As ESRI.ArcGIS.Carto.IEnumLayer
                Dim pLayer As ESRI.ArcGIS.Carto.ILayer
                Dim pAreaLayer As ESRI.ArcGIS.Carto.IFeatureLayer = Nothing
                Dim pAreaFL As ESRI.ArcGIS.Geodatabase.IFeatureClass
                Dim pFeat As ESRI.ArcGIS.Geodatabase.IFeature
                Dim pSelectLayer As ESRI.ArcGIS.Carto.IFeatureSelection
                Dim pQFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter

                ''Get filter layers
                m_pDocument = m_pApp.Document
                pMap = m_pDocument.FocusMap
                ' Passing True enumerates recursively, so a CustomArea layer nested inside a group
                ' layer is found as well.
                pEnumLayer = pMap.Layers(Nothing, True)
                pEnumLayer.Reset()
                pLayer = pEnumLayer.Next
                bExists = False
                ' The search stops at the first feature layer named CustomArea whose workspace path
                ' equals DatabasePath. Same-named layers from other databases, layers of other kinds
                ' and layers whose source is missing are passed over.
                Do While (Not pLayer Is Nothing) And (bExists = False)
                    pAreaLayer = TryCast(pLayer, ESRI.ArcGIS.Carto.IFeatureLayer)
                    If pAreaLayer IsNot Nothing AndAlso pAreaLayer.FeatureClass IsNot Nothing AndAlso CType(pAreaLayer.FeatureClass, ESRI.ArcGIS.Geodatabase.IDataset).Workspace.PathName = NHDAppState.DatabasePath And pLayer.Name = "CustomArea" Then
                        bExists = True
                    End If
                    pLayer = pEnumLayer.Next
                Loop

                ' Without the layer nothing is selected, but the new entry has already been added
                ' to the list box.
                If bExists = False Then
                    MsgBox("Could not find " & "CustomArea" & " layer.")
                    Exit Sub
                End If

                pSelectLayer = pAreaLayer
                pQFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
                ' With the example above the filter reads "ObjectID in (3,7,12)".
                pQFilter.WhereClause = "ObjectID in " & WhereClause.ToString

                ' esriSelectionResultNew replaces any earlier selection on the layer, so the
                ' selection matches the full list rather than only the newest pick. False asks for
                ' every matching feature, not just one.
                pSelectLayer.SelectFeatures(pQFilter, ESRI.ArcGIS.Carto.esriSelectionResultEnum.esriSelectionResultNew, False)
                ' Tells the layer's listeners that its selection has changed so the map shows the
                ' new selection.
                pSelectLayer.SelectionChanged()

                pAreaFL = pAreaLayer.FeatureClass

                Dim colWBD As Collection
                colWBD = New Collection
                Dim pSelectionSet As ESRI.ArcGIS.Geodatabase.ISelectionSet = pSelectLayer.SelectionSet
                Dim pEnumIDs As ESRI.ArcGIS.Geodatabase.IEnumIDs
                pEnumIDs = pSelectionSet.IDs
                pEnumIDs.Reset()
                Dim OID As Integer = pEnumIDs.Next

                ' IEnumIDs.Next returns -1 once the IDs are used up, so the loop stops there. Each
                ' selected ID is fetched as a full feature for the zoom.
                While OID > 0
                    pFeat = pAreaFL.GetFeature(OID)
                    colWBD.Add(pFeat)
                    OID = pEnumIDs.Next
                End While

                ArcMapZoomFeatures(colWBD, m_pApp)
                ' OK becomes available only after a pick has been added and its layer found.
                cmdOK.Enabled = True

            Catch ex As Exception
                ErrorMessage.ShowError(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closes the dialog without changing the database.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' The form stays disabled for the whole subset run so that no other button can start work
        ' halfway through. The Finally block enables it again on every path.
        Me.Enabled = False
        Try

            'Declare variables
            Dim frmProgress As New frmTracker

            'Clear the current layers in TOC
			Dim m_pDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
			m_pDocument = CType(m_pApp.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
			ArcMapClearLayers(m_pDocument)

            Dim pPolygon_CustomArea As IPolygon4
            Dim sb As New StringBuilder("(")
			Dim pLayer_CustomArea As IFeatureLayer
            Dim pAreaFc As IFeatureClass
            Dim reachCodeList As List(Of String)

            ' Builds the same ID list with ", " separators. For items 3 and 7 this gives "(3, 7,
            ' ", the last two characters are removed to get "(3, 7", and ")" is added to get "(3,
            ' 7)". An empty list gives "()".
            For i As Integer = 0 To lstWBDHU8s.Items.Count - 1
                sb.Append(lstWBDHU8s.Items(i).ToString + ", ")
            Next
            If sb.Length = 1 Then
                sb.Append(")")
            Else
                sb.Remove(sb.Length - 2, 2)
                sb.Append(")")
            End If

            ''Create the CustomArea layer
            pLayer_CustomArea = New FeatureLayer
            ' The feature class is opened straight from DatabasePath, not taken from the map, so
            ' it does not depend on the layers just cleared.
            pAreaFc = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "CustomArea")
            pLayer_CustomArea.FeatureClass = pAreaFc
            pLayer_CustomArea.Name = "CustomArea"

            ''Add layer to TOC
            m_pDocument.FocusMap.AddLayer(pLayer_CustomArea)

            'Active View Refresh
            m_pDocument.ActivatedView.Refresh()

            ' The layer and document references are dropped here, but pAreaFc is still used below
            ' to collect the polygons.
            pLayer_CustomArea = Nothing
            m_pDocument = Nothing


            'Added 2/26/2020
            pPolygon_CustomArea = Subset.CollectPolygons(pAreaFc, "ObjectID in " & sb.ToString)

            ' Subset the NHDFlowline table (process Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting NHDFlowline features with ReachCode not in selected polygon(s). . . ."
            ' These steps run in a fixed order. The Flow, VAA and VerticalRelationship calls
            ' receive flowlinePermidList after SubsetNHDFlowline has had it. The
            ' ReachCodeMaintenance and ReachCrossReference calls receive reachCodeList after the
            ' flowline and waterbody calls. Reordering changes what the later calls receive.
            reachCodeList = New List(Of String)
            ' reachCodeList is created empty here. The same instance then goes to the waterbody,
            ' reach code maintenance and cross-reference calls.
            Subset.SubsetNHDFlowline(pPolygon_CustomArea, flowlinePermidList, reachCodeList)

            ' Subset the NHDFlow table
            m_pApp.StatusBar.Message(0) = "Deleting NHDFlow records whose fromPermID and toPermID don't exist in NHDFlowline. . ."
            Subset.SubsetNHDFlow(flowlinePermidList)

            ' Subset the NHDWaterbody table (process Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting NHDWaterbody features not in selected polygon(s). . . ."
            Subset.SubsetNHDWaterbody(pPolygon_CustomArea, waterbodyPermidList, reachCodeList)

            ' Subset the NHDArea table (process Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting NHDArea features that do not intersect selected polygons. . . ."
            Subset.SubsetNHDArea(pPolygon_CustomArea, areaPermidList)

            ' Subset the NHDLine table (process Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting NHDLine features that do not intersect selected polygons. . . ."
            Subset.SubsetNHDLine(pPolygon_CustomArea, linePermidList)

            ' Subset the NHDPoint table (process Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting NHDPoint features that do not intersect selected polygons. . . ."
            Subset.SubsetNHDPoint(pPolygon_CustomArea, pointPermidList)

            ' Subset the NHDPointEventFC table (Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting NHDPointEventFC features that do not intersect selected polygons. . . ."
            Subset.SubsetNHDPointEventFC(pPolygon_CustomArea, pointEventPermidList)

            ' Subset the NHDReachCodeMaintenance table

            m_pApp.StatusBar.Message(0) = "Deleting records without an associated ReachCode from the NHDReachCodeMaintenance table. . . ."
            Subset.SubsetNHDReachcodemaintenance(reachCodeList, reachcodePermidList)

            ' Subset the NHDFlowlineVAA
            m_pApp.StatusBar.Message(0) = "Deleting records without an associated PERMID from the NHDFlowlineVAA table. . . ."
            Subset.SubsetNHDFlowlineVAA(flowlinePermidList)

            ' Subset the NHDReachCrossReference
            m_pApp.StatusBar.Message(0) = "Deleting non-associated records from NHDReachCrossReference. . . ."
            Subset.SubsetNHDReachCrossReference(reachCodeList)

            ' Subset the NHDVerticalRelationship table (Identifier)
            m_pApp.StatusBar.Message(0) = "Deleting non-associated records from NHDVerticalRelationship. . . ."
            Subset.SubsetNHDVerticalRelationship(flowlinePermidList)

            ' DoEvents lets the status bar repaint before the compact call, which can take a
            ' while.
            m_pApp.StatusBar.Message(0) = "Compacting " & NHDAppState.DatabaseName & ". . . . ."
            System.Windows.Forms.Application.DoEvents()

            Dim workspace As IWorkspace = GDBProcedures.OpenGDB(NHDAppState.DatabasePath)
			Dim oDbCompact As IDatabaseCompact = Nothing
            ' Compaction happens only when the workspace implements IDatabaseCompact and reports
            ' that it can be compacted; otherwise this step is skipped without a message.
            If TypeOf workspace Is IDatabaseCompact Then
                oDbCompact = CType(workspace, IDatabaseCompact)
                If oDbCompact.CanCompact() Then oDbCompact.Compact()
            End If

            'Close the form
            cmdOK.Enabled = False
            ' The closing status message is set after the form closes. Exit Sub still runs the
            ' Finally block.
            ' Enabled again first: under Mono, Close does nothing on a disabled form.
            Me.Enabled = True : Me.Close()
            m_pApp.StatusBar.Message(0) = "Successfully completed the Subset process."
            System.Windows.Forms.Application.DoEvents()
            Exit Sub

        Catch ex As Exception
            ' An exception from any step stops the steps after it. Nothing in this method undoes
            ' steps that already finished, and the form stays open.
            ErrorMessage.ShowError(ex)
        Finally
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Removes the chosen list entry and selects the remaining polygons again on the CustomArea
    ''' layer, or clears the selection when none remain.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
        Try
            Dim i As Short
            ' With nothing left to remove, Remove and OK are disabled.
            If lstWBDHU8s.Items.Count = 0 Then
                Me.cmdRemove.Enabled = False
                Me.cmdOK.Enabled = False
                Exit Sub
            End If

            lstWBDHU8s.Items.RemoveAt(lstWBDHU8s.SelectedIndex)
            ' Once the list is empty, OK is disabled too, since there are no polygons left to
            ' subset by.
            If lstWBDHU8s.Items.Count = 0 Then
                Me.cmdRemove.Enabled = False
                Me.cmdOK.Enabled = False
            End If

            Dim WhereClause As New StringBuilder("(")

            ' Builds a comma list without spaces, for example "(3,7)" for entries 3 and 7. This is
            ' the form used in the filter below.
            Dim sObjectIdList As String = "("
            For i = 0 To lstWBDHU8s.Items.Count - 1
                If i = lstWBDHU8s.Items.Count - 1 Then
                    sObjectIdList = sObjectIdList & lstWBDHU8s.Items(i).ToString & ")"
                Else
                    sObjectIdList = sObjectIdList & lstWBDHU8s.Items(i).ToString & ","
                End If
            Next i

            ' An empty list is marked as "()" so that the code below clears the selection instead
            ' of running an "ObjectID in" query with no values.
            If sObjectIdList = "(" Then
                sObjectIdList = "()"
            End If

            For i = 0 To lstWBDHU8s.Items.Count - 1
                WhereClause.Append(lstWBDHU8s.Items(i).ToString + ", ")
            Next
            If WhereClause.Length = 1 Then
                WhereClause.Append(")")
            Else
                WhereClause.Remove(WhereClause.Length - 2, 2)
                WhereClause.Append(")")
            End If

            ''Select WBD from Areas by attribute
            Dim m_pDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
            Dim pMap As ESRI.ArcGIS.Carto.IMap
            Dim pEnumLayer As ESRI.ArcGIS.Carto.IEnumLayer
            Dim pLayer As ESRI.ArcGIS.Carto.ILayer
            Dim pAreaLayer As ESRI.ArcGIS.Carto.IFeatureLayer = Nothing
            Dim pAreaFL As ESRI.ArcGIS.Geodatabase.IFeatureClass
            Dim pFeat As ESRI.ArcGIS.Geodatabase.IFeature
            Dim pSelectLayer As ESRI.ArcGIS.Carto.IFeatureSelection
            Dim pQFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
            Dim bExists As Boolean

            ''Get filter layers
            m_pDocument = m_pApp.Document
            pMap = m_pDocument.FocusMap
            pEnumLayer = pMap.Layers(Nothing, True)
            pEnumLayer.Reset()
            pLayer = pEnumLayer.Next
            bExists = False
            Do While (Not pLayer Is Nothing) And (bExists = False)
                pAreaLayer = TryCast(pLayer, ESRI.ArcGIS.Carto.IFeatureLayer)
                If pAreaLayer IsNot Nothing AndAlso pAreaLayer.FeatureClass IsNot Nothing AndAlso CType(pAreaLayer.FeatureClass, ESRI.ArcGIS.Geodatabase.IDataset).Workspace.PathName = NHDAppState.DatabasePath And pLayer.Name = "CustomArea" Then
                    bExists = True
                End If
                pLayer = pEnumLayer.Next
            Loop

            If bExists = False Then
                MsgBox("Could not find " & "CustomArea" & " layer.")
                Exit Sub
            End If

            pSelectLayer = pAreaLayer
            pQFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter

            If sObjectIdList = "()" Then

                ' Clears the selection, tells listeners and redraws the view. The zoom is left
                ' unchanged.
                pSelectLayer.Clear()
                pSelectLayer.SelectionChanged()
                m_pDocument.ActiveView.Refresh()
                Me.cmdRemove.Enabled = False
                Exit Sub
            Else

                pQFilter.WhereClause = "ObjectID in " & sObjectIdList

                ' As on the add path, the new selection replaces the old one and holds exactly the
                ' remaining entries.
                pSelectLayer.SelectFeatures(pQFilter, ESRI.ArcGIS.Carto.esriSelectionResultEnum.esriSelectionResultNew, False)
                pSelectLayer.SelectionChanged()
            End If
            pAreaFL = pAreaLayer.FeatureClass

            Dim colWBD As Collection
            colWBD = New Collection
            Dim pSelectionSet As ESRI.ArcGIS.Geodatabase.ISelectionSet = pSelectLayer.SelectionSet
            Dim pEnumIDs As ESRI.ArcGIS.Geodatabase.IEnumIDs
            pEnumIDs = pSelectionSet.IDs
            pEnumIDs.Reset()
            Dim OID As Integer = pEnumIDs.Next

            While OID > 0
                pFeat = pAreaFL.GetFeature(OID)
                colWBD.Add(pFeat)
                OID = pEnumIDs.Next
            End While
            ArcMapZoomFeatures(colWBD, m_pApp)
            ' Remove stays disabled until another list entry is chosen, because
            ' lstWBDHUC8s_SelectedIndexChanged enables it again.
            Me.cmdRemove.Enabled = False

        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the database path and name, then fills the combo with the ObjectID of every CustomArea
    ''' row that has an ObjectID above zero. If the geodatabase cannot be opened, a message is shown
    ''' and the form closes.
    ''' </summary>
    Private Sub frmSubsetbyPoly_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ''Form Overrides
            Me.lblDbasePath.Text = NHDAppState.DatabasePath
            Me.txtNewGDName.Text = NHDAppState.DatabaseName

            ''Open geodatabase
            Dim pGeoDatabase As New clsGeoDatabase
            ' Here a return value of 1 is taken as success; any other value ends the load.
            If pGeoDatabase.OpenDB(NHDAppState.DatabasePath) <> 1 Then
                MsgBox("Could not open geodatabase: " & NHDAppState.DatabasePath)
                Me.Close()
                Exit Sub
            End If


            Dim pSelectionRowList As Generic.List(Of IRow)
            pSelectionRowList = GDBProcedures.GetSelectionRowListByAttribute(pGeoDatabase.OpenTable("CustomArea"), "Objectid > 0")

            Me.cbbWBD_HU8.Items.Clear()
            For Each pRow As IRow In pSelectionRowList
                ' The raw ObjectID value is stored as the combo item. Its text form is what the
                ' add handler later puts into the "ObjectID in" filter.
                Me.cbbWBD_HU8.Items.Add(pRow.Value(pRow.Fields.FindField("ObjectID")))
                ' Each row is disposed once its ObjectID has been read.
                GDBProcedures.DisposeObject(pRow)
            Next

            ' The database opened for loading is closed here; the subset run reopens what it needs
            ' through GDBProcedures and NHDAppState.DatabasePath.
            pGeoDatabase.CloseDB()
            pGeoDatabase = Nothing


        Catch ex As Exception
            ErrorMessage.ShowError(ex)
        End Try
    End Sub

    Private Sub lstWBDHUC8s_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstWBDHU8s.SelectedIndexChanged
        ' Picking a list entry is what enables Remove.
        If initializing = False Then
            Me.cmdRemove.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any edit to the name box is replaced at once by DatabaseName, so the box always shows the
    ''' current database name. The second TextChanged raised by that assignment finds the text
    ''' unchanged and does not loop.
    ''' </summary>
    Private Sub txtNewGDName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNewGDName.TextChanged
        If initializing = False Then
            Me.txtNewGDName.Text = NHDAppState.DatabaseName
        End If
    End Sub

	''' <summary>
	''' Sets the application reference and then shows the form modally. ShowDialog does not return
	''' until the form closes, so the caller waits for the whole subset run.
	''' </summary>
	Public Sub OpenWithMode(ByRef pApp As ESRI.ArcGIS.Framework.IApplication)
		m_pApp = pApp
		Me.ShowDialog(ArcWindowHandle)
	End Sub

	''' <summary>
	''' Clears the map and adds NHDFlowline, NHDWaterbody and NHDArea from the given database,
	''' advancing the progress form after each one. A missing class only produces a message, so the
	''' others are still added; a missing NHDFlowline produces two messages.
	''' </summary>
	Private Sub ReloadLayers(ByVal database As clsGeoDatabase)

		Dim pFeatClass As IFeatureClass = Nothing
		Dim m_pDocument As ESRI.ArcGIS.ArcMapUI.IMxDocument
		m_pDocument = CType(m_pApp.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
		ArcMapClearLayers(m_pDocument)

		Dim frmProgress As New frmTracker
		frmProgress.lbLabel.Text = "Reloading Database..."
		frmProgress.Reset(4, 0, 1)
		frmProgress.Show()
		System.Windows.Forms.Application.DoEvents()

		pFeatClass = database.GetFeatureClass("NHDFlowline")
		If pFeatClass Is Nothing Then
			MsgBox("Error loading NHDFlowline in " & NHDAppState.DatabasePath & ".")
			MsgBox("Cannot continue if geodatabase does not have a flowline layer.")
		Else
			ArcMapAddLayer(m_pDocument, pFeatClass)
		End If

		frmProgress.iterate()
		System.Windows.Forms.Application.DoEvents()

		pFeatClass = database.GetFeatureClass("NHDWaterbody")
		If pFeatClass Is Nothing Then
			MsgBox("Error loading NHDWaterbody in " & NHDAppState.DatabasePath & ".")
		Else
			ArcMapAddLayer(m_pDocument, pFeatClass)
		End If

		frmProgress.iterate()
		System.Windows.Forms.Application.DoEvents()

		pFeatClass = database.GetFeatureClass("NHDArea")
		If pFeatClass Is Nothing Then
			MsgBox("Error loading NHDArea in " & NHDAppState.DatabasePath & ".")
		Else
			ArcMapAddLayer(m_pDocument, pFeatClass)
		End If

		frmProgress.iterate()
		System.Windows.Forms.Application.DoEvents()

		frmProgress.Hide()

	End Sub

    ''' <summary>
    ''' Builds a filter for Permanent_Identifier values that appear in none of the seven tables it
    ''' names, then opens and releases the nhdStatus and nhdFeatureToMetadata tables.
    ''' </summary>
    Private Sub CheckPermID()
        Try
            Dim pQueryFilter As ESRI.ArcGIS.Geodatabase.IQueryFilter
            pQueryFilter = New ESRI.ArcGIS.Geodatabase.QueryFilter
            pQueryFilter.WhereClause = "(Permanent_Identifier not in (select Permanent_Identifier from NHDFlowline)) and (Permanent_Identifier not in (select Permanent_Identifier from NHDWaterbody)) and (Permanent_Identifier not in (select Permanent_Identifier from NHDArea)) and (Permanent_Identifier not in (select Permanent_Identifier from NHDLine)) and (Permanent_Identifier not in (select Permanent_Identifier from NHDPoint)) and (Permanent_Identifier not in (select Permanent_Identifier from NHDPointEventFC)) and (Permanent_Identifier not in (select Permanent_Identifier from NHDReachCodeMaintenance))"
            GDBProcedures.DisposeObject(GDBProcedures.OpenTable(NHDAppState.DatabasePath, "nhdStatus"))
            GDBProcedures.DisposeObject(GDBProcedures.OpenTable(NHDAppState.DatabasePath, "nhdFeatureToMetadata"))

        Catch oError As Exception
            ' Unlike the other handlers, errors here are shown with the message and stack trace in
            ' a plain message box.
            System.Windows.Forms.MessageBox.Show(oError.Message + vbNewLine + oError.StackTrace)
        End Try
    End Sub


End Class
