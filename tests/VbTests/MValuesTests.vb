Imports System.Reflection
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.NetworkAnalysis
Imports VELVATEC.EVVALIN.NHDUtilities.MValuesUtility
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

''' <summary>
''' Drives Form_MValues through its buttons and checks the message boxes, the geodatabase and the
''' log file it leaves behind; each test instance points NHD_LOAD_LOGS at a fresh folder.
''' </summary>
Public Class MValuesTests

    Private ReadOnly _sLogs As String = NewFolder()

    Public Sub New()
        ' Set before any form is created, so the log path the form shows after picking a class
        ' lies in this folder.
        Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", _sLogs)
    End Sub

    ''' <summary>Clicks the form's button while a timer gives the catalog dialog sPath and answers message boxes; returns their texts.</summary>
    Private Shared Function Click(pForm As Form, sButton As String, Optional sPath As String = Nothing) As List(Of String)
        Dim pSeen As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it still fires while PerformClick is
        ' blocked inside a modal dialog's message loop; that is how the dialogs get answered.
        Dim pTimer As New Timer With {.Interval = 100}
        AddHandler pTimer.Tick, Sub()
                                    ' The open forms are copied with ToList before the loop,
                                    ' because answering a box closes it and changes OpenForms.
                                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                                        If TypeOf f Is GxDialog Then
                                            f.Controls.Find("txtPaths", True)(0).Text = sPath
                                            DirectCast(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                        ElseIf f.GetType().Name = "MessageBoxForm" Then
                                            pSeen.Add(MessageText(f))
                                            ' Setting DialogResult on a modal form closes it and
                                            ' lets the blocked click continue.
                                            f.DialogResult = DialogResult.OK
                                        End If
                                    Next
                                End Sub
        pTimer.Start()
        Try
            DirectCast(pForm.Controls.Find(sButton, True)(0), Button).PerformClick()
        Finally
            ' Stopped in Finally so a failing click does not leave the timer answering dialogs
            ' raised later.
            pTimer.Stop()
        End Try
        Return pSeen
    End Function

    ''' <summary>
    ''' Joins the M value of every vertex of the feature's shape with spaces, for example "100 25".
    ''' </summary>
    Private Shared Function Ms(pFc As IFeatureClass, iOid As Integer) As String
        Dim pPoints As IPointCollection = DirectCast(pFc.GetFeature(iOid).Shape, IPointCollection)
        Return String.Join(" ", Enumerable.Range(0, pPoints.PointCount).Select(Function(i) pPoints.Point(i).M))
    End Function

    ''' <summary>A flowline class picked in a geodatabase with a network: Run removes the network and measures the reach; the log box shows the new log.</summary>
    <Fact>
    Public Sub Run_RemovesTheNetworkAndSetsMValues()
        Dim pWs As IWorkspace = NewGdb()
        Dim pFws As IFeatureWorkspace = DirectCast(pWs, IFeatureWorkspace)
        Dim iUp As Integer = AddRow(pWs, "NHDFlowline", New Dictionary(Of String, Object) From {{"ReachCode", "01020304000001"}}, Line(0, 0, 3, 0))
        Dim iDown As Integer = AddRow(pWs, "NHDFlowline", New Dictionary(Of String, Object) From {{"ReachCode", "01020304000001"}}, Line(3, 0, 4, 0))
        NetworkTests.LoadFlowlineNetwork(pWs, "HydroNetwork")
        ' A new session: no log open yet.
        SessionHandler.CloseSession(log4net.LogManager.GetLogger("MValuesTests"))

        Using pForm As New Form_MValues
            pForm.Show()
            Click(pForm, "btnInputFlowlineFC", pWs.PathName & "/Hydrography/NHDFlowline")
            Dim sLog As String = pForm.Controls.Find("txtLogFile", True)(0).Text
            Assert.Equal(IO.Path.Combine(_sLogs, "nhd_mvalues.log"), sLog)

            Assert.Equal({"M-value calculations completed successfully."}, Click(pForm, "btnRun"))

            Assert.Equal(0, DirectCast(pFws.OpenFeatureDataset("Hydrography"), INetworkCollection).GeometricNetworkCount)
            Dim pFc As IFeatureClass = pFws.OpenFeatureClass("NHDFlowline")
            ' M runs from 100 at the upstream end to 0 downstream: 100 - 100·3/4 = 25 where the
            ' lines meet, so "100 25" and "25 0".
            Assert.Equal({"100 25", "25 0"}, {Ms(pFc, iUp), Ms(pFc, iDown)})
            ' Opened with FileShare.ReadWrite, so the read works even while the logger still holds
            ' the file open for writing.
            Using pReader As New StreamReader(New FileStream(sLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Dim sText As String = pReader.ReadToEnd()
                Assert.Contains("--Start: M-Values Calculation Process", sText)
                Assert.Contains("NHDFlowline: M values set on 1 reach(es).", sText)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Run_WithoutAClassAsksForIt()
        Using pForm As New Form_MValues
            pForm.Show()
            ' With no class picked, Run raises only this message box.
            Assert.Equal({"Missing required input parameters.  Please specify the input Flowline feature class."}, Click(pForm, "btnRun"))
        End Using
    End Sub

End Class
