Imports System.IO
Imports System.Text.RegularExpressions
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities
Imports VELVATEC.EVVALIN.NHDUtilities.Utilities.WebHelp

''' <summary>
''' Form for converting a shapefile folder into a geodatabase, either interactively or from
''' command-line arguments processed during Load.
''' </summary>
Friend Class frmShp2Gdb
   Inherits BaseForm

#Region "Class Level Variables"

   ''' <summary>
   ''' Supplies the supported schema list that is bound to cboSchemaVersion and searched when the
   ''' input's version is detected.
   ''' </summary>
   Private _pProjectConfiguration As ProjectConfiguration

   ''' <summary>
   ''' {0} receives the schema version without its unsupported suffix.
   ''' </summary>
   Private Const _sUNSUPPORTED_NOTICE As String = "Unsupported {0} source schema identified!" & _
                                                  "  Tool will scan source data for unmatched domain values"

   Private _FilePath_UpdateTemplate As String

#End Region

#Region "Class Level Property"
   ''' <summary>
   ''' Full path for the exported update template. It is set before the file exists and is passed
   ''' to Shp2Gdb.
   ''' </summary>
   Private Property FilePath_UpdateTemplate As String
       Get
           Return _FilePath_UpdateTemplate
       End Get
       Set(ByVal value As String)
           _FilePath_UpdateTemplate = value
       End Set
   End Property

   ''' <summary>
   ''' True while txtInputPath_TextChanged clears its own field, so the nested TextChanged is
   ''' skipped.
   ''' </summary>
   Private Property IgnoreEvents As Boolean

   ''' <summary>
   ''' Set from the " - unsupported" suffix of the detected version. It keeps the notice shown and
   ''' the domain update forced.
   ''' </summary>
   Private Property UnsupportedSchema As Boolean

#End Region

#Region "Public Functions & Methods"

''' <summary>
''' Calls past Maximum are ignored instead of throwing. DoEvents pumps pending window messages,
''' so queued clicks and other events can run before this returns.
''' </summary>
Public Sub IncrementLoadProgress()
	If Not prgLoad.Value.Equals(prgLoad.Maximum) Then
		prgLoad.Value += 1
		lblFeatureloaded.Text = prgLoad.Value.ToString
		prgLoad.Invalidate()
		System.Windows.Forms.Application.DoEvents()
	End If
End Sub

''' <summary>
''' Same rules as IncrementLoadProgress, without a text label.
''' </summary>
Public Sub IncrementOverallProgress()
	If Not prgOverall.Value.Equals(prgOverall.Maximum) Then
		prgOverall.Value += 1
		prgOverall.Invalidate()
		System.Windows.Forms.Application.DoEvents()
	End If
