Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.Classes
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.MISC
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

''' <summary>UpdateFlows (013) against the map service stand-in (stubs/MapService), started on a free port.</summary>
Public Class UpdateFlowsTests
    Implements IDisposable

    ''' <summary>
    ''' Started in the constructor and ended in Dispose, one service per test.
    ''' </summary>
    Private ReadOnly _pService As Process

    Public Sub New()
        ' A process-wide variable pointing at a new folder for every test.
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", NewFolder())
        ' Outside the unit (x 0..1): OUT1 flows into A's start, OUT2 leaves B's end.
        Dim pOutside As IWorkspace = NewGdb()
        NetworkTests.AddFlowline(pOutside, "OUT1", 460, 1, 1, 1.2, 0.5, 1, 0.5)
        NetworkTests.AddFlowline(pOutside, "OUT2", 460, 1, 1, 1, 0.2, 1.3, 0.2)
        ' The service answers requests from pOutside, so OUT1 and OUT2 are the only flowlines
        ' found beyond the unit.
        _pService = StartMapService(pOutside)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose runs twice in `ServiceDown_ConstructionFailsWithError`. On the second run
        ' HasExited is already True, so the process is not killed again and WaitForExit returns at
        ' once.
        If Not _pService.HasExited Then _pService.Kill()
        _pService.WaitForExit()
    End Sub

    ''' <summary>
    ''' Finds the named button anywhere in the form's control tree and clicks it.
    ''' </summary>
    Private Shared Sub Press(pForm As Form, sButton As String)
        DirectCast(pForm.Controls.Find(sButton, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>A geodatabase with WBDHU8 units 01020003 (x 0..1) and optionally 01020004 (x 1..2), lines A (start
    ''' placeholder at the edge), B (end placeholder at the edge) and coastline C linked to D.</summary>
    Private Shared Function LocalGdb(bTwoUnits As Boolean) As IWorkspace
        Dim pWs As IWorkspace = NewGdb()
        AddRow(pWs, "WBDHU8", New Dictionary(Of String, Object) From {{"HUC8", "01020003"}}, Square(0, 0, 1, 1))
        If bTwoUnits Then AddRow(pWs, "WBDHU8", New Dictionary(Of String, Object) From {{"HUC8", "01020004"}}, Square(1, 0, 2, 1))
        NetworkTests.AddFlowline(pWs, "A", 460, 1, 1, 1, 0.5, 0.5, 0.5)
        NetworkTests.AddFlowline(pWs, "B", 460, 1, 1, 0.5, 0.2, 1, 0.2)
        NetworkTests.AddFlowline(pWs, "C", 566, 1, 1, 0.2, 0.8, 0.3, 0.8)
        NetworkTests.AddFlowline(pWs, "D", 460, 1, 1, 0.3, 0.8, 0.4, 0.8)
        ' "0" stands in as the identifier at an open end: A has an open start, and B has an open
        ' end.
        For Each pFlow In {({"0", "A", "712"}), ({"B", "0", "713"}), ({"C", "D", "709"}), ({"A", "B", "709"})}
            AddRow(pWs, "NHDFlow", New Dictionary(Of String, Object) From {{"From_Permanent_Identifier", pFlow(0)}, {"To_Permanent_Identifier", pFlow(1)}, {"Direction", CInt(pFlow(2))}, {"DeltaLevel", 1}})
        Next
        Return pWs
    End Function

    ''' <summary>
    ''' Rows expected after updating unit 01020003. OUT1 now flows into A, B now flows into OUT2,
    ''' and the C to D row is replaced by an open start at D.
    ''' </summary>
    Private Shared ReadOnly Updated As String() = {"0>D:712", "A>B:709", "B>OUT2:709", "OUT1>A:709"}

    <Fact>
    Public Sub DoUpdateHuLevel_OneUnitTakenWithoutAsking()
        Dim pWs As IWorkspace = LocalGdb(False)
        ' With one WBDHU8 unit, no dialog should appear, so the close answer runs only if one
        ' does.
        Dim bAsked As Boolean = Answering(Of Dialog_SelectHU)(Sub(f) f.Close(), Sub() Call New FlowUpdater(DirectCast(pWs, IFeatureWorkspace)).DoUpdate(Enums.enhd_WbdAoi.HU8))
        Assert.False(bAsked)
        Assert.Equal(Updated, NetworkTests.FlowRows(pWs))
    End Sub

    <Fact>
    Public Sub DoUpdateHuLevel_SeveralUnitsAsk_CancelEndsWithError()
        Dim pWs As IWorkspace = LocalGdb(True)
        Dim pUpdater As New FlowUpdater(DirectCast(pWs, IFeatureWorkspace))
        Dim pEx As ApplicationException = Nothing
        ' Cancel makes DoUpdate throw. Answering must still report that the dialog was seen.
        Assert.True(Answering(Of Dialog_SelectHU)(Sub(f) Press(f, "btnCancel"),
                                                   Sub() pEx = Assert.Throws(Of ApplicationException)(Sub() pUpdater.DoUpdate(Enums.enhd_WbdAoi.HU8))))
        Assert.Equal("Error Updating In/Out flows using target HU 'HU8'.", pEx.Message)
        ' Cancelling surfaces as an ArgumentNullException wrapped in the update error.
        Assert.IsType(Of ArgumentNullException)(pEx.InnerException)

        Assert.True(Answering(Of Dialog_SelectHU)(Sub(f)
                                                       ' Picks the first unit listed, then confirms.
                                                       DirectCast(f.Controls.Find("cboSelectedHu", True)(0), ComboBox).SelectedIndex = 0
                                                       Press(f, "btnOk")
                                                   End Sub, Sub() pUpdater.DoUpdate(Enums.enhd_WbdAoi.HU8, New Win32Window(IntPtr.Zero))))
        ' The same updater still works after the cancelled run and gives the same rows.
        Assert.Equal(Updated, NetworkTests.FlowRows(pWs))
    End Sub

    <Fact>
    Public Sub DoUpdateHuCode_LinksOutsideFlowlines()
        Dim pWs As IWorkspace = LocalGdb(True)
        ' Naming the unit by code updates without asking, even though two units exist.
        Call New FlowUpdater(DirectCast(pWs, IFeatureWorkspace)).DoUpdate("01020003")
        Assert.Equal(Updated, NetworkTests.FlowRows(pWs))
        Dim pFlow As ITable = DirectCast(pWs, IFeatureWorkspace).OpenTable("NHDFlow")
        Dim pFilter As New QueryFilter With {.WhereClause = "From_Permanent_Identifier = 'OUT1'"}
        ' The expected value is written as a Short so it compares equal to the boxed 16-bit value
        ' the row returns.
        Assert.Equal(1S, pFlow.Search(pFilter, False).NextRow().Value(pFlow.FindField("DeltaLevel")))
    End Sub

    <Fact>
    Public Sub AoiSelector_ReturnsChosenHu()
        ' The form is made here, and Answering finds it once GetAllocatorChoice shows it.
        Using pForm As New frmAOISelector
            Dim eChoice As Enums.enhd_WbdAoi
            Answering(Of frmAOISelector)(Sub(f)
                                             DirectCast(f.Controls.Find("rdoHU6", True)(0), RadioButton).Checked = True
                                             Press(f, "btnOK")
                                         End Sub, Sub() eChoice = pForm.GetAllocatorChoice())
            Assert.Equal(Enums.enhd_WbdAoi.HU6, eChoice)
        End Using
    End Sub

    <Fact>
    Public Sub ServiceDown_ConstructionFailsWithError()
        Dim pWs As IWorkspace = LocalGdb(False)
        ' Stops the service before the updater is built, so its first request to the service
        ' fails.
        Dispose()
        Dim pEx = Assert.Throws(Of ApplicationException)(Function() New FlowUpdater(DirectCast(pWs, IFeatureWorkspace)))
        Assert.Equal("Error initializing Update In/Out flows process.", pEx.Message)
        Assert.Equal("NHD Map Service Initialization Error", pEx.InnerException.Message)
        ' Three levels of nesting: the initialization error wraps the service error, which wraps
        ' the failed request.
        Assert.StartsWith("Web Exception on 'get map server info' request", pEx.InnerException.InnerException.Message)
    End Sub

End Class
