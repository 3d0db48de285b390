<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShareInclusionListDlg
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShareInclusionListDlg))
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.tabMainTab = New GalraNo.Epm.Components.UI.MITAREXTabControl()
        Me.tpgUsers = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.imlImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.tabMainTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMainTab.SuspendLayout()
        Me.tpgUsers.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(192, 6)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add.."
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(192, 35)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "&Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'tabMainTab
        '
        Me.tabMainTab.TabPages.Add(Me.tpgUsers)
        Me.tabMainTab.ImageList = Me.imlImageList
        Me.tabMainTab.Location = New System.Drawing.Point(12, 12)
        Me.tabMainTab.Name = "tabMainTab"
        Me.tabMainTab.SelectedIndex = 0
        Me.tabMainTab.Size = New System.Drawing.Size(281, 176)
        Me.tabMainTab.TabIndex = 0
        '
        'tpgUsers
        '
        Me.tpgUsers.Controls.Add(Me.lstUsers)
        Me.tpgUsers.Controls.Add(Me.btnAdd)
        Me.tpgUsers.Controls.Add(Me.btnRemove)
        Me.tpgUsers.ImageKey = "users"
        Me.tpgUsers.Location = New System.Drawing.Point(4, 23)
        Me.tpgUsers.Name = "tpgUsers"
        Me.tpgUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgUsers.Size = New System.Drawing.Size(273, 149)
        Me.tpgUsers.TabIndex = 0
        Me.tpgUsers.Text = "Users"
        Me.tpgUsers.UseVisualStyleBackColor = True
        '
        'lstUsers
        '
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Location = New System.Drawing.Point(6, 6)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstUsers.Size = New System.Drawing.Size(180, 134)
        Me.lstUsers.TabIndex = 0
        '
        'imlImageList
        '
        Me.imlImageList.ImageStream = CType(resources.GetObject("imlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlImageList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imlImageList.Images.SetKeyName(0, "users")
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(208, 194)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ShareInclusionListDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(305, 229)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.tabMainTab)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShareInclusionListDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Share Inclusion List"
        CType(Me.tabMainTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMainTab.ResumeLayout(False)
        Me.tpgUsers.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents tabMainTab As GalraNo.Epm.Components.UI.MITAREXTabControl
    Friend WithEvents tpgUsers As GalraNo.Epm.Components.UI.MITAREXTabPage
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lstUsers As System.Windows.Forms.ListBox
    Friend WithEvents imlImageList As System.Windows.Forms.ImageList

End Class
