<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTracker
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents pBar As System.Windows.Forms.ProgressBar
    Public WithEvents lbLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTracker))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pBar = New System.Windows.Forms.ProgressBar
        Me.lbLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pBar
        '
        Me.pBar.Location = New System.Drawing.Point(8, 40)
        Me.pBar.Name = "pBar"
        Me.pBar.Size = New System.Drawing.Size(337, 16)
        Me.pBar.TabIndex = 0
        '
        'lbLabel
        '
        Me.lbLabel.BackColor = System.Drawing.SystemColors.Info
        Me.lbLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbLabel.Location = New System.Drawing.Point(8, 6)
        Me.lbLabel.Name = "lbLabel"
        Me.lbLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbLabel.Size = New System.Drawing.Size(337, 28)
        Me.lbLabel.TabIndex = 1
        '
        'frmTracker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(352, 64)
        Me.Controls.Add(Me.pBar)
        Me.Controls.Add(Me.lbLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 20)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(368, 98)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(368, 98)
        Me.Name = "frmTracker"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Progress..."
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
