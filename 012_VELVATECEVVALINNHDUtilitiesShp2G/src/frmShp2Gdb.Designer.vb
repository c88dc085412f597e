<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShp2Gdb
 Inherits VELVATEC.EVVALIN.NHDUtilities.Utilities.BaseForm

 'Form overrides dispose to clean up the component list.
 <System.Diagnostics.DebuggerNonUserCode()> _
 Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
  If Disposing Then
   If Not (components Is Nothing) Then
    components.Dispose()
   End If
  End If
  MyBase.Dispose(Disposing)
 End Sub

 'Required by the Windows Form Designer
 Private components As System.ComponentModel.IContainer
 Public ToolTip1 As System.Windows.Forms.ToolTip
 Public WithEvents rdoLocal As System.Windows.Forms.RadioButton
#Disable Warning IDE1006 ' Naming Styles
 Public WithEvents rdoHigh As System.Windows.Forms.RadioButton
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
 Public WithEvents rdoMedium As System.Windows.Forms.RadioButton
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents grBResolution As System.Windows.Forms.GroupBox
 Public WithEvents prgOverall As System.Windows.Forms.ProgressBar
 Public WithEvents grpbxOverallStatus As System.Windows.Forms.GroupBox
 Public WithEvents btnCancel As System.Windows.Forms.Button
 Public WithEvents prgLoad As System.Windows.Forms.ProgressBar
 Public WithEvents lblFeatureloaded As System.Windows.Forms.Label
