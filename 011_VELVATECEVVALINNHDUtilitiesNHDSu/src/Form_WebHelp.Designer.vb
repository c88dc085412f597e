<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_WebHelp
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_WebHelp))
		Me.pnlHelp = New System.Windows.Forms.Panel()
		Me.wbHelp = New System.Windows.Forms.WebBrowser()
		Me.btnClose = New System.Windows.Forms.Button()
		Me.pnlHelp.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlHelp
		'
		Me.pnlHelp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlHelp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pnlHelp.Controls.Add(Me.wbHelp)
		Me.pnlHelp.Location = New System.Drawing.Point(9, 9)
		Me.pnlHelp.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
		Me.pnlHelp.Name = "pnlHelp"
		Me.pnlHelp.Size = New System.Drawing.Size(946, 485)
		Me.pnlHelp.TabIndex = 0
		'
		'wbHelp
		'
		Me.wbHelp.Dock = System.Windows.Forms.DockStyle.Fill
		Me.wbHelp.Location = New System.Drawing.Point(0, 0)
		Me.wbHelp.Margin = New System.Windows.Forms.Padding(0, 0, 0, 6)
		Me.wbHelp.MinimumSize = New System.Drawing.Size(20, 20)
		Me.wbHelp.Name = "wbHelp"
		Me.wbHelp.Size = New System.Drawing.Size(942, 481)
		Me.wbHelp.TabIndex = 2
		'
		'btnClose
		'
		Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnClose.Location = New System.Drawing.Point(874, 503)
		Me.btnClose.Margin = New System.Windows.Forms.Padding(6, 3, 6, 0)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(75, 23)
		Me.btnClose.TabIndex = 5
		Me.btnClose.Text = "Close"
		Me.btnClose.UseVisualStyleBackColor = True
		'
		'Form_WebHelp
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(964, 535)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.pnlHelp)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "Form_WebHelp"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.Text = "NHD Subset By Polygon Help"
		Me.pnlHelp.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents pnlHelp As System.Windows.Forms.Panel
    Friend WithEvents wbHelp As System.Windows.Forms.WebBrowser
	Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
