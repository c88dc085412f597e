' Runs as an installer class during setup. After the base install step, it calls
' WebHelp.InitializeBrowserEmulation once for each tool name and once for ArcMap, in support of
' the web help control. Uninstall, rollback and commit only pass through to the base Installer.
' The registration runs on its own single-threaded apartment thread, and Install waits for that
' thread to finish.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' RunInstaller(True) lets installer tools such as InstallUtil find and run this class.
''' </summary>
<RunInstaller(True)>
Public Class InstallCode
    Inherits Installer
    
    Private components As IContainer
    ''' <summary>
    ''' Serializes DoUpdateWebControl on this instance, so overlapping calls never run the
    ''' registrations at the same time.
    ''' </summary>
    Private ReadOnly _pThisLock As New Object()

#Region "form override"
    ''' <summary>
    ''' Imports user32's GetActiveWindow, which returns the handle of the active window attached to
    ''' the calling thread.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetActiveWindow", CharSet:=CharSet.Ansi, ExactSpelling:=True,  SetLastError:=True)> _
    Public Shared Function GetActiveWindow() As IntPtr
       
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New Container()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overloads Overrides Sub Install(stateSaver As IDictionary)
        MyBase.Install(stateSaver)
        UpdateWebControlSettings()
    End Sub

    Public Overloads Overrides Sub Uninstall(savedState As IDictionary)
        MyBase.Uninstall(savedState)
    End Sub

    Public Overloads Overrides Sub Rollback(savedState As IDictionary)
        MyBase.Rollback(savedState)
    End Sub

    Public Overloads Overrides Sub [Commit](savedState As IDictionary)
        MyBase.[Commit](savedState)
    End Sub


    Private Sub UpdateWebControlSettings()
        ' The worker thread is set to STA before it starts, the apartment that Windows Forms UI
        ' such as MessageBox uses.
        Dim thread As New Thread(AddressOf DoUpdateWebControl)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ' Join blocks Install until every registration has finished or the error box has been
        ' closed.
        thread.Join()
    End Sub


    Private Sub DoUpdateWebControl()

        SyncLock _pThisLock
            Try
                WebHelp.InitializeBrowserEmulation("VELVATEC.EVVALIN.NHDUtilities.BuildFlowTable")
                WebHelp.InitializeBrowserEmulation("VELVATEC.EVVALIN.NHDUtilities.GDB2Shp")
                WebHelp.InitializeBrowserEmulation("VELVATEC.EVVALIN.NHDUtilities.NetworkBuilder")
                WebHelp.InitializeBrowserEmulation("VELVATEC.EVVALIN.NHDUtilities.MergeDatasets")
                WebHelp.InitializeBrowserEmulation("VELVATEC.EVVALIN.NHDUtilities.MValuesUtility")
                WebHelp.InitializeBrowserEmulation("VELVATEC.EVVALIN.NHDUtilities.Shp2GDB")
                WebHelp.InitializeBrowserEmulation("ArcMap")
            Catch ex As Exception
                MessageBox.Show("Unable to complete registry parameter update in support of the web help control." & _
                    String.Format( _
                        "{0}{1}{2}", _
                        Environment.NewLine, _
                        Environment.NewLine, _
                        ex.Message), _
                    "Error: registry initialization failure", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End SyncLock
    End Sub


End Class
