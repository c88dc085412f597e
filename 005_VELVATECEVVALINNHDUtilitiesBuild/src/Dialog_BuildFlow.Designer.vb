<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_BuildFlow
    Inherits VELVATEC.EVVALIN.NHDUtilities.Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents txtPGDBFile As System.Windows.Forms.TextBox
    Public WithEvents lblGdbPath As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.btnInputGdb = New System.Windows.Forms.Button()
        Me.txtPGDBFile = New System.Windows.Forms.TextBox()
        Me.lblGdbPath = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkUpdate = New System.Windows.Forms.CheckBox()
        Me.grpbxHydrologicUnit = New System.Windows.Forms.GroupBox()
        Me.rdoHU4 = New System.Windows.Forms.RadioButton()
        Me.rdoHU8 = New System.Windows.Forms.RadioButton()
        Me.chkNHDPlus = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnShowHelp = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.grpbxHydrologicUnit.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnInputGdb
        '
        Me.btnInputGdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInputGdb.BackColor = System.Drawing.SystemColors.Control
        Me.btnInputGdb.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInputGdb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnInputGdb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInputGdb.Location = New System.Drawing.Point(293, 34)
        Me.btnInputGdb.Name = "btnInputGdb"
        Me.btnInputGdb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInputGdb.Size = New System.Drawing.Size(23, 23)
        Me.btnInputGdb.TabIndex = 3
        Me.btnInputGdb.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnInputGdb.UseVisualStyleBackColor = True
        '
        'txtPGDBFile
        '
        Me.txtPGDBFile.AcceptsReturn = True
        Me.txtPGDBFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPGDBFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtPGDBFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPGDBFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtPGDBFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPGDBFile.Location = New System.Drawing.Point(9, 37)
        Me.txtPGDBFile.MaxLength = 0
        Me.txtPGDBFile.Name = "txtPGDBFile"
        Me.txtPGDBFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPGDBFile.Size = New System.Drawing.Size(278, 20)
        Me.txtPGDBFile.TabIndex = 2
        '
        'lblGdbPath
        '
        Me.lblGdbPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblGdbPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGdbPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblGdbPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGdbPath.Location = New System.Drawing.Point(6, 16)
        Me.lblGdbPath.Name = "lblGdbPath"
        Me.lblGdbPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGdbPath.Size = New System.Drawing.Size(307, 18)
        Me.lblGdbPath.TabIndex = 1
        Me.lblGdbPath.Text = "File Geodatabase Path"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "PGDB Files|*.mdb|All Files|*.*"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkUpdate)
        Me.GroupBox2.Controls.Add(Me.grpbxHydrologicUnit)
        Me.GroupBox2.Controls.Add(Me.chkNHDPlus)
        Me.GroupBox2.Controls.Add(Me.btnInputGdb)
        Me.GroupBox2.Controls.Add(Me.txtPGDBFile)
        Me.GroupBox2.Controls.Add(Me.lblGdbPath)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(322, 185)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'chkUpdate
        '
        Me.chkUpdate.AutoSize = True
        Me.chkUpdate.Location = New System.Drawing.Point(9, 86)
        Me.chkUpdate.Name = "chkUpdate"
        Me.chkUpdate.Size = New System.Drawing.Size(198, 17)
        Me.chkUpdate.TabIndex = 4
        Me.chkUpdate.Text = "Update Flows with External Features"
        Me.chkUpdate.UseVisualStyleBackColor = True
        '
        'grpbxHydrologicUnit
        '
        Me.grpbxHydrologicUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpbxHydrologicUnit.Controls.Add(Me.rdoHU4)
        Me.grpbxHydrologicUnit.Controls.Add(Me.rdoHU8)
        Me.grpbxHydrologicUnit.Enabled = False
        Me.grpbxHydrologicUnit.Location = New System.Drawing.Point(9, 109)
        Me.grpbxHydrologicUnit.Name = "grpbxHydrologicUnit"
        Me.grpbxHydrologicUnit.Size = New System.Drawing.Size(304, 63)
        Me.grpbxHydrologicUnit.TabIndex = 5
        Me.grpbxHydrologicUnit.TabStop = False
        Me.grpbxHydrologicUnit.Text = "HU Type"
        '
        'rdoHU4
        '
        Me.rdoHU4.AutoSize = True
        Me.rdoHU4.Enabled = False
        Me.rdoHU4.Location = New System.Drawing.Point(15, 40)
        Me.rdoHU4.Name = "rdoHU4"
        Me.rdoHU4.Size = New System.Drawing.Size(47, 17)
        Me.rdoHU4.TabIndex = 6
        Me.rdoHU4.Text = "HU4"
        Me.rdoHU4.UseVisualStyleBackColor = True
        '
        'rdoHU8
        '
        Me.rdoHU8.AutoSize = True
        Me.rdoHU8.Enabled = False
        Me.rdoHU8.Location = New System.Drawing.Point(15, 17)
        Me.rdoHU8.Name = "rdoHU8"
        Me.rdoHU8.Size = New System.Drawing.Size(47, 17)
        Me.rdoHU8.TabIndex = 5
        Me.rdoHU8.Text = "HU8"
        Me.rdoHU8.UseVisualStyleBackColor = True
        '
        'chkNHDPlus
        '
        Me.chkNHDPlus.AutoSize = True
        Me.chkNHDPlus.Location = New System.Drawing.Point(9, 63)
        Me.chkNHDPlus.Name = "chkNHDPlus"
        Me.chkNHDPlus.Size = New System.Drawing.Size(182, 17)
        Me.chkNHDPlus.TabIndex = 6
        Me.chkNHDPlus.Text = "Update Flows For NHDPlus Data"
        Me.chkNHDPlus.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOk.Enabled = False
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOk.Location = New System.Drawing.Point(177, 197)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 8
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(258, 197)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowHelp.Location = New System.Drawing.Point(12, 197)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnShowHelp.TabIndex = 7
        '
        'Dialog_BuildFlow
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(345, 229)
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.GroupBox2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximumSize = New System.Drawing.Size(361, 267)
        Me.MinimumSize = New System.Drawing.Size(361, 267)
        Me.Name = "Dialog_BuildFlow"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Build Flow Table"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpbxHydrologicUnit.ResumeLayout(False)
        Me.grpbxHydrologicUnit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents btnInputGdb As Button
    Friend WithEvents GroupBox2 As GroupBox
    Public WithEvents btnOk As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents chkUpdate As CheckBox
    Friend WithEvents grpbxHydrologicUnit As GroupBox
    Friend WithEvents rdoHU4 As RadioButton
    Friend WithEvents rdoHU8 As RadioButton
    Friend WithEvents btnShowHelp As Button
    Friend WithEvents chkNHDPlus As CheckBox
End Class
