<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog_ErrorReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dialog_ErrorReport))
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.tlpErrorReport = New System.Windows.Forms.TableLayoutPanel()
        Me.lblErrorMessage = New System.Windows.Forms.Label()
        Me.pctImage = New System.Windows.Forms.PictureBox()
        Me.btnDetails = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tlpErrorReport.SuspendLayout()
        CType(Me.pctImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDetails
        '
        Me.txtDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDetails.Location = New System.Drawing.Point(6, 97)
        Me.txtDetails.Margin = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDetails.Size = New System.Drawing.Size(444, 114)
        Me.txtDetails.TabIndex = 5
        Me.txtDetails.TabStop = False
        Me.txtDetails.Text = "Details"
        '
        'tlpErrorReport
        '
        Me.tlpErrorReport.ColumnCount = 2
        Me.tlpErrorReport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpErrorReport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpErrorReport.Controls.Add(Me.lblErrorMessage, 1, 0)
        Me.tlpErrorReport.Controls.Add(Me.pctImage, 0, 0)
        Me.tlpErrorReport.Controls.Add(Me.btnDetails, 1, 1)
        Me.tlpErrorReport.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpErrorReport.Location = New System.Drawing.Point(0, 0)
        Me.tlpErrorReport.Name = "tlpErrorReport"
        Me.tlpErrorReport.RowCount = 2
        Me.tlpErrorReport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 56.0!))
        Me.tlpErrorReport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpErrorReport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpErrorReport.Size = New System.Drawing.Size(456, 88)
        Me.tlpErrorReport.TabIndex = 4
        '
        'lblErrorMessage
        '
        Me.lblErrorMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblErrorMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorMessage.Location = New System.Drawing.Point(53, 0)
        Me.lblErrorMessage.Name = "lblErrorMessage"
        Me.lblErrorMessage.Padding = New System.Windows.Forms.Padding(3, 16, 3, 3)
        Me.lblErrorMessage.Size = New System.Drawing.Size(400, 56)
        Me.lblErrorMessage.TabIndex = 100
        Me.lblErrorMessage.Text = "Error Message"
        '
        'pctImage
        '
        Me.pctImage.BackgroundImage = My.Resources.Resources.Critical_32
        Me.pctImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pctImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctImage.InitialImage = Nothing
        Me.pctImage.Location = New System.Drawing.Point(3, 3)
        Me.pctImage.Name = "pctImage"
        Me.pctImage.Size = New System.Drawing.Size(44, 50)
        Me.pctImage.TabIndex = 29
        Me.pctImage.TabStop = False
        '
        'btnDetails
        '
        Me.btnDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetails.Location = New System.Drawing.Point(345, 59)
        Me.btnDetails.Margin = New System.Windows.Forms.Padding(3, 3, 6, 3)
        Me.btnDetails.Name = "btnDetails"
        Me.btnDetails.Size = New System.Drawing.Size(105, 22)
        Me.btnDetails.TabIndex = 1
        Me.btnDetails.Text = "Show &Details >>"
        Me.btnDetails.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Location = New System.Drawing.Point(196, 220)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 3, 6, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(66, 21)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Dialog_ErrorReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 249)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.tlpErrorReport)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(472, 156)
        Me.Name = "Dialog_ErrorReport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Error Title"
        Me.tlpErrorReport.ResumeLayout(False)
        CType(Me.pctImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents tlpErrorReport As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblErrorMessage As System.Windows.Forms.Label
    Friend WithEvents pctImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnDetails As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
