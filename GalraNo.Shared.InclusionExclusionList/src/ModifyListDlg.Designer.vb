<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModifyListDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents cboUsers As System.Windows.Forms.ComboBox
    Friend WithEvents lvwPatList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderPatientName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPersonNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderMedRecNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPersonID As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnInclude As System.Windows.Forms.Button
    Friend WithEvents btnExclude As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents stsStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tslStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents imlPatListImageList As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModifyListDlg))
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.cboUsers = New System.Windows.Forms.ComboBox()
        Me.lvwPatList = New System.Windows.Forms.ListView()
        Me.ColumnHeaderPatientName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderPersonNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderMedRecNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderPersonID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imlPatListImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnInclude = New System.Windows.Forms.Button()
        Me.btnExclude = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.stsStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tslStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsStatusStrip.SuspendLayout
        Me.SuspendLayout
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = true
        Me.lblUserName.Location = New System.Drawing.Point(0, 9)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(60, 13)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "&User Name"
        '
        'cboUsers
        '
        Me.cboUsers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboUsers.FormattingEnabled = true
        Me.cboUsers.Location = New System.Drawing.Point(3, 25)
        Me.cboUsers.Name = "cboUsers"
        Me.cboUsers.Size = New System.Drawing.Size(311, 21)
        Me.cboUsers.TabIndex = 1
        '
        'lvwPatList
        '
        Me.lvwPatList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lvwPatList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        Me.lvwPatList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderPatientName, Me.ColumnHeaderPersonNumber, Me.ColumnHeaderMedRecNumber, Me.ColumnHeaderPersonID})
        Me.lvwPatList.FullRowSelect = true
        Me.lvwPatList.GridLines = true
        Me.lvwPatList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwPatList.Location = New System.Drawing.Point(3, 64)
        Me.lvwPatList.Name = "lvwPatList"
        Me.lvwPatList.Size = New System.Drawing.Size(311, 411)
        Me.lvwPatList.SmallImageList = Me.imlPatListImageList
        Me.lvwPatList.TabIndex = 2
        Me.lvwPatList.UseCompatibleStateImageBehavior = false
        Me.lvwPatList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderPatientName
        '
        Me.ColumnHeaderPatientName.Text = "Patient Name"
        Me.ColumnHeaderPatientName.Width = 128
        '
        'ColumnHeaderPersonNumber
        '
        Me.ColumnHeaderPersonNumber.Text = "Person #"
        Me.ColumnHeaderPersonNumber.Width = 90
        '
        'ColumnHeaderMedRecNumber
        '
        Me.ColumnHeaderMedRecNumber.Text = "Med Rec #"
        Me.ColumnHeaderMedRecNumber.Width = 90
        '
        'ColumnHeaderPersonID
        '
        Me.ColumnHeaderPersonID.Text = "Person ID"
        Me.ColumnHeaderPersonID.Width = 240
        '
        'imlPatListImageList
        '
        Me.imlPatListImageList.ImageStream = CType(resources.GetObject("imlPatListImageList.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.imlPatListImageList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imlPatListImageList.Images.SetKeyName(0,"InclListOnly")
        Me.imlPatListImageList.Images.SetKeyName(1,"ExclListOnly")
        Me.imlPatListImageList.Images.SetKeyName(2,"BothLists")
        '
        'btnInclude
        '
        Me.btnInclude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnInclude.Location = New System.Drawing.Point(324, 64)
        Me.btnInclude.Name = "btnInclude"
        Me.btnInclude.Size = New System.Drawing.Size(75, 23)
        Me.btnInclude.TabIndex = 3
        Me.btnInclude.Text = "&Include..."
        Me.btnInclude.UseVisualStyleBackColor = true
        '
        'btnExclude
        '
        Me.btnExclude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnExclude.Location = New System.Drawing.Point(324, 93)
        Me.btnExclude.Name = "btnExclude"
        Me.btnExclude.Size = New System.Drawing.Size(75, 23)
        Me.btnExclude.TabIndex = 4
        Me.btnExclude.Text = "&Exclude..."
        Me.btnExclude.UseVisualStyleBackColor = true
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(324, 122)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "&Delete"
        Me.btnDelete.UseVisualStyleBackColor = true
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(324, 151)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = true
        '
        'stsStatusStrip
        '
        Me.stsStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslStatusLabel})
        Me.stsStatusStrip.Location = New System.Drawing.Point(0, 481)
        Me.stsStatusStrip.Name = "stsStatusStrip"
        Me.stsStatusStrip.Size = New System.Drawing.Size(411, 22)
        Me.stsStatusStrip.TabIndex = 7
        Me.stsStatusStrip.Text = "StatusStrip1"
        '
        'tslStatusLabel
        '
        Me.tslStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tslStatusLabel.Name = "tslStatusLabel"
        Me.tslStatusLabel.Size = New System.Drawing.Size(396, 17)
        Me.tslStatusLabel.Spring = true
        Me.tslStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ModifyListDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 503)
        Me.Controls.Add(Me.stsStatusStrip)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnExclude)
        Me.Controls.Add(Me.btnInclude)
        Me.Controls.Add(Me.lvwPatList)
        Me.Controls.Add(Me.cboUsers)
        Me.Controls.Add(Me.lblUserName)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "ModifyListDlg"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Modify Inclusion/Exclusion List"
        Me.stsStatusStrip.ResumeLayout(false)
        Me.stsStatusStrip.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
End Class
