' Lets the user pick a flowline feature class, then builds, rebuilds or removes a geometric
' network in its workspace through NHDNetworkClass. Picking a class stores its workspace and name
' and sets the _bHasNetwork flag by counting the networks in the workspace's "Hydrography" feature
' dataset. The build and remove handlers read and update that flag, so its value decides which
' actions are offered. Each action disables the controls while it runs, writes start, end and
' errors through SessionHandler to the log created in the Load handler, and reports the outcome in
' a message box.
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports System.Reflection
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.NHDNetwork

Public Class frmBuildNetwork

#Region "Class Level Declarations"

    ''' <summary>
    ''' Workspace of the picked class; Nothing until a class is picked or after a failed network
    ''' count, and both action handlers refuse to run while it is Nothing.
    ''' </summary>
    Private m_pFlowlineFWorkspace As IFeatureWorkspace
    Private m_sFlowlineFCName As String
    ''' <summary>
    ''' Tracks whether the workspace has a network; set by the picker and changed by the build and
    ''' remove handlers instead of being queried again.
    ''' </summary>
    Private _bHasNetwork As Boolean = False
    ''' <summary>
    ''' Assigned in the Load handler, so any handler that logs depends on Load having run first.
    ''' </summary>
    Private Property Log As log4net.ILog

#End Region

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

     Private Sub btnAddFC_Click(sender As Object, e As EventArgs) Handles btnAddFC.Click

         ' The dialog allows one selection, so only the first enumerated object is read below.
         Dim pGxDlg As IGxDialog = New GxDialog
         Dim pGxObjectFilter As IGxObjectFilter = New GxFilterFeatureClasses

         pGxDlg.ObjectFilter = pGxObjectFilter
         pGxDlg.AllowMultiSelect = False
         pGxDlg.Title = "Select a Flowline FeatureClass"

         Dim pEnumGxObj As IEnumGxObject = Nothing
         ' Proceeds only if the user confirmed the dialog; on cancel the earlier selection and
         ' flag stay as they were.
         If pGxDlg.DoModalOpen(0, pEnumGxObj) Then
             pEnumGxObj.Reset()
             Dim pGxObj As IGxObject = pEnumGxObj.Next
             Dim pGXDataset As IGxDataset

             If pGxObj Is Nothing Then Exit Sub
             If TypeOf pGxObj Is IGxDataset Then
                 pGXDataset = pGxObj
                 m_pFlowlineFWorkspace = pGXDataset.Dataset.Workspace
                 m_sFlowlineFCName = pGXDataset.DatasetName.Name
                 txtFlowlineFC.Text = pGxObj.FullName
                 ' The check looks in the feature dataset named "Hydrography" in the picked
                 ' class's workspace, not in the picked class itself. Any failure there is logged
                 ' and clears the selection.
                 Try
                     If getNetworkCount("Hydrography") > 0 Then
                         _bHasNetwork = True
                     Else
                         _bHasNetwork = False
                     End If
                 Catch ex As ApplicationException
                     ' getNetworkCount turns every failure into an ApplicationException, so this
                     ' catch sees all of them.
                     SessionHandler.Log("Network Count Error", LogLevel.ERROR, Log, ex)
                     m_pFlowlineFWorkspace = Nothing
                     m_sFlowlineFCName = Nothing
                     txtFlowlineFC.Text = ""
                     _bHasNetwork = False
                     MsgBox("Unable to get Network count.  See log files for details", MsgBoxStyle.Exclamation)
                 End Try
             End If
         End If

    End Sub

    Private Sub btnBuildNetwork_Click(sender As Object, e As EventArgs) Handles btnBuildNetwork.Click

        Dim sErrLocation = ""
        Try
            EnableControls(False)
            If m_pFlowlineFWorkspace IsNot Nothing Then
                Dim nhdNetwork As New NHDNetworkClass

                SessionHandler.LogInfo(String.Format("--Start: Form Processing Build Network {0}", Application.ProductVersion), Log)

                If _bHasNetwork = True Then
                    ' DefaultButton2 makes No the default answer, so pressing Enter keeps the
                    ' existing network.
                    Dim iMsgBoxStyle As Integer = MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2

                    ' Any answer other than Yes leaves the flag True, which leads to the "Must
                    ' Remove" branch below.
                    Select Case MsgBox("A network exists, do you wish to Remove it? ", iMsgBoxStyle)
                        Case vbYes
                            nhdNetwork.RemoveNetwork(m_pFlowlineFWorkspace)
                            MsgBox("Remove Network completed successfully! ")
                            _bHasNetwork = False
                    End Select
                End If

                If _bHasNetwork = False Then
                    ' Builds on the class named "NHDFlowline", not on the picked name held in
                    ' m_sFlowlineFCName.
                    nhdNetwork.BuildNetwork(m_pFlowlineFWorkspace, "NHDFlowline")
                    ' The flag is set before SetFlowDirection runs, so it stays True even if that
                    ' step throws.
                    _bHasNetwork = True
                    nhdNetwork.SetFlowDirection(m_pFlowlineFWorkspace, "NHDFlowline")
                    SessionHandler.LogInfo("Build Network completed successfully", Log)
                    MsgBox("NetworkBuilder completed successfully!")
                Else
                    SessionHandler.LogInfo("Must Remove Network before Building Network.", Log)
                    MsgBox("Must Remove Network before Building Network.")
                End If
            Else
                MsgBox("Please enter a valid Flowline feature class")
            End If
            ' Re-enabling happens here and again in the catch, so the controls come back on
            ' success and on any exception.
            EnableControls(True)

        Catch ex As Exception
            SessionHandler.Log("Build Flow Error", LogLevel.ERROR, Log, ex)
            MsgBox(String.Format("Build (Remove) Network FAILED!  See log files for details ({0})", sErrLocation), MsgBoxStyle.Exclamation)
            EnableControls(True)
        Finally
            ' Runs after success and after failure, so every start entry gets a matching end
            ' entry.
            SessionHandler.LogInfo(String.Format("--End: Form Processing Build Network {0}", Application.ProductVersion), Log)
        End Try

    End Sub

    Private Sub btnRemoveNetwork_Click(sender As Object, e As EventArgs) Handles btnRemoveNetwork.Click

        Try
            EnableControls(False)
            If m_pFlowlineFWorkspace IsNot Nothing Then

                SessionHandler.LogInfo(String.Format("--Start: Form Processing Remove Network {0}", Application.ProductVersion), Log)

                ' Relies on the cached flag; if no class has been picked and counted, nothing is
                ' removed.
                If _bHasNetwork = True Then
                    Dim nhdNetwork As New NHDNetworkClass
                    nhdNetwork.RemoveNetwork(m_pFlowlineFWorkspace)
                    MsgBox("Remove Network completed successfully! ")
                    _bHasNetwork = False
                Else
                    MsgBox("There is no network to remove.")
                End If
            Else
                MsgBox("Please enter a valid Flowline feature class")
            End If
            EnableControls(True)
        Catch ex As Exception
            SessionHandler.Log("Remove Network Error", LogLevel.ERROR, Log, ex)
            MsgBox("Remove Network FAILED!  See log files for details", MsgBoxStyle.Exclamation)
            EnableControls(True)
        End Try

    End Sub

#Region "Private Members"

    ''' <summary>
    ''' Opens the named feature dataset as a network collection and counts the indexes that return a
    ''' geometric network. Any failure, including a missing dataset, becomes an ApplicationException
    ''' for the caller.
    ''' </summary>
    Private Function getNetworkCount(ByVal sDatasetName As String) As Integer
        Dim pNetworkCollection As INetworkCollection
        Dim iCnt As Integer = 0
        Try

            pNetworkCollection = TryCast(m_pFlowlineFWorkspace.OpenFeatureDataset(sDatasetName), INetworkCollection)
            If pNetworkCollection IsNot Nothing Then
                ' When the count is zero, this loop still visits index 0. IsNetworkDataset
                ' swallows any error there and then reports False.
                If pNetworkCollection.GeometricNetworkCount = 0 Then
                    For j = 0 To pNetworkCollection.GeometricNetworkCount
                        If IsNetworkDataset(pNetworkCollection, j) = True Then
                            iCnt += 1
                        End If
                    Next j
                Else
                    For j = 0 To pNetworkCollection.GeometricNetworkCount - 1
                        If IsNetworkDataset(pNetworkCollection, j) = True Then
                            iCnt += 1
                        End If
                    Next j
                End If
            End If
        Catch
            Throw New ApplicationException("Unable to get Network count.")
        End Try

        Return iCnt

    End Function

    ''' <summary>
    ''' Reports True only when the lookup at the given index gives a non-Nothing network; exceptions
    ''' from the lookup are treated the same as a missing network.
    ''' </summary>
    Private Function IsNetworkDataset(ByVal pNetworkCollection As INetworkCollection, ByVal iIndex As Integer) As Boolean

        Dim pGeomNetwork As IGeometricNetwork = Nothing
        Dim bRslt As Boolean = False

        Try
            pGeomNetwork = pNetworkCollection.GeometricNetwork(iIndex)
        Catch
        End Try

        If Not pGeomNetwork Is Nothing Then
            bRslt = True
        End If

        Return bRslt

    End Function

    Private Sub frmBuildNetwork_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        btnAddFC.Image = ResourceLoader.LoadBitmap("OpenFolder.png")
        btnShowHelp.Image = ResourceLoader.LoadBitmap("Help3.png")

        ' The name embeds month, day and four-digit year, so all runs on the same day share one
        ' log file.
        Dim sLogFile = String.Format("BuildNetwork_{0}.log", Format(Now, "MMddyyyy"))
        ' Uses the declaring type, frmBuildNetwork, as the logger's type.
        Dim pType As System.Type = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType
        Me.Log = SessionHandler.GetLogger(pType, log4net.Core.Level.All, sLogFile)
    End Sub

    ''' <summary>
    ''' Disables the group box and both action buttons together, so no second action can start while
    ''' one is running.
    ''' </summary>
    Private Sub EnableControls(ByVal bEnable As Boolean)
        If bEnable = True Then
            GroupBox1.Enabled = True
            btnBuildNetwork.Enabled = True
            btnRemoveNetwork.Enabled = True
        Else
            GroupBox1.Enabled = False
            btnBuildNetwork.Enabled = False
            btnRemoveNetwork.Enabled = False
        End If
    End Sub

#End Region

    Private Sub btnShowHelp_Click(sender As Object, e As EventArgs) Handles btnShowHelp.Click
        Dim sApplicationName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        ' Opens the network builder help topic for this form, using the executing assembly's name
        ' as the application name.
        WebHelp.ShowHelp(Me, WebHelp.enhdUtility_HelpTopic.NetwokManipulation_NetworkBuilder, False, sApplicationName, Nothing)
    End Sub

End Class
