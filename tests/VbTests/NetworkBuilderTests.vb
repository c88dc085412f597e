Imports System.Reflection
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports VELVATEC.EVVALIN.NHDUtilities.NetworkBuilder
Imports VELVATEC.EVVALIN.NHDUtilities.NHDNetwork
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

''' <summary>
''' Tests that drive the frmBuildNetwork form through its buttons against fresh geodatabases,
''' reading back the message boxes it raises and the geometric networks it leaves in the Hydrography
''' feature dataset.
''' </summary>
Public Class NetworkBuilderTests

    ''' <summary>
    ''' Expected message texts, compared exactly: Removed and Exists keep their trailing space
    ''' because the assertions match the boxes' full text.
    ''' </summary>
    Private Const Built As String = "NetworkBuilder completed successfully!"
    Private Const Removed As String = "Remove Network completed successfully! "
    Private Const Exists As String = "A network exists, do you wish to Remove it? "

    Public Sub New()
        ' Every test instance points NHD_LOAD_LOGS at a new folder, so logs written during a build
        ' or removal never mix between tests.
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", NewFolder())
    End Sub

    ''' <summary>The form the start opens, with sClass of the geodatabase picked through the catalog dialog (none when Nothing).</summary>
    Private Shared Function Opened(pWs As IWorkspace, Optional sClass As String = "Hydrography/NHDFlowline") As frmBuildNetwork
        ' The form is shown before picking, since btnAddFC opens the catalog dialog from the form
        ' itself.
        Dim pForm As New frmBuildNetwork
        pForm.Show()
        If pWs IsNot Nothing Then
            ' Answering is given two actions: the handler that fills the catalog dialog, and the
            ' action that opens it by pressing btnAddFC. The assertion requires it to report True.
            Assert.True(Answering(Of GxDialog)(Sub(f)
                                                    ' Path is the workspace path, then the feature
                                                    ' dataset, then the class, for example
                                                    ' "<gdb>/Hydrography/NHDFlowline". Passing a
                                                    ' different sClass picks another class of the same
                                                    ' dataset.
                                                    f.Controls.Find("txtPaths", True)(0).Text = pWs.PathName & "/" & sClass
                                                    DirectCast(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                End Sub, Sub() Press(pForm, "btnAddFC")))
        End If
        Return pForm
    End Function

    Private Shared Sub Press(pForm As Form, sButton As String)
        ' Find with True searches nested containers. Index 0 takes the first match and throws when
        ' no control has that name.
        DirectCast(pForm.Controls.Find(sButton, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>Presses the button answering its message boxes in turn (OK once pAnswers run out); returns their texts.</summary>
    Private Shared Function Boxes(pForm As Form, sButton As String, ParamArray pAnswers As DialogResult()) As List(Of String)
        ' pDone stops a box from being answered twice. A box can stay visible in OpenForms for a
        ' tick or more after its DialogResult is set.
        Dim pSeen As New List(Of String), pDone As New List(Of Form)
        Dim pTimer As New Timer With {.Interval = 100}
        AddHandler pTimer.Tick, Sub()
                                    ' Message boxes are matched by their type name,
                                    ' MessageBoxForm. ToList snapshots the open forms so answering
                                    ' one does not disturb the enumeration.
                                    For Each pBox In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm" AndAlso Not pDone.Contains(f)).ToList()
                                        pDone.Add(pBox)
                                        pSeen.Add(MessageText(pBox))
                                        ' Answers are handed out in the order the boxes appear.
                                        ' For example, with pAnswers {No}, the first box gets
                                        ' pAnswers(0) = No because Count 1 ≤ 1, and the second box
                                        ' gets OK because Count 2 > 1.
                                        pBox.DialogResult = If(pSeen.Count <= pAnswers.Length, pAnswers(pSeen.Count - 1), DialogResult.OK)
                                    Next
                                End Sub
        pTimer.Start()
        Try
            ' The click runs synchronously. Each modal box pumps messages, so the timer's ticks
            ' fire inside this call and close the boxes that would otherwise block it.
            Press(pForm, sButton)
        Finally
            ' Stopping in Finally keeps a failing click from leaving a live timer that would
            ' answer boxes raised by later tests.
            pTimer.Stop()
        End Try
        Return pSeen
    End Function

    Private Shared Function Networks(pWs As IWorkspace) As Integer
        ' Counts the geometric networks in Hydrography, which is how the tests see whether a build
        ' or removal took effect.
        Return DirectCast(DirectCast(pWs, IFeatureWorkspace).OpenFeatureDataset("Hydrography"), INetworkCollection).GeometricNetworkCount
    End Function

    ''' <summary>A geodatabase of two flowlines, A (its OID returned) flowing into B.</summary>
    Private Shared Function TwoLines(ByRef pWs As IWorkspace) As Integer
        ' Builds a new geodatabase holding two flowlines. B runs from (1,0) to (2,0) and A from
        ' (0,0) to (1,0), so A's end meets B's start at (1,0).
        pWs = NewGdb()
        NetworkTests.AddFlowline(pWs, "B", 460, 1, 1, 1, 0, 2, 0)
        ' A goes in through AddRow rather than AddFlowline because only AddRow returns the OID the
        ' caller needs.
        Return AddRow(pWs, "NHDFlowline", New Dictionary(Of String, Object) From {{"Permanent_Identifier", "A"}, {"FType", 460}, {"FlowDir", 1}, {"Enabled", 1}}, Line(0, 0, 1, 0))
    End Function

    <Fact>
    Public Sub Build_BuildsHydroNetworkWithFlow()
        Dim pWs As IWorkspace = Nothing
        Dim iA As Integer = TwoLines(pWs)
        Using pForm = Opened(pWs)
            ' A successful build raises exactly one box, the success message.
            Assert.Equal({Built}, Boxes(pForm, "btnBuildNetwork"))
        End Using
        Dim pA As IFeature = DirectCast(pWs, IFeatureWorkspace).OpenFeatureClass("NHDFlowline").GetFeature(iA)
        Dim pNet As IGeometricNetwork = DirectCast(pA, INetworkFeature).GeometricNetwork
        Assert.Equal("HydroNetwork", DirectCast(pNet, IDataset).Name)
        ' Flow set: downstream from A's end the directed star finds B.
        Dim iCount As Integer
        ' The True argument makes the star follow the flow direction just set, so only edges
        ' downstream of A's to-junction count.
        pNet.Network.CreateForwardStar(True, Nothing, Nothing, Nothing, Nothing).FindAdjacent(0, DirectCast(pA, IEdgeFeature).ToJunctionEID, iCount)
        Assert.Equal(1, iCount)
    End Sub

    ''' <summary>A network found when the class is picked: No keeps it and refuses the build; Yes removes it and builds anew.</summary>
    <Fact>
    Public Sub Build_WithNetwork_AsksToRemoveFirst()
        Dim pWs As IWorkspace = Nothing
        TwoLines(pWs)
        ' The network is built outside the form, so it already exists when the class is picked.
        Call New NHDNetworkClass().BuildNetwork(DirectCast(pWs, IFeatureWorkspace))
        Using pForm = Opened(pWs)
            ' Answering No to the removal question yields a refusal, and the network count stays
            ' 1.
            Assert.Equal({Exists, "Must Remove Network before Building Network."}, Boxes(pForm, "btnBuildNetwork", DialogResult.No))
            Assert.Equal(1, Networks(pWs))
            ' Answering Yes removes the old network and builds a new one. The count is therefore
            ' still 1, not 2.
            Assert.Equal({Exists, Removed, Built}, Boxes(pForm, "btnBuildNetwork", DialogResult.Yes))
            Assert.Equal(1, Networks(pWs))
        End Using
    End Sub

    <Fact>
    Public Sub Remove_DeletesNetworkThenSaysNone()
        Dim pWs As IWorkspace = Nothing
        TwoLines(pWs)
        Call New NHDNetworkClass().BuildNetwork(DirectCast(pWs, IFeatureWorkspace))
        Using pForm = Opened(pWs)
            Assert.Equal({Removed}, Boxes(pForm, "btnRemoveNetwork"))
            Assert.Equal(0, Networks(pWs))
            ' A second press finds nothing to remove and says so instead of failing.
            Assert.Equal({"There is no network to remove."}, Boxes(pForm, "btnRemoveNetwork"))
        End Using
    End Sub

    <Fact>
    Public Sub Help_OpensNetworkBuilderTopic()
        ' Passing Nothing skips the catalog dialog, since help needs no class.
        Using pForm = Opened(Nothing)
            Press(pForm, "btnShowHelp")
            ' Single throws unless exactly one help window is open. Closing it before the
            ' assertion keeps it from breaking that check in later tests.
            Dim pHelp As Form_WebHelp = Application.OpenForms.OfType(Of Form_WebHelp)().Single()
            pHelp.Close()
            Assert.Equal("NetwokManipulation_NetworkBuilder.htm", pHelp.HelpTopicPath)
        End Using
    End Sub

    <Fact>
    Public Sub NoClassPicked_AsksForOne()
        Using pForm = Opened(Nothing)
            ' With no class picked, both buttons stop before doing any work and show the same
            ' request.
            Assert.Equal({"Please enter a valid Flowline feature class"}, Boxes(pForm, "btnBuildNetwork"))
            Assert.Equal({"Please enter a valid Flowline feature class"}, Boxes(pForm, "btnRemoveNetwork"))
        End Using
    End Sub

    ''' <summary>Build always takes NHDFlowline: without it the build fails, says so and gives the buttons back.</summary>
    <Fact>
    Public Sub Build_WithoutNHDFlowline_FailsAndReenables()
        Dim pWs As IWorkspace = NewGdb()
        ' NHDFlowline is deleted, so NHDArea is the class picked. The build still looks for
        ' NHDFlowline and fails.
        DirectCast(DirectCast(pWs, IFeatureWorkspace).OpenFeatureClass("NHDFlowline"), IDataset).Delete()
        Using pForm = Opened(pWs, "Hydrography/NHDArea")
            Assert.StartsWith("Build (Remove) Network FAILED!", Boxes(pForm, "btnBuildNetwork").Single())
            ' After the failure the button is enabled again, so the user can retry.
            Assert.True(pForm.Controls.Find("btnBuildNetwork", True)(0).Enabled)
        End Using
        Assert.Equal(0, Networks(pWs))
    End Sub

End Class
