<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStartUp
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
        Me.rbtnMerge = New System.Windows.Forms.RadioButton()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.rbtnSde = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbtnMerge
        '
        Me.rbtnMerge.AutoSize = True
        Me.rbtnMerge.Checked = True
        Me.rbtnMerge.Location = New System.Drawing.Point(16, 22)
        Me.rbtnMerge.Name = "rbtnMerge"
        Me.rbtnMerge.Size = New System.Drawing.Size(150, 17)
        Me.rbtnMerge.TabIndex = 0
        Me.rbtnMerge.TabStop = True
        Me.rbtnMerge.Text = "NHD Dataset Merge Utility"
        Me.rbtnMerge.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(64, 105)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 23)
        Me.btnOpen.TabIndex = 2
        Me.btnOpen.Text = "Run"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(145, 105)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Cancel"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'rbtnSde
        '
        Me.rbtnSde.AutoSize = True
        Me.rbtnSde.Location = New System.Drawing.Point(16, 46)
        Me.rbtnSde.Name = "rbtnSde"
        Me.rbtnSde.Size = New System.Drawing.Size(164, 17)
        Me.rbtnSde.TabIndex = 1
        Me.rbtnSde.TabStop = True
        Me.rbtnSde.Text = "NHD SDE Data Loader Utility"
        Me.rbtnSde.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtnSde)
        Me.GroupBox1.Controls.Add(Me.rbtnMerge)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Application"
        '
        'FrmStartUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(232, 140)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOpen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(238, 168)
        Me.MinimumSize = New System.Drawing.Size(238, 168)
        Me.Name = "FrmStartUp"
        Me.Text = "NHD Database Utilities"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rbtnMerge As RadioButton
    Friend WithEvents btnOpen As Button
    Friend WithEvents btnExit As Button
    Friend WithEvents rbtnSde As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
End Class
