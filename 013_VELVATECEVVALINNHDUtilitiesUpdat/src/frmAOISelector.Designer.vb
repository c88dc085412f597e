<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAOISelector
    Inherits System.Windows.Forms.Form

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
        Me.lblSelectorPrompt = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoHU4 = New System.Windows.Forms.RadioButton()
        Me.rdoHU6 = New System.Windows.Forms.RadioButton()
        Me.rdoHU8 = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSelectorPrompt
        '
        Me.lblSelectorPrompt.AutoSize = True
        Me.lblSelectorPrompt.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectorPrompt.Location = New System.Drawing.Point(97, 28)
        Me.lblSelectorPrompt.Name = "lblSelectorPrompt"
        Me.lblSelectorPrompt.Size = New System.Drawing.Size(174, 19)
        Me.lblSelectorPrompt.TabIndex = 0
        Me.lblSelectorPrompt.Text = "Select HU Area of Interest."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoHU4)
        Me.GroupBox1.Controls.Add(Me.rdoHU6)
        Me.GroupBox1.Controls.Add(Me.rdoHU8)
        Me.GroupBox1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(84, 80)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Area of Interest"
        '
        'rdoHU4
        '
        Me.rdoHU4.AutoSize = True
        Me.rdoHU4.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoHU4.Location = New System.Drawing.Point(83, 73)
        Me.rdoHU4.Name = "rdoHU4"
        Me.rdoHU4.Size = New System.Drawing.Size(55, 21)
        Me.rdoHU4.TabIndex = 2
        Me.rdoHU4.TabStop = True
        Me.rdoHU4.Text = "HU4"
        Me.rdoHU4.UseVisualStyleBackColor = True
        '
        'rdoHU6
        '
        Me.rdoHU6.AutoSize = True
        Me.rdoHU6.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoHU6.Location = New System.Drawing.Point(83, 49)
        Me.rdoHU6.Name = "rdoHU6"
        Me.rdoHU6.Size = New System.Drawing.Size(55, 21)
        Me.rdoHU6.TabIndex = 1
        Me.rdoHU6.TabStop = True
        Me.rdoHU6.Text = "HU6"
        Me.rdoHU6.UseVisualStyleBackColor = True
        '
        'rdoHU8
        '
        Me.rdoHU8.AutoSize = True
        Me.rdoHU8.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoHU8.Location = New System.Drawing.Point(83, 25)
        Me.rdoHU8.Name = "rdoHU8"
        Me.rdoHU8.Size = New System.Drawing.Size(55, 21)
        Me.rdoHU8.TabIndex = 0
        Me.rdoHU8.TabStop = True
        Me.rdoHU8.Text = "HU8"
        Me.rdoHU8.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.ForeColor = System.Drawing.Color.Green
        Me.btnOK.Location = New System.Drawing.Point(102, 195)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.ForeColor = System.Drawing.Color.DarkRed
        Me.btnCancel.Location = New System.Drawing.Point(191, 195)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAOISelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 224)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblSelectorPrompt)
        Me.Name = "frmAOISelector"
        Me.Text = "AOI"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectorPrompt As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoHU4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoHU6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoHU8 As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
