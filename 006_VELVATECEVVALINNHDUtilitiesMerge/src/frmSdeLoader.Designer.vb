<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class frmSdeLoader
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
        Me.lstboxDataset = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbxSDEConnection = New System.Windows.Forms.TextBox()
        Me.tbxSchemaOwner = New System.Windows.Forms.TextBox()
        Me.btnSelectBrowse = New System.Windows.Forms.Button()
        Me.btnRemoveSelected = New System.Windows.Forms.Button()
        Me.btnRemoveAll = New System.Windows.Forms.Button()
        Me.btnSdeConnBrowse = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lnkDataMerge = New System.Windows.Forms.LinkLabel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstboxDataset
        '
        Me.lstboxDataset.FormattingEnabled = True
        Me.lstboxDataset.HorizontalScrollbar = True
        Me.lstboxDataset.Location = New System.Drawing.Point(12, 19)
        Me.lstboxDataset.Name = "lstboxDataset"
        Me.lstboxDataset.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstboxDataset.Size = New System.Drawing.Size(314, 95)
        Me.lstboxDataset.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label2.Location = New System.Drawing.Point(6, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(369, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Loading to same-named existing FCs/Tables in SDE, (no duplicate checking)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "SDE Connection:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Schema Owner:"
        '
        'tbxSDEConnection
        '
        Me.tbxSDEConnection.BackColor = System.Drawing.SystemColors.Control
        Me.tbxSDEConnection.Location = New System.Drawing.Point(103, 46)
        Me.tbxSDEConnection.Name = "tbxSDEConnection"
        Me.tbxSDEConnection.ReadOnly = True
        Me.tbxSDEConnection.Size = New System.Drawing.Size(214, 20)
        Me.tbxSDEConnection.TabIndex = 4
        '
        'tbxSchemaOwner
        '
        Me.tbxSchemaOwner.Location = New System.Drawing.Point(103, 82)
        Me.tbxSchemaOwner.Name = "tbxSchemaOwner"
        Me.tbxSchemaOwner.Size = New System.Drawing.Size(214, 20)
        Me.tbxSchemaOwner.TabIndex = 7
        '
        'btnSelectBrowse
        '
        Me.btnSelectBrowse.Location = New System.Drawing.Point(337, 20)
        Me.btnSelectBrowse.Name = "btnSelectBrowse"
        Me.btnSelectBrowse.Size = New System.Drawing.Size(100, 23)
        Me.btnSelectBrowse.TabIndex = 1
        Me.btnSelectBrowse.Text = "Browse"
        Me.btnSelectBrowse.UseVisualStyleBackColor = True
        '
        'btnRemoveSelected
        '
        Me.btnRemoveSelected.Location = New System.Drawing.Point(337, 55)
        Me.btnRemoveSelected.Name = "btnRemoveSelected"
        Me.btnRemoveSelected.Size = New System.Drawing.Size(100, 23)
        Me.btnRemoveSelected.TabIndex = 2
        Me.btnRemoveSelected.Text = "Remove Selected"
        Me.btnRemoveSelected.UseVisualStyleBackColor = True
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Location = New System.Drawing.Point(337, 90)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(100, 23)
        Me.btnRemoveAll.TabIndex = 3
        Me.btnRemoveAll.Text = "Remove All"
        Me.btnRemoveAll.UseVisualStyleBackColor = True
        '
        'btnSdeConnBrowse
        '
        Me.btnSdeConnBrowse.Location = New System.Drawing.Point(323, 43)
        Me.btnSdeConnBrowse.Name = "btnSdeConnBrowse"
        Me.btnSdeConnBrowse.Size = New System.Drawing.Size(53, 23)
        Me.btnSdeConnBrowse.TabIndex = 5
        Me.btnSdeConnBrowse.Text = "Browse"
        Me.btnSdeConnBrowse.UseVisualStyleBackColor = True
        '
        'btnLoad
        '
        Me.btnLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoad.Location = New System.Drawing.Point(308, 341)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnLoad.TabIndex = 9
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(389, 341)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lnkDataMerge
        '
        Me.lnkDataMerge.AutoSize = True
        Me.lnkDataMerge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lnkDataMerge.Location = New System.Drawing.Point(7, 22)
        Me.lnkDataMerge.Name = "lnkDataMerge"
        Me.lnkDataMerge.Size = New System.Drawing.Size(121, 13)
        Me.lnkDataMerge.TabIndex = 0
        Me.lnkDataMerge.TabStop = True
        Me.lnkDataMerge.Text = "Go to NHD Merge Utility"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(382, 43)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(53, 23)
        Me.btnClear.TabIndex = 6
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(11, 346)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(93, 13)
        Me.lblInfo.TabIndex = 17
        Me.lblInfo.Text = "<Progress Status>"
        Me.lblInfo.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lnkDataMerge)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 267)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(449, 54)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Navigation"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnRemoveAll)
        Me.GroupBox2.Controls.Add(Me.btnRemoveSelected)
        Me.GroupBox2.Controls.Add(Me.btnSelectBrowse)
        Me.GroupBox2.Controls.Add(Me.lstboxDataset)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(450, 128)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select NHD Datasets to Load"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnClear)
        Me.GroupBox3.Controls.Add(Me.btnSdeConnBrowse)
        Me.GroupBox3.Controls.Add(Me.tbxSchemaOwner)
        Me.GroupBox3.Controls.Add(Me.tbxSDEConnection)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 141)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(449, 117)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Enter SDE Parameters"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(467, 327)
        Me.Panel1.TabIndex = 18
        '
        'frmSdeLoader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 377)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnLoad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(484, 405)
        Me.MinimumSize = New System.Drawing.Size(484, 405)
        Me.Name = "frmSdeLoader"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 6)
        Me.Text = "NHD SDE Data Loader Utility"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstboxDataset As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbxSDEConnection As System.Windows.Forms.TextBox
    Friend WithEvents tbxSchemaOwner As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectBrowse As System.Windows.Forms.Button
    Friend WithEvents btnRemoveSelected As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btnSdeConnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lnkDataMerge As System.Windows.Forms.LinkLabel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
