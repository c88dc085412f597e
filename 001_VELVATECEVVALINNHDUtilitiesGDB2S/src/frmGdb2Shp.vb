' Provides a dialog that exports the geodatabase in a chosen folder to shapefiles through
' NHDShapefileExport.ExportToShp and reports the result. On load it warns if the
' NHD_SHPEXPORT_OUTPUT environment variable is empty. If the program was started with arguments,
' it exports the first argument with no dialog and closes. Otherwise the user picks a folder, and
' the create button runs the export with the controls disabled until it returns.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports VELVATEC.EVVALIN.NHDUtilities.NHDShapefileExport
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Friend Class frmGdb2Shp
    Inherits VELVATEC.EVVALIN.NHDUtilities.Utilities.BaseForm
    Private Sub frmPGDB2Shp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set button images
        btnOpenFile.Image = VELVATEC.EVVALIN.NHDUtilities.Utilities.ResourceLoader.LoadBitmap("OpenFolder.png")
        btnShowHelp.Image = VELVATEC.EVVALIN.NHDUtilities.Utilities.ResourceLoader.LoadBitmap("Help3.png")

        Dim style As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.YesNo

        ' Check environment variable
        If Environ("NHD_SHPEXPORT_OUTPUT") = "" Then
            If (MsgBox("The environment variable NHD_SHPEXPORT_OUTPUT is not assigned, " & _
            String.Format("which will result in an Error condition.{0}{1}", Environment.NewLine, Environment.NewLine) & _
            "Enter Yes to End the program now, or No to Continue.", style) = MsgBoxResult.Yes) Then End
        End If


        ' Under Option Strict Off a nonzero argument count converts to True. The export's return
        ' value and flag are ignored in this path, so nothing is shown to the user.
        If My.Application.CommandLineArgs.Count Then

            Dim inputFile As String = My.Application.CommandLineArgs(0)
            Dim nhdExport As NHDShapefileExport.NHDShapefileExport = New NHDShapefileExport.NHDShapefileExport
            Dim unsupVal As Boolean = False
            Call nhdExport.ExportToShp(inputFile, unsupVal)
            Me.Close()
            Exit Sub
        End If


    End Sub

    Private Sub btnCreateShapefiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCreateShapefiles.Click

        Try
            'Set cursor to wait
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            ' Execute Tool
            Dim nhdExport As NHDShapefileExport.NHDShapefileExport = New NHDShapefileExport.NHDShapefileExport
            ' Disabling the controls here blocks a second export from starting while this one
            ' runs. The Finally block turns them back on even if ExportToShp throws.
            Call EnableControls(False)
            Dim unsupVal As Boolean = False
            Dim success As Boolean = nhdExport.ExportToShp(txtGdbName.Text, unsupVal)

            Dim msgString As String

            msgString = "Shapefile Export Completed Successfully"

            ' unsupVal is read after the call. The warning appears only when the export also
            ' succeeded; a failed export shows the failure message whatever the flag holds.
            If unsupVal = True AndAlso success = True Then

                MsgBox(String.Format("{0}. Unsupported domain value(s) applied to output data. ", msgString) + "Please check the log file for details.", MsgBoxStyle.Exclamation, "Warning: GDB To Shapefile Export")

            ElseIf success = True Then

                MsgBox(msgString)

            Else

                MsgBox("Shapefile Export Failed!", MsgBoxStyle.Critical)

            End If

        Catch excep As System.Exception
            ' Exceptions are shown in a message box owned by this form's window handle.
            MessageBox.Show(New Utilities.Win32Window(Me.Handle), excep.Message, "Form Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call EnableControls(True)
            'Set cursor to default
            Me.Cursor = Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub btnOpenFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOpenFile.Click
        ' Only Cancel is rejected; any other result copies the selected path into the text box.
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            txtGdbName.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnShowHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnShowHelp.Click
        Dim sApplicationName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        Utilities.WebHelp.ShowHelp(Me, Utilities.WebHelp.enhdUtility_HelpTopic.FormatConfiguration_PGDB2SHP, False, sApplicationName, Nothing)
    End Sub

    Private Sub EnableControls(ByVal bEnable As Boolean)

        If bEnable = True Then
            GroupBox1.Enabled = True
            btnCreateShapefiles.Enabled = True
        Else
            GroupBox1.Enabled = False
            btnCreateShapefiles.Enabled = False
        End If
    End Sub


End Class
