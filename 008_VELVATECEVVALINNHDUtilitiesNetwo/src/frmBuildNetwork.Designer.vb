<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuildNetwork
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
        Me.btnBuildNetwork = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtFlowlineFC = New System.Windows.Forms.TextBox()
        Me.btnAddFC = New System.Windows.Forms.Button()
        Me.btnRemoveNetwork = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnShowHelp = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBuildNetwork
        '
        Me.btnBuildNetwork.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBuildNetwork.Location = New System.Drawing.Point(90, 83)
        Me.btnBuildNetwork.Name = "btnBuildNetwork"
        Me.btnBuildNetwork.Size = New System.Drawing.Size(102, 23)
        Me.btnBuildNetwork.TabIndex = 3
        Me.btnBuildNetwork.Text = "Build Network"
        Me.btnBuildNetwork.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(321, 83)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(102, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtFlowlineFC
        '
        Me.txtFlowlineFC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFlowlineFC.Location = New System.Drawing.Point(12, 24)
        Me.txtFlowlineFC.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.txtFlowlineFC.Name = "txtFlowlineFC"
        Me.txtFlowlineFC.Size = New System.Drawing.Size(357, 20)
        Me.txtFlowlineFC.TabIndex = 0
        '
        'btnAddFC
        '
        Me.btnAddFC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFC.Location = New System.Drawing.Point(378, 23)
        Me.btnAddFC.Margin = New System.Windows.Forms.Padding(3, 3, 6, 3)
        Me.btnAddFC.Name = "btnAddFC"
        Me.btnAddFC.Size = New System.Drawing.Size(21, 21)
        Me.btnAddFC.TabIndex = 1
        Me.btnAddFC.UseVisualStyleBackColor = True
        '
        'btnRemoveNetwork
        '
        Me.btnRemoveNetwork.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveNetwork.Location = New System.Drawing.Point(205, 83)
        Me.btnRemoveNetwork.Name = "btnRemoveNetwork"
        Me.btnRemoveNetwork.Size = New System.Drawing.Size(102, 23)
        Me.btnRemoveNetwork.TabIndex = 2
        Me.btnRemoveNetwork.Text = "Remove Network"
        Me.btnRemoveNetwork.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.btnAddFC)
        Me.GroupBox1.Controls.Add(Me.txtFlowlineFC)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(411, 59)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the NHD Flowline Feature Class"
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowHelp.Location = New System.Drawing.Point(12, 83)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(23, 23)
        Me.btnShowHelp.TabIndex = 2
        '
        'frmBuildNetwork
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 118)
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRemoveNetwork)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnBuildNetwork)
        Me.MaximumSize = New System.Drawing.Size(451, 156)
        Me.MinimumSize = New System.Drawing.Size(451, 156)
        Me.Name = "frmBuildNetwork"
        Me.Text = " NHD Network Builder"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBuildNetwork As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtFlowlineFC As System.Windows.Forms.TextBox
    Friend WithEvents btnAddFC As System.Windows.Forms.Button
    Friend WithEvents btnRemoveNetwork As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnShowHelp As System.Windows.Forms.Button

End Class
