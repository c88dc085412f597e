<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_GetInstallFolders
    Inherits VELVATEC.EVVALIN.NHDUtilities.Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dialog_GetInstallFolders))
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblNHD_LOAD_LOGS = New System.Windows.Forms.Label()
        Me.lblNHD_SHPEXPORT_OUTPUT = New System.Windows.Forms.Label()
        Me.grpEnvPaths = New System.Windows.Forms.GroupBox()
        Me.pictBox_OutputPath = New System.Windows.Forms.PictureBox()
        Me.pictBox_LogPath = New System.Windows.Forms.PictureBox()
        Me.lblEnvOutputPath = New System.Windows.Forms.Label()
        Me.lblEnvLogPath = New System.Windows.Forms.Label()
        Me.btnFolderBrowser2 = New System.Windows.Forms.Button()
        Me.btnFolderBrowser1 = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpEnvPaths.SuspendLayout()
        CType(Me.pictBox_OutputPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictBox_LogPath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNHD_LOAD_LOGS
        '
        Me.lblNHD_LOAD_LOGS.AutoSize = True
        Me.lblNHD_LOAD_LOGS.Location = New System.Drawing.Point(16, 25)
        Me.lblNHD_LOAD_LOGS.Name = "lblNHD_LOAD_LOGS"
        Me.lblNHD_LOAD_LOGS.Size = New System.Drawing.Size(50, 13)
        Me.lblNHD_LOAD_LOGS.TabIndex = 2
        Me.lblNHD_LOAD_LOGS.Text = "Log Path"
        '
        'lblNHD_SHPEXPORT_OUTPUT
        '
        Me.lblNHD_SHPEXPORT_OUTPUT.AutoSize = True
        Me.lblNHD_SHPEXPORT_OUTPUT.Location = New System.Drawing.Point(16, 88)
        Me.lblNHD_SHPEXPORT_OUTPUT.Name = "lblNHD_SHPEXPORT_OUTPUT"
        Me.lblNHD_SHPEXPORT_OUTPUT.Size = New System.Drawing.Size(144, 13)
        Me.lblNHD_SHPEXPORT_OUTPUT.TabIndex = 3
        Me.lblNHD_SHPEXPORT_OUTPUT.Text = "Shapefile Export Output Path"
        '
        'grpEnvPaths
        '
        Me.grpEnvPaths.Controls.Add(Me.pictBox_OutputPath)
        Me.grpEnvPaths.Controls.Add(Me.pictBox_LogPath)
        Me.grpEnvPaths.Controls.Add(Me.lblEnvOutputPath)
        Me.grpEnvPaths.Controls.Add(Me.lblEnvLogPath)
        Me.grpEnvPaths.Controls.Add(Me.btnFolderBrowser2)
        Me.grpEnvPaths.Controls.Add(Me.btnFolderBrowser1)
        Me.grpEnvPaths.Controls.Add(Me.lblNHD_SHPEXPORT_OUTPUT)
        Me.grpEnvPaths.Controls.Add(Me.lblNHD_LOAD_LOGS)
        Me.grpEnvPaths.Location = New System.Drawing.Point(12, 12)
        Me.grpEnvPaths.Name = "grpEnvPaths"
        Me.grpEnvPaths.Size = New System.Drawing.Size(276, 142)
        Me.grpEnvPaths.TabIndex = 6
        Me.grpEnvPaths.TabStop = False
        Me.grpEnvPaths.Text = "Please specify the following locations..."
        '
        'pictBox_OutputPath
        '
        Me.pictBox_OutputPath.BackColor = System.Drawing.SystemColors.Window
        Me.pictBox_OutputPath.Image = My.Resources.Resources.Folder
        Me.pictBox_OutputPath.Location = New System.Drawing.Point(21, 110)
        Me.pictBox_OutputPath.Name = "pictBox_OutputPath"
        Me.pictBox_OutputPath.Size = New System.Drawing.Size(18, 18)
        Me.pictBox_OutputPath.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictBox_OutputPath.TabIndex = 13
        Me.pictBox_OutputPath.TabStop = False
        '
        'pictBox_LogPath
        '
        Me.pictBox_LogPath.BackColor = System.Drawing.SystemColors.Window
        Me.pictBox_LogPath.Image = My.Resources.Resources.Folder
        Me.pictBox_LogPath.Location = New System.Drawing.Point(21, 45)
        Me.pictBox_LogPath.Name = "pictBox_LogPath"
        Me.pictBox_LogPath.Size = New System.Drawing.Size(18, 18)
        Me.pictBox_LogPath.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictBox_LogPath.TabIndex = 12
        Me.pictBox_LogPath.TabStop = False
        '
        'lblEnvOutputPath
        '
        Me.lblEnvOutputPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEnvOutputPath.BackColor = System.Drawing.SystemColors.Window
        Me.lblEnvOutputPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEnvOutputPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEnvOutputPath.Location = New System.Drawing.Point(20, 109)
        Me.lblEnvOutputPath.Name = "lblEnvOutputPath"
        Me.lblEnvOutputPath.Size = New System.Drawing.Size(208, 20)
        Me.lblEnvOutputPath.TabIndex = 11
        Me.lblEnvOutputPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEnvLogPath
        '
        Me.lblEnvLogPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEnvLogPath.BackColor = System.Drawing.SystemColors.Window
        Me.lblEnvLogPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEnvLogPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEnvLogPath.Location = New System.Drawing.Point(20, 44)
        Me.lblEnvLogPath.Name = "lblEnvLogPath"
        Me.lblEnvLogPath.Size = New System.Drawing.Size(208, 20)
        Me.lblEnvLogPath.TabIndex = 10
        Me.lblEnvLogPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFolderBrowser2
        '
        Me.btnFolderBrowser2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFolderBrowser2.Image = My.Resources.Resources.Folder
        Me.btnFolderBrowser2.Location = New System.Drawing.Point(239, 105)
        Me.btnFolderBrowser2.Name = "btnFolderBrowser2"
        Me.btnFolderBrowser2.Size = New System.Drawing.Size(23, 23)
        Me.btnFolderBrowser2.TabIndex = 9
        Me.btnFolderBrowser2.UseVisualStyleBackColor = True
        '
        'btnFolderBrowser1
        '
        Me.btnFolderBrowser1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFolderBrowser1.Image = My.Resources.Resources.Folder
        Me.btnFolderBrowser1.Location = New System.Drawing.Point(239, 43)
        Me.btnFolderBrowser1.Name = "btnFolderBrowser1"
        Me.btnFolderBrowser1.Size = New System.Drawing.Size(23, 23)
        Me.btnFolderBrowser1.TabIndex = 7
        Me.btnFolderBrowser1.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(131, 163)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(212, 163)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Dialog_GetInstallFolders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(299, 198)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grpEnvPaths)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(315, 236)
        Me.MinimumSize = New System.Drawing.Size(315, 236)
        Me.Name = "Dialog_GetInstallFolders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Environment Variable Settings"
        Me.TopMost = True
        Me.grpEnvPaths.ResumeLayout(False)
        Me.grpEnvPaths.PerformLayout()
        CType(Me.pictBox_OutputPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictBox_LogPath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblNHD_LOAD_LOGS As System.Windows.Forms.Label
    Friend WithEvents lblNHD_SHPEXPORT_OUTPUT As System.Windows.Forms.Label
    Friend WithEvents grpEnvPaths As System.Windows.Forms.GroupBox
    Friend WithEvents btnFolderBrowser2 As System.Windows.Forms.Button
    Friend WithEvents btnFolderBrowser1 As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblEnvOutputPath As System.Windows.Forms.Label
    Friend WithEvents lblEnvLogPath As System.Windows.Forms.Label
    Friend WithEvents pictBox_OutputPath As System.Windows.Forms.PictureBox
    Friend WithEvents pictBox_LogPath As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
