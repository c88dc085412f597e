<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMerge
    Inherits VELVATEC.EVVALIN.NHDUtilities.Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lstboxDataset = New System.Windows.Forms.ListBox()
        Me.btnBrowseGDBS = New System.Windows.Forms.Button()
        Me.btnRemoveSel = New System.Windows.Forms.Button()
        Me.btnRemoveAll = New System.Windows.Forms.Button()
        Me.tbxTemplate = New System.Windows.Forms.TextBox()
        Me.btnBrowseTemplate = New System.Windows.Forms.Button()
        Me.tbxOutputDir = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutDir = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbxOutFileName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblLogFile = New System.Windows.Forms.Label()
        Me.lblLogFileOutput = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbxSchemaVersion = New System.Windows.Forms.ComboBox()
        Me.rdbOtherTemplate = New System.Windows.Forms.RadioButton()
        Me.rdbSchemaVersion = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblMergeDatasets = New System.Windows.Forms.Label()
        Me.btnMerge = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnShowHelp = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstboxDataset
        '
        Me.lstboxDataset.FormattingEnabled = True
        Me.lstboxDataset.HorizontalScrollbar = True
        Me.lstboxDataset.ItemHeight = 16
        Me.lstboxDataset.Location = New System.Drawing.Point(16, 31)
        Me.lstboxDataset.Margin = New System.Windows.Forms.Padding(4, 4, 8, 4)
        Me.lstboxDataset.Name = "lstboxDataset"
        Me.lstboxDataset.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstboxDataset.Size = New System.Drawing.Size(409, 132)
        Me.lstboxDataset.TabIndex = 1
        '
        'btnBrowseGDBS
        '
        Me.btnBrowseGDBS.Location = New System.Drawing.Point(443, 34)
        Me.btnBrowseGDBS.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnBrowseGDBS.Name = "btnBrowseGDBS"
        Me.btnBrowseGDBS.Size = New System.Drawing.Size(136, 28)
        Me.btnBrowseGDBS.TabIndex = 2
        Me.btnBrowseGDBS.Text = "Browse"
        Me.btnBrowseGDBS.UseVisualStyleBackColor = True
        '
        'btnRemoveSel
        '
        Me.btnRemoveSel.Location = New System.Drawing.Point(443, 81)
        Me.btnRemoveSel.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnRemoveSel.Name = "btnRemoveSel"
        Me.btnRemoveSel.Size = New System.Drawing.Size(136, 28)
        Me.btnRemoveSel.TabIndex = 3
        Me.btnRemoveSel.Text = "Remove Selected"
        Me.btnRemoveSel.UseVisualStyleBackColor = True
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Location = New System.Drawing.Point(443, 135)
        Me.btnRemoveAll.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(136, 28)
        Me.btnRemoveAll.TabIndex = 4
        Me.btnRemoveAll.Text = "Remove All"
        Me.btnRemoveAll.UseVisualStyleBackColor = True
        '
        'tbxTemplate
        '
        Me.tbxTemplate.Location = New System.Drawing.Point(199, 75)
        Me.tbxTemplate.Margin = New System.Windows.Forms.Padding(4, 4, 8, 4)
        Me.tbxTemplate.Name = "tbxTemplate"
        Me.tbxTemplate.Size = New System.Drawing.Size(332, 22)
        Me.tbxTemplate.TabIndex = 5
        '
        'btnBrowseTemplate
        '
        Me.btnBrowseTemplate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowseTemplate.Location = New System.Drawing.Point(548, 71)
        Me.btnBrowseTemplate.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnBrowseTemplate.Name = "btnBrowseTemplate"
        Me.btnBrowseTemplate.Size = New System.Drawing.Size(31, 28)
        Me.btnBrowseTemplate.TabIndex = 6
        Me.btnBrowseTemplate.UseVisualStyleBackColor = True
        '
        'tbxOutputDir
        '
        Me.tbxOutputDir.Location = New System.Drawing.Point(152, 30)
        Me.tbxOutputDir.Margin = New System.Windows.Forms.Padding(4, 4, 8, 4)
        Me.tbxOutputDir.Name = "tbxOutputDir"
        Me.tbxOutputDir.Size = New System.Drawing.Size(379, 22)
        Me.tbxOutputDir.TabIndex = 7
        '
        'btnBrowseOutDir
        '
        Me.btnBrowseOutDir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnBrowseOutDir.Location = New System.Drawing.Point(548, 23)
        Me.btnBrowseOutDir.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnBrowseOutDir.Name = "btnBrowseOutDir"
        Me.btnBrowseOutDir.Size = New System.Drawing.Size(31, 28)
        Me.btnBrowseOutDir.TabIndex = 8
        Me.btnBrowseOutDir.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 70)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(126, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Output GDB Name"
        '
        'tbxOutFileName
        '
        Me.tbxOutFileName.Location = New System.Drawing.Point(152, 70)
        Me.tbxOutFileName.Margin = New System.Windows.Forms.Padding(4)
        Me.tbxOutFileName.Name = "tbxOutFileName"
        Me.tbxOutFileName.Size = New System.Drawing.Size(379, 22)
        Me.tbxOutFileName.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 30)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 17)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Output Directory"
        '
        'lblLogFile
        '
        Me.lblLogFile.AutoSize = True
        Me.lblLogFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblLogFile.Location = New System.Drawing.Point(16, 117)
        Me.lblLogFile.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLogFile.Name = "lblLogFile"
        Me.lblLogFile.Size = New System.Drawing.Size(62, 17)
        Me.lblLogFile.TabIndex = 28
        Me.lblLogFile.Text = "Log File:"
        '
        'lblLogFileOutput
        '
        Me.lblLogFileOutput.AutoSize = True
        Me.lblLogFileOutput.Location = New System.Drawing.Point(105, 117)
        Me.lblLogFileOutput.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLogFileOutput.Name = "lblLogFileOutput"
        Me.lblLogFileOutput.Size = New System.Drawing.Size(109, 17)
        Me.lblLogFileOutput.TabIndex = 10
        Me.lblLogFileOutput.Text = "<log file output>"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstboxDataset)
        Me.GroupBox1.Controls.Add(Me.btnRemoveAll)
        Me.GroupBox1.Controls.Add(Me.btnBrowseGDBS)
        Me.GroupBox1.Controls.Add(Me.btnRemoveSel)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 14)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(591, 182)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select NHD Datasets to Merge (All mdb or all file gdb)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbxSchemaVersion)
        Me.GroupBox2.Controls.Add(Me.rdbOtherTemplate)
        Me.GroupBox2.Controls.Add(Me.rdbSchemaVersion)
        Me.GroupBox2.Controls.Add(Me.tbxTemplate)
        Me.GroupBox2.Controls.Add(Me.btnBrowseTemplate)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 207)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(591, 119)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select NHD Template"
        '
        'cbxSchemaVersion
        '
        Me.cbxSchemaVersion.FormattingEnabled = True
        Me.cbxSchemaVersion.Location = New System.Drawing.Point(199, 25)
        Me.cbxSchemaVersion.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxSchemaVersion.Name = "cbxSchemaVersion"
        Me.cbxSchemaVersion.Size = New System.Drawing.Size(332, 24)
        Me.cbxSchemaVersion.TabIndex = 9
        '
        'rdbOtherTemplate
        '
        Me.rdbOtherTemplate.AutoSize = True
        Me.rdbOtherTemplate.Location = New System.Drawing.Point(9, 76)
        Me.rdbOtherTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.rdbOtherTemplate.Name = "rdbOtherTemplate"
        Me.rdbOtherTemplate.Size = New System.Drawing.Size(178, 21)
        Me.rdbOtherTemplate.TabIndex = 8
        Me.rdbOtherTemplate.TabStop = True
        Me.rdbOtherTemplate.Text = "Select Other Templates"
        Me.rdbOtherTemplate.UseVisualStyleBackColor = True
        '
        'rdbSchemaVersion
        '
        Me.rdbSchemaVersion.AutoSize = True
        Me.rdbSchemaVersion.Location = New System.Drawing.Point(9, 25)
        Me.rdbSchemaVersion.Margin = New System.Windows.Forms.Padding(4)
        Me.rdbSchemaVersion.Name = "rdbSchemaVersion"
        Me.rdbSchemaVersion.Size = New System.Drawing.Size(132, 21)
        Me.rdbSchemaVersion.TabIndex = 7
        Me.rdbSchemaVersion.TabStop = True
        Me.rdbSchemaVersion.Text = "Schema Version"
        Me.rdbSchemaVersion.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.tbxOutFileName)
        Me.GroupBox3.Controls.Add(Me.tbxOutputDir)
        Me.GroupBox3.Controls.Add(Me.btnBrowseOutDir)
        Me.GroupBox3.Controls.Add(Me.lblLogFileOutput)
        Me.GroupBox3.Controls.Add(Me.lblLogFile)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 334)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(591, 159)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Enter Output Location"
        '
        'lblMergeDatasets
        '
        Me.lblMergeDatasets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMergeDatasets.Location = New System.Drawing.Point(61, 533)
        Me.lblMergeDatasets.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.lblMergeDatasets.Name = "lblMergeDatasets"
        Me.lblMergeDatasets.Size = New System.Drawing.Size(321, 22)
        Me.lblMergeDatasets.TabIndex = 11
        Me.lblMergeDatasets.Text = "Merge Datasets  (with Duplicate Removal)"
        '
        'btnMerge
        '
        Me.btnMerge.Location = New System.Drawing.Point(399, 527)
        Me.btnMerge.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnMerge.Name = "btnMerge"
        Me.btnMerge.Size = New System.Drawing.Size(100, 28)
        Me.btnMerge.TabIndex = 11
        Me.btnMerge.Text = "Merge"
        Me.btnMerge.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(507, 527)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 28)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(61, 560)
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(191, 17)
        Me.lblInfo.TabIndex = 14
        Me.lblInfo.Text = "<progress message / status>"
        Me.lblInfo.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(1, 2)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(625, 513)
        Me.Panel1.TabIndex = 34
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnShowHelp.Location = New System.Drawing.Point(19, 527)
        Me.btnShowHelp.Margin = New System.Windows.Forms.Padding(4)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(31, 28)
        Me.btnShowHelp.TabIndex = 13
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmMerge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(643, 583)
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnMerge)
        Me.Controls.Add(Me.lblMergeDatasets)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frmMerge"
        Me.Text = " NHD Dataset Merge Utility"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstboxDataset As System.Windows.Forms.ListBox
    Friend WithEvents btnBrowseGDBS As System.Windows.Forms.Button
    Friend WithEvents btnRemoveSel As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents tbxTemplate As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseTemplate As System.Windows.Forms.Button
    Friend WithEvents tbxOutputDir As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutDir As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbxOutFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLogFile As System.Windows.Forms.Label
    Friend WithEvents lblLogFileOutput As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMergeDatasets As System.Windows.Forms.Label
    Friend WithEvents btnMerge As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnShowHelp As System.Windows.Forms.Button
    Friend WithEvents cbxSchemaVersion As System.Windows.Forms.ComboBox
    Friend WithEvents rdbOtherTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSchemaVersion As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