End Sub

   ''' <summary>
   ''' A zero iMax keeps the bar's current Maximum while lblMaxFeatures still shows 0. The caption
   ''' goes to the group box of whichever known bar is passed, matched by Name. Both feature labels
   ''' are rewritten even when prgOverall is reset.
   ''' </summary>
   Public Sub ResetProgressBar(pProgressBar As ProgressBar, ByRef iMin As Integer, ByRef iMax As Integer, Optional ByRef sCaption As String = "")
       pProgressBar.Minimum = iMin
       If iMax <> 0 Then
           pProgressBar.Maximum = iMax
       End If
       pProgressBar.Value = iMin
       If Not String.IsNullOrEmpty(sCaption) Then
           If pProgressBar.Name.Equals(prgLoad.Name) Then
               grpbxLoadStatus.Text = sCaption
           ElseIf pProgressBar.Name.Equals(prgOverall.Name) Then
               grpbxOverallStatus.Text = sCaption
           End If
       End If
       lblFeatureloaded.Text = iMin.ToString
       lblMaxFeatures.Text = iMax.ToString
       Me.Invalidate()
       System.Windows.Forms.Application.DoEvents()
   End Sub

''' <summary>
''' Values above Maximum are skipped. A value below Minimum is not checked and makes the Value
''' setter throw.
''' </summary>
Public Sub UpdateLoadProgress(ByRef iValue As Integer)
	If iValue <= prgLoad.Maximum Then
		prgLoad.Value = iValue
		lblFeatureloaded.Text = iValue.ToString
		prgLoad.Invalidate()
		System.Windows.Forms.Application.DoEvents()
	End If
End Sub

#End Region

#Region "Form Control Events"

   Private Sub frmShp2Gdb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
       UnsupportedSchema = False

       IgnoreEvents = False
       _pProjectConfiguration = New ProjectConfiguration()
       ' A private BindingContext gives the combo box its own currency manager, so its selection
       ' is independent of other controls bound to the same list.
       cboSchemaVersion.BindingContext = New BindingContext()
       cboSchemaVersion.DataSource = _pProjectConfiguration.List_SupportedNHDSchema
       rdoSchemaVersion.Checked = True
       ' Throws if the configuration supplies no supported schemas.
       cboSchemaVersion.SelectedIndex = 0

       Dim imgOpenFolder As System.Drawing.Bitmap = ResourceLoader.LoadBitmap("OpenFolder.png")
       btnBrowseShape.BackgroundImage = imgOpenFolder
       btnBrowseTemplate.BackgroundImage = imgOpenFolder
       btnBrowseGDB.BackgroundImage = imgOpenFolder
       btnBrowseUpdateDir.BackgroundImage = imgOpenFolder

       btnShowHelp.BackgroundImage = ResourceLoader.LoadBitmap("Help3.png")

       ' The form is fully configured before any command-line run, which writes to the progress
       ' bars and may close the form.
       ValidateControls(True)
       '--process commandline if present
       If My.Application.CommandLineArgs.Count > 0 Then LaunchCommandLineProcess()

   End Sub

   Private Sub btnBrowseGDB_Click(eventSender As Object, eventArgs As EventArgs) Handles btnBrowseGDB.Click
       FolderBrowserDialog1.Description = "Please specify output directory"
       ' Cancel leaves the current output directory unchanged.
       If Not (FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel) Then
           txtGdbFilePath.Text = FolderBrowserDialog1.SelectedPath
       End If
   End Sub

   ''' <summary>
   ''' The dialog result is not checked, so Cancel reuses the dialog's previous SelectedPath.
   ''' Setting txtInputPath triggers schema detection in its TextChanged handler. The output path
   ''' and name below are still taken from FolderPath even if that handler cleared the input.
   ''' </summary>
   Private Sub btnBrowseShape_Click(eventSender As Object, eventArgs As EventArgs) Handles btnBrowseShape.Click
       Dim FolderPath As String

       FolderBrowserDialog1.ShowDialog()
       FolderPath = FolderBrowserDialog1.SelectedPath
       txtInputPath.Text = FolderPath
       txtGdbFilePath.Text = FolderPath
       ' The database name is the last path segment plus ".gdb". "C:\Data\Basin12" gives
       ' "Basin12.gdb"; an empty path gives ".gdb".
       txtGdbFileName.Text = Mid(FolderPath, InStrRev(FolderPath, IO.Path.DirectorySeparatorChar, , CompareMethod.Binary) + 1) + ".gdb"

   End Sub

   Private Sub btnBrowseTemplate_Click(sender As Object, e As EventArgs) Handles btnBrowseTemplate.Click
       OpenFileDialog1.Filter = "xml files (*.xml)|*.xml"
       ' Clears the designer default "OpenFileDialog1" so the dialog opens with no file name
       ' filled in.
       OpenFileDialog1.FileName = String.Empty
       If Not (OpenFileDialog1.ShowDialog().Equals(System.Windows.Forms.DialogResult.Cancel)) Then
           txtTemplatePath.Text = OpenFileDialog1.FileName
       End If
   End Sub
   ''' <summary>
   ''' Cancel is not checked here either. Changing the directory fires its TextChanged handler, and
   ''' an existing name is made unique again for the new directory; the export path follows both.
   ''' </summary>
   Private Sub btnBrowseUpdateTemplate_Click(sender As Object, e As EventArgs) Handles btnBrowseUpdateDir.Click
       FolderBrowserDialog1.ShowDialog()
       txtUpdateTemplateDir.Text = FolderBrowserDialog1.SelectedPath
       If Not String.IsNullOrEmpty(txtUpdateTemplateName.Text) Then txtUpdateTemplateName.Text = GetUniqueFileName(txtUpdateTemplateDir.Text, txtUpdateTemplateName.Text)
       SetUpdateTemplateDirAndFileName()
       ToolTip1.SetToolTip(txtUpdateTemplateName, txtUpdateTemplateName.Text)
       ToolTip1.SetToolTip(txtUpdateTemplateDir, txtUpdateTemplateDir.Text)
   End Sub

   Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
       Me.Close()
   End Sub

   Private Sub btnConvert_Click(sender As Object, e As EventArgs) Handles btnRun_Convert.Click
       Try
           'disable all controls
           ValidateControls(False)
           'initialize
           prgLoad.Value = 0
           prgOverall.Value = 0
           lblMaxFeatures.Text = CStr(0)
           Dim sErrMsg As String = "Yes"

           '-- Get Target template path, starting with selected template Option
           Dim sSourceTemplatePath As String = txtTemplatePath.Text.Trim

           If rdoSchemaVersion.Checked = True Then
               ' A supported version overrides whatever is in txtTemplatePath.
               sSourceTemplatePath = UtilityHelper.GetTemplatePath(cboSchemaVersion.SelectedItem.ToString)
           End If

           Dim bIsUnsupportedVersion As Boolean = False
           ' Only an own template prompts. Answering No marks it as an unsupported version, which
           ' is passed to Shp2Gdb.
           If rdoOtherTemplate.Checked Then
               '-- check template is unsupported version
               bIsUnsupportedVersion = MessageBox.Show(New Win32Window(Me.Handle), _
                                                       "Is the target template an official versioned NHD template?", _
                                                       "Unsupported Template?", _
                                                       MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question).Equals( _
                                                                                       Windows.Forms.DialogResult.No)
           End If

           '-- Call main process to load input shape files into target geodatabase
           'Mouse Icon is depending
           Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
           Dim sMessage As String = String.Empty
           Dim bSuccessful As Boolean = modShp2Gdb.Shp2Gdb(txtInputPath.Text, _
                                                           sSourceTemplatePath, _
                                                           txtGdbFilePath.Text, _
                                                           txtGdbFileName.Text, _
                                                           sErrMsg, _
                                                           chkUpdateDomains.Checked, _
                                                           FilePath_UpdateTemplate, _
                                                           bIsUnsupportedVersion, _
                                                           sMessage)

           ' The three outcomes are success with a message, plain success, and failure reporting
           ' sErrMsg.
           If Not String.IsNullOrEmpty(sMessage) AndAlso bSuccessful = True Then
               '-- The tool completed; but no additional information provided as part of messaging.
               MsgBox($"Conversion Successful. {sMessage} Please check the log file for details.", _
                      MsgBoxStyle.Exclamation)
           ElseIf bSuccessful = True Then
               '-- Previously existing functionality, prior to implementing sMessage variable.
               MsgBox("Conversion Successful.", MsgBoxStyle.OkOnly)
           Else
               '-- Tool finished, with known/unknown errors.
               MsgBox($"Conversion FAILED! --{Environment.NewLine}{Environment.NewLine}{sErrMsg}", _
                      MsgBoxStyle.Critical)

           End If

           'enable user input after final exit
           ValidateControls(True)

       Catch ex As Exception
		' On any exception the re-enable step above is skipped, so the inputs stay disabled
		' while the error propagates. The Finally still restores the cursor.
		Throw New ApplicationException("Shp2Gdb Form Error!", ex)

       Finally
           Me.Cursor = System.Windows.Forms.Cursors.Default
       End Try
       Return
   End Sub

   Private Sub btnShowHelp_Click(sender As Object, e As EventArgs) Handles btnShowHelp.Click
       Dim sUtilityName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
       WebHelp.ShowHelp(Me, enhdUtility_HelpTopic.FormatConfiguration_SHP2GDB, False, sUtilityName, Nothing)
   End Sub

   Private Sub chkUpdateDomains_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpdateDomains.CheckedChanged
       Dim sTemplateDirPath As String
       Dim sSchemaVersion As String
       Dim sSourceFilePath As String
       Dim sNewFileName As String

       '#### Configure Update Template group box
       '-- Update template directory and file name controls
       btnBrowseUpdateDir.Enabled = chkUpdateDomains.Checked
       lblUpdateTemplateDir.Enabled = chkUpdateDomains.Checked
       txtUpdateTemplateDir.Enabled = chkUpdateDomains.Checked
       lblUpdateTemplateName.Enabled = chkUpdateDomains.Checked
       txtUpdateTemplateName.Enabled = chkUpdateDomains.Checked

       If chkUpdateDomains.Checked Then
           ' Defaults are filled only when the directory or the name is empty, so values the user
           ' already chose are kept.
           If String.IsNullOrEmpty(txtUpdateTemplateDir.Text) OrElse String.IsNullOrEmpty(txtUpdateTemplateName.Text) Then
               '-- get path of template subdirectory within root app storage directory
               sTemplateDirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), _
                                                   "VELVATEC")
               sTemplateDirPath = Path.Combine(sTemplateDirPath, "WBDUpdate")
               sTemplateDirPath = Path.Combine(sTemplateDirPath, "Templates")
               '-- check subdirectory path exists, and if not then attempt to create subdirectory & pertinent parent
               '   directories
               If Not Directory.Exists(sTemplateDirPath) Then
                   ' CreateDirectory also creates the missing parent folders.
                   Directory.CreateDirectory(sTemplateDirPath)
               End If
               '-- confirm current user account has directory access to folder
               If Not IOHelper.HasDirectoryWriteAccess(sTemplateDirPath) = True Then
                   Throw New IOException(String.Format("Unable to acquire write access to user application" & _
                                                 " directory path '{0}'", sTemplateDirPath))
               End If
               '-- set update template directory
               sSourceFilePath = String.Empty
               ' Any text returned through the second argument is ignored here. Only the version
               ' shapes the file name; for example, "2.1" gives "Schema Template - 2.1.xml".
               sSchemaVersion = modShp2Gdb.GetShapeFileWorkspaceVersion(txtInputPath.Text, sSourceFilePath)
               '-- set template file name based on default root name and schema version if defined
               If String.IsNullOrEmpty(sSchemaVersion) Then
                   sNewFileName = "Schema Template.xml"
               Else
                   sNewFileName = String.Format("Schema Template - {0}.xml", sSchemaVersion)
               End If

               '-- set update template directory location & schema document file name
               txtUpdateTemplateDir.Text = sTemplateDirPath
               txtUpdateTemplateName.Text = GetUniqueFileName(sTemplateDirPath, sNewFileName)
               '-- set class file variable to hold temp pathname untill XML is actually generated by ShapeToGDB
               FilePath_UpdateTemplate = Path.Combine(txtUpdateTemplateDir.Text, txtUpdateTemplateName.Text)
           End If
       End If
   End Sub

   Private Sub rdoOtherTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles rdoOtherTemplate.CheckedChanged
       If rdoOtherTemplate.Checked Then
           ValidateControls(True)
       End If
   End Sub

   Private Sub rdoSchemaVersion_CheckedChanged(sender As Object, e As EventArgs) Handles rdoSchemaVersion.CheckedChanged
       If rdoSchemaVersion.Checked Then
           ValidateControls(True)
       End If
   End Sub

   Private Sub txtGdbFileName_TextChanged(sender As Object, e As EventArgs) Handles txtGdbFileName.TextChanged
       ValidateControls(True)
   End Sub

   Private Sub txtGdbFilePath_TextChanged(sender As Object, e As EventArgs) Handles txtGdbFilePath.TextChanged
       ValidateControls(True)
   End Sub

   Private Sub txtInputPath_TextChanged(sender As Object, e As EventArgs) Handles txtInputPath.TextChanged
       Dim sSchemaVersion As String
       Dim sWorkSpaceError As String
       Dim sbMessage As Text.StringBuilder

       If Not IgnoreEvents Then
           '-- clear error out value
           sWorkSpaceError = String.Empty
           '-- execute function to get schema version
           sSchemaVersion = modShp2Gdb.GetShapeFileWorkspaceVersion(txtInputPath.Text, sWorkSpaceError)
           '-- check if workspace error value defined, which should be reset all related controls returning with user
           '   error message
           If Not String.IsNullOrEmpty(sWorkSpaceError) Then
               ' IgnoreEvents stops this handler from re-running when it clears txtInputPath
               ' itself.
               IgnoreEvents = True
               txtInputPath.Text = String.Empty
               txtUpdateTemplateName.Text = String.Empty
               ' Clearing the directory fires its TextChanged handler, which refills it from the
               ' directory of FilePath_UpdateTemplate when that holds a path.
               txtUpdateTemplateDir.Text = String.Empty
               IgnoreEvents = False
               ValidateControls(True)
               '-- display error message and return with no functional reaction
               MessageBox.Show(New Win32Window(Me.Handle), _
                               String.Format("Unidentified Shapefile Workspace:{0}{1}{2}", _
                                       Environment.NewLine, _
                                       Environment.NewLine, _
                                       sWorkSpaceError), _
                               "Alert: Shape To GDB", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Information)
               Exit Sub
           End If

           '-- compare if schema set to 'default' I.e., where not defined in the shape files
           If sSchemaVersion.Equals("default") Then
               '-- display warning that no version schema is defined in the input shape file database
               sbMessage = New Text.StringBuilder()
               sbMessage.Append("Unable to retrieve schema version from the input database. ")
               sbMessage.Append("The 'NHDProcessingParameter' table doesn't ")
               sbMessage.AppendFormat("contain an NHD schema version entry.{0}", vbCrLf)

               sbMessage.Append(" ** Click Yes to select a supported template from the Schema Version drop-down list ")
               sbMessage.Append("or select a file system template' XML workspace document ")
               sbMessage.AppendFormat("with the same schema version as input Shapefiles.{0}", vbCrLf)

               sbMessage.Append(" ** Click No if the input shapefiles' schema version is 2.1, ")
               sbMessage.Append("to continue the conversion process.")

               ' Yes only selects the supported-version option and stops, leaving the remaining
               ' controls as they were. No continues as version 2.1.
               If MessageBox.Show(sbMessage.ToString, _
                                  "Shape To Geodatabase Conversion", _
                                  MessageBoxButtons.YesNo, _
                                  MessageBoxIcon.Exclamation).Equals(System.Windows.Forms.DialogResult.Yes) Then
                   rdoSchemaVersion.Checked = True
                   Exit Sub
               End If
               '-- otherwise default to schema version 2.1
               sSchemaVersion = "2.1"
           End If

           '-- remove unsupported designation if schema description contains
           Dim sSchemaVer As String = sSchemaVersion.Replace(" - unsupported", "").Trim
           ' "2.1 - unsupported" yields version "2.1" and sets UnsupportedSchema.
           UnsupportedSchema = sSchemaVersion.Contains(" - unsupported")

           '-- check if source schema version match any of the supported NHD schema 
           If _pProjectConfiguration.List_SupportedNHDSchema.Contains(sSchemaVer) Then
               '-- set template schema version drop down control to match schema version
               cboSchemaVersion.SelectedItem = sSchemaVer
               '-- set template option to internally supported NHD schema version
               rdoSchemaVersion.Checked = True
               ' An unsupported schema forces domain updates on and locks the check box, matching
               ' the notice text.
               If UnsupportedSchema Then
                   '-- set update NHD domains control as on and do not allow user to toggle it off
                   chkUpdateDomains.Checked = True
                   chkUpdateDomains.Enabled = False
                   rtbUnsupportedNotice.Text = String.Format(_sUNSUPPORTED_NOTICE, sSchemaVer)
                   rtbUnsupportedNotice.Visible = True
               Else
                   '-- set update NHD domains control to default checked & enabled
                   chkUpdateDomains.Enabled = True
                   rtbUnsupportedNotice.Visible = False
               End If
           Else
               '-- if source schema not part of the supported list then set template option to other template
               rdoOtherTemplate.Checked = True
               rtbUnsupportedNotice.Visible = False
           End If

           ' The handler is called directly because setting Checked to the value it already has
           ' raises no CheckedChanged event. It only fills fields that are empty.
           If chkUpdateDomains.Checked Then
               '-- refresh update template controls if needed
               chkUpdateDomains_CheckedChanged(sender, e)
           End If

           '-- validate and set controls enabled/disabled state
           ValidateControls(True)
       End If
       Return
   End Sub

   Private Sub txtTemplatePath_TextChanged(sender As Object, e As EventArgs) Handles txtTemplatePath.TextChanged
       ValidateControls(True)
   End Sub

   Private Sub txtUpdateTemplateDir_Leave(sender As Object, e As EventArgs) Handles txtUpdateTemplateDir.Leave
       SetUpdateTemplateDirAndFileName()
       ValidateControls(True)
   End Sub

   ''' <summary>
   ''' Runs on every keystroke. Any text that is not an existing directory is replaced with the
   ''' directory of FilePath_UpdateTemplate.
   ''' </summary>
   Private Sub txtUpdateTemplateDir_TextChanged(sender As Object, e As EventArgs) Handles txtUpdateTemplateDir.TextChanged
       SetUpdateTemplateDirAndFileName()
       ToolTip1.SetToolTip(txtUpdateTemplateDir, txtUpdateTemplateDir.Text)
       ToolTip1.SetToolTip(lblUpdateTemplateDir, txtUpdateTemplateDir.Text)

       Return
   End Sub

   Private Sub txtUpdateTemplateName_Leave(sender As Object, e As EventArgs) Handles txtUpdateTemplateName.Leave
       Dim sUniqueName As String

       ' An empty name is restored from FilePath_UpdateTemplate.
       If String.IsNullOrEmpty(txtUpdateTemplateName.Text.Trim()) Then
           '-- reset update template control schema file name value
           txtUpdateTemplateName.Text = Path.GetFileName(FilePath_UpdateTemplate)
       Else
           sUniqueName = GetUniqueFileName(txtUpdateTemplateDir.Text, txtUpdateTemplateName.Text)
           ' Names are compared ignoring case. The typed name is changed only to avoid an
           ' existing file.
           If Not String.Equals(sUniqueName, txtUpdateTemplateName.Text, StringComparison.OrdinalIgnoreCase) Then
               '-- set update template file name value
               txtUpdateTemplateName.Text = sUniqueName
               '-- validate and set control states
               ValidateControls(True)
           End If
           '-- re-define schema XML template file system path
           FilePath_UpdateTemplate = Path.Combine(txtUpdateTemplateDir.Text, txtUpdateTemplateName.Text)
       End If
       Return
   End Sub
   Private Sub txtUpdateTemplateName_TextChanged(sender As Object, e As EventArgs) Handles txtUpdateTemplateName.TextChanged
       ToolTip1.SetToolTip(txtUpdateTemplateName, txtUpdateTemplateName.Text)
       ToolTip1.SetToolTip(lblUpdateTemplateName, txtUpdateTemplateName.Text)
       Return
   End Sub
