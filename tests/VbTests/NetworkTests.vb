Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.NetworkAnalysis
Imports VELVATEC.EVVALIN.NHDUtilities.NHDNetwork

''' <summary>
''' Tests NHDNetworkClass directly: removing older networks, building HydroNetwork, setting flow
''' direction and filling NHDFlow, checked as sorted text rows.
''' </summary>
Public Class NetworkTests

    Public Sub New()
        ' A fresh log folder per test instance keeps each test's network logs apart.
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", NewFolder())
    End Sub

    ''' <summary>
    ''' Friend, so NetworkBuilderTests can reuse it. xy holds the line's coordinates in order, for
    ''' example 0, 0, 1, 0 for a line from (0,0) to (1,0).
    ''' </summary>
    Friend Shared Sub AddFlowline(pWs As IWorkspace, sPermId As String, iFType As Integer, iFlowDir As Integer, iEnabled As Integer, ParamArray xy As Double())
        AddRow(pWs, "NHDFlowline", New Dictionary(Of String, Object) From {{"Permanent_Identifier", sPermId}, {"FType", iFType}, {"FlowDir", iFlowDir}, {"Enabled", iEnabled}}, Line(xy))
    End Sub

    ''' <summary>NHDFlow rows as "from>to:direction", sorted.</summary>
    Friend Shared Function FlowRows(pWs As IWorkspace) As String()
        Dim pTable As ITable = DirectCast(pWs, IFeatureWorkspace).OpenTable("NHDFlow")
        Dim pList As New List(Of String)
        ' A non-recycling cursor, so each row read stays distinct.
        Dim pCursor As ICursor = pTable.Search(Nothing, False)
        Dim pRow As IRow = pCursor.NextRow()
        While pRow IsNot Nothing
            pList.Add(String.Format("{0}>{1}:{2}", pRow.Value(pTable.FindField("From_Permanent_Identifier")), pRow.Value(pTable.FindField("To_Permanent_Identifier")), pRow.Value(pTable.FindField("Direction"))))
            pRow = pCursor.NextRow()
        End While
        ' Ordinal sorting makes the order independent of culture. Digits sort before upper-case
        ' letters, so rows starting "0>" come first, as the expected arrays list them.
        pList.Sort(StringComparer.Ordinal)
        Return pList.ToArray()
    End Function

    Private Shared Function Networks(pWs As IWorkspace) As INetworkCollection
        Return DirectCast(DirectCast(pWs, IFeatureWorkspace).OpenFeatureDataset("Hydrography"), INetworkCollection)
    End Function

    Private Shared Function NetworkNames(pWs As IWorkspace) As String()
        ' Maps every index up to GeometricNetworkCount to that network's dataset name. The feature
        ' dataset is reopened through Networks for each lookup.
        Return Enumerable.Range(0, Networks(pWs).GeometricNetworkCount).Select(Function(i) DirectCast(Networks(pWs).GeometricNetwork(i), IDataset).Name).ToArray()
    End Function

    ''' <summary>Loads a network of NHDFlowline under another name, as an older build would have left it.</summary>
    Friend Shared Sub LoadFlowlineNetwork(pWs As IWorkspace, sName As String)
        ' The loader puts a network named sName into the Hydrography feature dataset.
        Dim pLoader As INetworkLoader2 = New NetworkLoaderClass With {.NetworkName = sName, .FeatureDatasetName = DirectCast(DirectCast(pWs, IFeatureWorkspace).OpenFeatureDataset("Hydrography").FullName, IDatasetName)}
        pLoader.AddFeatureClass("NHDFlowline", esriFeatureType.esriFTSimpleEdge, Nothing, False)
        ' The loaded network holds NHDFlowline as simple edges, so the class already belongs to a
        ' network before NHDNetworkClass runs.
        pLoader.LoadNetwork()
    End Sub

    ''' <summary>Build Flow's network steps, as 005 joins them: links, starts, ends and coastline rows.</summary>
    <Fact>
    Public Sub BuildFlowSteps_FillNHDFlow()
        Dim pWs As IWorkspace = NewGdb()
        Dim pFws As IFeatureWorkspace = DirectCast(pWs, IFeatureWorkspace)
        ' A (0,0)-(1,0) flows into B (1,0)-(2,0), which flows into C (2,0)-(3,0), then D
        ' (3,0)-(4,0). C and D have FType 566.
        AddFlowline(pWs, "A", 460, 1, 1, 0, 0, 1, 0)
        AddFlowline(pWs, "B", 460, 1, 1, 1, 0, 2, 0)
        AddFlowline(pWs, "C", 566, 1, 1, 2, 0, 3, 0)
        AddFlowline(pWs, "D", 566, 1, 1, 3, 0, 4, 0)
        ' E ends at the A/B junction and has FlowDir 0. F leaves the B/C junction and is disabled.
        ' G lies apart at (5,5)-(6,5) with FlowDir 0 and is disabled.
        AddFlowline(pWs, "E", 460, 0, 1, 1, 1, 1, 0)
        AddFlowline(pWs, "F", 460, 1, 0, 2, 0, 2, 1)
        AddFlowline(pWs, "G", 460, 0, 0, 5, 5, 6, 5)
        ' OldNetwork must be cleared away for HydroNetwork to be the only network left.
        LoadFlowlineNetwork(pWs, "OldNetwork")

        Dim pHyd As New NHDNetworkClass
        ' BuildNetwork runs only when the removal returns True. No box is answered here, and the
        ' name check below shows OldNetwork gone and HydroNetwork built.
        If pHyd.RemoveHydrographyGeometricNetworks(pFws, "NHDFlowline") Then pHyd.BuildNetwork(pFws, "NHDFlowline")
        pHyd.SetFlowDirection(pFws, "NHDFlowline")
        ' SetFlowDirection runs before PopulateFlowTable, which reads the links from the directed
        ' network.
        pHyd.PopulateFlowTable(pFws, "NHDFlowline")

        Assert.Equal({"HydroNetwork"}, NetworkNames(pWs))
        ' E and G (FlowDir 0) are never linked; F (disabled) is not reached from B, so it starts a path.
        Assert.Equal({"0>A:712", "0>F:712", "A>B:709", "B>C:714", "C>D:714", "D>0:714", "F>0:713"}, FlowRows(pWs))
        ' Setting the flow direction enables G, disabled with FlowDir 0.
        Dim pFlowlines As IFeatureClass = pFws.OpenFeatureClass("NHDFlowline")
        ' OID 7 is G, the seventh line added.
        Assert.Equal(1, CInt(pFlowlines.GetFeature(7).Value(pFlowlines.FindField("Enabled"))))
    End Sub

    ''' <summary>A valid HydroNetwork is kept only when the user answers Yes; No removes it for a rebuild.</summary>
    <Fact>
    Public Sub RemoveHydrographyGeometricNetworks_AsksBeforeRemovingValidHydroNetwork()
        Dim pWs As IWorkspace = NewGdb()
        Dim pFws As IFeatureWorkspace = DirectCast(pWs, IFeatureWorkspace)
        AddFlowline(pWs, "A", 460, 1, 1, 0, 0, 1, 0)
        Dim pHyd As New NHDNetworkClass
        ' Builds a HydroNetwork first, so the removal below has a valid one to ask about.
        pHyd.BuildNetwork(pFws)
        ' bBuild starts True, so the False read after the first call can only come from the
        ' method's return value.
        Dim bBuild As Boolean = True
        ' Answering(Of Form) answers whatever form the call shows, here with Yes.
        Assert.True(Answering(Of Form)(Sub(f) f.DialogResult = DialogResult.Yes, Sub() bBuild = pHyd.RemoveHydrographyGeometricNetworks(pFws, "NHDFlowline")))
        Assert.False(bBuild)
        Assert.Equal({"HydroNetwork"}, NetworkNames(pWs))
        ' The second call answers No. The network is removed and True is returned so a rebuild can
        ' follow.
        Assert.True(Answering(Of Form)(Sub(f) f.DialogResult = DialogResult.No, Sub() bBuild = pHyd.RemoveHydrographyGeometricNetworks(pFws, "NHDFlowline")))
        Assert.True(bBuild)
        Assert.Empty(NetworkNames(pWs))
    End Sub

    ''' <summary>Links follow flow out of an edge's to-junction only: lines drawn head to head are not
    ''' linked, and coastline (566) does not link into other lines.</summary>
    <Fact>
    Public Sub PopulateFlowTable_LinksOnlyDownstreamAndNotOutOfCoastline()
        Dim pWs As IWorkspace = NewGdb()
        Dim pFws As IFeatureWorkspace = DirectCast(pWs, IFeatureWorkspace)
        ' H1 (10,0)-(11,0) and H2 (12,0)-(11,0) both end at (11,0), so neither's to-junction is
        ' the other's from-end.
        AddFlowline(pWs, "H1", 460, 1, 1, 10, 0, 11, 0)
        AddFlowline(pWs, "H2", 460, 1, 1, 12, 0, 11, 0)
        ' K (20,0)-(21,0) has FType 566 and ends where R (21,0)-(22,0) starts. No K>R row is
        ' expected.
        AddFlowline(pWs, "K", 566, 1, 1, 20, 0, 21, 0)
        AddFlowline(pWs, "R", 460, 1, 1, 21, 0, 22, 0)
        Dim pHyd As New NHDNetworkClass
        pHyd.BuildNetwork(pFws)
        pHyd.SetFlowDirection(pFws)
        pHyd.PopulateFlowTable(pFws)
        ' With no links, every line gets one row into it and one row out of it. K's rows carry
        ' 714, like the C and D rows in BuildFlowSteps_FillNHDFlow.
        Assert.Equal({"0>H1:712", "0>H2:712", "0>K:714", "0>R:712", "H1>0:713", "H2>0:713", "K>0:714", "R>0:713"}, FlowRows(pWs))
    End Sub

End Class
