Imports ESRI.ArcGIS.Geodatabase
Imports VELVATEC.EVVALIN.NHDUtilities.BuildFlowCoastlineEnhancement

Public Class CoastlineTests

    Public Sub New()
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", NewFolder())
    End Sub

    Private Shared Sub AddFlow(pWs As IWorkspace, sFrom As String, sTo As String, iDirection As Integer)
        AddRow(pWs, "NHDFlow", New Dictionary(Of String, Object) From {{"From_Permanent_Identifier", sFrom}, {"To_Permanent_Identifier", sTo}, {"Direction", iDirection}})
    End Sub

    ''' <summary>An island: coastline C1 → C2 → C3 → C1 around (0,0), (1,0), (0.5,1); river Xn ends where Cn starts.</summary>
    Private Shared Function NewIsland(ParamArray sRivers As String()) As IWorkspace
        Dim pWs As IWorkspace = NewGdb()
        NetworkTests.AddFlowline(pWs, "C1", 566, 1, 1, 0, 0, 1, 0)
        NetworkTests.AddFlowline(pWs, "C2", 566, 1, 1, 1, 0, 0.5, 1)
        NetworkTests.AddFlowline(pWs, "C3", 566, 1, 1, 0.5, 1, 0, 0)
        NetworkTests.AddFlowline(pWs, "X1", 460, 1, 1, -1, -1, 0, 0)
        NetworkTests.AddFlowline(pWs, "X2", 460, 1, 1, 2, -1, 1, 0)
        NetworkTests.AddFlowline(pWs, "X3", 460, 1, 1, 0.5, 2, 0.5, 1)
        AddFlow(pWs, "C1", "C2", 714)
        AddFlow(pWs, "C2", "C3", 714)
        AddFlow(pWs, "C3", "C1", 714)
        For Each sRiver In sRivers
            AddFlow(pWs, sRiver, "C" & sRiver.Substring(1), 714)
        Next
        Return pWs
    End Function

    Private Shared Sub Enhance(pWs As IWorkspace)
        Dim pCoastline As New BuildFlow_CoastlineEnhancement(pWs.PathName, "NHDFlowline", "NHDFlow", 566, 714, "")
        pCoastline.ProcessCoastLineEnhancement()
    End Sub

    ''' <summary>Rivers join every coastline node, so the path is cut at its walk start (C2 → C3); the
    ''' river at the cut becomes an end.</summary>
    <Fact>
    Public Sub ProcessCoastLineEnhancement_CutsCircularCoastAndEndsIslandAttachment()
        Dim pWs As IWorkspace = NewIsland("X1", "X2", "X3")
        Enhance(pWs)
        Assert.Equal({"0>C3:714", "C1>C2:714", "C2>0:714", "C3>C1:714", "X1>C1:714", "X2>C2:714", "X3>0:713"}, NetworkTests.FlowRows(pWs))
    End Sub

    ''' <summary>A circular path is cut at its first node with a single inflow (C2); an open coastline
    ''' path is left as it is.</summary>
    <Fact>
    Public Sub ProcessCoastLineEnhancement_CutsAtPseudoNodeAndLeavesOpenPath()
        Dim pWs As IWorkspace = NewIsland("X3")
        NetworkTests.AddFlowline(pWs, "D1", 566, 1, 1, 10, 0, 11, 0)
        NetworkTests.AddFlowline(pWs, "D2", 566, 1, 1, 11, 0, 12, 0)
        AddFlow(pWs, "D1", "D2", 714)
        Enhance(pWs)
        Assert.Equal({"0>C2:714", "C1>0:714", "C2>C3:714", "C3>C1:714", "D1>D2:714", "X3>C3:714"}, NetworkTests.FlowRows(pWs))
    End Sub

End Class
