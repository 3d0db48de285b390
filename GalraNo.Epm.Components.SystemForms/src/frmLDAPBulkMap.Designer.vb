<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLDAPBulkMap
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
	Public WithEvents lstLDAPObjects As Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents imgPayer As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.imgPayer = New System.Windows.Forms.PictureBox()
        Me.lstLDAPObjects = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstLDAPObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.lstLDAPObjects.Size = New System.Drawing.Size(1355, 383)
        Me.lstLDAPObjects.TabIndex = 0
        Me.lstLDAPObjects.UseManualScrolls = False
        Me.lstLDAPObjects.ScrollBars = GalraNo.Epm.Components.ListBox.ListBoxScrollBarConstants.scrollBoth
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(217, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Bulk-Map NG User Accounts to LDAP Users"
        '
        'frmLDAPBulkMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1375, 476)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstLDAPObjects)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.imgPayer)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLDAPBulkMap"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "External LDAP User Mapping"
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstLDAPObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
