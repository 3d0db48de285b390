<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectUsersDlg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectUsersDlg))
        Me.grpUsers = New System.Windows.Forms.GroupBox()
        Me.picLegend = New System.Windows.Forms.PictureBox()
        Me.lvwUsers = New System.Windows.Forms.ListView()
        Me.imlImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.grpSelectedUsers = New System.Windows.Forms.GroupBox()
        Me.lvwAssgn = New System.Windows.Forms.ListView()
        Me.grpGroups = New System.Windows.Forms.GroupBox()
        Me.lvwGroups = New System.Windows.Forms.ListView()
        Me.radWorkgroups = New System.Windows.Forms.RadioButton()
        Me.radSecurityGroups = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ColumnHeaderUserName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderSelectedUserName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderGroupName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderGroupDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.grpUsers.SuspendLayout()
        CType(Me.picLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSelectedUsers.SuspendLayout()
        Me.grpGroups.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpUsers
        '
        Me.grpUsers.Controls.Add(Me.picLegend)
        Me.grpUsers.Controls.Add(Me.lvwUsers)
        Me.grpUsers.Location = New System.Drawing.Point(12, 12)
        Me.grpUsers.Name = "grpUsers"
        Me.grpUsers.Size = New System.Drawing.Size(197, 193)
        Me.grpUsers.TabIndex = 0
        Me.grpUsers.TabStop = False
        Me.grpUsers.Text = "Users"
        '
        'picLegend
        '
        Me.picLegend.Image = CType(resources.GetObject("picLegend.Image"), System.Drawing.Image)
        Me.picLegend.Location = New System.Drawing.Point(6, 165)
        Me.picLegend.Name = "picLegend"
        Me.picLegend.Size = New System.Drawing.Size(185, 22)
        Me.picLegend.TabIndex = 1
        Me.picLegend.TabStop = False
        '
        'lvwUsers
        '
        Me.lvwUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderUserName})
        Me.lvwUsers.FullRowSelect = True
        Me.lvwUsers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwUsers.Location = New System.Drawing.Point(6, 19)
        Me.lvwUsers.Name = "lvwUsers"
        Me.lvwUsers.Size = New System.Drawing.Size(185, 140)
        Me.lvwUsers.SmallImageList = Me.imlImageList
        Me.lvwUsers.TabIndex = 0
        Me.lvwUsers.UseCompatibleStateImageBehavior = False
        Me.lvwUsers.View = System.Windows.Forms.View.Details
        '
        'imlImageList
        '
        Me.imlImageList.ImageStream = CType(resources.GetObject("imlImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlImageList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imlImageList.Images.SetKeyName(0, "UserGroups")
        Me.imlImageList.Images.SetKeyName(1, "UserInclListOnly")
        Me.imlImageList.Images.SetKeyName(2, "UserExclListOnly")
        Me.imlImageList.Images.SetKeyName(3, "UserBothLists")
        Me.imlImageList.Images.SetKeyName(4, "UserNeitherList")
        '
        'grpSelectedUsers
        '
        Me.grpSelectedUsers.Controls.Add(Me.lvwAssgn)
        Me.grpSelectedUsers.Location = New System.Drawing.Point(296, 12)
        Me.grpSelectedUsers.Name = "grpSelectedUsers"
        Me.grpSelectedUsers.Size = New System.Drawing.Size(197, 322)
        Me.grpSelectedUsers.TabIndex = 3
        Me.grpSelectedUsers.TabStop = False
        Me.grpSelectedUsers.Text = "Selected Users"
        '
        'lvwAssgn
        '
        Me.lvwAssgn.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderSelectedUserName})
        Me.lvwAssgn.FullRowSelect = True
        Me.lvwAssgn.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwAssgn.Location = New System.Drawing.Point(6, 19)
        Me.lvwAssgn.Name = "lvwAssgn"
        Me.lvwAssgn.Size = New System.Drawing.Size(185, 297)
        Me.lvwAssgn.SmallImageList = Me.imlImageList
        Me.lvwAssgn.TabIndex = 0
        Me.lvwAssgn.UseCompatibleStateImageBehavior = False
        Me.lvwAssgn.View = System.Windows.Forms.View.Details
        '
        'grpGroups
        '
        Me.grpGroups.Controls.Add(Me.lvwGroups)
        Me.grpGroups.Controls.Add(Me.radWorkgroups)
        Me.grpGroups.Controls.Add(Me.radSecurityGroups)
        Me.grpGroups.Location = New System.Drawing.Point(12, 211)
        Me.grpGroups.Name = "grpGroups"
        Me.grpGroups.Size = New System.Drawing.Size(278, 123)
        Me.grpGroups.TabIndex = 4
        Me.grpGroups.TabStop = False
        Me.grpGroups.Text = "                                                                   "
        '
        'lvwGroups
        '
        Me.lvwGroups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderGroupName, Me.ColumnHeaderGroupDescription})
        Me.lvwGroups.FullRowSelect = True
        Me.lvwGroups.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwGroups.Location = New System.Drawing.Point(6, 23)
        Me.lvwGroups.MultiSelect = False
        Me.lvwGroups.Name = "lvwGroups"
        Me.lvwGroups.Size = New System.Drawing.Size(266, 94)
        Me.lvwGroups.SmallImageList = Me.imlImageList
        Me.lvwGroups.TabIndex = 2
        Me.lvwGroups.UseCompatibleStateImageBehavior = False
        Me.lvwGroups.View = System.Windows.Forms.View.Details
        '
        'radWorkgroups
        '
        Me.radWorkgroups.AutoSize = True
        Me.radWorkgroups.Location = New System.Drawing.Point(108, 0)
        Me.radWorkgroups.Name = "radWorkgroups"
        Me.radWorkgroups.Size = New System.Drawing.Size(83, 17)
        Me.radWorkgroups.TabIndex = 1
        Me.radWorkgroups.TabStop = True
        Me.radWorkgroups.Text = "&Workgroups"
        Me.radWorkgroups.UseVisualStyleBackColor = True
        '
        'radSecurityGroups
        '
        Me.radSecurityGroups.AutoSize = True
        Me.radSecurityGroups.Checked = True
        Me.radSecurityGroups.Location = New System.Drawing.Point(6, 0)
        Me.radSecurityGroups.Name = "radSecurityGroups"
        Me.radSecurityGroups.Size = New System.Drawing.Size(100, 17)
        Me.radSecurityGroups.TabIndex = 0
        Me.radSecurityGroups.TabStop = True
        Me.radSecurityGroups.Text = "&Security Groups"
        Me.radSecurityGroups.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(418, 340)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(215, 63)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "&Add >>"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(215, 92)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "<< &Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(337, 340)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'ColumnHeaderUserName
        '
        Me.ColumnHeaderUserName.Text = "User Name"
        Me.ColumnHeaderUserName.Width = 170
        '
        'ColumnHeaderSelectedUserName
        '
        Me.ColumnHeaderSelectedUserName.Text = "User Name"
        Me.ColumnHeaderSelectedUserName.Width = 170
        '
        'ColumnHeaderGroupName
        '
        Me.ColumnHeaderGroupName.Text = "Group Name"
        Me.ColumnHeaderGroupName.Width = 120
        '
        'ColumnHeaderGroupDescription
        '
        Me.ColumnHeaderGroupDescription.Text = "Description"
        Me.ColumnHeaderGroupDescription.Width = 120
        '
        'SelectUsersDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 375)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpGroups)
        Me.Controls.Add(Me.grpSelectedUsers)
        Me.Controls.Add(Me.grpUsers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectUsersDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Users"
        Me.grpUsers.ResumeLayout(False)
        CType(Me.picLegend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSelectedUsers.ResumeLayout(False)
        Me.grpGroups.ResumeLayout(False)
        Me.grpGroups.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpUsers As System.Windows.Forms.GroupBox
    Friend WithEvents grpSelectedUsers As System.Windows.Forms.GroupBox
    Friend WithEvents grpGroups As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents radWorkgroups As System.Windows.Forms.RadioButton
    Friend WithEvents radSecurityGroups As System.Windows.Forms.RadioButton
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lvwUsers As System.Windows.Forms.ListView
    Friend WithEvents lvwAssgn As System.Windows.Forms.ListView
    Friend WithEvents lvwGroups As System.Windows.Forms.ListView
    Friend WithEvents imlImageList As System.Windows.Forms.ImageList
    Friend WithEvents picLegend As System.Windows.Forms.PictureBox
    Friend WithEvents ColumnHeaderUserName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderSelectedUserName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderGroupName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderGroupDescription As System.Windows.Forms.ColumnHeader
End Class