#End Region

#Region "Private Functions & Methods"
   ''' <summary>
   ''' Increments a trailing number, or appends one. The optional first ParamArray value is the
   ''' maximum result length; 0 or absent means no limit. Any exception returns an empty string.
   ''' </summary>
   Private Function AppendNumber(sInString As String, ParamArray pMaxLength_In() As Integer) As String
       '
       '   This function will append the number in a loop. "helloworld(9) becomes helloworld10
       '   helloworld10 will become helloworld11
       '   It allows specification of the return string Length so that to keep the string shorter than
       '   some specified number of characters. for instance, AppendNumber("HelloWorld",5)
       '   will produce a valid name: "Hello2"
       '
       Dim iChr As Integer
       Dim x As Integer
       Dim bEndLoop As Boolean
       Dim iMaxLen As Object
       Dim sOneChar As String
       Dim sNumber As Object

       Try
           bEndLoop = False
           iMaxLen = 0
           sNumber = ""
           If pMaxLength_In.Length > 0 Then
               iMaxLen = CInt(pMaxLength_In.GetValue(0))
           End If
           sInString = sInString.TryTrim()
           ' The scan stops at the first non-digit from the end and never examines index 0, so a
           ' leading digit always stays in the prefix. An empty string leaves x at -1 and yields
           ' just the number.
           For x = sInString.Length - 1 To 1 Step -1
               sOneChar = sInString.Substring(x, 1)
               If Not Integer.TryParse(sOneChar, iChr) Then
                   Exit For
               Else
                   bEndLoop = True
                   sNumber = sOneChar & sNumber
               End If
           Next
           'make sure we end up with a number, even if one was not found
           If Not bEndLoop Then sNumber = "1"
           'increment the number
           sNumber = (Integer.Parse(sNumber) + 1).ToString("D")

           'make sure we keep the string within the specified Length
           If iMaxLen = 0 Then
               ' x now indexes the last non-digit character, so the trailing digits are replaced
               ' by the incremented number. "Template9" becomes "Template10", "Schema Template -
               ' 2.1" becomes "Schema Template - 2.2", and "Schema Template" becomes "Schema
               ' Template2".
               sInString = sInString.Substring(0, x + 1) & sNumber
           Else
               sInString = sInString.Substring(0, x + 1)
               If iMaxLen > (sInString.Length + sNumber.Length) Then
                   sInString = sInString + sNumber
               Else
                   ' The comparison is strict, so when prefix plus number would reach or pass the
                   ' limit, the prefix is cut to make room. With a limit of 8, "Template9" gives
                   ' "Templa10". A limit shorter than the number makes Substring throw, and
                   ' trailing digits beyond the Integer range make the parse throw; both end in
                   ' the catch and return an empty string.
                   sInString = sInString.Substring(0, CInt(iMaxLen - sNumber.Length)) & sNumber
               End If
           End If
           AppendNumber = sInString
       Catch
           AppendNumber = ""
       End Try
   End Function

   ''' <summary>
   ''' Returns sFileName unchanged when no such file exists in sDirectory. Otherwise it tries
   ''' numbered variants until one is free, within 128 characters unless a limit is passed. A
   ''' missing directory throws, and every exception leaves wrapped: as ArgumentNullException when
   ''' the directory or name is empty, otherwise as ApplicationException.
   ''' </summary>
   Private Function GetUniqueFileName(sDirectory As String, sFileName As String, ParamArray pMaxLength_In() As Integer) As String
       Dim sOutName As String
       Dim bResult As Boolean
       Dim iMaxLength As Object
       Dim sPath As String
       Dim sExt As String

       Try
           iMaxLength = 128
           If pMaxLength_In.Length > 0 Then
               iMaxLength = CInt(pMaxLength_In.GetValue(0))
           End If

           '-- build pathname from directory and name values
           sPath = Path.Combine(sDirectory, sFileName)
           '-- check that directory exists on user machine
           If Directory.Exists(sDirectory) Then
               '-- confirm file exists and/or parent directory on user machine
               If File.Exists(sPath) Then
                   '-- get the file path name
                   sExt = Path.GetExtension(sPath)
                   '-- get the file name only part
                   sOutName = Path.GetFileNameWithoutExtension(sPath)
                   ' Invalid-character replacement is applied only on a collision, so a name with
                   ' no existing file keeps whatever characters it had.
                   sOutName = ResolveFileName(sOutName)

                   ' The first pass tests the resolved name without a number. sFileName tracks
                   ' each candidate, so the returned name is the first one not found on disk.
                   Do
                       '-- reset path and validate path filename does not exists
                       sPath = Path.Combine(sDirectory, sOutName & sExt)
                       sFileName = Path.GetFileName(sPath)
                       bResult = File.Exists(sPath)
                       sOutName = If(bResult, AppendNumber(sOutName, CInt(iMaxLength)), sOutName)
                   Loop While bResult
               Else
                   '-- file does not exist and the output value is equal to the parameter filename value
                   Return sFileName
               End If
           Else
               '-- directory does not exist
               Throw New ApplicationException(String.Format("Error: invalid directory name: '{0}'.", sDirectory.ToString))
           End If

       Catch ex As Exception
           If String.IsNullOrEmpty(sDirectory) Then Throw New ArgumentNullException("Error: null directory path value", ex)
           If String.IsNullOrEmpty(sFileName) Then Throw New ArgumentNullException("Error: null filename value", ex)
           '-- other exceptions
           Throw New ApplicationException(String.Format("Error: unable to acquire unique output file name for '{0}'", Path.Combine(sDirectory, sFileName)), ex)
       End Try

       '-- return output file name value
       Return sFileName
   End Function

   ''' <summary>
   ''' Arguments are: 0 input shapefile folder, 1 resolution, 2 workspace type (left out when only
   ''' three are given, the template then being 2), 3 passed to Shp2Gdb
   ''' as the template argument, 4 update-domains flag, 5 update-template path, 6
   ''' unsupported-version flag. Any exception, including a missing argument, ends in an error box
   ''' and leaves the form open.
   ''' </summary>
   Private Sub LaunchCommandLineProcess()
       Dim sInShapes As String
       Dim sResolution As String
       Dim sGdbFileName As String
       Dim bUpdateDomainsChecked As Boolean
       Dim sPath_UpdateTemplate As String = String.Empty
       Dim bIsUnsupportedVer As Boolean = False
       Dim sWorkSpaceEntry As String
       Dim sOutputGeodatabaseVersion As String

       Try
           '-- get arguments from command line
           sInShapes = My.Application.CommandLineArgs.Item(0)

           '-- legal values are: HIGH, MEDIUM, LOCAL
           sResolution = My.Application.CommandLineArgs.Item(1)
           If My.Application.CommandLineArgs.Count > 3 Then
               sWorkSpaceEntry = UCase(My.Application.CommandLineArgs.Item(2))
           Else
               sWorkSpaceEntry = "FGDB"
           End If

           sOutputGeodatabaseVersion = My.Application.CommandLineArgs.Item(If(My.Application.CommandLineArgs.Count > 3, 3, 2))

           ' The last path segment names the database. "C:\NHD\Basin12" with PGDB gives
           ' "Basin12.mdb". A trailing backslash leaves an empty segment and a name of just the
           ' extension. The type is upper-cased above, so "pgdb" also matches.
           Dim asNewGDB() As String = Split(sInShapes, IO.Path.DirectorySeparatorChar)
           'create name of new database based on input shape path
           If sWorkSpaceEntry = "PGDB" Then
               sGdbFileName = asNewGDB(UBound(asNewGDB)) & ".mdb"
           Else
               sGdbFileName = asNewGDB(UBound(asNewGDB)) & ".gdb"
           End If

           ' Resolution is compared ignoring case. Any other value shows a message and skips the
           ' conversion without closing the form.
           If (Not String.Equals(sResolution, "MEDIUM", StringComparison.OrdinalIgnoreCase) AndAlso _
               Not String.Equals(sResolution, "HIGH", StringComparison.OrdinalIgnoreCase) AndAlso _
               Not String.Equals(sResolution, "LOCAL", StringComparison.OrdinalIgnoreCase)) Then
               MsgBox("Invalid resolution specified.  Program terminated.", _
                      MsgBoxStyle.Exclamation)
           Else
               Dim iParamCount As Integer

               If My.Application.CommandLineArgs.Count > 4 Then
                   ' An unparsable flag counts as False.
                   If Not Boolean.TryParse(My.Application.CommandLineArgs.Item(4), bUpdateDomainsChecked) Then
                       bUpdateDomainsChecked = False
                   End If
                   '-- check if at least one additional parameter is defined
                   iParamCount = My.Application.CommandLineArgs.Count
                   ' Once the flag is given, the template path must follow, even when the flag is
                   ' False.
                   If iParamCount.Equals(5) Then
                       '-- raise exception, as no path specified to export the new geodatabase schema template
                       Throw New ArgumentNullException(sPath_UpdateTemplate, _
                                                       "no path specified to export new XML schema template")
                   Else
                       sPath_UpdateTemplate = My.Application.CommandLineArgs.Item(5)
                       If (My.Application.CommandLineArgs.Count > 6) AndAlso _
                           (Not Boolean.TryParse(My.Application.CommandLineArgs.Item(6), bIsUnsupportedVer)) Then

                           bIsUnsupportedVer = False
                       End If
                   End If
               End If

               '-- reset progress bars to zero and set maximum value count to none
               prgLoad.Value = 0
               prgOverall.Value = 0
               lblMaxFeatures.Text = CStr(0)

               'Call the main procedure
               modShp2Gdb.Shp2Gdb(sInShapes, sOutputGeodatabaseVersion, sInShapes, sGdbFileName, String.Empty, bUpdateDomainsChecked, _
                                  sPath_UpdateTemplate, bIsUnsupportedVer, "")

               ' The database targets the input folder itself. The form closes whether or not
               ' Shp2Gdb succeeded, since its result is not read.
               Me.Close()
           End If

       Catch exError As Exception
           System.Windows.Forms.MessageBox.Show(New Win32Window(Me.Handle), exError.Message, "Error - CommandLine Process Failure", _
                                                System.Windows.Forms.MessageBoxButtons.OK, _
                                                System.Windows.Forms.MessageBoxIcon.Error)
       End Try
   End Sub

   ''' <summary>
   ''' Replaces each character matched by a regex character class built from
   ''' Path.GetInvalidFileNameChars with an underscore. An empty name is returned unchanged; a null
   ''' name throws at the Length check.
   ''' </summary>
   Public Shared Function ResolveFileName(sName As String) As String
       Dim sOutName As String

       Dim InValidChars() As Char = Path.GetInvalidFileNameChars()

       '-- check for invalid characters
       If InValidChars.Length > 0 AndAlso sName.Length > 0 Then
           Dim sPattern As String
           Dim myEncoding As Text.Encoding
           Dim byteInvalidChars() As Byte
           '-- Conversion: Char to Byte
           myEncoding = System.Text.Encoding.Unicode
           ' The Unicode byte round trip gives back the same characters, which are then placed
           ' between square brackets to form the class.
           byteInvalidChars = myEncoding.GetBytes(InValidChars)
           '-- use RegEx pattern to match invalid characters with square braces
           sPattern = String.Format("[{0}]", myEncoding.GetString(byteInvalidChars))
           '-- replace match with the underscore character
           sOutName = Regex.Replace(sName, sPattern, "_")
       Else
           sOutName = sName
       End If
       '-- return resolved output text
       ResolveFileName = sOutName
   End Function

   Private Sub SetUpdateTemplateDirAndFileName()
       If Directory.Exists(txtUpdateTemplateDir.Text) Then
           If Not String.IsNullOrEmpty(txtUpdateTemplateName.Text) Then
               FilePath_UpdateTemplate = Path.Combine(txtUpdateTemplateDir.Text, txtUpdateTemplateName.Text)
           End If
       Else
           '-- set update template directory control to directory name of the file path
           txtUpdateTemplateDir.Text = Path.GetDirectoryName(FilePath_UpdateTemplate)
           '-- set update template schema file name to unique value within the directory
           If Not String.IsNullOrEmpty(txtUpdateTemplateName.Text) Then
               txtUpdateTemplateName.Text = GetUniqueFileName(txtUpdateTemplateDir.Text, txtUpdateTemplateName.Text)
           End If
       End If
   End Sub

   ''' <summary>
   ''' False disables the input groups and Run. True enables them and then allows Run only when all
   ''' inputs are usable.
   ''' </summary>
   Private Sub ValidateControls(bEnableAllControls As Boolean)
       '-- set source, update template and target controls enable status
       grpbxSource.Enabled = bEnableAllControls
       grpbxTemplate.Enabled = bEnableAllControls
       grpbxTargetDetails.Enabled = bEnableAllControls
       grBResolution.Enabled = bEnableAllControls

       '-- set template controls
       cboSchemaVersion.Enabled = bEnableAllControls AndAlso rdoSchemaVersion.Checked
       txtTemplatePath.Enabled = bEnableAllControls AndAlso rdoOtherTemplate.Checked
       btnBrowseTemplate.Enabled = bEnableAllControls AndAlso rdoOtherTemplate.Checked

       '-- define notice label visibility property
       rtbUnsupportedNotice.Visible = UnsupportedSchema AndAlso rdoSchemaVersion.Checked _
                                      AndAlso Not String.IsNullOrEmpty(txtInputPath.Text)
       '-- define unsupported status chk box enabled status
       chkUpdateDomains.Enabled = Not rtbUnsupportedNotice.Visible AndAlso Not String.IsNullOrEmpty(txtInputPath.Text)
       ' Setting Checked raises chkUpdateDomains_CheckedChanged, which does not call back into
       ' this method.
       If rtbUnsupportedNotice.Visible Then chkUpdateDomains.Checked = True

       Dim sTmpltPath As String = txtTemplatePath.Text.Trim

       ' Run needs a non-empty input path, output path and file name. When domains are updated,
       ' it also needs an existing template directory and a name. It then needs either a schema
       ' version or an own template path ending in ".xml" in any case, for example
       ' "D:\t\schema.XML". Only the extension is checked, not whether the file exists.
       If bEnableAllControls = False Then
           '-- disable execute button & progress bars
           btnRun_Convert.Enabled = False
       Else
           '-- set execute button
           btnRun_Convert.Enabled = ((Not chkUpdateDomains.Checked OrElse _
                                       (Directory.Exists(txtUpdateTemplateDir.Text) AndAlso _
                                        Not String.IsNullOrEmpty(txtUpdateTemplateName.Text))) AndAlso _
                                     Not String.IsNullOrEmpty(txtInputPath.Text) AndAlso _
                                     Not String.IsNullOrEmpty(txtGdbFilePath.Text) AndAlso _
                                     Not String.IsNullOrEmpty(txtGdbFileName.Text) AndAlso _
                                     Not (rdoSchemaVersion.Checked = False AndAlso (rdoOtherTemplate.Checked = False OrElse _
                                         (rdoOtherTemplate.Checked _
                                         AndAlso (String.IsNullOrEmpty(sTmpltPath) OrElse _
                                                  Path.GetExtension(sTmpltPath).Equals(".xml", StringComparison.OrdinalIgnoreCase) = False)))))
       End If
   End Sub

#End Region

End Class
