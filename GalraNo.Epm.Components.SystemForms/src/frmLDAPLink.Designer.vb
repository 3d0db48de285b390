<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLDAPLink
#Region "Windows Form Designer generated code " 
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
    Public WithEvents lstLDAPObjects As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents fraUserSearchOptions As System.Windows.Forms.GroupBox
    Public WithEvents txtUsernameSearch As System.Windows.Forms.TextBox
    Public WithEvents txtFirstnameSearch As System.Windows.Forms.TextBox
    Public WithEvents txtLastnameSearch As System.Windows.Forms.TextBox
    Public WithEvents lblDomainSearch As System.Windows.Forms.Label
    Public WithEvents lblUsernameSearch As System.Windows.Forms.Label
    Public WithEvents lblFirstnameSearch As System.Windows.Forms.Label
    Public WithEvents lblLastnameSearch As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents imgPayer As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstLDAPObjects = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.fraUserSearchOptions = New System.Windows.Forms.GroupBox()
        Me.cboDomainSearch = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtUsernameSearch = New System.Windows.Forms.TextBox()
        Me.txtFirstnameSearch = New System.Windows.Forms.TextBox()
        Me.txtLastnameSearch = New System.Windows.Forms.TextBox()
        Me.lblDomainSearch = New System.Windows.Forms.Label()
        Me.lblUsernameSearch = New System.Windows.Forms.Label()
        Me.lblFirstnameSearch = New System.Windows.Forms.Label()
        Me.lblLastnameSearch = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.imgPayer = New System.Windows.Forms.PictureBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        CType(Me.lstLDAPObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUserSearchOptions.SuspendLayout()
        CType(Me.cboDomainSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstLDAPObjects
        '
        Me.lstLDAPObjects.AutoIndexResetTopDown = True
        Me.lstLDAPObjects.AutoKeySearch = False
        Me.lstLDAPObjects.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstLDAPObjects.CellEditLimit = -1
        Me.lstLDAPObjects.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.AllCharacters
        Me.lstLDAPObjects.HotTracking = False
        Me.lstLDAPObjects.IgnoreSearchEvents = False
        Me.lstLDAPObjects.IsSizing = False
        Me.lstLDAPObjects.Location = New System.Drawing.Point(8, 24)
        Me.lstLDAPObjects.Name = "lstLDAPObjects"
        Me.lstLDAPObjects.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstLDAPObjects.ScrollTips = False
        Me.lstLDAPObjects.Size = New System.Drawing.Size(682, 277)
        Me.lstLDAPObjects.TabIndex = 0
        Me.lstLDAPObjects.UseManualScrolls = False
        '
        'fraUserSearchOptions
        '
        Me.fraUserSearchOptions.BackColor = System.Drawing.SystemColors.Control
        Me.fraUserSearchOptions.Controls.Add(Me.cboDomainSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.txtUsernameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.txtFirstnameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.txtLastnameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblDomainSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblUsernameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblFirstnameSearch)
        Me.fraUserSearchOptions.Controls.Add(Me.lblLastnameSearch)
        Me.fraUserSearchOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUserSearchOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUserSearchOptions.Location = New System.Drawing.Point(12, 307)
        Me.fraUserSearchOptions.Name = "fraUserSearchOptions"
        Me.fraUserSearchOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUserSearchOptions.Size = New System.Drawing.Size(419, 117)
        Me.fraUserSearchOptions.TabIndex = 10
        Me.fraUserSearchOptions.TabStop = False
        Me.fraUserSearchOptions.Text = "LDAP User Search Options"
        '
        'cboDomainSearch
        '
        Me.cboDomainSearch.AddSelectedItemTextToCombo = True
        Me.cboDomainSearch.AutoKeySearch = True
        Me.cboDomainSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboDomainSearch.BulkUpdate = False
        Me.cboDomainSearch.CalledFromTasking = False
        Me.cboDomainSearch.CheckList = False
        Me.cboDomainSearch.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboDomainSearch.GrandeItemList = False
        Me.cboDomainSearch.Indented = False
        Me.cboDomainSearch.Location = New System.Drawing.Point(8, 37)
        Me.cboDomainSearch.MaxDropDownLines = CType(8, Short)
        Me.cboDomainSearch.MaxListItems = System.Int32.MaxValue
        Me.cboDomainSearch.MultiSelect = False
        Me.cboDomainSearch.Name = "cboDomainSearch"
        Me.cboDomainSearch.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboDomainSearch.Separator = ";"
        Me.cboDomainSearch.Size = New System.Drawing.Size(187, 21)
        Me.cboDomainSearch.TabIndex = 19
        '
        'txtUsernameSearch
        '
        Me.txtUsernameSearch.AcceptsReturn = True
        Me.txtUsernameSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtUsernameSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUsernameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsernameSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUsernameSearch.Location = New System.Drawing.Point(208, 38)
        Me.txtUsernameSearch.MaxLength = 0
        Me.txtUsernameSearch.Name = "txtUsernameSearch"
        Me.txtUsernameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUsernameSearch.Size = New System.Drawing.Size(187, 20)
        Me.txtUsernameSearch.TabIndex = 1
        '
        'txtFirstnameSearch
        '
        Me.txtFirstnameSearch.AcceptsReturn = True
        Me.txtFirstnameSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtFirstnameSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFirstnameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstnameSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFirstnameSearch.Location = New System.Drawing.Point(8, 87)
        Me.txtFirstnameSearch.MaxLength = 0
        Me.txtFirstnameSearch.Name = "txtFirstnameSearch"
        Me.txtFirstnameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFirstnameSearch.Size = New System.Drawing.Size(187, 20)
        Me.txtFirstnameSearch.TabIndex = 1
        '
        'txtLastnameSearch
        '
        Me.txtLastnameSearch.AcceptsReturn = True
        Me.txtLastnameSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtLastnameSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLastnameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastnameSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLastnameSearch.Location = New System.Drawing.Point(208, 87)
        Me.txtLastnameSearch.MaxLength = 0
        Me.txtLastnameSearch.Name = "txtLastnameSearch"
        Me.txtLastnameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLastnameSearch.Size = New System.Drawing.Size(187, 20)
        Me.txtLastnameSearch.TabIndex = 1
        '
        'lblDomainSearch
        '
        Me.lblDomainSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblDomainSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDomainSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDomainSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDomainSearch.Location = New System.Drawing.Point(8, 22)
        Me.lblDomainSearch.Name = "lblDomainSearch"
        Me.lblDomainSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDomainSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblDomainSearch.TabIndex = 18
        Me.lblDomainSearch.Text = "Domain"
        '
        'lblUsernameSearch
        '
        Me.lblUsernameSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblUsernameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUsernameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsernameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUsernameSearch.Location = New System.Drawing.Point(208, 22)
        Me.lblUsernameSearch.Name = "lblUsernameSearch"
        Me.lblUsernameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUsernameSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblUsernameSearch.TabIndex = 18
        Me.lblUsernameSearch.Text = "Username"
        '
        'lblFirstnameSearch
        '
        Me.lblFirstnameSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblFirstnameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstnameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstnameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstnameSearch.Location = New System.Drawing.Point(8, 71)
        Me.lblFirstnameSearch.Name = "lblFirstnameSearch"
        Me.lblFirstnameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstnameSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblFirstnameSearch.TabIndex = 18
        Me.lblFirstnameSearch.Text = "First Name"
        '
        'lblLastnameSearch
        '
        Me.lblLastnameSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblLastnameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastnameSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastnameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastnameSearch.Location = New System.Drawing.Point(208, 71)
        Me.lblLastnameSearch.Name = "lblLastnameSearch"
        Me.lblLastnameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastnameSearch.Size = New System.Drawing.Size(105, 13)
        Me.lblLastnameSearch.TabIndex = 18
        Me.lblLastnameSearch.Text = "Last Name"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(653, 430)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(572, 430)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'imgPayer
        '
        Me.imgPayer.BackColor = System.Drawing.Color.Transparent
        Me.imgPayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgPayer.Location = New System.Drawing.Point(696, 12)
        Me.imgPayer.Name = "imgPayer"
        Me.imgPayer.Size = New System.Drawing.Size(32, 32)
        Me.imgPayer.TabIndex = 20
        Me.imgPayer.TabStop = False
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearch.Location = New System.Drawing.Point(12, 430)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearch.Size = New System.Drawing.Size(75, 27)
        Me.cmdSearch.TabIndex = 21
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = False
        '
        'frmLDAPLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(740, 469)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.lstLDAPObjects)
        Me.Controls.Add(Me.fraUserSearchOptions)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.imgPayer)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLDAPLink"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "External LDAP User Mapping"
        CType(Me.lstLDAPObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUserSearchOptions.ResumeLayout(False)
        Me.fraUserSearchOptions.PerformLayout()
        CType(Me.cboDomainSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdSearch As System.Windows.Forms.Button
    Public WithEvents cboDomainSearch As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region 
End Class
