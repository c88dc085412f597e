' Cuts an NHD geodatabase down to the area of one or more selected polygons. CollectPolygons
' unions the polygons that match an attribute expression into one shape. The feature-class Subset
' procedures query each NHD feature class against that shape and record the Permanent_Identifier
' of each intersecting feature in a list the caller supplies; flowlines and waterbodies also
' record reachcodes. Features that end up in no list are deleted along with their
' NHDFeatureToMetadata and NHDStatus rows. The filled lists then drive the table procedures, which
' delete NHDFlow, NHDFlowlineVAA, NHDReachCodeMaintenance, NHDReachCrossReference and
' NHDVerticalRelationship rows that no longer refer to a kept identifier or reachcode, so those
' procedures have to run after the ones that fill their lists.
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports System.Windows.Forms
''' <summary>
''' Keeps no state of its own: data moves only through parameters, the lists callers pass in, and
''' the geodatabase at NHDAppState.DatabasePath.
''' </summary>
Module Subset
    ''' <summary>
    ''' Builds one polygon from every feature in pFClass that matches expression. It returns Nothing
    ''' when nothing matches, a copy of the single shape when one matches, and otherwise the union
    ''' of all matching shapes. The polygon it returns is the shape type the Subset procedures take
    ''' as their clip area.
    ''' </summary>
    Public Function CollectPolygons(ByVal pFClass As IFeatureClass, ByVal expression As String) As IPolygon4
        Try
            Dim pFeature As IFeature, pTopo As ITopologicalOperator3, pPolygonTemp As IPolygon4
            Dim pPolygon As IPolygon4

            pTopo = Nothing

            GDBProcedures.GetSelectionFeatureListByAttribute(pFClass, expression)

            ' loop through selected polygons to build a polygon composed of 
            ' one or more selected polygons
            Dim pFeatList As List(Of IFeature), pGeom As IGeometry

            ' The returned list decides which of the three result cases below applies.
            pFeatList = GDBProcedures.GetSelectionFeatureListByAttribute(pFClass, expression)

            ' With no matching features neither assignment inside runs, so pPolygonTemp is still
            ' Nothing and Nothing is returned.
            If (pFeatList.Count = 0) Or (pFeatList.Count = 1) Then
                If (pFeatList.Count = 1) Then
                    pFeature = pFeatList(0)
                    pGeom = pFeature.ShapeCopy
                    ' The copy is given the source shape's spatial reference so that every operand
                    ' passed to Union shares one reference.
                    pGeom.SpatialReference = pFeature.Shape.SpatialReference
                    pPolygonTemp = pGeom
                    pTopo = pPolygonTemp
                End If
                pPolygon = pPolygonTemp
            Else
                ' The first feature seeds the running result and each later one is unioned into
                ' it. For features A, B and C: pTopo = A, then pPolygon = A∪B and pTopo = A∪B,
                ' then pPolygon = (A∪B)∪C, which is returned.
                For k As Integer = 0 To pFeatList.Count - 1
                    pFeature = pFeatList.Item(k)

                    If (k = 0) Then
                        pGeom = pFeature.ShapeCopy
                        pGeom.SpatialReference = pFeature.Shape.SpatialReference
                        pPolygonTemp = pGeom
                        pTopo = pPolygonTemp ' set the started polygon to central topo operator
                    Else
                        pGeom = pFeature.ShapeCopy
                        pGeom.SpatialReference = pFeature.Shape.SpatialReference
                        pPolygonTemp = pGeom
                        ' Union returns a new geometry and leaves pTopo unchanged, so pTopo has to
                        ' be moved to the result on the next line or each step would union with A
                        ' alone.
                        pPolygon = pTopo.Union(pPolygonTemp)
                        pTopo = pPolygon ' set the topo operator to the most recently unioned polygon
                    End If

                    ' The feature is released once its shape has been copied, because only the
                    ' copy is used after this point.
                    GDBProcedures.DisposeObject(pFeature)
                Next k
            End If

            ' Only the local list is emptied here; the polygon being returned is a separate
            ' geometry built from shape copies.
            pFeatList.Clear()
            pFeatList = Nothing

            Return pPolygon

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Keeps each NHDFlowline feature that intersects the polygon, plus any flowline anywhere whose
    ''' reachcode also occurs on an intersecting flowline. Every other flowline is deleted with its
    ''' metadata and status rows. On return, flowlinePermidList holds every kept identifier and
    ''' reachCodeList holds the non-empty reachcodes of the intersecting flowlines. Both lists are
    ''' appended to, never cleared, so values already in them when the call starts also keep
    ''' features.
    ''' </summary>
    Public Sub SubsetNHDFlowline(ByVal pPolygon4 As IPolygon4, ByVal flowlinePermidList As List(Of String), ByVal reachCodeList As List(Of String))
        Try
            Dim freq As Integer = 0
            Dim pFLines As IFeatureClass = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "NHDFlowline")
            ' Intersects also matches features that only touch the polygon boundary, so these
            ' count as inside.
            Dim pList = GDBProcedures.GetSpatialQueryList(pFLines, pPolygon4, esriSpatialRelEnum.esriSpatialRelIntersects, "")

            Dim pFlowlineReach As String
            Dim pFlowlinePermid As String
            Dim pTracker As New frmTracker

            pTracker.lbLabel.Text = "Collecting PermIDs and non-null reachcodes for flowline features in selected polygons..."
            pTracker.Reset(pList.Count, 0, 1)
            pTracker.Show()
            ' DoEvents lets the tracker repaint and ArcMap stay responsive during the loop; it
            ' runs again after every feature below.
            Application.DoEvents()

            For Each pFeature As IFeature In pList
                ' A null field value turns into an empty string through ToString, so a null
                ' reachcode goes to the freq branch and is never added to reachCodeList.
                pFlowlineReach = (pFeature.Value(pFeature.Fields.FindField("reachcode"))).ToString
                pFlowlinePermid = (pFeature.Value(pFeature.Fields.FindField("Permanent_Identifier"))).ToString

                If Not String.IsNullOrEmpty(pFlowlineReach) Then
                    If Not reachCodeList.Contains(pFlowlineReach) Then reachCodeList.Add(pFlowlineReach)
                Else
                    freq += 1
                End If

                ' The identifier is recorded even when the reachcode is null, so an intersecting
                ' flowline is always kept.
                If Not flowlinePermidList.Contains(pFlowlinePermid) Then flowlinePermidList.Add(pFlowlinePermid)
                GDBProcedures.DisposeObject(pFeature)
                pTracker.iterate()
                Application.DoEvents()
            Next
            pList.Clear()
            pTracker.Hide()

            ' Related rows in these two tables are keyed on Permanent_Identifier and are deleted
            ' together with each flowline.
            Dim pFeatToMetadataTable As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim pStatusTable As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            ' The empty expression selects every flowline, inside the polygon or not, so that the
            ' loop decides row by row which ones to delete.
            Dim pRowList = GDBProcedures.GetSelectionRowListByAttribute(pFLines, "")

            Dim i As Integer = 0
            Dim rowCount As Integer = pRowList.Count

            pTracker.lbLabel.Text = "Deleting flowline features that are not in the selected list of reachcodes or permids..."
            pTracker.Reset(rowCount, 0, 1)
            pTracker.Show()
            Application.DoEvents()
            For Each pRow As IRow In pRowList
                Dim pFeature5Reach As String = (pRow.Value(pRow.Fields.FindField("reachcode"))).ToString
                Dim pFeature5Permid As String = (pRow.Value(pRow.Fields.FindField("Permanent_Identifier"))).ToString

                ' An ArcMap editor session is opened before the first row and again after each
                ' batch boundary, where i has just been reset to 0.
                If i = 0 Then StartEditing(pFLines.FeatureDataset.Workspace)

                ' A flowline outside the polygon is kept when its reachcode was collected from a
                ' flowline inside it. Its identifier is added to flowlinePermidList, so the same
                ' list also keeps its rows when passed to SubsetNHDFlow, SubsetNHDFlowlineVAA and
                ' SubsetNHDVerticalRelationship. The reachcode list must therefore be complete
                ' before this loop starts.
                If Not String.IsNullOrEmpty(pFeature5Reach) Then
                    If reachCodeList.Contains(pFeature5Reach) Then
                        If Not flowlinePermidList.Contains(pFeature5Permid) Then flowlinePermidList.Add(pFeature5Permid)
                    End If
                End If
                ' For example, if an intersecting flowline has reachcode R, an outside flowline
                ' with reachcode R was added to the list just above and survives. An outside
                ' flowline whose reachcode occurs on no intersecting flowline, or whose reachcode
                ' is null, is deleted.
                If Not flowlinePermidList.Contains(pFeature5Permid) Then
                    Dim pQF5 As QueryFilter = New QueryFilterClass()
                    ' Single quotes in the identifier are doubled so that it stays one SQL string
                    ' literal; ab'c becomes 'ab''c'.
                    pQF5.WhereClause = "Permanent_Identifier = '" & pFeature5Permid.Replace("'", "''") & "'"

                    ' The related rows are removed before the flowline itself, each through the
                    ' same identifier filter.
                    pFeatToMetadataTable.DeleteSearchedRows(pQF5)
                    pStatusTable.DeleteSearchedRows(pQF5)
                    pRow.Delete()
                End If

                GDBProcedures.DisposeObject(pRow)

                ' Above 50000 rows the deletes are saved in batches. i runs from 0 to 1000, so the
                ' session covers 1001 rows; it is then stopped and saved, and the next row starts
                ' a new one because i is back to 0. At or below 50000 rows, i only grows and one
                ' session covers the whole loop.
                If rowCount > 50000 Then
                    If i = 1000 Then
                        StopEditing(pFLines.FeatureDataset.Workspace)
                        i = 0
                    Else
                        i = i + 1
                    End If
                Else
                    i = i + 1
                End If

                pTracker.iterate()
                Application.DoEvents()
            Next pRow
            pTracker.Dispose()
            pRowList.Clear()
            ' Ends and saves the last batch, or the only session. StopEditing returns False
            ' without acting when no session is open, for instance when there were no rows.
            StopEditing(pFLines.FeatureDataset.Workspace)

            ' freq counts only intersecting flowlines with a null reachcode, which were kept
            ' through their identifier alone.
            If freq > 0 Then
                MsgBox("WARNING: Found " & freq & " NHDFlowline features within the selected " & vbCr & _
                       "polygon(s) that have NULL ReachCode values.", MsgBoxStyle.Exclamation, "FLOWLINES with NULL ReachCodes")
            End If

            ComReleaser.ReleaseCOMObject(pFLines)
            ComReleaser.ReleaseCOMObject(pStatusTable)
            ComReleaser.ReleaseCOMObject(pFeatToMetadataTable)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deletes NHDFlow rows whose from and to identifiers are both absent from flowlinePermidList.
    ''' It has to run after SubsetNHDFlowline so that the list is final and the flowline count below
    ''' reflects the subset.
    ''' </summary>
    Public Sub SubsetNHDFlow(ByVal flowlinePermidList As List(Of String))
        Try

            Dim rowCountFLines As Integer
            Dim pFeature2Table As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFlow")

            ' Counts the flowlines that remain after subsetting; when none remain, no NHDFlow row
            ' can refer to a kept flowline.
            rowCountFLines = GDBProcedures.GetRowCount(GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFlowline"), "")

            'If there are no flowlines in the frame, empty the NHDFlow table
            If rowCountFLines = 0 Then
                ' The empty expression empties the whole NHDFlow table.
                GDBProcedures.DeleteRows(pFeature2Table, "")
            Else


                Dim pFeature2RowList As List(Of IRow)

                pFeature2RowList = GDBProcedures.GetSelectionRowListByAttribute(pFeature2Table, "")  'Prior to deletion of flowlines

                Dim pTracker As New frmTracker

                pTracker.lbLabel.Text = "Deleting NHDFlow records whose fromPermID and toPermID don't exist in NHDFlowline. . ."
                pTracker.Reset(pFeature2RowList.Count, 0, 0)
                pTracker.Show()
                Application.DoEvents()

                For Each pFeature2Row As IRow In pFeature2RowList
                    Dim pFeature2PermidFrom As String = (pFeature2Row.Value(pFeature2Row.Fields.FindField("from_permanent_identifier"))).ToString
                    Dim pFeature2PermidTo As String = (pFeature2Row.Value(pFeature2Row.Fields.FindField("to_permanent_identifier"))).ToString

                    ' A row is kept when either end is a kept flowline. A row from X to Y, with X
                    ' kept and Y deleted, survives; it is deleted only when neither X nor Y is in
                    ' the list.
                    If Not flowlinePermidList.Contains(pFeature2PermidFrom) And Not flowlinePermidList.Contains(pFeature2PermidTo) Then
                        pFeature2Row.Delete()
                    End If
                    GDBProcedures.DisposeObject(pFeature2Row)
                    pTracker.iterate()
                    Application.DoEvents()
                Next pFeature2Row
                pFeature2RowList.Clear()
                pTracker.Dispose()
            End If

            ComReleaser.ReleaseCOMObject(pFeature2Table)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Handles NHDWaterbody the same way SubsetNHDFlowline handles flowlines. Waterbodies that
    ''' intersect the polygon, and waterbodies elsewhere that share a reachcode now in
    ''' reachCodeList, are kept; all others are deleted with their related rows. reachCodeList is
    ''' the same list the flowline procedure fills, so what it holds when each procedure runs
    ''' decides what that procedure keeps, and calling order changes the result.
    ''' </summary>
    Public Sub SubsetNHDWaterbody(ByVal pPolygon4 As IPolygon4, ByVal waterbodyPermidList As List(Of String), ByVal reachCodeList As List(Of String))
        Try


            Dim pFeatureClass_Waterbody As IFeatureClass = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "NHDWaterbody")

            ' Use the polygon to subset the split flowlines and waterbodies
            Dim freq As Integer = 0

            ' Intersects also matches waterbodies that only touch the polygon boundary.
            Dim pList = GDBProcedures.GetSpatialQueryList(pFeatureClass_Waterbody, pPolygon4, esriSpatialRelEnum.esriSpatialRelIntersects, "")

            Dim pTracker As New frmTracker
            pTracker.lbLabel.Text = "Deleting NHDWaterbody features not in selected polygon(s). . ."
            pTracker.Reset(pList.Count, 0, 0)
            pTracker.Show()
            Application.DoEvents()

            Dim pFeature3Reach As String
            Dim pFeature3Permid As String
            Dim featReachcode, featPermid, featFtype As Integer
            ' Field indexes are looked up once on the class and reused for every feature in both
            ' loops below.
            featReachcode = pFeatureClass_Waterbody.FindField("reachcode")
            featPermid = pFeatureClass_Waterbody.FindField("permanent_identifier")
            featFtype = pFeatureClass_Waterbody.FindField("ftype")

            For Each pFeat3 As IFeature In pList
                pFeature3Reach = (pFeat3.Value(featReachcode)).ToString
                pFeature3Permid = (pFeat3.Value(featPermid)).ToString

                If Not String.IsNullOrEmpty(pFeature3Reach) Then
                    If Not reachCodeList.Contains(pFeature3Reach) Then reachCodeList.Add(pFeature3Reach)
                Else
                    ' Only waterbodies with ftype 390 or 436 are counted toward the null-reachcode
                    ' warning; the others with a null reachcode are still kept through their
                    ' identifier.
                    If CInt(pFeat3.Value(featFtype)) = 390 Or CInt(pFeat3.Value(featFtype)) = 436 Then freq += 1
                End If
                If Not waterbodyPermidList.Contains(pFeature3Permid) Then waterbodyPermidList.Add(pFeature3Permid)
                GDBProcedures.DisposeObject(pFeat3)
                pTracker.iterate()
                Application.DoEvents()
            Next pFeat3
            pList.Clear()
            pTracker.Hide()


            ' objectid > 0 selects every waterbody row, inside or outside the polygon.
            Dim pFeature3RowList = GDBProcedures.GetSelectionFeatureListByAttribute(pFeatureClass_Waterbody, "objectid > 0")

            pTracker.lbLabel.Text = "Deleting NHDWaterbody features not in selected reachcodes or PermIDs. . ."
            pTracker.Reset(pFeature3RowList.Count, 0, 0)
            pTracker.Show()
            Application.DoEvents()

            Dim tmpTable1 = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim tmpTable2 = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            Dim pFeat3Workspace As IWorkspaceEdit = CType(pFeatureClass_Waterbody.FeatureDataset.Workspace, IWorkspaceEdit)
            ' One non-undoable edit session on the workspace covers all deletes in this loop and
            ' is saved at StopEditing(True).
            pFeat3Workspace.StartEditing(False)

            For Each pFeature3Row1 As IFeature In pFeature3RowList
                Dim pFeature3Reach1 As String = (pFeature3Row1.Value(featReachcode)).ToString
                Dim pFeature3Permid1 As String = (pFeature3Row1.Value(featPermid)).ToString

                ' An outside waterbody whose reachcode was collected from an intersecting flowline
                ' or waterbody is added to the list here, and so escapes the delete just below.
                If Not String.IsNullOrEmpty(pFeature3Reach1) Then
                    If reachCodeList.Contains(pFeature3Reach1) Then
                        If Not waterbodyPermidList.Contains(pFeature3Permid1) Then waterbodyPermidList.Add(pFeature3Permid1)
                    End If
                End If
                If Not waterbodyPermidList.Contains(pFeature3Permid1) Then
                    Dim queryFilter1 As QueryFilter = New QueryFilterClass
                    ' Quotes are doubled so the identifier stays a single SQL literal.
                    queryFilter1.WhereClause = "Permanent_Identifier = '" & pFeature3Permid1.Replace("'", "''") & "'"
                    tmpTable1.DeleteSearchedRows(queryFilter1)
                    tmpTable2.DeleteSearchedRows(queryFilter1)
                    pFeature3Row1.Delete()
                End If
                GDBProcedures.DisposeObject(pFeature3Row1)
                pTracker.iterate()
                Application.DoEvents()
            Next pFeature3Row1
            ' Saves all deletes made in the loop.
            pFeat3Workspace.StopEditing(True)
            pFeature3RowList.Clear()
            pTracker.Dispose()

            ' The warning lists the count of kept waterbodies with ftype 390 or 436 and a null
            ' reachcode.
            If freq > 0 Then
                MsgBox("WARNING: Found " & freq & " reachable NHDWaterbody features within the selected " & vbCr & _
                        "polygon(s) that have NULL ReachCode values.", MsgBoxStyle.Exclamation, "Reachable WATERBODIES with NULL ReachCodes")
            End If

            ComReleaser.ReleaseCOMObject(pFeatureClass_Waterbody)
            ComReleaser.ReleaseCOMObject(tmpTable1)
            ComReleaser.ReleaseCOMObject(tmpTable2)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Keeps only NHDArea features that intersect the polygon, adding their identifiers to
    ''' areaPermidList, and deletes every other area together with its metadata and status rows.
    ''' With no intersecting area, the whole class and its related rows are removed.
    ''' </summary>
    Public Sub SubsetNHDArea(ByVal pPolygon4 As IPolygon4, ByVal areaPermidList As List(Of String))
        Try
            Dim nhdAreas As IFeatureClass = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "NHDArea")
            Dim tmpTable1 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim tmpTable2 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            Dim pFeat6List As List(Of IFeature) = GDBProcedures.GetSpatialQueryList(nhdAreas, pPolygon4, esriSpatialRelEnum.esriSpatialRelIntersects, "")

            Dim workspace As IWorkspaceEdit = CType(nhdAreas.FeatureDataset.Workspace, IWorkspaceEdit)
            ' The session opens before the branch, so the deletes in either branch are saved
            ' together at StopEditing(True).
            workspace.StartEditing(False)

            If pFeat6List.Count > 0 Then
                'Loop through the NHDArea features found to intersect the extent polygon and edit out the undesired fields
                Dim iIndex_PermId As Integer = nhdAreas.FindField("permanent_identifier")
                Dim pFeat6PermidValue As String

                For Each a_feature As IFeature In pFeat6List
                    pFeat6PermidValue = (a_feature.Value(iIndex_PermId)).ToString
                    ' The duplicate check keeps one entry per identifier even when several
                    ' intersecting features share one.
                    If Not areaPermidList.Contains(pFeat6PermidValue) Then areaPermidList.Add(pFeat6PermidValue)

                    GDBProcedures.DisposeObject(a_feature)
                Next a_feature

                ' The list is reused to hold every NHDArea row, so that areas outside the polygon
                ' can be found and deleted.
                pFeat6List = GDBProcedures.GetSelectionFeatureListByAttribute(nhdAreas, "Objectid > 0")
                'Now loop through list of nhdAreas and edit out all records where permid is not in areaPermidList
                Dim pRowForQ As IFeature
                Dim pPermid6Value As String

                Dim pTracker As New frmTracker
                pTracker.lbLabel.Text = "Deleting NHDArea features that do not intersect selected polygons. . ."
                pTracker.Reset(pFeat6List.Count, 0, 0)
                pTracker.Show()
                Application.DoEvents()

                For Each pRowForQ In pFeat6List
                    pPermid6Value = (pRowForQ.Value(iIndex_PermId)).ToString

                    ' A feature is deleted only when its identifier did not come from an
                    ' intersecting feature or from the caller's list.
                    If Not areaPermidList.Contains(pPermid6Value) Then
                        Dim queryFilter2 As New QueryFilter
                        queryFilter2.WhereClause = "Permanent_Identifier = '" & pPermid6Value.Replace("'", "''") & "'"

                        tmpTable1.DeleteSearchedRows(queryFilter2)
                        tmpTable2.DeleteSearchedRows(queryFilter2)
                        pRowForQ.Delete()

                    End If
                    GDBProcedures.DisposeObject(pRowForQ)
                    pTracker.iterate()
                    Application.DoEvents()
                Next pRowForQ
                pFeat6List.Clear()
                pTracker.Dispose()

            Else 'if no nhdArea features were found to intersect the extent polygon, then delete nonspatially related table records and delete nhdArea features

                ' The related rows are deleted first because the subquery reads identifiers from
                ' NHDArea; once the features are gone it would match nothing.
                If GDBProcedures.GetRowCount(nhdAreas, "objectid > 0") > 0 Then
                    Dim queryFilter2 As New QueryFilter
                    queryFilter2.WhereClause = "Permanent_Identifier in (select Permanent_Identifier from NHDArea)"
                    tmpTable1.DeleteSearchedRows(queryFilter2)
                    tmpTable2.DeleteSearchedRows(queryFilter2)
                    GDBProcedures.DeleteRows(nhdAreas, "objectid > 0")
                End If
            End If
            workspace.StopEditing(True)

            ComReleaser.ReleaseCOMObject(nhdAreas)
            ComReleaser.ReleaseCOMObject(tmpTable1)
            ComReleaser.ReleaseCOMObject(tmpTable2)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as SubsetNHDArea, applied to NHDLine: keep intersecting lines, record their
    ''' identifiers in linePermidList, and delete the rest with their related rows. With no
    ''' intersecting line, every line and its related rows are removed.
    ''' </summary>
    Public Sub SubsetNHDLine(ByVal pPolygon4 As IPolygon4, ByVal linePermidList As List(Of String))
        Try

            ' To begin with, get a list of all features covered by the polygon
            Dim nhdLines As IFeatureClass = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "NHDLine")

            Dim tmpTable1 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim tmpTable2 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            Dim pFeatuList As List(Of IFeature) = GDBProcedures.GetSpatialQueryList(nhdLines, pPolygon4, esriSpatialRelEnum.esriSpatialRelIntersects, "")

            Dim workspace As IWorkspaceEdit = CType(nhdLines.FeatureDataset.Workspace, IWorkspaceEdit)
            ' The edit session covers both branches and is saved at the end.
            workspace.StartEditing(False)

            If pFeatuList.Count > 0 Then
                'Loop through the NHDLine features found to intersect the extent polygon and edit out the undesired fields
                Dim iIndex_PermId As Integer = nhdLines.FindField("permanent_Identifier")
                Dim pFeatuPermidValue As String

                For Each a_feature As IFeature In pFeatuList
                    ' Identifiers are appended without a duplicate check, so repeats can occur;
                    ' the later Contains test gives the same answer either way.
                    linePermidList.Add((a_feature.Value(iIndex_PermId)).ToString)
                    GDBProcedures.DisposeObject(a_feature)
                Next a_feature

                'Now loop through list of nhdLines and edit out all records where permid is not in linePermidList
                pFeatuList = GDBProcedures.GetSelectionFeatureListByAttribute(nhdLines, "Objectid > 0")

                Dim pTracker As New frmTracker
                pTracker.lbLabel.Text = "Deleting NHDLine features that do not intersect selected polygons. . ."
                pTracker.Reset(pFeatuList.Count, 0, 0)
                pTracker.Show()
                Application.DoEvents()

                For Each pRowForQ As IFeature In pFeatuList
                    pFeatuPermidValue = (pRowForQ.Value(iIndex_PermId)).ToString

                    ' Lines whose identifier was not recorded from an intersecting line are
                    ' removed, related rows first.
                    If Not linePermidList.Contains(pFeatuPermidValue) Then
                        Dim queryFilter3 As New QueryFilterClass
                        queryFilter3.WhereClause = "Permanent_Identifier = '" & pFeatuPermidValue.Replace("'", "''") & "'"

                        tmpTable1.DeleteSearchedRows(queryFilter3)
                        tmpTable2.DeleteSearchedRows(queryFilter3)
                        pRowForQ.Delete()

                    End If
                    GDBProcedures.DisposeObject(pRowForQ)

                    pTracker.iterate()
                    Application.DoEvents()
                Next pRowForQ
                pTracker.Dispose()
            Else
                'if no nhdLines features were found to intersect the extent polygon, then delete nonspatially related table records and delete NHDLine features

                If CType(nhdLines, ITable).RowCount(Nothing) > 0 Then
                    ' Related rows go first, because the subquery reads NHDLine and would match
                    ' nothing after the lines are deleted.
                    Dim queryFilter3 As New QueryFilterClass
                    queryFilter3.WhereClause = "Permanent_Identifier in (select Permanent_Identifier from NHDLine)"
                    tmpTable1.DeleteSearchedRows(queryFilter3)
                    tmpTable2.DeleteSearchedRows(queryFilter3)
                    GDBProcedures.DeleteRows(nhdLines, "")
                End If
            End If
            workspace.StopEditing(True)

            ComReleaser.ReleaseCOMObject(nhdLines)
            ComReleaser.ReleaseCOMObject(tmpTable1)
            ComReleaser.ReleaseCOMObject(tmpTable2)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as SubsetNHDLine, applied to NHDPoint: keep intersecting points, record their
    ''' identifiers in pointPermidList without a duplicate check, and delete all other points with
    ''' their metadata and status rows.
    ''' </summary>
    Public Sub SubsetNHDPoint(ByVal pPolygon4 As IPolygon4, ByVal pointPermidList As List(Of String))
        Try

            ' To begin with, get a list of all features covered by the polygon
            Dim nhdPoints As IFeatureClass = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "NHDPoint")

            Dim tmpTable1 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim tmpTable2 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            Dim pFeatuList As List(Of IFeature) = GDBProcedures.GetSpatialQueryList(nhdPoints, pPolygon4, esriSpatialRelEnum.esriSpatialRelIntersects, "")

            Dim workspace As IWorkspaceEdit = CType(nhdPoints.FeatureDataset.Workspace, IWorkspaceEdit)
            ' One edit session covers whichever branch runs and is saved at StopEditing(True).
            workspace.StartEditing(False)

            If pFeatuList.Count > 0 Then
                'Loop through the NHDPoint features found to intersect the extent polygon and edit out the undesired fields
                Dim iIndex_PermId As Integer = nhdPoints.FindField("permanent_identifier")
                Dim pFeatuPermidValue As String

                For Each a_feature As IFeature In pFeatuList
                    pointPermidList.Add((a_feature.Value(iIndex_PermId)).ToString)
                    GDBProcedures.DisposeObject(a_feature)
                Next a_feature

                'Now loop through list of nhdPoints and edit out all records where permid is not in pointPermidList
                pFeatuList = GDBProcedures.GetSelectionFeatureListByAttribute(nhdPoints, "objectid > 0")
                Dim pTracker As New frmTracker
                pTracker.lbLabel.Text = "Deleting NHDPoint features that do not intersect selected polygons. . ."
                pTracker.Reset(pFeatuList.Count, 0, 0)
                pTracker.Show()
                Application.DoEvents()

                For Each pRowForQ As IFeature In pFeatuList
                    pFeatuPermidValue = (pRowForQ.Value(iIndex_PermId)).ToString

                    ' Points outside the polygon have identifiers missing from the list and are
                    ' deleted, related rows first.
                    If Not pointPermidList.Contains(pFeatuPermidValue) Then
                        Dim queryFilter4 As New QueryFilterClass
                        queryFilter4.WhereClause = "Permanent_Identifier = '" & pFeatuPermidValue.Replace("'", "''") & "'"

                        tmpTable1.DeleteSearchedRows(queryFilter4)
                        tmpTable2.DeleteSearchedRows(queryFilter4)
                        pRowForQ.Delete()

                    End If
                    GDBProcedures.DisposeObject(pRowForQ)

                    pTracker.iterate()
                    Application.DoEvents()
                Next pRowForQ
                pTracker.Dispose()
            Else
                'if no nhdPoint features were found to intersect the extent polygon, then delete nonspatially related table records and delete NHDPoint features
                If CType(nhdPoints, ITable).RowCount(Nothing) > 0 Then
                    ' With no intersecting point, the related rows are deleted through a subquery
                    ' on NHDPoint before the points themselves, since the subquery depends on
                    ' them.
                    Dim queryFilter4 As New QueryFilterClass
                    queryFilter4.WhereClause = "Permanent_Identifier in (select Permanent_Identifier from NHDPoint)"
                    tmpTable1.DeleteSearchedRows(queryFilter4)
                    tmpTable2.DeleteSearchedRows(queryFilter4)
                    GDBProcedures.DeleteRows(nhdPoints, "")
                End If
            End If

            workspace.StopEditing(True)

            ComReleaser.ReleaseCOMObject(nhdPoints)
            ComReleaser.ReleaseCOMObject(tmpTable1)
            ComReleaser.ReleaseCOMObject(tmpTable2)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as SubsetNHDPoint, applied to NHDPointEventFC, with identifiers recorded in
    ''' pointEventPermidList.
    ''' </summary>
    Public Sub SubsetNHDPointEventFC(ByVal pPolygon4 As IPolygon4, ByVal pointEventPermidList As List(Of String))
        Try

            ' To begin with, get a list of all features covered by the polygon
            Dim nhdPointEvents As IFeatureClass = GDBProcedures.OpenFeatureClass(NHDAppState.DatabasePath, "NHDPointEventFC")

            Dim tmpTable1 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim tmpTable2 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            Dim pFeatuList As List(Of IFeature) = GDBProcedures.GetSpatialQueryList(nhdPointEvents, pPolygon4, esriSpatialRelEnum.esriSpatialRelIntersects, "")

            Dim workspace As IWorkspaceEdit = CType(nhdPointEvents.FeatureDataset.Workspace, IWorkspaceEdit)
            ' Both branches run inside this session and are saved together at the end.
            workspace.StartEditing(False)

            If pFeatuList.Count > 0 Then
                'Loop through the NHDPointEventFC features found to intersect the extent polygon and edit out the undesired fields
                Dim iIndex_PermId As Integer = nhdPointEvents.FindField("permanent_Identifier")
                Dim pFeatuPermidValue As String

                For Each a_feature As IFeature In pFeatuList
                    pointEventPermidList.Add((a_feature.Value(iIndex_PermId)).ToString)
                    GDBProcedures.DisposeObject(a_feature)
                Next a_feature

                'Now loop through list of nhdPointEvents and edit out all records where permid is not in pointEventPermidList
                pFeatuList = GDBProcedures.GetSelectionFeatureListByAttribute(nhdPointEvents, "objectid > 0")
                Dim pTracker As New frmTracker
                pTracker.lbLabel.Text = "Deleting NHDPointEventFC features that do not intersect selected polygons. . ."
                pTracker.Reset(pFeatuList.Count, 0, 0)
                pTracker.Show()
                Application.DoEvents()

                For Each pRowForQ As IFeature In pFeatuList
                    pFeatuPermidValue = (pRowForQ.Value(iIndex_PermId)).ToString

                    ' Events whose identifier did not come from an intersecting feature are
                    ' deleted, metadata and status rows first.
                    If Not pointEventPermidList.Contains(pFeatuPermidValue) Then
                        Dim queryFilter4 As New QueryFilterClass
                        queryFilter4.WhereClause = "Permanent_Identifier = '" & pFeatuPermidValue.Replace("'", "''") & "'"

                        tmpTable1.DeleteSearchedRows(queryFilter4)
                        tmpTable2.DeleteSearchedRows(queryFilter4)
                        pRowForQ.Delete()

                    End If
                    GDBProcedures.DisposeObject(pRowForQ)

                    pTracker.iterate()
                    Application.DoEvents()
                Next pRowForQ
                pTracker.Dispose()
            Else
                'if no NHDPointEventFC features were found to intersect the extent polygon, then delete nonspatially related table records and delete NHDPointEventFC features
                If CType(nhdPointEvents, ITable).RowCount(Nothing) > 0 Then
                    ' The related rows are cleared through a subquery on NHDPointEventFC before
                    ' that class is emptied, because the subquery would find nothing afterwards.
                    Dim queryFilter4 As New QueryFilterClass
                    queryFilter4.WhereClause = "Permanent_Identifier in (select Permanent_Identifier from NHDPointEventFC)"
                    tmpTable1.DeleteSearchedRows(queryFilter4)
                    tmpTable2.DeleteSearchedRows(queryFilter4)
                    GDBProcedures.DeleteRows(nhdPointEvents, "")
                End If
            End If

            workspace.StopEditing(True)

            ComReleaser.ReleaseCOMObject(nhdPointEvents)
            ComReleaser.ReleaseCOMObject(tmpTable1)
            ComReleaser.ReleaseCOMObject(tmpTable2)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Keeps NHDReachCodeMaintenance rows whose reachcode is in reachCodeList and records their
    ''' identifiers in reachcodePermidList. Other rows are deleted with their metadata and status
    ''' rows. It needs to run after SubsetNHDFlowline and SubsetNHDWaterbody, which fill
    ''' reachCodeList.
    ''' </summary>
    Public Sub SubsetNHDReachcodemaintenance(ByVal reachCodeList As List(Of String), ByVal reachcodePermidList As List(Of String))
        Try

            ' Use a list of reachcodes to delete records from NHDReachCodeMaintenance
            Dim pTable1 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDReachCodeMaintenance") 'NHDReachCodeMaintenance

            Dim tmpTable1 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDFeatureToMetadata")
            Dim tmpTable2 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "NHDStatus")

            Dim pTracker As New frmTracker

            Dim pRowList As List(Of IRow) = GDBProcedures.GetSelectionRowListByAttribute(pTable1, "Objectid > 0")
            pTracker.lbLabel.Text = "Deleting records without an associated ReachCode from the NHDReachCodeMaintenance table. . . "
            pTracker.Reset(pRowList.Count, 0, 0)
            pTracker.Show()
            Application.DoEvents()
            'Loop through these records and delete any whose reachcode is not in the qualified reachcodes list
            Dim featReachcode, featPermid As Integer
            ' Column indexes are resolved once on the table and reused for every row.
            featReachcode = pTable1.FindField("reachcode")
            featPermid = pTable1.FindField("permanent_identifier")

            Dim pReachcodeValue As String
            Dim pPermidValue As String
            For Each pRow As IRow In pRowList
                pReachcodeValue = (pRow.Value(featReachcode)).ToString
                pPermidValue = (pRow.Value(featPermid)).ToString

                ' A null reachcode reads as an empty string. The shown procedures add only
                ' non-empty reachcodes to reachCodeList, so such a row is deleted.
                If reachCodeList.Contains(pReachcodeValue) Then
                    If Not reachcodePermidList.Contains(pPermidValue) Then
                        reachcodePermidList.Add(pPermidValue)

                    End If
                Else
                    Dim queryFilter4 As New QueryFilterClass
                    ' Quotes are doubled so the identifier stays one SQL literal.
                    queryFilter4.WhereClause = "Permanent_Identifier = '" & pPermidValue.Replace("'", "''") & "'"

                    tmpTable1.DeleteSearchedRows(queryFilter4)
                    tmpTable2.DeleteSearchedRows(queryFilter4)
                    pRow.Delete()
                End If

                GDBProcedures.DisposeObject(pRow)

                pTracker.iterate()
                Application.DoEvents()
            Next pRow
            pTracker.Dispose()

            ComReleaser.ReleaseCOMObject(pTable1)
            ComReleaser.ReleaseCOMObject(tmpTable1)
            ComReleaser.ReleaseCOMObject(tmpTable2)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deletes NHDFlowlineVAA rows whose identifier is not among the kept flowlines. It relies on
    ''' flowlinePermidList being complete, so it runs after SubsetNHDFlowline.
    ''' </summary>
    Public Sub SubsetNHDFlowlineVAA(ByVal flowlinePermidList As List(Of String))
        Try

            ' Use the flowlinePermidList to edit out NHDFlowlineVAA records
            Dim pNHDFlowlineVAA As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "nhdflowlinevaa")


            Dim pTracker As New frmTracker

            Dim pRowList As List(Of IRow) = GDBProcedures.GetSelectionRowListByAttribute(pNHDFlowlineVAA, "Objectid > 0")
            pTracker.lbLabel.Text = "Deleting records without an associated PERMID from the NHDFlowlineVAA table. . ."
            pTracker.Reset(pRowList.Count, 0, 0)
            pTracker.Show()
            Application.DoEvents()
            'Loop through these records and delete any whose PERMID is not in the qualified flowlines list
            Dim featPermid As Integer
            ' The column index is looked up once and reused for every row.
            featPermid = pNHDFlowlineVAA.FindField("permanent_identifier")

            Dim pPermidValue As String
            For Each pRow As IRow In pRowList
                pPermidValue = (pRow.Value(featPermid)).ToString

                ' A row with a null or empty identifier cannot refer to a kept flowline and is
                ' deleted in the Else branch, whatever the list holds.
                If Not String.IsNullOrEmpty(pPermidValue) Then
                    If Not flowlinePermidList.Contains(pPermidValue) Then
                        pRow.Delete()
                    End If
                Else
                    pRow.Delete()
                End If
                GDBProcedures.DisposeObject(pRow)

                pTracker.iterate()
                Application.DoEvents()
            Next pRow
            pTracker.Dispose()

            ComReleaser.ReleaseCOMObject(pNHDFlowlineVAA)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Keeps NHDReachCrossReference rows in which either the old or the new reachcode is in
    ''' reachCodeList and deletes the rest. It depends on reachCodeList having been filled by the
    ''' flowline and waterbody procedures.
    ''' </summary>
    Public Sub SubsetNHDReachCrossReference(ByVal reachCodeList As List(Of String))
        Try

            ' Use the reachCodeList to edit out NHDReachCrossReference records
            'NOTE: Has not yet been verified that the reach codes in this table are
            'strictly from the NHD network 
            Dim pTable2 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "nhdreachcrossreference")

            Dim pRowList As List(Of IRow) = GDBProcedures.GetSelectionRowListByAttribute(pTable2, "Objectid > 0")
            Dim bDelete As Boolean = False

            Dim pTracker As New frmTracker
            pTracker.lbLabel.Text = "Deleting non-associated records from NHDReachCrossReference. . ."
            pTracker.Reset(pRowList.Count, 0, 0)
            pTracker.Show()
            Application.DoEvents()
            Dim featOldReachcode, featNewReachcode As Integer
            featOldReachcode = pTable2.FindField("oldreachcode")
            featNewReachcode = pTable2.FindField("newreachcode")

            Dim pOldReachcodeValue As String
            Dim pNewReachcodeValue As String
            For Each pRow As IRow In pRowList
                ' Each row starts out marked for deletion and is spared by a match on either
                ' column. For example, old = R1 and new = R2 with only R2 in the list: the old
                ' check leaves bDelete True, the new check sets it False, and the row stays.
                bDelete = True
                pOldReachcodeValue = (pRow.Value(featOldReachcode)).ToString
                pNewReachcodeValue = (pRow.Value(featNewReachcode)).ToString

                If Not String.IsNullOrEmpty(pOldReachcodeValue) Then
                    If reachCodeList.Contains(pOldReachcodeValue) Then bDelete = False
                End If

                ' The new reachcode is checked only when the old one did not already spare the
                ' row.
                If bDelete Then
                    If Not String.IsNullOrEmpty(pNewReachcodeValue) Then
                        If reachCodeList.Contains(pNewReachcodeValue) Then bDelete = False
                    End If
                End If

                If bDelete Then pRow.Delete()
                GDBProcedures.DisposeObject(pRow)
                pTracker.iterate()
                Application.DoEvents()
            Next pRow
            pTracker.Dispose()
            ComReleaser.ReleaseCOMObject(pTable2)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Keeps NHDVerticalRelationship rows in which the above or the below identifier is a kept
    ''' flowline and deletes all other rows. It needs the final flowlinePermidList from
    ''' SubsetNHDFlowline.
    ''' </summary>
    Public Sub SubsetNHDVerticalRelationship(ByVal flowlinePermidList As List(Of String))
        Try

            ' Use the flowlinePermidList to edit out NHDVerticalRelationship records
            Dim pTable3 As ITable = GDBProcedures.OpenTable(NHDAppState.DatabasePath, "nhdverticalrelationship")

            Dim pRowList As List(Of IRow) = GDBProcedures.GetSelectionRowListByAttribute(pTable3, "Objectid > 0")
            Dim bDelete As Boolean

            Dim pTracker As New frmTracker
            pTracker.lbLabel.Text = "Deleting non-associated records from NHDVerticalRelationship. . ."
            pTracker.Reset(pRowList.Count, 0, 0)
            pTracker.Show()
            Application.DoEvents()
            Dim featAboveFlow, featBelowFlow As Integer
            featAboveFlow = pTable3.FindField("Above_permanent_identifier")
            featBelowFlow = pTable3.FindField("Below_permanent_identifier")

            Dim pAboveFlowValue As String
            Dim pBelowFlowValue As String
            For Each pRow As IRow In pRowList
                ' bDelete is set True by a match on either column, and a row is deleted only while
                ' it stays False. A row with a kept above identifier and a deleted below
                ' identifier is therefore kept.
                bDelete = False
                pAboveFlowValue = (pRow.Value(featAboveFlow)).ToString
                pBelowFlowValue = (pRow.Value(featBelowFlow)).ToString

                If Not String.IsNullOrEmpty(pAboveFlowValue) Then
                    If flowlinePermidList.Contains(pAboveFlowValue) Then bDelete = True
                End If

                ' pBelowFlowValue comes from ToString, so a null below identifier arrives here as
                ' an empty string.
                If Not IsDBNull(pBelowFlowValue) Then
                    If flowlinePermidList.Contains(pBelowFlowValue) Then bDelete = True
                End If

                ' Rows with no match on either column are deleted.
                If Not bDelete Then pRow.Delete()
                GDBProcedures.DisposeObject(pRow)
                pTracker.iterate()
                Application.DoEvents()
            Next pRow
            ComReleaser.ReleaseCOMObject(pTable3)
            pTracker.Dispose()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Finds the ArcMap Editor extension by its ProgID and starts an edit session on the workspace.
    ''' It returns True only when it started one; if a session is already running it leaves that
    ''' session alone and returns False.
    ''' </summary>
    Private Function StartEditing(ByVal workspaceToEdit As IWorkspace) As Boolean
        Dim editorUID As New UID()
        editorUID.Value = "esriEditor.Editor"
        Dim _editor As IEditor = CType(My.ArcMap.Application.FindExtensionByCLSID(editorUID), IEditor)

        If (_editor.EditState = esriEditState.esriStateNotEditing) Then
            _editor.StartEditing(workspaceToEdit)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Stops the ArcMap editor session and saves its edits when one is running, returning True. It
    ''' returns False and does nothing when no session is open, so a call with no prior StartEditing
    ''' has no effect.
    ''' </summary>
    Private Function StopEditing(ByVal workspaceToEdit As IWorkspace) As Boolean
        Dim editorUID As New UID()
        editorUID.Value = "esriEditor.Editor"
        Dim _editor As IEditor = CType(My.ArcMap.Application.FindExtensionByCLSID(editorUID), IEditor)

        If (_editor.EditState = esriEditState.esriStateEditing) Then
            ' Passing True saves the edits made in the session.
            _editor.StopEditing(True)
            Return True
        Else
            Return False
        End If
    End Function

End Module
