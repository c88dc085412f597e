' Provides a Windows form for merging several input geodatabases into one new file geodatabase,
' built from either a supported NHD schema version or a chosen XML template. The user fills in the
' inputs, template choice, output folder and output name. The merge button checks them all and
' then hands the work to the shared LoadMerge instance. While the merge runs, ValidateControls
' uses the _bEnableControls flag to disable and then re-enable the form. Whenever the list of
' inputs changes size, the schema version is read from the first input database to preset the
' schema drop-down.
Imports System.Text
Imports log4net
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities.UtilityHelper
Imports ESRI.ArcGIS.Geodatabase
Imports System.IO

Public Class frmMerge

    ''' <summary>
    ''' Created once with the form, so input selection, merging, messages and closing all go through
    ''' the same LoadMerge object.
    ''' </summary>
    Private ReadOnly _pLoadMerge As New LoadMerge
    ''' <summary>
    ''' Built in the Load handler; it supplies the list of supported schema versions used by the
    ''' drop-down and by the schema check.
    ''' </summary>
    Private _pProjectConfiguration As ProjectConfiguration
    ''' <summary>
    ''' Master switch read by ValidateControls: False greys out the group boxes, Merge and Close
    ''' while a merge runs; True restores them.
    ''' </summary>
    Private _bEnableControls As Boolean = False

    '--Merge Datasets
    Private Sub btnBrowseGDBS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseGDBS.Click
        Try
            _pLoadMerge.GetInputDBs("Merge")
            ' Calls the size-changed handler directly so schema detection runs against the first
            ' list entry. Exceptions it wraps are caught below and shown under this dialog's
            ' message.
            lstboxDataset_SizeChanged(lstboxDataset, EventArgs.Empty)
        Catch ex As Exception
            MessageBox.Show("Unable to Open Select Database Dialog Box: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        Try
            lstboxDataset.Items.Clear()
        Catch ex As Exception
            MessageBox.Show("Unable to Remove All Items: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub btnRemoveSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveSel.Click
        Try
            ' Runs once per item and removes the item at SelectedIndex on each pass while any
            ' selection remains; with several items selected, that is the lowest selected one each
            ' time.
            For i = 0 To (lstboxDataset.Items.Count - 1)
                If lstboxDataset.SelectedIndex <> -1 Then
                    lstboxDataset.Items.RemoveAt(lstboxDataset.SelectedIndex)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Unable to Remove Selected Item: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnBrowseTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTemplate.Click
        Try
            OpenFileDialog1.Filter = "xml files (*.xml)|*.xml"
            ' Cleared so the dialog does not reopen on the previously picked file.
            OpenFileDialog1.FileName = String.Empty
            Dim pDialogresult As DialogResult = OpenFileDialog1.ShowDialog()

            If pDialogresult = DialogResult.Cancel Then
                Exit Sub
            Else
                tbxTemplate.Text = OpenFileDialog1.FileName
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to Open Select Template Dialog Box: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnBrowseOutDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutDir.Click
        Try
            Dim pFolderBrowse As New FolderBrowserDialog

            pFolderBrowse.Description = "Select Output Directory"
            pFolderBrowse.ShowNewFolderButton = False

            If pFolderBrowse.ShowDialog() = DialogResult.OK Then
                tbxOutputDir.Text = pFolderBrowse.SelectedPath
            Else
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to Open Select Output Directory Dialog Box: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnMerge_Click(sender As Object, e As EventArgs) Handles btnMerge.Click
        Try

            ' Controls are disabled before validation. Every early exit below sets the flag back
            ' to True and refreshes, or the form would stay greyed out.
            _bEnableControls = False
            ValidateControls()

            If Not lstboxDataset.Items.Count > 0 Then
                MessageBox.Show("No Input Geodatabases Found - Please Add", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _bEnableControls = True
                ValidateControls()
                Exit Sub
            End If

            If rdbOtherTemplate.Checked Then
                ' Only checked when the template radio is chosen. The test is a case-insensitive
                ' substring match, so "C:\t\schema.xml" passes and an empty box fails.
                If tbxTemplate.Text = String.Empty OrElse Not tbxTemplate.Text.ToUpperInvariant().Contains(".XML") Then
                    MessageBox.Show("File Geodatabase Template Not Found - Please Check Path Name", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    _bEnableControls = True
                    ValidateControls()
                    Exit Sub
                End If
            End If

            If Not Directory.Exists(tbxOutputDir.Text) Then
                MessageBox.Show("Output Directory Not Found - Check Directory Location", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _bEnableControls = True
                ValidateControls()
                Exit Sub
            End If

            ' Rejects empty names and names that look like paths, e.g. "out\x" or "C:merged"; uses
            ' Or, so all three tests are evaluated.
            If tbxOutFileName.Text = String.Empty Or tbxOutFileName.Text.Contains("\") Or tbxOutFileName.Text.Contains(":") Then
                MessageBox.Show("Invalid Output GDB Name - Please Revise", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _bEnableControls = True
                ValidateControls()
                Exit Sub
            End If

            ' Builds the output geodatabase path the same way the merge would name it: folder
            ' "C:\out" and name "merged" give "C:\out\merged.gdb". The comparison is exact and
            ' case-sensitive.
            If tbxTemplate.Text = String.Concat(tbxOutputDir.Text, "\", tbxOutFileName.Text, ".gdb") Then
                MessageBox.Show("Template File and Output File Names Cannot be the Same", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                _bEnableControls = True
                ValidateControls()
                Exit Sub
            End If

            ' Captured before the merge so the label can show start and finish times side by side.
            Dim sProcessBeginDateTime As String = DateTime.Now.ToString()
            Cursor = Cursors.WaitCursor

            _pLoadMerge.ExecuteDataMerge()

            lblInfo.Text = $"All Done: {sProcessBeginDateTime}  ||  {DateTime.Now}"

            _pLoadMerge.ShowMessages()

            _bEnableControls = True
            ValidateControls()

        Catch ex As Exception

            ' Any failure from the merge or its messages ends here; controls are re-enabled so the
            ' user can correct input and retry.
            _pLoadMerge.ShowErrMessages(ex.Message)
            _bEnableControls = True
            ValidateControls()

        Finally
            ' Runs on success, validation exits and errors alike, so the wait cursor never
            ' remains.
            Cursor = Cursors.Arrow
        End Try
    End Sub

    '--Form
    Private Sub frmMerge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starts enabled so the first ValidateControls call leaves the form usable.
        _bEnableControls = True

        Dim openFolderBitMap = ResourceLoader.LoadBitmap("OpenFolder.png")
        Me.btnBrowseTemplate.BackgroundImage = openFolderBitMap
        Me.btnBrowseOutDir.BackgroundImage = openFolderBitMap
        Me.btnShowHelp.BackgroundImage = Utilities.ResourceLoader.LoadBitmap("Help3.png")

        _pProjectConfiguration = New ProjectConfiguration()

        'set Schema Version
        cbxSchemaVersion.BindingContext = New BindingContext()
        cbxSchemaVersion.DataSource = _pProjectConfiguration.List_SupportedNHDSchema
        ' Schema version is the default template source; index 0 selects the first supported
        ' version.
        rdbSchemaVersion.Checked = True
        cbxSchemaVersion.SelectedIndex = 0

        ValidateControls()


        ' With no output name yet there is no log path to show.
        If tbxOutFileName.Text = String.Empty Then
            lblLogFileOutput.Text = String.Empty
        End If

    End Sub

    Private Sub frmMerge_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Errors while LoadMerge closes its forms are ignored so the form still closes.
        Try
            _pLoadMerge.CloseForms()
        Catch
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnSdeConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            _pLoadMerge.GetSdeConnectionParams("Merge")
        Catch ex As Exception
            MessageBox.Show("Unable to Open Select SDE Connection Dialog Box: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub lnkSdeLoader_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Try
            Me.Hide()
            frmSdeLoader.Show()
        Catch ex As Exception
            MessageBox.Show("Unable to Open SDE Load Utility: " & ex.Message, "System Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnClearSdeConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tbxOutFileName_TextChanged(sender As Object, e As EventArgs) Handles tbxOutFileName.TextChanged
        ' Empty text leaves the label unchanged; otherwise the log path is the NHD_LOAD_LOGS
        ' folder plus the name, e.g. "D:\logs" and "merged" give "D:\logs\merged.log".
        If tbxOutFileName.Text = "" Then
        Else
            lblLogFileOutput.Text = Path.Combine(Environ("NHD_LOAD_LOGS"), $"{tbxOutFileName.Text}.log")
            ' Lets the label repaint at once while the user types.
            Application.DoEvents()
        End If
    End Sub

    Private Sub btnShowHelp_Click(sender As Object, e As EventArgs) Handles btnShowHelp.Click
        Dim strAssemblyName = Reflection.Assembly.GetExecutingAssembly().GetName().Name
        WebHelp.ShowHelp(Me, WebHelp.enhdUtility_HelpTopic.FormatConfiguration_DatasetMerge, False, strAssemblyName, Nothing)
    End Sub

    Private Sub lstboxDataset_SizeChanged(sender As Object, e As EventArgs) Handles lstboxDataset.SizeChanged
        'Try to get the schema version from the input database.
        Try
            ' Only the first listed database is examined; an empty list leaves the schema controls
            ' untouched.
            If lstboxDataset.Items.Count > 0 Then
                Dim schema = GetNhdParameter(DirectCast(GetESRIWorkspace(lstboxDataset.Items(0).ToString()), IFeatureWorkspace), "SchemaVersion", False)

                ' The literal "default" is what GetNhdParameter returns here when no SchemaVersion
                ' entry exists.
                If schema.Equals("default") Then
                    'default value means can't find a value for schema version from the test database
                    Dim sMessage As New StringBuilder()
                    sMessage.Append("Unable to retrieve schema version from the input database. ")
                    sMessage.Append("It is due to the NHDProcessingParameter table doesn't ")
                    sMessage.AppendFormat("contain a NHD schema version entry.{0}", vbCrLf)
                    sMessage.Append(" ** Click Yes to select a template by supported Schema Version drop-down list ")
                    sMessage.Append("or selecting a file system template' XML workspace document ")
                    sMessage.AppendFormat("that has the same schema version as input Shapefiles.{0}", vbCrLf)
                    sMessage.Append(" ** Click No if the input shapefiles' schema version is 2.1, ")
                    sMessage.Append("to continue the conversion process.")
                    Dim gdbSchema As DialogResult = MessageBox.Show(sMessage.ToString(),
                        "Shape To Geodatabase Conversion",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Exclamation)

                    If gdbSchema.Equals(DialogResult.Yes) Then
                        'use a supported schema drop down list instead of checking a default schema field value.
                        rdbSchemaVersion.Checked = True
                        Exit Sub
                    Else
                        'use the default = 2.1 schema version for processing.
                        schema = "2.1"
                    End If
                End If

                'processing if the schema version from the input database can be resolved by xml templates.
                If _pProjectConfiguration.List_SupportedNHDSchema.Contains(schema) Then
                    rdbSchemaVersion.Checked = True
                    cbxSchemaVersion.SelectedItem = schema
                End If
            End If

        Catch ex As Exception
            ' Wrapped and rethrown; the caller's handler (such as the browse button) decides how
            ' it is shown.
            Throw New ApplicationException("Failed in the process to determine input schema version.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Derives every enabled state from _bEnableControls and the two radio buttons, so it must be
    ''' called again after either changes.
    ''' </summary>
    Private Sub ValidateControls()
        ' Enables the group boxes and buttons: If _bEnableControls is False, then disable all dataset selection and button controls.
        ' The template controls follow the chosen radio button.

        ' For retrieving dataset selctions
        GroupBox1.Enabled = _bEnableControls

        cbxSchemaVersion.Enabled = rdbSchemaVersion.Checked
        ' GroupBox2 and GroupBox3 follow GroupBox1 in a chain, so all three always share the
        ' master flag.
        GroupBox2.Enabled = GroupBox1.Enabled

        tbxTemplate.Enabled = rdbOtherTemplate.Checked
        btnBrowseTemplate.Enabled = rdbOtherTemplate.Checked

        GroupBox3.Enabled = GroupBox2.Enabled

        ' For doing the merge
        btnMerge.Enabled = _bEnableControls AndAlso (rdbSchemaVersion.Checked OrElse rdbOtherTemplate.Checked)
        btnClose.Enabled = _bEnableControls

        lblMergeDatasets.Enabled = _bEnableControls
    End Sub

    ''' <summary>
    ''' Refreshes only while rdbSchemaVersion is checked; the handler below does the same with the
    ''' roles swapped, keeping each refresh tied to one button's state.
    ''' </summary>
    Private Sub rdbOtherTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles rdbOtherTemplate.CheckedChanged
        'this function can avoid the dead loop.
        'because SchemaVersion radio button's clicking event will trigger the below process.
        If rdbSchemaVersion.Checked Then ValidateControls()
    End Sub

    Private Sub rdbSchemaVersion_CheckedChanged(sender As Object, e As EventArgs) Handles rdbSchemaVersion.CheckedChanged
        If rdbOtherTemplate.Checked Then ValidateControls()
    End Sub
End Class