#Disable Warning IDE1006 ' Naming Styles
 Public WithEvents Label1 As System.Windows.Forms.Label
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents Label3 As System.Windows.Forms.Label
 Public WithEvents lblMaxFeatures As System.Windows.Forms.Label
 Public WithEvents grpbxLoadStatus As System.Windows.Forms.GroupBox
 Public WithEvents txtInputPath As System.Windows.Forms.TextBox
 Public WithEvents grpbxSource As System.Windows.Forms.GroupBox
 Public WithEvents txtGdbFileName As System.Windows.Forms.TextBox
 Public WithEvents txtGdbFilePath As System.Windows.Forms.TextBox
 Public WithEvents lblTargetFC As System.Windows.Forms.Label
 Public WithEvents grpbxTargetDetails As System.Windows.Forms.GroupBox
 Public WithEvents btnRun_Convert As System.Windows.Forms.Button
 'NOTE: The following procedure is required by the Windows Form Designer
 'It can be modified using the Windows Form Designer.
 'Do not modify it using the code editor.
 <System.Diagnostics.DebuggerStepThrough()> _
 Private Sub InitializeComponent()
  Me.components = New System.ComponentModel.Container()
  Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShp2Gdb))
  Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
  Me.btnBrowseShape = New System.Windows.Forms.Button()
  Me.txtInputPath = New System.Windows.Forms.TextBox()
  Me.btnBrowseGDB = New System.Windows.Forms.Button()
  Me.txtGdbFileName = New System.Windows.Forms.TextBox()
  Me.txtGdbFilePath = New System.Windows.Forms.TextBox()
  Me.btnRun_Convert = New System.Windows.Forms.Button()
  Me.btnBrowseTemplate = New System.Windows.Forms.Button()
  Me.txtTemplatePath = New System.Windows.Forms.TextBox()
  Me.btnBrowseUpdateDir = New System.Windows.Forms.Button()
  Me.txtUpdateTemplateDir = New System.Windows.Forms.TextBox()
  Me.txtUpdateTemplateName = New System.Windows.Forms.TextBox()
  Me.grBResolution = New System.Windows.Forms.GroupBox()
  Me.rdoLocal = New System.Windows.Forms.RadioButton()
  Me.rdoHigh = New System.Windows.Forms.RadioButton()
  Me.rdoMedium = New System.Windows.Forms.RadioButton()
  Me.grpbxOverallStatus = New System.Windows.Forms.GroupBox()
  Me.prgOverall = New System.Windows.Forms.ProgressBar()
  Me.btnCancel = New System.Windows.Forms.Button()
  Me.grpbxLoadStatus = New System.Windows.Forms.GroupBox()
  Me.prgLoad = New System.Windows.Forms.ProgressBar()
  Me.lblFeatureloaded = New System.Windows.Forms.Label()
  Me.Label1 = New System.Windows.Forms.Label()
  Me.Label3 = New System.Windows.Forms.Label()
  Me.lblMaxFeatures = New System.Windows.Forms.Label()
  Me.grpbxSource = New System.Windows.Forms.GroupBox()
  Me.grpbxTargetDetails = New System.Windows.Forms.GroupBox()
  Me.lblOutputDirectory = New System.Windows.Forms.Label()
  Me.lblTargetFC = New System.Windows.Forms.Label()
  Me.grpbxShp2Gdb = New System.Windows.Forms.GroupBox()
  Me.grpbxTemplate = New System.Windows.Forms.GroupBox()
  Me.lblUpdateTemplateName = New System.Windows.Forms.Label()
  Me.grpbxDivider = New System.Windows.Forms.GroupBox()
  Me.lblUpdateTemplateDir = New System.Windows.Forms.Label()
  Me.chkUpdateDomains = New System.Windows.Forms.CheckBox()
  Me.rdoOtherTemplate = New System.Windows.Forms.RadioButton()
  Me.rdoSchemaVersion = New System.Windows.Forms.RadioButton()
  Me.cboSchemaVersion = New System.Windows.Forms.ComboBox()
  Me.btnShowHelp = New System.Windows.Forms.Button()
  Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
  Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
  Me.rtbUnsupportedNotice = New System.Windows.Forms.RichTextBox()
  Me.grBResolution.SuspendLayout()
  Me.grpbxOverallStatus.SuspendLayout()
  Me.grpbxLoadStatus.SuspendLayout()
  Me.grpbxSource.SuspendLayout()
  Me.grpbxTargetDetails.SuspendLayout()
  Me.grpbxShp2Gdb.SuspendLayout()
  Me.grpbxTemplate.SuspendLayout()
  Me.SuspendLayout()
  '
  'btnBrowseShape
  '
  Me.btnBrowseShape.BackColor = System.Drawing.SystemColors.Control
  resources.ApplyResources(Me.btnBrowseShape, "btnBrowseShape")
  Me.btnBrowseShape.Cursor = System.Windows.Forms.Cursors.Default
  Me.btnBrowseShape.ForeColor = System.Drawing.SystemColors.ControlText
  Me.btnBrowseShape.Name = "btnBrowseShape"
  Me.ToolTip1.SetToolTip(Me.btnBrowseShape, resources.GetString("btnBrowseShape.ToolTip"))
  Me.btnBrowseShape.UseVisualStyleBackColor = True
  '
  'txtInputPath
  '
  Me.txtInputPath.AcceptsReturn = True
  Me.txtInputPath.BackColor = System.Drawing.SystemColors.Window
  Me.txtInputPath.Cursor = System.Windows.Forms.Cursors.IBeam
  resources.ApplyResources(Me.txtInputPath, "txtInputPath")
  Me.txtInputPath.ForeColor = System.Drawing.SystemColors.WindowText
  Me.txtInputPath.Name = "txtInputPath"
  Me.ToolTip1.SetToolTip(Me.txtInputPath, resources.GetString("txtInputPath.ToolTip"))
  '
  'btnBrowseGDB
  '
  Me.btnBrowseGDB.BackColor = System.Drawing.SystemColors.Control
  resources.ApplyResources(Me.btnBrowseGDB, "btnBrowseGDB")
  Me.btnBrowseGDB.Cursor = System.Windows.Forms.Cursors.Default
  Me.btnBrowseGDB.ForeColor = System.Drawing.SystemColors.ControlText
  Me.btnBrowseGDB.Name = "btnBrowseGDB"
  Me.ToolTip1.SetToolTip(Me.btnBrowseGDB, resources.GetString("btnBrowseGDB.ToolTip"))
  Me.btnBrowseGDB.UseVisualStyleBackColor = True
  '
  'txtGdbFileName
  '
  Me.txtGdbFileName.AcceptsReturn = True
  Me.txtGdbFileName.BackColor = System.Drawing.SystemColors.Window
  Me.txtGdbFileName.Cursor = System.Windows.Forms.Cursors.IBeam
  resources.ApplyResources(Me.txtGdbFileName, "txtGdbFileName")
  Me.txtGdbFileName.ForeColor = System.Drawing.SystemColors.WindowText
  Me.txtGdbFileName.Name = "txtGdbFileName"
  Me.ToolTip1.SetToolTip(Me.txtGdbFileName, resources.GetString("txtGdbFileName.ToolTip"))
  '
  'txtGdbFilePath
  '
  Me.txtGdbFilePath.AcceptsReturn = True
  Me.txtGdbFilePath.BackColor = System.Drawing.SystemColors.Window
  Me.txtGdbFilePath.Cursor = System.Windows.Forms.Cursors.IBeam
  resources.ApplyResources(Me.txtGdbFilePath, "txtGdbFilePath")
  Me.txtGdbFilePath.ForeColor = System.Drawing.SystemColors.WindowText
  Me.txtGdbFilePath.Name = "txtGdbFilePath"
  Me.ToolTip1.SetToolTip(Me.txtGdbFilePath, resources.GetString("txtGdbFilePath.ToolTip"))
  '
  'btnRun_Convert
  '
  Me.btnRun_Convert.BackColor = System.Drawing.SystemColors.Control
  Me.btnRun_Convert.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.btnRun_Convert, "btnRun_Convert")
  Me.btnRun_Convert.ForeColor = System.Drawing.SystemColors.ControlText
  Me.btnRun_Convert.Name = "btnRun_Convert"
  Me.ToolTip1.SetToolTip(Me.btnRun_Convert, resources.GetString("btnRun_Convert.ToolTip"))
  Me.btnRun_Convert.UseVisualStyleBackColor = True
  '
  'btnBrowseTemplate
  '
  Me.btnBrowseTemplate.BackColor = System.Drawing.SystemColors.Control
  resources.ApplyResources(Me.btnBrowseTemplate, "btnBrowseTemplate")
  Me.btnBrowseTemplate.Cursor = System.Windows.Forms.Cursors.Default
  Me.btnBrowseTemplate.ForeColor = System.Drawing.SystemColors.ControlText
  Me.btnBrowseTemplate.Name = "btnBrowseTemplate"
  Me.ToolTip1.SetToolTip(Me.btnBrowseTemplate, resources.GetString("btnBrowseTemplate.ToolTip"))
  Me.btnBrowseTemplate.UseVisualStyleBackColor = True
  '
  'txtTemplatePath
  '
  Me.txtTemplatePath.AcceptsReturn = True
  Me.txtTemplatePath.BackColor = System.Drawing.SystemColors.Window
  Me.txtTemplatePath.Cursor = System.Windows.Forms.Cursors.IBeam
  resources.ApplyResources(Me.txtTemplatePath, "txtTemplatePath")
  Me.txtTemplatePath.ForeColor = System.Drawing.SystemColors.WindowText
  Me.txtTemplatePath.Name = "txtTemplatePath"
  Me.ToolTip1.SetToolTip(Me.txtTemplatePath, resources.GetString("txtTemplatePath.ToolTip"))
  '
  'btnBrowseUpdateDir
  '
  Me.btnBrowseUpdateDir.BackColor = System.Drawing.SystemColors.Control
  resources.ApplyResources(Me.btnBrowseUpdateDir, "btnBrowseUpdateDir")
  Me.btnBrowseUpdateDir.Cursor = System.Windows.Forms.Cursors.Default
  Me.btnBrowseUpdateDir.ForeColor = System.Drawing.SystemColors.ControlText
  Me.btnBrowseUpdateDir.Name = "btnBrowseUpdateDir"
  Me.ToolTip1.SetToolTip(Me.btnBrowseUpdateDir, resources.GetString("btnBrowseUpdateDir.ToolTip"))
  Me.btnBrowseUpdateDir.UseVisualStyleBackColor = True
  '
  'txtUpdateTemplateDir
  '
  Me.txtUpdateTemplateDir.AcceptsReturn = True
  Me.txtUpdateTemplateDir.BackColor = System.Drawing.SystemColors.Window
  Me.txtUpdateTemplateDir.Cursor = System.Windows.Forms.Cursors.IBeam
  resources.ApplyResources(Me.txtUpdateTemplateDir, "txtUpdateTemplateDir")
  Me.txtUpdateTemplateDir.ForeColor = System.Drawing.SystemColors.WindowText
  Me.txtUpdateTemplateDir.Name = "txtUpdateTemplateDir"
  Me.ToolTip1.SetToolTip(Me.txtUpdateTemplateDir, resources.GetString("txtUpdateTemplateDir.ToolTip"))
  '
  'txtUpdateTemplateName
  '
  Me.txtUpdateTemplateName.AcceptsReturn = True
  Me.txtUpdateTemplateName.BackColor = System.Drawing.SystemColors.Window
  Me.txtUpdateTemplateName.Cursor = System.Windows.Forms.Cursors.IBeam
  resources.ApplyResources(Me.txtUpdateTemplateName, "txtUpdateTemplateName")
  Me.txtUpdateTemplateName.ForeColor = System.Drawing.SystemColors.WindowText
  Me.txtUpdateTemplateName.Name = "txtUpdateTemplateName"
  Me.ToolTip1.SetToolTip(Me.txtUpdateTemplateName, resources.GetString("txtUpdateTemplateName.ToolTip"))
  '
  'grBResolution
  '
  Me.grBResolution.BackColor = System.Drawing.SystemColors.Control
  Me.grBResolution.Controls.Add(Me.rdoLocal)
  Me.grBResolution.Controls.Add(Me.rdoHigh)
  Me.grBResolution.Controls.Add(Me.rdoMedium)
  resources.ApplyResources(Me.grBResolution, "grBResolution")
  Me.grBResolution.ForeColor = System.Drawing.SystemColors.ControlText
  Me.grBResolution.Name = "grBResolution"
  Me.grBResolution.TabStop = False
  '
  'rdoLocal
  '
  Me.rdoLocal.BackColor = System.Drawing.SystemColors.Control
  Me.rdoLocal.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.rdoLocal, "rdoLocal")
  Me.rdoLocal.ForeColor = System.Drawing.SystemColors.ControlText
  Me.rdoLocal.Name = "rdoLocal"
  Me.rdoLocal.TabStop = True
  Me.rdoLocal.UseVisualStyleBackColor = False
  '
  'rdoHigh
  '
  Me.rdoHigh.BackColor = System.Drawing.SystemColors.Control
  Me.rdoHigh.Checked = True
  Me.rdoHigh.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.rdoHigh, "rdoHigh")
  Me.rdoHigh.ForeColor = System.Drawing.SystemColors.ControlText
  Me.rdoHigh.Name = "rdoHigh"
  Me.rdoHigh.TabStop = True
  Me.rdoHigh.UseVisualStyleBackColor = False
  '
  'rdoMedium
  '
  Me.rdoMedium.BackColor = System.Drawing.SystemColors.Control
  Me.rdoMedium.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.rdoMedium, "rdoMedium")
  Me.rdoMedium.ForeColor = System.Drawing.SystemColors.ControlText
  Me.rdoMedium.Name = "rdoMedium"
  Me.rdoMedium.TabStop = True
  Me.rdoMedium.UseVisualStyleBackColor = False
  '
  'grpbxOverallStatus
  '
  Me.grpbxOverallStatus.BackColor = System.Drawing.SystemColors.Control
  Me.grpbxOverallStatus.Controls.Add(Me.prgOverall)
  resources.ApplyResources(Me.grpbxOverallStatus, "grpbxOverallStatus")
  Me.grpbxOverallStatus.ForeColor = System.Drawing.SystemColors.ControlText
  Me.grpbxOverallStatus.Name = "grpbxOverallStatus"
  Me.grpbxOverallStatus.TabStop = False
  '
  'prgOverall
  '
  resources.ApplyResources(Me.prgOverall, "prgOverall")
  Me.prgOverall.Name = "prgOverall"
  '
  'btnCancel
  '
  Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
  Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.btnCancel, "btnCancel")
  Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
  Me.btnCancel.Name = "btnCancel"
  Me.btnCancel.UseVisualStyleBackColor = False
  '
  'grpbxLoadStatus
  '
  Me.grpbxLoadStatus.BackColor = System.Drawing.SystemColors.Control
  Me.grpbxLoadStatus.Controls.Add(Me.prgLoad)
  Me.grpbxLoadStatus.Controls.Add(Me.lblFeatureloaded)
  Me.grpbxLoadStatus.Controls.Add(Me.Label1)
  Me.grpbxLoadStatus.Controls.Add(Me.Label3)
  Me.grpbxLoadStatus.Controls.Add(Me.lblMaxFeatures)
  resources.ApplyResources(Me.grpbxLoadStatus, "grpbxLoadStatus")
  Me.grpbxLoadStatus.ForeColor = System.Drawing.SystemColors.ControlText
  Me.grpbxLoadStatus.Name = "grpbxLoadStatus"
  Me.grpbxLoadStatus.TabStop = False
  '
  'prgLoad
  '
  resources.ApplyResources(Me.prgLoad, "prgLoad")
  Me.prgLoad.Name = "prgLoad"
  '
  'lblFeatureloaded
  '
  Me.lblFeatureloaded.BackColor = System.Drawing.SystemColors.Control
  Me.lblFeatureloaded.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.lblFeatureloaded, "lblFeatureloaded")
  Me.lblFeatureloaded.ForeColor = System.Drawing.SystemColors.ControlText
  Me.lblFeatureloaded.Name = "lblFeatureloaded"
  '
  'Label1
  '
  Me.Label1.BackColor = System.Drawing.SystemColors.Control
  Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.Label1, "Label1")
  Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
  Me.Label1.Name = "Label1"
  '
  'Label3
  '
  Me.Label3.BackColor = System.Drawing.SystemColors.Control
  Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.Label3, "Label3")
  Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
  Me.Label3.Name = "Label3"
  '
  'lblMaxFeatures
  '
  Me.lblMaxFeatures.BackColor = System.Drawing.SystemColors.Control
  Me.lblMaxFeatures.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.lblMaxFeatures, "lblMaxFeatures")
  Me.lblMaxFeatures.ForeColor = System.Drawing.SystemColors.ControlText
  Me.lblMaxFeatures.Name = "lblMaxFeatures"
  '
  'grpbxSource
  '
  Me.grpbxSource.BackColor = System.Drawing.SystemColors.Control
  Me.grpbxSource.Controls.Add(Me.btnBrowseShape)
  Me.grpbxSource.Controls.Add(Me.txtInputPath)
  resources.ApplyResources(Me.grpbxSource, "grpbxSource")
  Me.grpbxSource.ForeColor = System.Drawing.SystemColors.ControlText
  Me.grpbxSource.Name = "grpbxSource"
  Me.grpbxSource.TabStop = False
  '
  'grpbxTargetDetails
  '
  Me.grpbxTargetDetails.BackColor = System.Drawing.SystemColors.Control
  Me.grpbxTargetDetails.Controls.Add(Me.lblOutputDirectory)
  Me.grpbxTargetDetails.Controls.Add(Me.btnBrowseGDB)
  Me.grpbxTargetDetails.Controls.Add(Me.txtGdbFileName)
  Me.grpbxTargetDetails.Controls.Add(Me.txtGdbFilePath)
  Me.grpbxTargetDetails.Controls.Add(Me.lblTargetFC)
  resources.ApplyResources(Me.grpbxTargetDetails, "grpbxTargetDetails")
  Me.grpbxTargetDetails.ForeColor = System.Drawing.SystemColors.ControlText
  Me.grpbxTargetDetails.Name = "grpbxTargetDetails"
  Me.grpbxTargetDetails.TabStop = False
  '
  'lblOutputDirectory
  '
  Me.lblOutputDirectory.BackColor = System.Drawing.SystemColors.Control
  Me.lblOutputDirectory.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.lblOutputDirectory, "lblOutputDirectory")
  Me.lblOutputDirectory.ForeColor = System.Drawing.SystemColors.ControlText
  Me.lblOutputDirectory.Name = "lblOutputDirectory"
  '
  'lblTargetFC
  '
  Me.lblTargetFC.BackColor = System.Drawing.SystemColors.Control
  Me.lblTargetFC.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.lblTargetFC, "lblTargetFC")
  Me.lblTargetFC.ForeColor = System.Drawing.SystemColors.ControlText
  Me.lblTargetFC.Name = "lblTargetFC"
  '
  'grpbxShp2Gdb
  '
  resources.ApplyResources(Me.grpbxShp2Gdb, "grpbxShp2Gdb")
  Me.grpbxShp2Gdb.Controls.Add(Me.grpbxTemplate)
  Me.grpbxShp2Gdb.Controls.Add(Me.grBResolution)
  Me.grpbxShp2Gdb.Controls.Add(Me.grpbxOverallStatus)
  Me.grpbxShp2Gdb.Controls.Add(Me.grpbxLoadStatus)
  Me.grpbxShp2Gdb.Controls.Add(Me.grpbxSource)
  Me.grpbxShp2Gdb.Controls.Add(Me.grpbxTargetDetails)
  Me.grpbxShp2Gdb.Name = "grpbxShp2Gdb"
  Me.grpbxShp2Gdb.TabStop = False
  '
  'grpbxTemplate
  '
  Me.grpbxTemplate.BackColor = System.Drawing.SystemColors.Control
  Me.grpbxTemplate.Controls.Add(Me.txtUpdateTemplateName)
  Me.grpbxTemplate.Controls.Add(Me.lblUpdateTemplateName)
  Me.grpbxTemplate.Controls.Add(Me.grpbxDivider)
  Me.grpbxTemplate.Controls.Add(Me.lblUpdateTemplateDir)
  Me.grpbxTemplate.Controls.Add(Me.btnBrowseUpdateDir)
  Me.grpbxTemplate.Controls.Add(Me.txtUpdateTemplateDir)
  Me.grpbxTemplate.Controls.Add(Me.chkUpdateDomains)
  Me.grpbxTemplate.Controls.Add(Me.rdoOtherTemplate)
  Me.grpbxTemplate.Controls.Add(Me.rdoSchemaVersion)
  Me.grpbxTemplate.Controls.Add(Me.cboSchemaVersion)
  Me.grpbxTemplate.Controls.Add(Me.btnBrowseTemplate)
  Me.grpbxTemplate.Controls.Add(Me.txtTemplatePath)
  resources.ApplyResources(Me.grpbxTemplate, "grpbxTemplate")
  Me.grpbxTemplate.ForeColor = System.Drawing.SystemColors.ControlText
  Me.grpbxTemplate.Name = "grpbxTemplate"
  Me.grpbxTemplate.TabStop = False
  '
  'lblUpdateTemplateName
  '
  Me.lblUpdateTemplateName.BackColor = System.Drawing.SystemColors.Control
  Me.lblUpdateTemplateName.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.lblUpdateTemplateName, "lblUpdateTemplateName")
  Me.lblUpdateTemplateName.ForeColor = System.Drawing.SystemColors.ControlText
  Me.lblUpdateTemplateName.Name = "lblUpdateTemplateName"
  '
  'grpbxDivider
  '
  Me.grpbxDivider.ForeColor = System.Drawing.SystemColors.ControlDark
  resources.ApplyResources(Me.grpbxDivider, "grpbxDivider")
  Me.grpbxDivider.Name = "grpbxDivider"
  Me.grpbxDivider.TabStop = False
  '
  'lblUpdateTemplateDir
  '
  Me.lblUpdateTemplateDir.BackColor = System.Drawing.SystemColors.Control
  Me.lblUpdateTemplateDir.Cursor = System.Windows.Forms.Cursors.Default
  resources.ApplyResources(Me.lblUpdateTemplateDir, "lblUpdateTemplateDir")
  Me.lblUpdateTemplateDir.ForeColor = System.Drawing.SystemColors.ControlText
  Me.lblUpdateTemplateDir.Name = "lblUpdateTemplateDir"
  '
  'chkUpdateDomains
  '
  resources.ApplyResources(Me.chkUpdateDomains, "chkUpdateDomains")
  Me.chkUpdateDomains.Name = "chkUpdateDomains"
  Me.chkUpdateDomains.UseVisualStyleBackColor = True
  '
  'rdoOtherTemplate
  '
  resources.ApplyResources(Me.rdoOtherTemplate, "rdoOtherTemplate")
  Me.rdoOtherTemplate.Name = "rdoOtherTemplate"
  Me.rdoOtherTemplate.TabStop = True
  Me.rdoOtherTemplate.UseVisualStyleBackColor = True
  '
  'rdoSchemaVersion
  '
  resources.ApplyResources(Me.rdoSchemaVersion, "rdoSchemaVersion")
  Me.rdoSchemaVersion.Name = "rdoSchemaVersion"
  Me.rdoSchemaVersion.TabStop = True
  Me.rdoSchemaVersion.UseVisualStyleBackColor = True
  '
  'cboSchemaVersion
  '
  Me.cboSchemaVersion.FormattingEnabled = True
  resources.ApplyResources(Me.cboSchemaVersion, "cboSchemaVersion")
  Me.cboSchemaVersion.Name = "cboSchemaVersion"
  '
  'btnShowHelp
  '
  resources.ApplyResources(Me.btnShowHelp, "btnShowHelp")
  Me.btnShowHelp.Name = "btnShowHelp"
  '
  'OpenFileDialog1
  '
  Me.OpenFileDialog1.FileName = "OpenFileDialog1"
  '
  'rtbUnsupportedNotice
  '
  Me.rtbUnsupportedNotice.BackColor = System.Drawing.SystemColors.Control
  Me.rtbUnsupportedNotice.BorderStyle = System.Windows.Forms.BorderStyle.None
  resources.ApplyResources(Me.rtbUnsupportedNotice, "rtbUnsupportedNotice")
  Me.rtbUnsupportedNotice.ForeColor = System.Drawing.Color.Blue
  Me.rtbUnsupportedNotice.Name = "rtbUnsupportedNotice"
  '
  'frmShp2Gdb
  '
  Me.AcceptButton = Me.btnRun_Convert
  resources.ApplyResources(Me, "$this")
  Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
  Me.BackColor = System.Drawing.SystemColors.Control
  Me.Controls.Add(Me.rtbUnsupportedNotice)
  Me.Controls.Add(Me.btnShowHelp)
  Me.Controls.Add(Me.grpbxShp2Gdb)
  Me.Controls.Add(Me.btnCancel)
  Me.Controls.Add(Me.btnRun_Convert)
  Me.Cursor = System.Windows.Forms.Cursors.Default
  Me.Name = "frmShp2Gdb"
  Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
  Me.grBResolution.ResumeLayout(False)
  Me.grpbxOverallStatus.ResumeLayout(False)
  Me.grpbxLoadStatus.ResumeLayout(False)
  Me.grpbxSource.ResumeLayout(False)
  Me.grpbxSource.PerformLayout()
  Me.grpbxTargetDetails.ResumeLayout(False)
  Me.grpbxTargetDetails.PerformLayout()
  Me.grpbxShp2Gdb.ResumeLayout(False)
  Me.grpbxTemplate.ResumeLayout(False)
  Me.grpbxTemplate.PerformLayout()
  Me.ResumeLayout(False)

 End Sub
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
#Enable Warning IDE1006 ' Naming Styles
 Friend WithEvents btnBrowseShape As System.Windows.Forms.Button
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents btnBrowseGDB As System.Windows.Forms.Button
#Enable Warning IDE1006 ' Naming Styles
 Friend WithEvents grpbxShp2Gdb As System.Windows.Forms.GroupBox
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents btnShowHelp As System.Windows.Forms.Button
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents grpbxTemplate As System.Windows.Forms.GroupBox
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents btnBrowseTemplate As System.Windows.Forms.Button
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents txtTemplatePath As System.Windows.Forms.TextBox
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents cboSchemaVersion As System.Windows.Forms.ComboBox
#Enable Warning IDE1006 ' Naming Styles
 Friend WithEvents rdoOtherTemplate As System.Windows.Forms.RadioButton
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents rdoSchemaVersion As System.Windows.Forms.RadioButton
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents lblOutputDirectory As System.Windows.Forms.Label
 Public WithEvents lblUpdateTemplateDir As System.Windows.Forms.Label
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents btnBrowseUpdateDir As System.Windows.Forms.Button
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents txtUpdateTemplateDir As System.Windows.Forms.TextBox
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents chkUpdateDomains As System.Windows.Forms.CheckBox
 Friend WithEvents grpbxDivider As System.Windows.Forms.GroupBox
#Enable Warning IDE1006 ' Naming Styles
 Public WithEvents txtUpdateTemplateName As System.Windows.Forms.TextBox
 Public WithEvents lblUpdateTemplateName As System.Windows.Forms.Label
#Disable Warning IDE1006 ' Naming Styles
 Friend WithEvents rtbUnsupportedNotice As System.Windows.Forms.RichTextBox
#Enable Warning IDE1006 ' Naming Styles
End Class
