' Registers an installer that, on install, shows a folder dialog on its own STA thread and writes
' the returned key/value pairs as machine-level environment variables. Uninstall and Rollback walk
' every name in eusgs_EnvSettings and blank the matching machine variables, skipping None and
' NHD_LOAD_LOGS so the load logs setting survives. Install blocks until the dialog thread
' finishes.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Windows.Forms
Imports System.Threading
Imports System.Runtime.InteropServices

Imports VELVATEC.EVVALIN.NHDUtilities.Utilities

<RunInstaller(True)> Public Class InstallCode
    Inherits System.Configuration.Install.Installer

    <DllImport("user32", EntryPoint:="GetActiveWindow", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function GetActiveWindow() As IntPtr
    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        MyBase.Install(stateSaver)

        ' Runs after the base install actions and returns only once the user has answered the
        ' dialog.
        AssignApplicationEnvVars()
    End Sub

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.Uninstall(savedState)

        'Clear the environment variables, except the load logs folder
        Dim vals = System.Enum.GetValues(GetType(eusgs_EnvSettings))
        ' GetValues gives the enum members and GetName maps each back to its name, which is used
        ' as the variable name; writing an empty string removes that machine variable.
        For Each val As Integer In vals

            Dim keyName As String = System.Enum.GetName(GetType(eusgs_EnvSettings), val)

            ' Both exclusions compare by member name, so None and NHD_LOAD_LOGS are never cleared.
            If Not keyName.Equals(eusgs_EnvSettings.None.ToString) Then
                If Not keyName.Equals(eusgs_EnvSettings.NHD_LOAD_LOGS.ToString) Then
                    Environment.SetEnvironmentVariable(keyName, String.Empty, EnvironmentVariableTarget.Machine)

                End If
            End If

        Next

    End Sub

    Public Overrides Sub Rollback(ByVal savedState As System.Collections.IDictionary)
        MyBase.Rollback(savedState)

        'Clear the environment variables, except the load logs folder
        Dim vals = System.Enum.GetValues(GetType(eusgs_EnvSettings))
        For Each val As Integer In vals

            Dim keyName As String = System.Enum.GetName(GetType(eusgs_EnvSettings), val)

            If Not keyName.Equals(eusgs_EnvSettings.None.ToString) Then
                If Not keyName.Equals(eusgs_EnvSettings.NHD_LOAD_LOGS.ToString) Then
                    Environment.SetEnvironmentVariable(keyName, String.Empty, EnvironmentVariableTarget.Machine)

                End If
            End If

        Next

    End Sub

    Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)
        MyBase.Commit(savedState)
    End Sub

    Private Sub AssignApplicationEnvVars()
        Dim oThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Me.DoAssignEnvVars))

        ' Windows Forms dialogs need a single-threaded apartment, so the dialog gets its own STA
        ' thread; Join makes the caller wait for it.
        oThread.SetApartmentState(System.Threading.ApartmentState.STA)
        oThread.Start()
        oThread.Join()
    End Sub

    Private ReadOnly _pThisLock As New Object
    Private Sub DoAssignEnvVars()

        ' Serializes overlapping calls on this instance so only one dialog writes variables at a
        ' time.
        SyncLock _pThisLock
            Dim lookup As Dictionary(Of String, String) = Nothing
            Try

                Dim dlg As New Dialog_GetInstallFolders
                ' Answering Yes shows the folder dialog again, and answering No leaves lookup
                ' Nothing or empty so no variables are written.
                Do While (lookup Is Nothing OrElse lookup.Count = 0)
                    ' Each pass shows the dialog again; a null or empty result leads to the
                    ' warning prompt below.
                    lookup = dlg.Show(New Win32Window(0), String.Empty)

                    If (lookup Is Nothing OrElse lookup.Count = 0) AndAlso MessageBox.Show("Couldn't get system environment values.", "Install Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.No Then
                        Exit Do
                    End If
                Loop

                'Set this evnt variable 
                If (Not lookup Is Nothing) Then
                    For Each kvp As KeyValuePair(Of String, String) In lookup
                        ' Every key returned by the dialog becomes a machine-wide variable name,
                        ' whether or not it appears in eusgs_EnvSettings.
                        Environment.SetEnvironmentVariable(kvp.Key, kvp.Value, EnvironmentVariableTarget.Machine)

                    Next kvp
                End If


            Catch ex As Exception
                ' Any failure, from the dialog or from writing a variable, is only reported here
                ' and not rethrown, so Install itself does not fail.
                MessageBox.Show("Unable to set environment variables.", "Install Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End SyncLock
    End Sub


End Class
