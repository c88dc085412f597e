Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.NetworkAnalysis
Imports log4net
Imports log4net.Core
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

''' <summary>
''' Methods used to generate NHDNetwork
''' </summary>
Public Class NHDNetworkClass

    '#Region "Class Variables"
    ''' <summary>
    ''' buffered inserts counter
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _iMAXBUFFEREDINSERTS As Integer = 6000

    ''' <summary>
    ''' -1 means not yet resolved or, for the COM ID fields, absent. InitializeIndices sets them
    ''' all, and writers test for -1 or a negative value before using the optional ones.
    ''' </summary>
    Private _iFld_Flowline_ComId As Integer = -1
    Private _iFld_Flowline_FType As Integer = -1
    Private _iFld_Flowline_FlowDir As Integer = -1
    Private _iFld_Flowline_PermId As Integer = -1
    Private _iFld_FlowTable_Direction As Integer = -1
    Private _iFld_FlowTable_FromComId As Integer = -1
    Private _iFld_FlowTable_FromPermId As Integer = -1
    Private _iFld_FlowTable_ToComId As Integer = -1
    Private _iFld_FlowTable_ToPermId As Integer = -1
    Private Property Log As ILog
    '#End Region

    '#Region "Public Sub Routines"

    ''' <summary>
    ''' NHDNetwork Class Constructor.
    ''' </summary>
    Public Sub New()
        ' The logger is created for this class type at all levels with no file name; the other
        ' constructor lets callers choose both.
        Dim mType As Type = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType
        Me.Log = SessionHandler.GetLogger(mType, Level.All, "")
    End Sub

    Public Sub New(ByVal sFileName_Log As String, ByVal pLevel As Level)
        Dim mType As Type = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType
        Me.Log = SessionHandler.GetLogger(mType, pLevel, sFileName_Log)
    End Sub

    ''' <summary>
    ''' Explicitly builds a new network
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <param name="sFeatureClassName"></param>
    ''' <remarks></remarks>
    Public Sub BuildNetwork(ByRef pFeatureWorkspace As IFeatureWorkspace, Optional ByRef sFeatureClassName As String = "NHDFlowline")
        SessionHandler.LogInfo("--Start: 'Building Network'", Me.Log)

        ' The flowline class must sit in a feature dataset named Hydrography; the network is
        ' created in that dataset.
        Dim cfDs As IDataset = pFeatureWorkspace.OpenFeatureDataset("Hydrography")

        Dim inLoader As INetworkLoader2 = New NetworkLoaderClass()
        With inLoader
            .FeatureDatasetName = DirectCast(cfDs.FullName, IDatasetName)
            ' This name must match the one RemoveNetwork and RemoveHydrographyGeometricNetworks
            ' look for, or a previous network will not be found.
            .NetworkName = My.MySettings.Default.NetworkName
            .NetworkType = esriNetworkType.esriNTUtilityNetwork
            ' Existing ENABLED values on the flowlines are kept by the load.
            .PreserveEnabledValues = True

            ' The snap tolerance never goes below 0.0000002. A larger MinSnapTolerance, e.g.
            ' 0.000001, is used as it is; a smaller one, e.g. 0.0000001, is raised to 0.0000002.
            If .MinSnapTolerance > 0.0000002 Then
                .SnapTolerance = .MinSnapTolerance
            Else
                .SnapTolerance = 0.0000002
            End If
        End With

        'if the dataset is a remote geodatabase load the extension specific rules
        If cfDs.Workspace.Type.Equals(esriWorkspaceType.esriRemoteDatabaseWorkspace) Then
            inLoader.ConfigurationKeyword = "NETWORK_DEFAULTS"
        End If

        ' Only the flowline class is loaded, as simple edges. GetCurrentNetwork and
        ' ValidateGeometricNetwork both look the class up among the network's simple edge classes.
        inLoader.AddFeatureClass(sFeatureClassName, esriFeatureType.esriFTSimpleEdge, Nothing, False)
        inLoader.LoadNetwork()

        SessionHandler.LogInfo("--End: 'Building Network'", Me.Log)
    End Sub

    ''' <summary>
    ''' Setting the Obsolete error flag to True makes every call to this method a compile error.
    ''' </summary>
    <Obsolete("development not complete 3/13/2015", True)>
    Public Sub GetExternalHUNetworkStartsAndEnds(ByVal pFeatureWorkspace As IFeatureWorkspace, ByRef pList_PID_Starts As List(Of String),
                                                 ByRef pList_PID_Ends As List(Of String), Optional ByRef sFeatureClassName As String = "NHDFlowline")
        pList_PID_Starts = New List(Of String)
        pList_PID_Ends = New List(Of String)

        Try
            Dim listPidFrom As List(Of String) = New List(Of String)()
            Dim listPidTo As List(Of String) = New List(Of String)()

            'For tracking the origin of what starts a network.
            'In the case of 17030009, this represents the TO_PERMANENT_IDENTIFIER
            'from an external Hydrologic Unit
            'In the case of 17030010, this represents the LAC of the Great Lakes
            Dim sPermIdFrom As String = ""
            Dim sPermIdTo As String = ""

            Dim iFType_From As Integer
            Dim iFType_To As Short

            Dim pFeatureClass_Flowline As IFeatureClass

            Dim pNetworkFeature As INetworkFeature
            Dim pGeometricNetwork As IGeometricNetwork = Nothing
            Dim pNetwork As INetwork
            Dim pNetElements As INetElements = Nothing
            Dim pFeature_From As IFeature
            Dim pFeature_To As IFeature
            Dim pEdgeFeature As IEdgeFeature
            Dim pForwardStar As IForwardStar = Nothing
            Dim pQueryFilter As IQueryFilter
            Dim pFeatureCursor As IFeatureCursor

            'Used to detremine the end of an external network
            'Starts with AreaId.fromPid, initialize each element with a value of true
            'Set value to false for those TO_PERMANENT_IDENTIFIER(s) encountered during analysis
            Dim bAreaIsPureExternal As Boolean

            Dim iCount_AdjacentEdges As Integer

            Dim iEID_Adjacent_CurrentEdge As Integer
            Dim bIsReversed As Boolean
            Dim iClassId_Adjacent As Integer
            Dim iOID_Adjacent As Integer
            Dim iEID_Adjacent As Integer

            Dim iFlowDirection_FeatureClass As Integer
            Dim iFlowDirection_To As Integer

            Dim pValue As Object

            pFeatureClass_Flowline = pFeatureWorkspace.OpenFeatureClass(sFeatureClassName)

            iFlowDirection_FeatureClass = GetFieldIndex(pFeatureClass_Flowline, "FLOWDIR", True)

            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = "flowdir = 1"

            Using pComReleaser As ComReleaser = New ComReleaser()
                pFeatureCursor = pFeatureClass_Flowline.Search(pQueryFilter, False)
                pComReleaser.ManageLifetime(pFeatureCursor)

                pFeature_From = pFeatureCursor.NextFeature
                If pFeature_From Is Nothing Then
                    Exit Sub
                Else
                    While Not pFeature_From Is Nothing
                        'walk through the features in this Subpath/Component and load the
                        'to/from junctions encountered to build the links in the network.
                        If pGeometricNetwork Is Nothing Then
                            pNetworkFeature = pFeature_From
                            pGeometricNetwork = pNetworkFeature.GeometricNetwork
                            pNetwork = pGeometricNetwork.Network
                            pNetElements = pGeometricNetwork.Network

                            pForwardStar = pNetwork.CreateForwardStar(True, Nothing, Nothing, Nothing, Nothing)
                            pComReleaser.ManageLifetime(pForwardStar)
                        End If

                        If pForwardStar Is Nothing OrElse pNetElements Is Nothing Then Throw New NullReferenceException("unable to acquire geometric network")

                        pEdgeFeature = CType(pFeature_From, IEdgeFeature)

                        pForwardStar.FindAdjacent(0, pEdgeFeature.ToJunctionEID, iCount_AdjacentEdges)

                        bAreaIsPureExternal = False

                        For iIndex_AdjacentEdge As Integer = 0 To iCount_AdjacentEdges - 1
                            pForwardStar.QueryAdjacentEdge(iIndex_AdjacentEdge, iEID_Adjacent_CurrentEdge, bIsReversed, 0)
                            If bIsReversed Then Continue For

                            'for each adjacent edge, compare the flow direction of the adjacent
                            'to the 'farther-most' edge and see if they match, and if so
                            'record the pids of the farther-most and the closer-most edges
                            pNetElements.QueryIDs(iEID_Adjacent_CurrentEdge, esriElementType.esriET_Edge, iClassId_Adjacent, iOID_Adjacent, iEID_Adjacent)
                            pFeature_To = pFeatureClass_Flowline.GetFeature(iOID_Adjacent)

                            iFlowDirection_To = -1
                            pValue = pFeature_To.Value(iFlowDirection_FeatureClass)

                            If Not pValue Is Nothing AndAlso Not pValue Is DBNull.Value Then
                                iFlowDirection_To = Convert.ToInt32(pValue)
                            End If

                            If iFlowDirection_To.Equals(1) AndAlso Not String.Equals(sPermIdFrom, sPermIdTo, StringComparison.OrdinalIgnoreCase) AndAlso
                                (iFType_To = 566 OrElse Not iFType_From = 566) Then
                                If Not listPidFrom.Contains(sPermIdFrom) Then listPidFrom.Add(sPermIdFrom)
                                If Not listPidTo.Contains(sPermIdTo) Then listPidTo.Add(sPermIdTo)

                                bAreaIsPureExternal = True
                            End If

                            COMHelper.ReleaseObject(pFeature_To)
                        Next

                        'there are no closer-most edges flowing into the farther-most edge
                        'so store the PID of the farther-most edge
                        If Not bAreaIsPureExternal AndAlso Not listPidFrom.Contains(sPermIdFrom) Then listPidFrom.Add(sPermIdFrom)

                        COMHelper.ReleaseObject(pFeature_From)
                        pFeature_From = pFeatureCursor.NextFeature
                    End While
                End If
            End Using

            ' Starts are from-identifiers never seen as a to-identifier; ends are to-identifiers
            ' never seen as a from-identifier.
            pList_PID_Starts = listPidFrom.FindAll(Function(sValue) Not listPidTo.Contains(sValue))
            pList_PID_Ends = listPidTo.FindAll(Function(sValue) Not listPidFrom.Contains(sValue))

        Catch ex As Exception
            Throw New ApplicationException("unable to acquire external HU network starts and ends", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Setting the Obsolete error flag to True makes every call to this method a compile error.
    ''' </summary>
    <Obsolete("development not complete 3/13/2015", True)>
    Public Sub GetLocalNetworkStartsAndEnds(ByVal pFeatureWorkspace As IFeatureWorkspace, ByRef pList_PID_Starts As List(Of String),
                                            ByRef pList_PID_Ends As List(Of String), Optional ByRef sFeatureClassName As String = "NHDFlowline")
        pList_PID_Starts = New List(Of String)
        pList_PID_Ends = New List(Of String)

        Try
            Dim listPidFrom As List(Of String) = New List(Of String)()
            Dim listPidTo As List(Of String) = New List(Of String)()

            'For tracking the origin of what starts a network.
            'In the case of 17030009, this represents the TO_PERMANENT_IDENTIFIER
            'from an external Hydrologic Unit
            'In the case of 17030010, this represents the LAC of the Great Lakes
            Dim sPermIdFrom As String = ""
            Dim sPermIdTo As String = ""

            Dim iFType_From As Integer
            Dim iFType_To As Short

            Dim pFeatureClass_Flowline As IFeatureClass

            Dim pNetworkFeature As INetworkFeature
            Dim pGeometricNetwork As IGeometricNetwork = Nothing
            Dim pNetwork As INetwork
            Dim pNetElements As INetElements = Nothing
            Dim pFeature_From As IFeature
            Dim pFeature_To As IFeature
            Dim pEdgeFeature As IEdgeFeature
            Dim pForwardStar As IForwardStar = Nothing
            Dim pQueryFilter As IQueryFilter
            Dim pFeatureCursor As IFeatureCursor

            'Used to detremine the end of an external network
            'Starts with AreaId.fromPid, initialize each element with a value of true
            'Set value to false for those TO_PERMANENT_IDENTIFIER(s) encountered during analysis
            Dim bAreaIsPureExternal As Boolean

            Dim iCount_AdjacentEdges As Integer

            Dim iEID_Adjacent_CurrentEdge As Integer
            Dim bIsReversed As Boolean
            Dim iClassId_Adjacent As Integer
            Dim iOID_Adjacent As Integer
            Dim iEID_Adjacent As Integer

            Dim iFlowDirection_FeatureClass As Integer
            Dim iFlowDirection_To As Integer

            Dim pValue As Object

            pFeatureClass_Flowline = pFeatureWorkspace.OpenFeatureClass(sFeatureClassName)

            iFlowDirection_FeatureClass = GetFieldIndex(pFeatureClass_Flowline, "FLOWDIR", True)

            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = "flowdir = 1"

            Using pComReleaser As ComReleaser = New ComReleaser()
                pFeatureCursor = pFeatureClass_Flowline.Search(pQueryFilter, False)
                pComReleaser.ManageLifetime(pFeatureCursor)

                pFeature_From = pFeatureCursor.NextFeature
                If pFeature_From Is Nothing Then
                    Exit Sub
                Else
                    While Not pFeature_From Is Nothing
                        'walk through the features in this Subpath/Component and load the
                        'to/from junctions encountered to build the links in the network.
                        If pGeometricNetwork Is Nothing Then
                            pNetworkFeature = pFeature_From
                            pGeometricNetwork = pNetworkFeature.GeometricNetwork
                            pNetwork = pGeometricNetwork.Network
                            pNetElements = pGeometricNetwork.Network

                            pForwardStar = pNetwork.CreateForwardStar(True, Nothing, Nothing, Nothing, Nothing)
                            pComReleaser.ManageLifetime(pForwardStar)
                        End If

                        If pForwardStar Is Nothing OrElse pNetElements Is Nothing Then Throw New NullReferenceException("unable to acquire geometric network")

                        pEdgeFeature = CType(pFeature_From, IEdgeFeature)

                        pForwardStar.FindAdjacent(0, pEdgeFeature.ToJunctionEID, iCount_AdjacentEdges)

                        bAreaIsPureExternal = False

                        For iIndex_AdjacentEdge As Integer = 0 To iCount_AdjacentEdges - 1
                            pForwardStar.QueryAdjacentEdge(iIndex_AdjacentEdge, iEID_Adjacent_CurrentEdge, bIsReversed, 0)
                            If bIsReversed Then Continue For

                            'for each adjacent edge, compare the flow direction of the adjacent
                            'to the 'farther-most' edge and see if they match, and if so
                            'record the pids of the farther-most and the closer-most edges
                            pNetElements.QueryIDs(iEID_Adjacent_CurrentEdge, esriElementType.esriET_Edge, iClassId_Adjacent, iOID_Adjacent, iEID_Adjacent)
                            pFeature_To = pFeatureClass_Flowline.GetFeature(iOID_Adjacent)

                            iFlowDirection_To = -1
                            pValue = pFeature_To.Value(iFlowDirection_FeatureClass)

                            If Not pValue Is Nothing AndAlso Not pValue Is DBNull.Value Then
                                iFlowDirection_To = Convert.ToInt32(pValue)
                            End If

                            If iFlowDirection_To.Equals(1) AndAlso Not String.Equals(sPermIdFrom, sPermIdTo, StringComparison.OrdinalIgnoreCase) AndAlso
                                (iFType_To = 566 OrElse Not iFType_From = 566) Then

                                If Not listPidFrom.Contains(sPermIdFrom) Then listPidFrom.Add(sPermIdFrom)
                                If Not listPidTo.Contains(sPermIdTo) Then listPidTo.Add(sPermIdTo)

                                bAreaIsPureExternal = True
                            End If

                            COMHelper.ReleaseObject(pFeature_To)
                        Next

                        'there are no closer-most edges flowing into the farther-most edge
                        'so store the PID of the farther-most edge
                        If Not bAreaIsPureExternal AndAlso Not listPidFrom.Contains(sPermIdFrom) Then listPidFrom.Add(sPermIdFrom)

                        COMHelper.ReleaseObject(pFeature_From)
                        pFeature_From = pFeatureCursor.NextFeature
                    End While
                End If
            End Using

            pList_PID_Starts = listPidFrom.FindAll(Function(sValue) Not listPidTo.Contains(sValue))
            pList_PID_Ends = listPidTo.FindAll(Function(sValue) Not listPidFrom.Contains(sValue))

        Catch ex As Exception
            Throw New ApplicationException("unable to acquire local network starts and ends", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the NHDFlow table
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <param name="sFeatureClassName"></param>
    ''' <remarks></remarks>
    Public Sub PopulateFlowTable(ByRef pFeatureWorkspace As IFeatureWorkspace, Optional ByRef sFeatureClassName As String = "NHDFlowline")
        Dim pFeatureCursor As IFeatureCursor = Nothing
        Dim pFeature_From As IFeature = Nothing
        Dim pEdgeFeature As IEdgeFeature
        Dim pNetElements As INetElements = Nothing

        Dim pForwardStar As IForwardStar = Nothing
        Dim pGeometricNetwork As IGeometricNetwork
        Dim pNetworkFeature As INetworkFeature
        Dim pNetwork As INetwork

        Dim pFeatureClass_Flowline As IFeatureClass
        Dim pTable_Flow As ITable
        Dim pCursor_Insert As ICursor

        Dim pQueryFilter As IQueryFilter
        '   Starts with AreaId.fromPid, initialized each element with a value of true
        '   Set value to false for those TO_PERMANENT_IDENTIFIER(s) encountered during analysis
        Dim bAreaIsPureExternal As Boolean

        'number of edges found that flow into the reference (farther-most) edge
        Dim iCount_AdjacentEdges As Integer

        Dim iCount_RecsInserted As Integer
        Dim lstPidFrom As IList(Of String) = New List(Of String)()
        Dim lstPidTo As IList(Of String) = New List(Of String)()
        Dim pObject As Object
        Dim iComId_From As Integer
        Dim sPermId_From As String
        Dim fType_From As Integer

        Try
            SessionHandler.LogInfo("--Start: 'Populating NHDFlow Table'", Me.Log)

            pFeatureClass_Flowline = pFeatureWorkspace.OpenFeatureClass(sFeatureClassName)

            pTable_Flow = pFeatureWorkspace.OpenTable("NHDFlow")
            ' Field indices are resolved before the delete, so a missing required field throws
            ' while the old rows are still in place.
            Me.InitializeIndices(pFeatureClass_Flowline, pTable_Flow, "Flow Table")
            ' All existing rows are deleted before repopulating, so a rerun replaces the table
            ' rather than appending to it.
            pTable_Flow.DeleteSearchedRows(Nothing)

            'initialize query filter
            pQueryFilter = New QueryFilter()
            ' Only edges with FLOWDIR = 1 are taken as upstream edges, and TestAdjacentEdges also
            ' requires FLOWDIR = 1 downstream. Flowlines with any other FLOWDIR therefore never
            ' appear in the flow table.
            pQueryFilter.WhereClause = "flowdir = 1"

            Using pComReleaser As ComReleaser = New ComReleaser()
                'Use the insert cursor to populate the NHDFlow table.
                pCursor_Insert = pTable_Flow.Insert(True)
                ' Insert(True) buffers rows, and they reach the table on Flush. That is why the
                ' code flushes every 6000 rows and again at the end of each phase.
                pComReleaser.ManageLifetime(pCursor_Insert)

                Using pComReleaser_FeatureCursor As ComReleaser = New ComReleaser()
                    pFeatureCursor = pFeatureClass_Flowline.Search(pQueryFilter, False)
                    pComReleaser_FeatureCursor.ManageLifetime(pFeatureCursor)

                    pFeature_From = pFeatureCursor.NextFeature
                    If pFeature_From Is Nothing Then
                        ' Returning here skips the start records and leaves the table emptied by
                        ' the delete above; the Finally still logs the end.
                        Exit Sub
                    Else
                        While Not pFeature_From Is Nothing
                            'only insert records that are not currently in the table.. keep a record of those sPid_From values that are added
                            'to the table so they won't get inserted again.

                            If pNetElements Is Nothing OrElse pForwardStar Is Nothing Then
                                ' The network is taken once from the first feature and reused for
                                ' every later one, which assumes all selected flowlines belong to
                                ' the same geometric network.
                                pNetworkFeature = pFeature_From
                                pGeometricNetwork = pNetworkFeature.GeometricNetwork

                                pNetwork = pGeometricNetwork.Network

                                pNetElements = TryCast(IIf((Not pGeometricNetwork Is Nothing), pGeometricNetwork.Network, Nothing), INetElements)

                                pForwardStar = pNetwork.CreateForwardStar(True, Nothing, Nothing, Nothing, Nothing)
                                ' The forward star is tied to the feature cursor's releaser, so it
                                ' is released when that block ends, before the start records are
                                ' written. AddNetworkStartRecords does not use it.
                                pComReleaser_FeatureCursor.ManageLifetime(pForwardStar)

                                If pForwardStar Is Nothing OrElse pNetElements Is Nothing Then Throw New NullReferenceException("unable to acquire geometric network")
                                'this object cleans up the COM objects responsible for locking
                                'the ArcSDE feature class.  this ensures that the lock is properly
                                'cleaned up.  In non-versioned geodatabase's this makes a lot
                                'less difference but for SDE environments it is absolutely
                                'critical.
                            End If

                            'lookup and store the comid, pid, and fcode of the from feature

                            iComId_From = -1
                            pObject = Nothing
                            ' COMID is optional. With the field absent or the value null, the id
                            ' stays -1, and TestAdjacentEdges then writes no COM IDs for this
                            ' edge's links.
                            If Not _iFld_Flowline_ComId.Equals(-1) Then
                                pObject = pFeature_From.Value(_iFld_Flowline_ComId)
                            End If


                            If Not pObject Is Nothing AndAlso Not pObject Is DBNull.Value Then
                                iComId_From = Convert.ToInt32(pObject)
                            End If

                            sPermId_From = String.Empty
                            pObject = pFeature_From.Value(_iFld_Flowline_PermId)
                            If Not pObject Is Nothing AndAlso Not pObject Is DBNull.Value Then
                                sPermId_From = pObject.ToString()
                            End If

                            ' A null FType becomes -1, so the edge is treated as not 566.
                            fType_From = -1
                            pObject = pFeature_From.Value(_iFld_Flowline_FType)
                            If Not pObject Is Nothing AndAlso Not pObject Is DBNull.Value Then
                                fType_From = Convert.ToInt32(pObject)
                            End If

                            pEdgeFeature = CType(pFeature_From, IEdgeFeature)
                            'find the number of edges that flow into the current edge.  if this number is 0, then the current from edge has
                            'no edges that flow into it within this geometric network.  if the number of adjacent edges is greater than 0
                            'then we'll assume that there might be a pure internal flowline in our network that could be flowing into this
                            'external one, so let's find out.
                            pForwardStar.FindAdjacent(0, pEdgeFeature.ToJunctionEID, iCount_AdjacentEdges)

                            ' Adjacency is taken at this edge's to-junction, and link rows are
                            ' written as From = this edge, To = adjacent edge. The flag is reset
                            ' for each edge; TestAdjacentEdges sets it ByRef once it writes at
                            ' least one link row from this edge.
                            bAreaIsPureExternal = False

                            'enumerate the flowlines that flow into the current edge.

                            TestAdjacentEdges(iCount_AdjacentEdges, pForwardStar, pNetElements, pFeatureClass_Flowline, sPermId_From,
                                               fType_From, iComId_From, pTable_Flow, lstPidFrom, lstPidTo, pCursor_Insert, iCount_RecsInserted,
                                               bAreaIsPureExternal)

                            'there are no pure internal flowlines flowing into the current (from) edge flowline,
                            'it is an external edge!
                            '   if the current edge is an external edge, then also test to see if it is FType=566 and if it is
                            '   then create NHDFlow record linking the ToFType=566 with the FromFType=460 and assign the appropriate
                            '   flow direction value.
                            '   this facilitates designating separate vector based networks
                            If Not bAreaIsPureExternal Then
                                ' An edge with no qualifying downstream link becomes a network
                                ' end, with From = this edge and To = 0. It also enters the From
                                ' list, so if no link names it as a To, it gets a start record as
                                ' well.
                                StoreNetworkEndRecord(pTable_Flow, fType_From, sPermId_From, iComId_From, lstPidFrom, pCursor_Insert, iCount_RecsInserted)
                            End If

                            COMHelper.ReleaseObject(pFeature_From)
                            pFeature_From = pFeatureCursor.NextFeature
                        End While

                        ' This flushes the remaining link and end rows before start rows are added
                        ' through the same cursor.
                        pCursor_Insert.Flush()
                    End If
                End Using

                ' Start records need the complete From and To lists, so they can only be written
                ' after every edge has been visited.
                AddNetworkStartRecords(lstPidFrom, lstPidTo, pTable_Flow, pFeatureClass_Flowline, pCursor_Insert, iCount_RecsInserted)
            End Using

        Catch ex As Exception
            ' On any failure the table is emptied, so callers do not see a partial table unless
            ' the truncate itself fails. TruncateFlowTable ignores its own errors, so the original
            ' exception is the one that propagates.
            TruncateFlowTable(pFeatureWorkspace)
            Throw New ApplicationException("unable to populate flow table...", ex)
        Finally
            ' This releases the feature the loop was holding when an exception interrupted it.
            If Not pFeature_From Is Nothing Then COMHelper.ReleaseObject(pFeature_From)

            SessionHandler.LogInfo("--End: 'Populating NHDFlow Table'", Me.Log)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the NHD Network from a target feature workspace
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <remarks></remarks>
    Public Sub RemoveNetwork(ByRef pFeatureWorkspace As IFeatureWorkspace)
        Dim pFeatureDataset As IFeatureDataset
        Dim pNetworkCollection As INetworkCollection
        Dim pGeometricNetwork As IGeometricNetwork
        Dim pDataset As IDataset
        Dim pSchemaLock As ISchemaLock

        Try
            SessionHandler.LogInfo("Start: Remove Network", Me.Log)

            'make sure HydroNetwork doesn't already exist
            pFeatureDataset = pFeatureWorkspace.OpenFeatureDataset("Hydrography")

            pNetworkCollection = pFeatureDataset

            ' With no geometric networks in the dataset there is nothing to remove, and the method
            ' returns quietly.
            If Not pNetworkCollection Is Nothing AndAlso Not (pNetworkCollection.GeometricNetworkCount = 0) Then
                pGeometricNetwork = pNetworkCollection.GeometricNetworkByName(My.MySettings.Default.NetworkName)

                If pGeometricNetwork Is Nothing Then
                    Return
                End If

                pDataset = pGeometricNetwork

                ' When CanDelete is false the method throws instead of leaving the network in
                ' place silently.
                If pDataset.CanDelete() Then
                    pSchemaLock = pDataset
                    Try
                        ' Deleting requires the exclusive schema lock. Another connection holding
                        ' a shared lock makes this fail.
                        pSchemaLock.ChangeSchemaLock(esriSchemaLock.esriExclusiveSchemaLock)
                    Catch ex As Exception
                        Throw New ApplicationException("unable to obtain exclusive access to geometric network" &
                            String.Format("'{0}' in order to remove the dataset", My.MySettings.Default.NetworkName))
                    End Try

                    pDataset.Delete()
                    ' The lock drops back to shared after the delete.
                    pSchemaLock.ChangeSchemaLock(esriSchemaLock.esriSharedSchemaLock)
                    COMHelper.ReleaseObject(pGeometricNetwork)

                Else
                    Throw New ApplicationException(
                        String.Format("unable to delete geometric network '{0}'", My.MySettings.Default.NetworkName))
                End If
            End If

        Catch ex As Exception
            ' Every failure, including the two specific ones above, is wrapped again here, so
            ' callers see this message with the specific one as the inner exception.
            Throw New ApplicationException("error while attempting to remove geometric network from target feature workspace", ex)
        Finally
            SessionHandler.LogInfo("End: Remove Network", Me.Log)
        End Try
    End Sub

    ''' <summary>
    ''' Seeks any instances of a pre-existing network in the subject target feature workspace,
    ''' and removes it
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <remarks></remarks>
    Public Function RemoveHydrographyGeometricNetworks(ByVal pFeatureWorkspace As IFeatureWorkspace, ByVal sTable_NhdFlowline As String) As Boolean
        Dim pDatasets As IEnumDataset
        Dim pDataset_HydroNetwork As IDataset
        Dim pDataset_Iterator As IDataset
        Dim pGeometricNetwork As IGeometricNetwork
        ' The return value means True when no validated network was kept, so a new one should be
        ' built. It means False when the user chose to keep the existing network.
        Dim bNetworkExists_Validated As Boolean = True

        Try
            SessionHandler.LogInfo("--Start: 'Removing Hydrography Geometric Network'", Me.Log)

            Using pComReleaser As ComReleaser = New ComReleaser()
                pDatasets = DirectCast(pFeatureWorkspace, IWorkspace).Datasets(esriDatasetType.esriDTFeatureDataset)
                pComReleaser.ManageLifetime(pDatasets)

                pDataset_HydroNetwork = pDatasets.Next()
                While Not pDataset_HydroNetwork Is Nothing
                    ' Feature datasets other than Hydrography (compared ignoring case) are skipped
                    ' untouched.
                    If String.Compare(pDataset_HydroNetwork.Name, "Hydrography", True) <> 0 Then
                        COMHelper.ReleaseObject(pDataset_HydroNetwork)
                        pDataset_HydroNetwork = pDatasets.Next()
                    Else
                        Using pComReleaser_GeometricNetwork As ComReleaser = New ComReleaser()
                            Dim pDatasets_GeometricNetwork As IEnumDataset = pDataset_HydroNetwork.Subsets
                            pComReleaser_GeometricNetwork.ManageLifetime(pDatasets_GeometricNetwork)

                            pDataset_Iterator = pDatasets_GeometricNetwork.Next()
                            While Not pDataset_Iterator Is Nothing
                                Debug.WriteLine(pDataset_Iterator.BrowseName)
                                ' Subsets also include feature classes; the cast keeps only
                                ' geometric networks.
                                pGeometricNetwork = TryCast(pDataset_Iterator, IGeometricNetwork)

                                If Not pGeometricNetwork Is Nothing Then
                                    ' The name test is case-sensitive. Every geometric network in
                                    ' Hydrography is deleted unless it has exactly this name,
                                    ' passes validation, and the user answers Yes.
                                    If pDataset_Iterator.Name.Equals(My.MySettings.Default.NetworkName) Then
                                        If ValidateGeometricNetwork(pFeatureWorkspace, pGeometricNetwork, sTable_NhdFlowline) Then
                                            ' The prompt is a modal dialog, so this method blocks
                                            ' until someone answers and needs an interactive
                                            ' session.
                                            If MessageBox.Show(String.Format("There is a pre-existing validated '{0}' geometric network.  ",
                                                                             My.MySettings.Default.NetworkName) &
                                                               "Existing networks may be out of sync with the data if subsequent geometry edits have been " &
                                                               String.Format("made.{0}{1}Do you wish to use this network? ", System.Environment.NewLine, System.Environment.NewLine) &
                                                               String.Format("{0}{1}", System.Environment.NewLine, System.Environment.NewLine) &
                                                               "(selecting 'No' will cause this network to be removed and a new network will be built)",
                                                               "Legacy Hydrography Network Identified!", MessageBoxButtons.YesNo, MessageBoxIcon.Question).Equals(DialogResult.Yes) Then
                                                'prevent network build
                                                bNetworkExists_Validated = False

                                                'leave network intact
                                                COMHelper.ReleaseObject(pDataset_Iterator)
                                                pDataset_Iterator = pDatasets_GeometricNetwork.Next()

                                                ' Continue skips the delete and the release below,
                                                ' because the release and the advance were already
                                                ' done just above.
                                                Continue While
                                            End If
                                        End If
                                    End If

                                    'delete the network
                                    pDataset_Iterator.Delete()
                                End If

                                COMHelper.ReleaseObject(pDataset_Iterator)
                                pDataset_Iterator = pDatasets_GeometricNetwork.Next()
                            End While
                        End Using

                        COMHelper.ReleaseObject(pDataset_HydroNetwork)
                        pDataset_HydroNetwork = pDatasets.Next()
                    End If
                End While
            End Using

        Catch ex As Exception
            Throw New ApplicationException("unable to complete removal of pre-existing geometric network(s)...",
                                              ex)
        Finally
            SessionHandler.LogInfo("--End: 'Removing Hydrography Geometric Network'", Me.Log)
        End Try

        Return bNetworkExists_Validated
    End Function

    ''' <summary>
    ''' Explicitly sets the flow direction to WithDigitzed, e.g. 1
    ''' <remarks>DEPRECATED - this method experiences difficulty with large 700,000+ feature counts</remarks>
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <param name="sFeatureClassName"></param>
    ''' <remarks></remarks>
    <Obsolete("DEPRECATED - this method experiences difficulty with large 700,000+ feature counts", True)>
    Public Sub SetFlowDirection_Deprecated(ByRef pFeatureWorkspace As IFeatureWorkspace, Optional ByRef sFeatureClassName As String = "NHDFlowline")
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim pEIDs As IEnumNetEID
        Dim iEID As Integer
        Dim pUtilityNetwork As IUtilityNetwork2 = Nothing
        Dim pNetwork As INetwork
        Dim pNetElements As INetElements = Nothing
        Dim pFeatureClass As IFeatureClass
        Dim pWorkspaceEdit As IWorkspaceEdit = Nothing
        Dim pGeometricNetwork As IGeometricNetwork = Nothing
        Dim pNetworkFeature As INetworkFeature
        Dim pQueryFilter As IQueryFilter

        'keep track of the number of rows processed
        Dim iCount_RecsProcessed As Integer = 0

        Try
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass(sFeatureClassName)

            pWorkspaceEdit = pFeatureWorkspace
            pWorkspaceEdit.StartEditing(False)
            pWorkspaceEdit.StartEditOperation()

            'Initialize a query filter for selecting features.
            pQueryFilter = New QueryFilter
            pQueryFilter.WhereClause = "flowdir = 1"
            'Open a feature cursor to update the NHD feature class of choice.

            Using pComReleaser As ComReleaser = New ComReleaser
                pFeatureCursor = pFeatureClass.Search(pQueryFilter, False)
                pComReleaser.ManageLifetime(pFeatureCursor)

                'Loop through the cursor, setting and updating the flow direction
                pFeature = pFeatureCursor.NextFeature

                While Not pFeature Is Nothing
                    If pGeometricNetwork Is Nothing Then
                        pNetworkFeature = pFeature
                        pGeometricNetwork = pNetworkFeature.GeometricNetwork
                        pNetwork = pGeometricNetwork.Network
                        pUtilityNetwork = pNetwork
                        pNetElements = pNetwork
                    End If

                    If pNetElements Is Nothing OrElse pUtilityNetwork Is Nothing Then Throw New ApplicationException("unable to acquire geometric access network features")

                    'limitation leveraging the NetElements interface.  each subsequent
                    'feature that is edited that happens to share a from/to
                    'point as edges already processed are automatically inserted into the
                    'command pattern for 'reverse'.  care must be taken when building networks
                    'from scratch.  pattern is: populate edge flow direction selector a and b, handle junction 
                    'flow direction selectors a and b, 
                    pEIDs = pNetElements.GetEIDs(pFeatureClass.FeatureClassID, pFeature.OID, esriElementType.esriET_Edge)

                    For iIndex As Integer = 1 To pEIDs.Count
                        iEID = pEIDs.Next
                        pUtilityNetwork.SetFlowDirection(iEID, esriFlowDirection.esriFDWithFlow)
                    Next iIndex

                    iCount_RecsProcessed += 1

                    COMHelper.ReleaseObject(pFeature)
                    pFeature = pFeatureCursor.NextFeature
                End While
            End Using

            pWorkspaceEdit.StopEditOperation()
            pWorkspaceEdit.StopEditing(True)
        Catch ex As Exception
            If Not pWorkspaceEdit Is Nothing Then
                If pWorkspaceEdit.IsBeingEdited Then
                    pWorkspaceEdit.AbortEditOperation()
                    pWorkspaceEdit.StopEditing(False)
                End If
            End If

            Throw New ApplicationException(
                String.Format("\nERROR********\n{0}\n{1}\n{2}\n{3}\nFeatures processed = {4}", ex.Message, ex.Source,
                              ex.StackTrace,
                              ex.InnerException, iCount_RecsProcessed.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' Explicitly sets the flow direction to WithDigitzed, e.g. 1
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <param name="sFeatureClassName"></param>
    ''' <remarks></remarks>
    Public Sub SetFlowDirection(ByRef pFeatureWorkspace As IFeatureWorkspace, Optional ByRef sFeatureClassName As String = "NHDFlowline")
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeatureClass As IFeatureClass
        Dim pFeature As IFeature
        Dim pNetworkBrowser As IEnumNetEID
        Dim iEID As Integer
        Dim pUtilityNetwork As IUtilityNetwork2
        Dim pNetwork As INetwork
        Dim pNetElements As INetElements
        Dim pWorkspaceEdit As IWorkspaceEdit = Nothing
        Dim pQueryFilter As QueryFilter

        Try
            SessionHandler.LogInfo("--Start: 'Setting Flow Direction'", Me.Log)
            pFeatureClass = pFeatureWorkspace.OpenFeatureClass(sFeatureClassName)

            pWorkspaceEdit = pFeatureWorkspace
            ' False turns off undo/redo for this edit session. All three passes share one edit
            ' operation, so a failure rolls back every flow-direction change.
            pWorkspaceEdit.StartEditing(False)
            pWorkspaceEdit.StartEditOperation()

            ' The network must be one whose simple edge classes include this feature class;
            ' otherwise Nothing comes back and the method throws.
            pNetwork = Me.GetCurrentNetwork(pFeatureClass)

            If pNetwork Is Nothing Then Throw New NullReferenceException("unable to acquire reference to geometric network...")

            pUtilityNetwork = pNetwork
            pNetElements = TryCast(pNetwork, INetElements)

            If pNetElements Is Nothing OrElse pUtilityNetwork Is Nothing Then Throw New ApplicationException("unable to acquire geometric access to network features")

            'everything is digitized in the hydrography dataset by default
            'reverse flow is a special case 
            Using pComReleaser As ComReleaser = New ComReleaser()
                pNetworkBrowser = pNetwork.CreateNetBrowser(esriElementType.esriET_Edge)
                pComReleaser.ManageLifetime(pNetworkBrowser)
                pNetworkBrowser.Reset()

                iEID = pNetworkBrowser.Next()

                ' Every edge is first set to with-flow. The loop stops at the first EID that is
                ' not positive.
                While iEID > 0
                    pUtilityNetwork.SetFlowDirection(iEID, esriFlowDirection.esriFDWithFlow)
                    iEID = pNetworkBrowser.Next()
                End While
            End Using

            pQueryFilter = New QueryFilter
            ' This second pass must run after the first. Edges whose FLOWDIR is not 1 are reset to
            ' uninitialized, overriding the with-flow value just set. Rows with a null FLOWDIR do
            ' not match <> 1 in SQL, so they keep with-flow.
            pQueryFilter.WhereClause = "flowdir <> 1"

            'Open a feature cursor to update the NHD feature class of choice.
            Using pComReleaser_FeatureClass As ComReleaser = New ComReleaser()
                pFeatureCursor = pFeatureClass.Search(pQueryFilter, False)
                pComReleaser_FeatureClass.ManageLifetime(pFeatureCursor)

                'Loop through the cursor, setting and updating the flow direction
                pFeature = pFeatureCursor.NextFeature

                While pFeature IsNot Nothing
                    iEID = pNetElements.GetEID(pFeatureClass.FeatureClassID, pFeature.OID, -1, esriElementType.esriET_Edge)
                    pUtilityNetwork.SetFlowDirection(iEID, esriFlowDirection.esriFDUninitialized)
                    COMHelper.ReleaseObject(pFeature)
                    pFeature = pFeatureCursor.NextFeature
                End While
            End Using

            Dim iIndex_FlowDir As Integer = pFeatureClass.Fields.FindField("flowdir")
            Dim iIndex_Enabled As Integer = pFeatureClass.Fields.FindField("enabled")
            Dim iCountRecsModulus As Integer = 1000
            Dim iCountRecsUpdated As Integer = 0

            'correct the disabled / zero flow direction
            If iIndex_FlowDir > -1 AndAlso iIndex_Enabled > -1 Then
                ' This pass runs only when both FLOWDIR and ENABLED exist; FindField returns -1
                ' instead of throwing when either is absent.
                pQueryFilter = New QueryFilter
                pQueryFilter.WhereClause = "flowdir = 0 And enabled = 0"

                Using pComReleaser As ComReleaser = New ComReleaser
                    Dim pCursor_Update As ICursor = pFeatureClass.Update(pQueryFilter, True)
                    pComReleaser.ManageLifetime(pCursor_Update)

                    Dim pRowBuffer_Updatable As IRow = pCursor_Update.NextRow
                    While Not pRowBuffer_Updatable Is Nothing
                        iCountRecsUpdated += 1
                        pRowBuffer_Updatable.Value(iIndex_Enabled) = 1
                        pCursor_Update.UpdateRow(pRowBuffer_Updatable)

                        ' Update(..., True) recycles one row buffer. Rows flush every 1000 updates
                        ' and once more after the loop; e.g. 2500 rows flush at 1000, at 2000, and
                        ' then the last 500.
                        If iCountRecsUpdated Mod iCountRecsModulus = 0 Then pCursor_Update.Flush()

                        COMHelper.ReleaseObject(pRowBuffer_Updatable)
                        pRowBuffer_Updatable = pCursor_Update.NextRow
                    End While

                    pCursor_Update.Flush()
                End Using
            End If

            ' Edits are saved only after all passes succeed.
            pWorkspaceEdit.StopEditOperation()
            pWorkspaceEdit.StopEditing(True)

        Catch ex As Exception
            ' The edit operation is aborted and the session stopped without saving, which discards
            ' every change made by this call.
            If Not pWorkspaceEdit Is Nothing Then
                If pWorkspaceEdit.IsBeingEdited Then
                    pWorkspaceEdit.AbortEditOperation()
                    pWorkspaceEdit.StopEditing(False)
                End If
            End If

            Throw New ApplicationException("error while setting flow direction...", ex)
        Finally
            SessionHandler.LogInfo("--End: 'Setting Flow Direction'", Me.Log)
        End Try
    End Sub

    '#End Region

    '#Region "Private Sub and Functions"
    Private Sub AddNetworkStartRecords(pEnumerable_Pid_From As IEnumerable(Of String), pEnumerable_Pid_To As IEnumerable(Of String),
                                       pTable_Flow As ITable, pFeatureClass As IFeatureClass, pCursor_Insert As ICursor, ByRef iCount_Recs As Integer)

        Dim iComId_From As Integer
        Dim iFType_From As Integer
        Dim pCursor_Search As ICursor
        Dim pQueryFilter As IQueryFilter
        Dim pRow_Flowline As IRow
        Dim pRowBuffer_Insert As IRowBuffer
        Dim pObject As Object
        Dim bAddComId_From As Boolean
        Dim bAddComId_To As Boolean

        Try
            bAddComId_From = Not _iFld_FlowTable_FromComId.Equals(-1)
            bAddComId_To = Not _iFld_FlowTable_ToComId.Equals(-1)

            ' Except is a set difference that also drops duplicates. Example: links A to B and B
            ' to C plus the end row for C give From {A, B, C} and To {B, C}, so only A gets a
            ' start record.
            For Each sPid As String In pEnumerable_Pid_From.Except(pEnumerable_Pid_To)
                pQueryFilter = New QueryFilter()
                ' A quote inside the identifier is doubled so the value stays within one SQL
                ' literal.
                pQueryFilter.WhereClause = String.Format("permanent_identifier = '{0}'", If(sPid, String.Empty).Replace("'", "''"))

                Using pComReleaser As ComReleaser = New ComReleaser
                    pCursor_Search = pFeatureClass.Search(pQueryFilter, False)
                    pComReleaser.ManageLifetime(pCursor_Search)

                    ' Only the first matching flowline is read, so duplicate identifiers still
                    ' yield one start row.
                    pRow_Flowline = pCursor_Search.NextRow
                    pComReleaser.ManageLifetime(pRow_Flowline)

                    pRowBuffer_Insert = pTable_Flow.CreateRowBuffer
                    pComReleaser.ManageLifetime(pRowBuffer_Insert)

                    If Not _iFld_Flowline_ComId.Equals(-1) Then
                        iComId_From = -1
                        pObject = pRow_Flowline.Value(_iFld_Flowline_ComId)
                        If Not pObject Is Nothing AndAlso Not pObject Is DBNull.Value Then
                            iComId_From = Convert.ToInt32(pObject)
                        End If

                        ' FROMCOMID 0 and TOCOMID = this COMID are written only for a positive
                        ' COMID; otherwise both columns keep the row buffer's defaults.
                        If iComId_From > 0 Then
                            If bAddComId_From Then pRowBuffer_Insert.Value(_iFld_FlowTable_FromComId) = 0
                            If bAddComId_To Then pRowBuffer_Insert.Value(_iFld_FlowTable_ToComId) = iComId_From
                        End If
                    End If

                    pObject = pRow_Flowline.Value(_iFld_Flowline_FType)
                    If pObject Is DBNull.Value OrElse pObject Is Nothing OrElse
                        Not Int32.TryParse(pObject.ToString(), iFType_From) Then _
                        iFType_From = -1

                    ' Start rows get 714 for FType 566 and 712 otherwise. A null or non-numeric
                    ' FType reads as -1 and so takes 712.
                    If iFType_From.Equals(566) Then
                        pRowBuffer_Insert.Value(_iFld_FlowTable_Direction) = 714
                    Else
                        pRowBuffer_Insert.Value(_iFld_FlowTable_Direction) = 712
                    End If

                    ' 0 in FROM_PERMANENT_IDENTIFIER marks the row as having no upstream edge,
                    ' mirroring the 0 in TO_PERMANENT_IDENTIFIER on end records.
                    pRowBuffer_Insert.Value(_iFld_FlowTable_FromPermId) = 0
                    pRowBuffer_Insert.Value(_iFld_FlowTable_ToPermId) = sPid

                    pCursor_Insert.InsertRow(pRowBuffer_Insert)
                    iCount_Recs += 1

                    If (iCount_Recs Mod _iMAXBUFFEREDINSERTS).Equals(0) Then
                        pCursor_Insert.Flush()
                    End If
                End Using
            Next
        Catch ex As Exception
            Throw New ApplicationException("Problem encountered while adding network start records.", ex)
        Finally
            ' Flushing in Finally pushes buffered start rows even when an insert failed. On
            ' failure the caller truncates the table afterwards.
            pCursor_Insert.Flush()
        End Try
    End Sub

    ''' <summary>
    ''' Evaluates if two IDataSet objects are equivalent
    ''' </summary>
    ''' <param name="pDataset1"></param>
    ''' <param name="pDataset2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DatasetsEqual(ByVal pDataset1 As IDataset, pDataset2 As IDataset) As Boolean
        Dim bIsEqual As Boolean = False

        If Not pDataset1 Is Nothing AndAlso Not pDataset2 Is Nothing Then
            Try
                ' Equal means the same workspace, the same name compared case-sensitively, and the
                ' same dataset type. A Nothing argument or any exception counts as not equal.
                If WorkspacesEqual(pDataset1.Workspace, pDataset2.Workspace) AndAlso
                    pDataset1.Name.Equals(pDataset2.Name) AndAlso pDataset1.Type.Equals(pDataset2.Type) Then

                    bIsEqual = True
                End If
            Catch ex As Exception
                bIsEqual = False
            End Try
        End If

        Return bIsEqual
    End Function

    ''' <summary>
    ''' Evaluates if two featureclasses are equivalent
    ''' </summary>
    ''' <param name="pFeatureClass1"></param>
    ''' <param name="pFeatureClass2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DatasetsEqual(ByVal pFeatureClass1 As IFeatureClass, pFeatureClass2 As IFeatureClass) As Boolean
        ' A class that is not an IDataset becomes Nothing and therefore compares unequal.
        Dim pDataset1 As IDataset = TryCast(pFeatureClass1, IDataset)
        Dim pDataset2 As IDataset = TryCast(pFeatureClass2, IDataset)

        Return Me.DatasetsEqual(pDataset1, pDataset2)
    End Function


    ''' <summary>
    ''' Explicitly releases a COM object and deallocates any underlying memory
    ''' </summary>
    ''' <param name="pCOMObj"></param>
    ''' <remarks></remarks>
    Private Sub DisposeObject(ByVal pCOMObj As Object)
        Dim iCount_Ref As Integer

        Try
            If Not pCOMObj Is Nothing Then
                ' Dispose runs first for wrappers that also implement IDisposable.
                If TypeOf (pCOMObj) Is IDisposable Then
                    DirectCast(pCOMObj, IDisposable).Dispose()
                End If
            End If

            If Not pCOMObj Is Nothing Then
                Do
                    Try
                        ' ReleaseComObject is repeated until the wrapper's count reaches 0. After
                        ' that, every other reference to the same wrapper is unusable.
                        iCount_Ref = Marshal.ReleaseComObject(pCOMObj)
                    Catch ex As Exception
                        Exit Do
                    End Try
                Loop While iCount_Ref > 0
            End If
        Catch ex As Exception
            Debug.WriteLine("NHDGeoDatabaseLib Error:" & vbNewLine & ex.Message)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Acquires the current geometric network of a target feature class
    ''' </summary>
    ''' <param name="pFeatureClass"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCurrentNetwork(ByVal pFeatureClass As IFeatureClass) As INetwork
        Dim pNetwork As INetwork = Nothing
        Dim pNetworkCollection As INetworkCollection
        Dim pGeometricNetwork As IGeometricNetwork
        Dim pEnumFeatureClass As IEnumFeatureClass
        Dim pFeatureClass_Iterator As IFeatureClass
        Dim bSameFeatureClass As Boolean

        ' A feature class outside a feature dataset cannot belong to a geometric network, so
        ' Nothing is returned.
        If pFeatureClass.FeatureDataset Is Nothing Then
            Return Nothing
        End If

        pNetworkCollection = TryCast(pFeatureClass.FeatureDataset, INetworkCollection)
        If pNetworkCollection Is Nothing Then
            Return Nothing
        End If

        For iIndex As Integer = 0 To pNetworkCollection.GeometricNetworkCount
            ' IsNetworkDataset turns any index the collection rejects into False instead of an
            ' exception.
            If IsNetworkDataset(pNetworkCollection, iIndex) Then
                pGeometricNetwork = pNetworkCollection.GeometricNetwork(iIndex)

                'confirm family
                pEnumFeatureClass = pGeometricNetwork.ClassesByType(esriFeatureType.esriFTSimpleEdge)
                pEnumFeatureClass.Reset()
                pFeatureClass_Iterator = pEnumFeatureClass.Next
                ' The first class is checked before the loop. The loop stops at the first match or
                ' when the enumeration ends.
                bSameFeatureClass = Me.DatasetsEqual(pFeatureClass_Iterator, pFeatureClass)

                While bSameFeatureClass = False AndAlso Not pFeatureClass_Iterator Is Nothing
                    bSameFeatureClass = Me.DatasetsEqual(pFeatureClass_Iterator, pFeatureClass)
                    pFeatureClass_Iterator = pEnumFeatureClass.Next
                End While

                If Not bSameFeatureClass Then
                    Continue For
                Else
                    ' The first network whose edge classes include this class is returned; later
                    ' networks are not examined.
                    pNetwork = pGeometricNetwork.Network

                    If Not pNetwork Is Nothing Then
                        Exit For
                    End If
                End If
            End If
        Next

        Return pNetwork
    End Function

    ''' <summary>
    ''' Acquires the index of the target field by name.  If parameter bEnforceValidation is set
    ''' to false, the index will not be validated.  If set to true, will not return an index
    ''' for which .IndexOf &lt; 0.
    ''' </summary>
    ''' <param name="pFeatureClass"></param>
    ''' <param name="sFieldName"></param>
    ''' <param name="bEnforceValidation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFieldIndex(ByVal pFeatureClass As IFeatureClass, ByVal sFieldName As String,
                                   Optional ByVal bEnforceValidation As Boolean = True) As Integer
        Dim iIndex As Integer = pFeatureClass.FindField(sFieldName)

        ' A missing required field throws NullReferenceException. With validation off, -1 comes
        ' back and the caller must test for it.
        If (bEnforceValidation) AndAlso (iIndex < 0) Then
            Throw New NullReferenceException(
                String.Format("unable to acquire reference to {0} field '{1}'.", pFeatureClass.AliasName, sFieldName))
        End If

        Return iIndex
    End Function

    ''' <summary>
    ''' Acquires the index of the target field by name.  If parameter bEnforceValidation is set
    ''' to false, the index will not be validated.  If set to true, will not return an index
    ''' for which .IndexOf &lt; 0.
    ''' </summary>
    ''' <param name="pTable"></param>
    ''' <param name="sTableName"></param>
    ''' <param name="sFieldName"></param>
    ''' <param name="bEnforceValidation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFieldIndex(ByVal pTable As ITable, ByVal sTableName As String, ByVal sFieldName As String,
                                   Optional ByVal bEnforceValidation As Boolean = True) As Integer
        Dim iIndex As Integer = pTable.FindField(sFieldName)

        ' sTableName is used only in the error message.
        If (bEnforceValidation) AndAlso (iIndex < 0) Then
            Throw New NullReferenceException(
                String.Format("unable to acquire reference to {0} field '{1}'.", sTableName, sFieldName))
        End If

        Return iIndex
    End Function

    ''' <summary>
    ''' Initializes the index values of the fields of the 1) To_NHDFlowline feature class 
    ''' 2) The flow table
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeIndices(ByVal pFeatureClass_Flowline As IFeatureClass, ByVal pTable_Flow As ITable,
                                  ByVal sTableName As String)

        ' COMID, FROMCOMID and TOCOMID are optional and may stay -1, and every write to them is
        ' guarded. The other fields are required and throw when absent.
        Me._iFld_Flowline_ComId = Me.GetFieldIndex(pFeatureClass_Flowline, "COMID", False)
        Me._iFld_Flowline_FlowDir = Me.GetFieldIndex(pFeatureClass_Flowline, "FLOWDIR", True)
        Me._iFld_Flowline_FType = Me.GetFieldIndex(pFeatureClass_Flowline, "FTYPE", True)
        Me._iFld_Flowline_PermId = Me.GetFieldIndex(pFeatureClass_Flowline, "PERMANENT_IDENTIFIER", True)

        Me._iFld_FlowTable_Direction = Me.GetFieldIndex(pTable_Flow, sTableName, "DIRECTION", True)
        Me._iFld_FlowTable_FromComId = Me.GetFieldIndex(pTable_Flow, sTableName, "FROMCOMID", False)
        Me._iFld_FlowTable_FromPermId = Me.GetFieldIndex(pTable_Flow, sTableName, "FROM_PERMANENT_IDENTIFIER", True)
        Me._iFld_FlowTable_ToComId = Me.GetFieldIndex(pTable_Flow, sTableName, "TOCOMID", False)
        Me._iFld_FlowTable_ToPermId = Me.GetFieldIndex(pTable_Flow, sTableName, "TO_PERMANENT_IDENTIFIER", True)
    End Sub

    ''' <summary>
    ''' Determines wether the NetworkDataset collection item is a NetworkDataset
    ''' </summary>
    ''' <param name="pNetworkCollection"></param>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsNetworkDataset(ByVal pNetworkCollection As INetworkCollection, ByVal iIndex As Integer) As Boolean
        Dim bIsNetworkDataset As Boolean = False
        Dim pGeometricNetwork As IGeometricNetwork = Nothing

        Try
            ' Any exception from the collection is swallowed and reported as False.
            pGeometricNetwork = pNetworkCollection.GeometricNetwork(iIndex)
        Catch ex As Exception
        End Try

        If Not pGeometricNetwork Is Nothing Then
            bIsNetworkDataset = True
        End If

        Return bIsNetworkDataset
    End Function

    ''' <summary>
    ''' Inserts a network end record in the flow table.  This is characterized
    ''' by a record with 0 in the .TO fields and with the .FROM fields
    ''' referring to the subject edge flowline.
    ''' </summary>
    ''' <param name="pTable_Flow"></param>
    ''' <param name="iFType_From"></param>
    ''' <param name="sPermId_From"></param>
    ''' <param name="iComId_From"></param>
    ''' <param name="pList_PID_From"></param>
    ''' <param name="pCursor_Insert"></param>
    ''' <param name="iCount_Recs"></param>
    ''' <remarks></remarks>
    Private Sub StoreNetworkEndRecord(ByVal pTable_Flow As ITable, ByVal iFType_From As Integer, ByVal sPermId_From As String,
                                      ByVal iComId_From As Integer, ByVal pList_PID_From As IList(Of String),
                                      ByVal pCursor_Insert As ICursor, ByRef iCount_Recs As Integer)
        Dim pRowBuffer_Insert As IRowBuffer = Nothing

        Try
            'initialize the objects needed to insert the network end
            pRowBuffer_Insert = pTable_Flow.CreateRowBuffer

            ' The COM ID columns are optional in the flow table. TOCOMID 0 marks the end just as
            ' TO_PERMANENT_IDENTIFIER does, and FROMCOMID may be -1 when the flowline has no
            ' COMID.
            If Not _iFld_FlowTable_FromComId < 0 Then pRowBuffer_Insert.Value(_iFld_FlowTable_FromComId) = iComId_From
            If Not _iFld_FlowTable_ToComId < 0 Then pRowBuffer_Insert.Value(_iFld_FlowTable_ToComId) = 0

            'Test if the feature being written has a 'FType' equal to 566.
            'When a 566 line is encountered, it is written to a record in
            'the NHDNetwork table characterized as "Coastline to Coastline".
            'When the network is traced, you might be tempted to include
            'this record in the trace, but this would be incorrect.  
            'to properly segregate the network at the Coastline, the record must
            'be removed from the trace.
            If iFType_From.Equals(566) Then
                pRowBuffer_Insert.Value(_iFld_FlowTable_Direction) = 714
            Else
                ' End rows from any FType other than 566 get 713.
                pRowBuffer_Insert.Value(_iFld_FlowTable_Direction) = 713
            End If

            pRowBuffer_Insert.Value(_iFld_FlowTable_FromPermId) = sPermId_From
            pRowBuffer_Insert.Value(_iFld_FlowTable_ToPermId) = 0

            'insert the network end row into the flow table
            pCursor_Insert.InsertRow(pRowBuffer_Insert)

            iCount_Recs += 1

            If iCount_Recs Mod _iMAXBUFFEREDINSERTS = 0 Then
                pCursor_Insert.Flush()
            End If

            'keep a record of the outward link, (LAC in the case of the Great Lakes, in the case
            'of Florida, the Gulf) that represents the 'Start' of my network
            If Not pList_PID_From.Contains(sPermId_From) Then pList_PID_From.Add(sPermId_From)
        Catch ex As Exception
            Throw New ApplicationException("Problem encountered storing network end record.", ex)
        Finally
            ' The buffer is released even when the insert throws.
            COMHelper.ReleaseObject(pRowBuffer_Insert)
        End Try
    End Sub

    ''' <summary>
    ''' 'Enumerates the edges in the geometric network and inserts records
    ''' into the NHDFlow table which characterize the flow characteristics
    ''' of the HY flow region.
    ''' </summary>
    ''' <param name="iCount_AdjEdges"></param>
    ''' <param name="pForwardStar"></param>
    ''' <param name="pNetElements"></param>
    ''' <param name="pFeatureClass_Flowline"></param>
    ''' <param name="sPermId_From"></param>
    ''' <param name="iFType_From"></param>
    ''' <param name="iComId_From"></param>
    ''' <param name="pTable_Flow"></param>
    ''' <param name="pList_PID_From"></param>
    ''' <param name="pList_PID_To"></param>
    ''' <param name="pCursor_Insert"></param>
    ''' <param name="iCount_Recs"></param>
    ''' <param name="bToFlowlineFound"></param>
    ''' <remarks></remarks>
    Private Sub TestAdjacentEdges(ByVal iCount_AdjEdges As Integer, ByVal pForwardStar As IForwardStar, ByVal pNetElements As INetElements,
                                  ByVal pFeatureClass_Flowline As IFeatureClass, ByVal sPermId_From As String, ByVal iFType_From As Integer,
                                  ByVal iComId_From As Integer, ByVal pTable_Flow As ITable,
                                  ByVal pList_PID_From As IList(Of String), ByVal pList_PID_To As IList(Of String),
                                  ByVal pCursor_Insert As ICursor, ByRef iCount_Recs As Integer, ByRef bToFlowlineFound As Boolean)
        Dim bIsReversed As Boolean
        Dim iNetElements_FeatureCount As Integer
        Dim iNetElements_FeatureOID As Integer
        Dim iNetElements_CurrentEID As Integer
        Dim pRow_Flowline As IRow
        Dim pRowBuffer_Insert As IRowBuffer
        Dim iEID_CurrentEdge As Integer
        Dim pObject As Object
        Dim iFlowDirection_CurrentEdge As Integer
        Dim iFType_CurrentEdge As Integer
        Dim iComId_CurrentEdge As Integer
        Dim sPermId_CurrentEdge As String

        Try
            'Column index refinement
            If (_iFld_FlowTable_ToPermId < 0) OrElse (_iFld_Flowline_PermId < 0) Then _
                Me.InitializeIndices(pFeatureClass_Flowline, pTable_Flow, "Flow Table")

            'enumerate the flowlines that flow into the current edge.
            For iAdjEdgeIndex As Integer = 0 To iCount_AdjEdges - 1
                'forward star adjacent edges are enumerated through use of indexing parameter .QueryAdjacentEdge
                'Retrieve topological edge connectivity requires that .FindAdjacent be called prior to access.
                pForwardStar.QueryAdjacentEdge(iAdjEdgeIndex, iEID_CurrentEdge, bIsReversed, 0)

                'test if the edge is reflective or digitized direction.. if the edge
                'is 'to' flowline, but is flowing in the opposite direction to the
                'current edge is a pure external flowline...
                If bIsReversed Then Continue For

                ' Only the middle out value, the feature OID, is used. The edge is fetched from
                ' the flowline class, which assumes every adjacent edge belongs to that class.
                pNetElements.QueryIDs(iEID_CurrentEdge, esriElementType.esriET_Edge, iNetElements_CurrentEID,
                                      iNetElements_FeatureOID, iNetElements_FeatureCount)

                'acquire reference to the ToFeature flowline
                pRow_Flowline = pFeatureClass_Flowline.GetFeature(iNetElements_FeatureOID)

                ' A null or blank permanent identifier on an adjacent edge stops the whole run,
                ' because the link row needs it. The caller then empties the flow table.
                pObject = pRow_Flowline.Value(_iFld_Flowline_PermId)
                If pObject Is Nothing OrElse pObject Is DBNull.Value OrElse
                    String.IsNullOrEmpty(pObject.ToString.Trim) Then

                    Throw New ApplicationException(
                        String.Format("{0} record located with invalid {1} (ObjectID:{2})",
                                      pFeatureClass_Flowline.AliasName, pRow_Flowline.Fields.Field(_iFld_Flowline_PermId).AliasName,
                                      pRow_Flowline.OID))
                End If

                sPermId_CurrentEdge = pObject.ToString
                iComId_CurrentEdge = -1
                pObject = Nothing

                If Not _iFld_Flowline_ComId.Equals(-1) Then pObject = pRow_Flowline.Value(_iFld_Flowline_ComId)

                If Not pObject Is Nothing AndAlso Not pObject Is DBNull.Value Then
                    iComId_CurrentEdge = Convert.ToInt32(pObject)
                End If

                pObject = pRow_Flowline.Value(_iFld_Flowline_FType)

                If pObject Is Nothing OrElse pObject Is DBNull.Value OrElse
                    Not Int32.TryParse(pObject.ToString, iFType_CurrentEdge) Then _
                    iFType_CurrentEdge = -1

                pObject = pRow_Flowline.Value(_iFld_Flowline_FlowDir)

                ' A null or non-numeric FLOWDIR counts as 0, which fails the FLOWDIR = 1 test
                ' below, so such an edge is never linked. A null FType likewise reads as -1,
                ' meaning not 566.
                If pObject Is Nothing OrElse pObject Is DBNull.Value OrElse
                    Not Int32.TryParse(pObject.ToString, iFlowDirection_CurrentEdge) Then _
                    iFlowDirection_CurrentEdge = 0

                COMHelper.ReleaseObject(pRow_Flowline)

                ' A link row needs three things: the downstream edge also has FLOWDIR 1, it has a
                ' different permanent identifier (compared ignoring case, so an edge never links
                ' to itself), and the coastline rule holds. Under that rule a 566 edge links only
                ' to another 566, while any other FType links to anything. Example: from FType 460
                ' to 566 passes; from 566 to 460 does not.
                If _
                    iFlowDirection_CurrentEdge.Equals(1) AndAlso
                    Not String.Equals(sPermId_From, sPermId_CurrentEdge, StringComparison.OrdinalIgnoreCase) AndAlso
                    (iFType_CurrentEdge = 566 OrElse Not iFType_From = 566) Then

                    'create a new NHDFlow table record
                    'this defines a new flowpath.
                    pRowBuffer_Insert = pTable_Flow.CreateRowBuffer

                    ' COM IDs are written only when the upstream COMID was read. The downstream
                    ' one can still be -1 when its COMID is null or the field is absent, and
                    ' columns missing from the flow table are left unset.
                    If iComId_From > -1 Then
                        If Not _iFld_FlowTable_FromComId < 0 Then pRowBuffer_Insert.Value(_iFld_FlowTable_FromComId) = iComId_From
                        If Not _iFld_FlowTable_ToComId < 0 Then pRowBuffer_Insert.Value(_iFld_FlowTable_ToComId) = iComId_CurrentEdge
                    End If

                    ' The row's direction follows the downstream edge: 714 when that edge is FType
                    ' 566, otherwise 709.
                    If iFType_CurrentEdge = 566 Then
                        pRowBuffer_Insert.Value(_iFld_FlowTable_Direction) = 714
                    Else
                        pRowBuffer_Insert.Value(_iFld_FlowTable_Direction) = 709
                    End If
                    pRowBuffer_Insert.Value(_iFld_FlowTable_FromPermId) = sPermId_From
                    pRowBuffer_Insert.Value(_iFld_FlowTable_ToPermId) = sPermId_CurrentEdge

                    pCursor_Insert.InsertRow(pRowBuffer_Insert)

                    'this object must be explicitly destroyed, because
                    'the pRowBuffer_Insert is instance dependent based on 
                    'the object to create the row.
                    COMHelper.ReleaseObject(pRowBuffer_Insert)

                    ' The counter is shared ByRef across end, link and start records, so the
                    ' 6000-row flush cadence spans the whole run rather than each call.
                    iCount_Recs += 1

                    If iCount_Recs Mod _iMAXBUFFEREDINSERTS = 0 Then
                        pCursor_Insert.Flush()
                    End If

                    'keep track of the 460 permanent identifiers which feed the network
                    If Not pList_PID_From.Contains(sPermId_From) Then pList_PID_From.Add(sPermId_From)
                    ' These lists drive AddNetworkStartRecords: an identifier that lands in the
                    ' From list but never in the To list gets a start row.
                    If Not pList_PID_To.Contains(sPermId_CurrentEdge) Then pList_PID_To.Add(sPermId_CurrentEdge)

                    'set the value true so that we know that another internal
                    'artificial path line is flowing into the subject area of impact
                    bToFlowlineFound = True
                End If
            Next iAdjEdgeIndex
        Catch ex As Exception
            Throw New ApplicationException("Problem encountered testing adjacent edges.", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Truncates the NHDFlow table
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <remarks></remarks>
    Private Sub TruncateFlowTable(ByVal pFeatureWorkspace As IFeatureWorkspace)
        Try
            Dim pTable_Flow As ITable = pFeatureWorkspace.OpenTable("NHDFlow")
            ' An empty filter matches every row. Errors are swallowed so a failure here never
            ' replaces the exception that triggered the truncate.
            pTable_Flow.DeleteSearchedRows(New QueryFilter)
            COMHelper.ReleaseObject(pTable_Flow)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validates the integrity of the pre-existing network.
    '''Validates network using the following criteria:
    '''    1) Is a geodatabase network
    '''    2) Is a utility network
    '''    3) Is associated with a NHDFlowline data
    ''' </summary>
    ''' <param name="pFeatureWorkspace"></param>
    ''' <param name="pGeometricNetwork"></param>
    ''' <param name="sTable_NhdFlowline"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateGeometricNetwork(ByVal pFeatureWorkspace As IFeatureWorkspace,
                                              ByVal pGeometricNetwork As IGeometricNetwork,
                                              sTable_NhdFlowline As String) As Boolean
        Dim pEnumFeatureClass As IEnumFeatureClass
        Dim pFeatureClass As IFeatureClass
        Dim pFeatureClass_NhdFlowline As IFeatureClass

        Try
            'Checks made for legacy hydrography network
            '  1) Is a geodatabase netwok dataset
            '  2) Is a utility network.
            '  3) Sourced from NHDFlowline
            'we'll require that the network is a utility network
            If Not pGeometricNetwork.NetworkType.Equals(esriNetworkType.esriNTUtilityNetwork) Then Return False

            'we'll require that the first simple edge feature class of the GN is the flowline feature class
            pEnumFeatureClass = pGeometricNetwork.ClassesByType(esriFeatureType.esriFTSimpleEdge)
            ' Only the first simple edge class is compared; any further edge classes are not
            ' inspected.
            pFeatureClass = pEnumFeatureClass.Next
            COMHelper.ReleaseObject(pEnumFeatureClass)

            ' Opening the flowline class throws if it does not exist. That surfaces as the
            ' ApplicationException below rather than as False.
            pFeatureClass_NhdFlowline = pFeatureWorkspace.OpenFeatureClass(sTable_NhdFlowline)
            'if the type of simple feature class is not equivalent to NHDFlowline,
            'then the network is denied as a pre-existing network.
            If Not DatasetsEqual(pFeatureClass_NhdFlowline, pFeatureClass) Then Return False
        Catch ex As Exception
            Throw New ApplicationException("unable to validate target geometric network...", ex)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Evaluates if two workspaces are equivalent
    ''' </summary>
    ''' <param name="pWorkspace1"></param>
    ''' <param name="pWorkspace2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WorkspacesEqual(ByVal pWorkspace1 As IWorkspace, pWorkspace2 As IWorkspace) As Boolean
        Dim bIsEqual As Boolean = False
        Dim pWorkspaceName1, pWorkspaceName2 As IWorkspaceName
        Dim pDataset1 As IDataset
        Dim pDataset2 As IDataset

        Try
            ' A workspace that is not an IDataset throws here and is reported as unequal.
            pDataset1 = DirectCast(pWorkspace1, IDataset)
            pDataset2 = DirectCast(pWorkspace2, IDataset)

            pWorkspaceName1 = DirectCast(pDataset1.FullName, IWorkspaceName)
            pWorkspaceName2 = DirectCast(pDataset2.FullName, IWorkspaceName)

            ' Both the workspace factory ProgID and the path must match, so the same data reached
            ' through different factories counts as unequal.
            bIsEqual = pWorkspaceName1.WorkspaceFactoryProgID.Equals(pWorkspaceName2.WorkspaceFactoryProgID) AndAlso
                pWorkspace1.PathName.Equals(pWorkspace2.PathName)
        Catch ex As Exception
            bIsEqual = False
        End Try

        Return bIsEqual
    End Function
End Class
