Imports System.Reflection
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.NetworkAnalysis
Imports VELVATEC.EVVALIN.NHDUtilities.BuildFlowTable
Imports VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.Classes
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports BuildFlowMy = VELVATEC.EVVALIN.NHDUtilities.BuildFlowTable.My.MyProject

''' <summary>Build Flow (005) behind its licence check (the stand-in refuses it): the dialog Main shows, then
''' Program.BuildFlow with the dialog's choices as Main passes them; the map service stand-in on a free port.</summary>
Public Class BuildFlowTests
    Implements IDisposable

    ''' <summary>
    ''' A new folder for this test's logs, passed to the code through NHD_LOAD_LOGS.
    ''' </summary>
    Private ReadOnly _sLogs As String = NewFolder()
    ''' <summary>
    ''' Text of each message box that Shown answered, in order; tests expect it empty or equal to a
    ''' given list.
    ''' </summary>
    Private ReadOnly _pSeen As New List(Of String)

    ''' <summary>
    ''' Each test starts with its own log folder, an empty command line and no open session, so
    ''' state from an earlier test does not carry over.
    ''' </summary>
    Public Sub New()
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", _sLogs)
        CommandLine()
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(Program)))
    End Sub

    ''' <summary>
    ''' Reverses the setup: hides the progress bar, closes the session, clears the command line and
    ''' restores the variable, which NoLogFolder_YesEnds clears.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ESRIProgressBar.HideProgressBar()
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(Program)))
        CommandLine()
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", _sLogs)
    End Sub

    ''' <summary>
    ''' Sets the non-public InternalCommandLine of the Build Flow application through reflection, so
    ''' Main's dialog sees sArgs as its arguments; calling it with no arguments gives an empty
    ''' collection.
    ''' </summary>
    Private Shared Sub CommandLine(ParamArray sArgs() As String)
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .SetValue(BuildFlowMy.Application, New ObjectModel.ReadOnlyCollection(Of String)(sArgs))
    End Sub

    ''' <summary>Main's dialog: pFill gets it on each showing (and its count); message boxes get eAnswer, their texts kept.
    ''' A dialog that should close itself is OKed by pFill (after iWait ms), so a fault fails the test instead of hanging it.</summary>
    Private Function Shown(pFill As Action(Of Dialog_BuildFlow, Integer), ByRef eResult As DialogResult, Optional eAnswer As DialogResult = DialogResult.OK, Optional iWait As Integer = 100) As Dialog_BuildFlow
        ' pDone keeps forms already handled, so each showing is handled once; iShown counts
        ' showings of the dialog.
        Dim pMain As New Dialog_BuildFlow, iShown As Integer, pDone As New HashSet(Of Form)
        Dim pTimer As New Timer With {.Interval = iWait}
        AddHandler pTimer.Tick, Sub()
                                    ' Dropping hidden forms lets a dialog that Main reopens be
                                    ' handled again as a new showing, so pFill gets i = 2.
                                    pDone.RemoveWhere(Function(f) Not f.Visible)
                                    Dim pForms = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                                    ' The dialog is visible during its Load, so it waits while a message box is up.
                                    Dim bBox As Boolean = pForms.Any(Function(f) f.GetType().Name = "MessageBoxForm")
                                    ' The dialog is skipped while a message box is up, so pFill
                                    ' runs only after the box has been answered.
                                    For Each pForm In pForms.Where(Function(f) Not pDone.Contains(f) AndAlso Not (bBox AndAlso TypeOf f Is Dialog_BuildFlow))
                                        pDone.Add(pForm)
                                        If TypeOf pForm Is Dialog_BuildFlow Then
                                            iShown += 1
                                            pFill(DirectCast(pForm, Dialog_BuildFlow), iShown)
                                        ElseIf pForm.GetType().Name = "MessageBoxForm" Then
                                            _pSeen.Add(MessageText(pForm))
                                            ' Setting DialogResult closes the modal box with
                                            ' eAnswer.
                                            pForm.DialogResult = eAnswer
                                        End If
                                    Next
                                End Sub
        ' The Windows Forms timer ticks on the UI thread inside the modal loop of pMain.Show, so
        ' the handler runs while Show blocks.
        pTimer.Start()
        Try
            eResult = pMain.Show(Nothing, "Build Flow")
        Finally
            ' Stopped in Finally so that a Show that throws does not leave the timer acting on
            ' later tests' forms.
            pTimer.Stop()
        End Try
        Return pMain
    End Function

    ''' <summary>The dialog with sPath chosen and OK, then Main's call.</summary>
    Private Function Built(sPath As String, Optional pFill As Action(Of Dialog_BuildFlow, Integer) = Nothing) As Boolean
        Dim eResult As DialogResult
        ' Each showing sets the path, lets the test adjust the dialog, then clicks OK. The click
        ' does nothing while OK is disabled, so UpdateFlows_Hu8 sets DialogResult itself on the
        ' first showing.
        Using pMain = Shown(Sub(f, i)
                                f.txtPGDBFile.Text = sPath
                                If pFill IsNot Nothing Then pFill(f, i)
                                f.btnOk.PerformClick()
                            End Sub, eResult)
            Assert.Equal(DialogResult.OK, eResult)
            ' Passes the dialog's choices the way Main does, with the dialog's handle wrapped as
            ' the owner window; the dialog is disposed only when Using ends.
            Return Program.BuildFlow(pMain.GDBPath, pMain.UpdateFlows_NHDPlus, pMain.UpdateFlows, pMain.AOIType, New Win32Window(pMain.Handle))
        End Using
    End Function

    Private Function LogText(sName As String) As String
        ' The session is closed first, ending the run's logging before the file is read.
        SessionHandler.CloseSession(log4net.LogManager.GetLogger(GetType(Program)))
        ' The file name joins BuildFlow_ and the geodatabase name, e.g. basin.gdb gives
        ' BuildFlow_basin.log.
        Return File.ReadAllText(IO.Path.Combine(_sLogs, "BuildFlow_" & sName & ".log"))
    End Function

    ''' <summary>
    ''' xy holds x,y pairs along the line. A negative iInNetwork leaves InNetwork unset, because
    ''' Basin adds that field only when iInNetwork &gt;= 0.
    ''' </summary>
    Private Shared Sub Flowline(pWs As IWorkspace, sId As String, iFType As Integer, iInNetwork As Integer, ParamArray xy As Double())
        Dim pValues As New Dictionary(Of String, Object) From {{"Permanent_Identifier", sId}, {"FType", iFType}, {"FlowDir", 1}, {"Enabled", 1}}
        If iInNetwork >= 0 Then pValues("InNetwork") = iInNetwork
        AddRow(pWs, "NHDFlowline", pValues, Line(xy))
    End Sub

    ''' <summary>HU8 01020003 (x, y 0..1): A starts at its edge and flows into B, which ends at the edge; island C1-C3;
    ''' P flows into Q (P outside the NHDPlus network when iInNetwork is 1).</summary>
    Private Shared Function Basin(sName As String, Optional iInNetwork As Integer = -1) As IWorkspace
        Dim pWs As IWorkspace = NewGdb("2.2", sName & ".gdb")
        If iInNetwork >= 0 Then DirectCast(pWs, IFeatureWorkspace).OpenTable("NHDFlowline").AddField(New FieldClass With {.Name = "InNetwork", .Type = esriFieldType.esriFieldTypeSmallInteger})
        Dim pSquare As IPointCollection = New PolygonClass
        ' The unit square, closed back at (0,0), is the HU8 boundary.
        For Each pXY In {({0, 0}), ({1, 0}), ({1, 1}), ({0, 1}), ({0, 0})}
            pSquare.AddPoint(New PointClass With {.X = pXY(0), .Y = pXY(1)})
        Next
        AddRow(pWs, "WBDHU8", New Dictionary(Of String, Object) From {{"HUC8", "01020003"}}, DirectCast(pSquare, IGeometry))
        ' A runs from (1,0.5) on the east edge to the centre; B runs from the centre down to
        ' (1,0.2) on the edge.
        Flowline(pWs, "A", 460, iInNetwork, 1, 0.5, 0.5, 0.5)
        Flowline(pWs, "B", 460, iInNetwork, 0.5, 0.5, 0.5, 0.2, 1, 0.2)
        Flowline(pWs, "C1", 566, iInNetwork, 0.1, 0.6, 0.3, 0.6)
        Flowline(pWs, "C2", 566, iInNetwork, 0.3, 0.6, 0.2, 0.8)
        Flowline(pWs, "C3", 566, iInNetwork, 0.2, 0.8, 0.1, 0.6)
        ' P gets iInNetwork - 1. With iInNetwork = 1, P gets 0 and every other line gets 1; with
        ' the default of -1, P gets -2 and stays unset.
        Flowline(pWs, "P", 460, iInNetwork - 1, 0.1, 0.1, 0.2, 0.1)
        Flowline(pWs, "Q", 460, iInNetwork, 0.2, 0.1, 0.3, 0.1)
        Return pWs
    End Function

    ''' <summary>Runs pAction with the map service stand-in answering from outside flowlines OUT1 (into A) and OUT2 (out of B).</summary>
    Private Shared Sub WithService(pAction As Action)
        ' OUT1 ends at (1,0.5), where A starts, and OUT2 starts at (1,0.2), where B ends; both lie
        ' outside the square.
        Dim pOutside As IWorkspace = NewGdb()
        Flowline(pOutside, "OUT1", 460, -1, 1.2, 0.5, 1, 0.5)
        Flowline(pOutside, "OUT2", 460, -1, 1, 0.2, 1.3, 0.2)
        Dim pService As Process = StartMapService(pOutside)
        Try
            pAction()
        Finally
            ' Done in Finally so the service process ends even when the action fails.
            pService.Kill()
            pService.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub BuildFlow_ReplacesOldNetwork_FillsNHDFlow_CutsCircularCoast()
        Dim pWs As IWorkspace = Basin("basin")
        ' A network named OldNetwork is loaded first so the test can check that it is replaced.
        NetworkTests.LoadFlowlineNetwork(pWs, "OldNetwork")
        Assert.True(Built(pWs.PathName))
        Dim pNets = DirectCast(DirectCast(pWs, IFeatureWorkspace).OpenFeatureDataset("Hydrography"), INetworkCollection)
        Assert.Equal("HydroNetwork", Assert.Single(Enumerable.Range(0, pNets.GeometricNetworkCount).Select(Function(i) DirectCast(pNets.GeometricNetwork(i), IDataset).Name)))
        ' Each row reads from>to:code, with 0 for no neighbour. The C1-C3 ring is cut into an
        ' entry at C2 and an exit at C1.
        Assert.Equal({"0>A:712", "0>C2:714", "0>P:712", "A>B:709", "B>0:713", "C1>0:714", "C2>C3:714", "C3>C1:714", "P>Q:709", "Q>0:713"}, NetworkTests.FlowRows(pWs))
        Assert.Contains("Build Flow: Completed", LogText("basin"))
        ' A successful build raises no message box.
        Assert.Empty(_pSeen)
    End Sub

    <Fact>
    Public Sub BuildFlow_WithoutNHDFlowline_FailsWithFatalLog()
        Dim pWs As IWorkspace = NewGdb("2.2", "bare.gdb")
        ' Without NHDFlowline the build fails: False is returned, the progress bar is hidden and a
        ' FATAL line is logged.
        DirectCast(DirectCast(pWs, IFeatureWorkspace).OpenFeatureClass("NHDFlowline"), IDataset).Delete()
        Assert.False(Built(pWs.PathName))
        Assert.False(ESRIProgressBar.Instance.Visible)
        Assert.Contains("[FATAL] (VELVATEC.EVVALIN.NHDUtilities.BuildFlowTable.Program) - Exception during Build Flow operation", LogText("bare"))
    End Sub

    <Fact>
    Public Sub BuildFlow_UpperCaseGdbExtension_OpensAsFileGdb()
        ' A .GDB extension in capitals is still taken as a file geodatabase.
        Assert.True(Built(NewGdb("2.2", "upper.GDB").PathName))
        Assert.Contains("Build Flow: Completed", LogText("upper"))
    End Sub

    ''' <summary>OK with Update Flows but no HU type (the OK button is off then) says so and reopens; HU8 then updates.</summary>
    <Fact>
    Public Sub UpdateFlows_Hu8_LinksOutsideFlowlines()
        Dim pWs As IWorkspace = Basin("hu8")
        ' First showing: Update is checked with no HU type, so setting DialogResult closes the
        ' dialog. Main then answers with the HU message and reopens it, and the second showing
        ' picks HU8.
        WithService(Sub() Assert.True(Built(pWs.PathName, Sub(f, i)
                                                              f.chkUpdate.Checked = True
                                                              If i = 1 Then f.DialogResult = DialogResult.OK Else f.rdoHU8.Checked = True
                                                          End Sub)))
        Assert.Equal({"Select a HU type."}, _pSeen)
        ' Unlike the plain build, 0>A and B>0 become OUT1>A and B>OUT2, taken from the service.
        Assert.Equal({"0>C2:714", "0>P:712", "A>B:709", "B>OUT2:709", "C1>0:714", "C2>C3:714", "C3>C1:714", "OUT1>A:709", "P>Q:709", "Q>0:713"}, NetworkTests.FlowRows(pWs))
    End Sub

    ''' <summary>NHDPlus checks Update Flows too: the outside links come in, then P (off the network) leaves Q a start.</summary>
    <Fact>
    Public Sub UpdateFlowsNHDPlus_RunsBothUpdates()
        Dim pWs As IWorkspace = Basin("plus", 1)
        WithService(Sub() Assert.True(Built(pWs.PathName, Sub(f, i)
                                                              f.chkNHDPlus.Checked = True
                                                              ' Checking NHDPlus also checks Update Flows.
                                                              Assert.True(f.chkUpdate.Checked)
                                                              f.rdoHU8.Checked = True
                                                          End Sub)))
        ' P's rows are gone, and Q now starts from 0.
        Assert.Equal({"0>C2:714", "0>Q:712", "A>B:709", "B>OUT2:709", "C1>0:714", "C2>C3:714", "C3>C1:714", "OUT1>A:709", "Q>0:713"}, NetworkTests.FlowRows(pWs))
    End Sub

    <Fact>
    Public Sub CommandLine_BuildsWithoutAsking()
        Dim pWs As IWorkspace = Basin("cmd")
        ' The geodatabase path is the only argument.
        CommandLine(pWs.PathName)
        Dim eResult As DialogResult
        ' With a path on the command line the dialog builds and closes itself. The long wait keeps
        ' pFill from OKing it first.
        Shown(Sub(f, i) f.DialogResult = DialogResult.OK, eResult, iWait:=10000).Dispose()
        ' Cancel is the result of the self-closing run.
        Assert.Equal(DialogResult.Cancel, eResult)
        Assert.Empty(_pSeen)
        Assert.Contains("0>C2:714", NetworkTests.FlowRows(pWs))
        Assert.Contains("Build Flow: Completed", LogText("cmd"))
    End Sub

    <Fact>
    Public Sub Help_OpensBuildFlowTopic()
        Dim sTopic As String = Nothing, eResult As DialogResult
        Shown(Sub(f, i)
                  f.btnShowHelp.PerformClick()
                  ' The help button opens exactly one Form_WebHelp, whose topic is read before it
                  ' is closed.
                  Dim pHelp As Form_WebHelp = Application.OpenForms.OfType(Of Form_WebHelp)().Single()
                  sTopic = pHelp.HelpTopicPath
                  pHelp.Close()
                  ' Cancel closes the dialog so that Show returns.
                  f.btnCancel.PerformClick()
              End Sub, eResult).Dispose()
        Assert.Equal("NetwokManipulation_BuildFlow.htm", sTopic)
    End Sub

    <Fact>
    Public Sub Validation_OkForFileGdbOnly_AndHuTypeWhenUpdating()
        Using f As New Dialog_BuildFlow
            f.Show()
            Assert.False(f.btnOk.Enabled)
            ' A folder that is not a file geodatabase leaves OK off.
            f.txtPGDBFile.Text = NewFolder()
            Assert.False(f.btnOk.Enabled)
            f.txtPGDBFile.Text = NewGdb().PathName
            Assert.True(f.btnOk.Enabled)
            ' NHDPlus forces Update, which needs an HU type before OK turns on.
            f.chkNHDPlus.Checked = True
            Assert.True(f.chkUpdate.Checked)
            Assert.False(f.btnOk.Enabled)
            f.rdoHU4.Checked = True
            Assert.True(f.btnOk.Enabled)
            ' Unchecking Update clears the HU choice, so checking it again turns OK off.
            f.chkUpdate.Checked = False
            Assert.False(f.rdoHU4.Checked)
            f.chkUpdate.Checked = True
            Assert.False(f.btnOk.Enabled)
            f.Close()
        End Using
    End Sub

    ''' <summary>Without NHD_LOAD_LOGS the dialog asks; Yes closes it as Cancel, which ends Main's loop.</summary>
    <Fact>
    Public Sub NoLogFolder_YesEnds()
        ' Dispose restores the variable afterwards.
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", Nothing)
        Dim eResult As DialogResult
        ' Message boxes are answered Yes; the dialog's own fill only OKs it.
        Shown(Sub(f, i) f.DialogResult = DialogResult.OK, eResult, DialogResult.Yes).Dispose()
        Assert.Equal(DialogResult.Cancel, eResult)
        Assert.StartsWith("The environment variable NHD_LOAD_LOGS is not assigned", Assert.Single(_pSeen))
    End Sub

End Class
