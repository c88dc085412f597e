<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubsetbyPoly
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		initializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		initializing = False
	End Sub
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
	Public WithEvents cmdRemove As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lstWBDHU8s As System.Windows.Forms.ListBox
	Public WithEvents txtNewGDName As System.Windows.Forms.TextBox
	Public WithEvents cbbWBD_HU8 As System.Windows.Forms.ComboBox
	Public WithEvents lblSelValues As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblDbasePath As System.Windows.Forms.Label
	Public WithEvents lblSelField As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubsetbyPoly))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lstWBDHU8s = New System.Windows.Forms.ListBox()
        Me.txtNewGDName = New System.Windows.Forms.TextBox()
        Me.cbbWBD_HU8 = New System.Windows.Forms.ComboBox()
        Me.lblSelValues = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDbasePath = New System.Windows.Forms.Label()
        Me.lblSelField = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdRemove
        '
        Me.cmdRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(80, 171)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(81, 23)
        Me.cmdRemove.TabIndex = 10
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(164, 240)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 23)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Enabled = False
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(240, 240)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 23)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lstWBDHU8s
        '
        Me.lstWBDHU8s.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstWBDHU8s.BackColor = System.Drawing.SystemColors.Window
        Me.lstWBDHU8s.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstWBDHU8s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstWBDHU8s.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstWBDHU8s.Location = New System.Drawing.Point(168, 134)
        Me.lstWBDHU8s.Name = "lstWBDHU8s"
        Me.lstWBDHU8s.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstWBDHU8s.Size = New System.Drawing.Size(137, 95)
        Me.lstWBDHU8s.Sorted = True
        Me.lstWBDHU8s.TabIndex = 6
        '
        'txtNewGDName
        '
        Me.txtNewGDName.AcceptsReturn = True
        Me.txtNewGDName.BackColor = System.Drawing.SystemColors.Control
        Me.txtNewGDName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNewGDName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNewGDName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewGDName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNewGDName.Location = New System.Drawing.Point(168, 59)
        Me.txtNewGDName.MaxLength = 0
        Me.txtNewGDName.Name = "txtNewGDName"
        Me.txtNewGDName.ReadOnly = True
        Me.txtNewGDName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNewGDName.Size = New System.Drawing.Size(137, 13)
        Me.txtNewGDName.TabIndex = 5
        '
        'cbbWBD_HU8
        '
        Me.cbbWBD_HU8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbbWBD_HU8.BackColor = System.Drawing.SystemColors.Window
        Me.cbbWBD_HU8.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbbWBD_HU8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbbWBD_HU8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbbWBD_HU8.Location = New System.Drawing.Point(168, 84)
        Me.cbbWBD_HU8.Name = "cbbWBD_HU8"
        Me.cbbWBD_HU8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbbWBD_HU8.Size = New System.Drawing.Size(137, 21)
        Me.cbbWBD_HU8.Sorted = True
        Me.cbbWBD_HU8.TabIndex = 0
        '
        'lblSelValues
        '
        Me.lblSelValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelValues.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelValues.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelValues.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelValues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelValues.Location = New System.Drawing.Point(8, 84)
        Me.lblSelValues.Name = "lblSelValues"
        Me.lblSelValues.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelValues.Size = New System.Drawing.Size(145, 16)
        Me.lblSelValues.TabIndex = 7
        Me.lblSelValues.Text = "CustomArea ObjectIDs:"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(140, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "New GeoDatabase Name:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(48, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(137, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Selected GeoDatabase"
        '
        'lblDbasePath
        '
        Me.lblDbasePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDbasePath.BackColor = System.Drawing.SystemColors.Control
        Me.lblDbasePath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDbasePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDbasePath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDbasePath.Location = New System.Drawing.Point(8, 30)
        Me.lblDbasePath.Name = "lblDbasePath"
        Me.lblDbasePath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDbasePath.Size = New System.Drawing.Size(297, 16)
        Me.lblDbasePath.TabIndex = 2
        Me.lblDbasePath.Text = "database path"
        '
        'lblSelField
        '
        Me.lblSelField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelField.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelField.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelField.Location = New System.Drawing.Point(200, 119)
        Me.lblSelField.Name = "lblSelField"
        Me.lblSelField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelField.Size = New System.Drawing.Size(89, 16)
        Me.lblSelField.TabIndex = 1
        Me.lblSelField.Text = "ObjectID in"
        '
        'frmSubsetbyPoly
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(315, 268)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lstWBDHU8s)
        Me.Controls.Add(Me.txtNewGDName)
        Me.Controls.Add(Me.cbbWBD_HU8)
        Me.Controls.Add(Me.lblSelValues)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDbasePath)
        Me.Controls.Add(Me.lblSelField)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(331, 306)
        Me.MinimumSize = New System.Drawing.Size(331, 306)
        Me.Name = "frmSubsetbyPoly"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Subset GeoDatabase by Polygons"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
