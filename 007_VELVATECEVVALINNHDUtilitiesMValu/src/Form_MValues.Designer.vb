<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_MValues
    Inherits Utilities.BaseForm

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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnInputFlowlineFC = New System.Windows.Forms.Button()
        Me.txtFlowlineFC = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLogFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnShowHelp = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnInputFlowlineFC)
        Me.GroupBox1.Controls.Add(Me.txtFlowlineFC)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtLogFile)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 9)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(476, 145)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'btnInputFlowlineFC
        '
        Me.btnInputFlowlineFC.Location = New System.Drawing.Point(429, 32)
        Me.btnInputFlowlineFC.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnInputFlowlineFC.Name = "btnInputFlowlineFC"
        Me.btnInputFlowlineFC.Size = New System.Drawing.Size(31, 28)
        Me.btnInputFlowlineFC.TabIndex = 3
        '
        'txtFlowlineFC
        '
        Me.txtFlowlineFC.Location = New System.Drawing.Point(13, 34)
        Me.txtFlowlineFC.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtFlowlineFC.Name = "txtFlowlineFC"
        Me.txtFlowlineFC.Size = New System.Drawing.Size(404, 22)
        Me.txtFlowlineFC.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 15)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(341, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Input Flowline Feature Class:"
        '
        'txtLogFile
        '
        Me.txtLogFile.Location = New System.Drawing.Point(13, 96)
        Me.txtLogFile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLogFile.MaximumSize = New System.Drawing.Size(404, 20)
        Me.txtLogFile.MinimumSize = New System.Drawing.Size(404, 20)
        Me.txtLogFile.Name = "txtLogFile"
        Me.txtLogFile.ReadOnly = True
        Me.txtLogFile.Size = New System.Drawing.Size(404, 22)
        Me.txtLogFile.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 76)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(341, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Output Log File:"
        '
        'btnShowHelp
        '
        Me.btnShowHelp.Location = New System.Drawing.Point(16, 167)
        Me.btnShowHelp.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnShowHelp.Name = "btnShowHelp"
        Me.btnShowHelp.Size = New System.Drawing.Size(31, 28)
        Me.btnShowHelp.TabIndex = 6
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(272, 167)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(100, 28)
        Me.btnClear.TabIndex = 8
        Me.btnClear.Text = "Clear"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(392, 167)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 28)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(152, 167)
        Me.btnRun.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(100, 28)
        Me.btnRun.TabIndex = 7
        Me.btnRun.Text = "Run"
        '
        'Form_MValues
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 209)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnShowHelp)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnRun)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.MaximumSize = New System.Drawing.Size(528, 256)
        Me.MinimumSize = New System.Drawing.Size(528, 256)
        Me.Name = "Form_MValues"
        Me.Text = "NHD MValues Utility"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnInputFlowlineFC As System.Windows.Forms.Button
    Friend WithEvents txtFlowlineFC As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLogFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnShowHelp As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
