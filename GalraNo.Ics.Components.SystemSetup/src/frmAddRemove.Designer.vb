<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAddRemove
	Inherits System.Windows.Forms.Form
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
	Public WithEvents lstMembers As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstAvailable As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
	Public WithEvents tmrSearch As System.Windows.Forms.Timer
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdAdd As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdRemove As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents lblIncluded As System.Windows.Forms.Label
	Public WithEvents lblAvailable As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Me.lstMembers = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
Me.lstAvailable = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
Me.txtSearch = New System.Windows.Forms.TextBox()
Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
Me.cmdCancel = New System.Windows.Forms.Button()
Me.cmdOK = New System.Windows.Forms.Button()
Me.cmdAdd = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
Me.cmdRemove = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
Me.lblIncluded = New System.Windows.Forms.Label()
Me.lblAvailable = New System.Windows.Forms.Label()
Me.SuspendLayout
'
'lstMembers
'
Me.lstMembers.Appearance = 1
Me.lstMembers.AutoRespond = false
Me.lstMembers.BulkUpdate = false
Me.lstMembers.ColHeaderAppearance = GalraNo.Epm.Components.ListBox.ListBoxHeaderAppearance.Default
Me.lstMembers.Columns = 0
Me.lstMembers.FlybyHighlight = false
Me.lstMembers.HorizontalExtent = 204!
Me.lstMembers.ItemLines = -1
Me.lstMembers.ItemStyle = GalraNo.Epm.Components.ListBox.ListBoxItemStyles.Default
Me.lstMembers.ListIndex = -1
Me.lstMembers.Location = New System.Drawing.Point(253, 23)
Me.lstMembers.MultiSelect = false
Me.lstMembers.Name = "lstMembers"
Me.lstMembers.ResizeHeader = true
Me.lstMembers.Size = New System.Drawing.Size(204, 118)
Me.lstMembers.TabIndex = 0
'
'lstAvailable
'
Me.lstAvailable.Appearance = 1
Me.lstAvailable.AutoRespond = false
Me.lstAvailable.BulkUpdate = false
Me.lstAvailable.ColHeaderAppearance = GalraNo.Epm.Components.ListBox.ListBoxHeaderAppearance.Default
Me.lstAvailable.Columns = 0
Me.lstAvailable.FlybyHighlight = false
Me.lstAvailable.HorizontalExtent = 204!
Me.lstAvailable.ItemLines = -1
Me.lstAvailable.ItemStyle = GalraNo.Epm.Components.ListBox.ListBoxItemStyles.Default
Me.lstAvailable.ListIndex = -1
Me.lstAvailable.Location = New System.Drawing.Point(8, 46)
Me.lstAvailable.MultiSelect = false
Me.lstAvailable.Name = "lstAvailable"
Me.lstAvailable.ResizeHeader = true
Me.lstAvailable.Size = New System.Drawing.Size(204, 95)
Me.lstAvailable.TabIndex = 1
'
'txtSearch
'
Me.txtSearch.AcceptsReturn = true
Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtSearch.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtSearch.Location = New System.Drawing.Point(8, 23)
Me.txtSearch.MaxLength = 0
Me.txtSearch.Name = "txtSearch"
Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtSearch.Size = New System.Drawing.Size(204, 21)
Me.txtSearch.TabIndex = 8
'
'tmrSearch
'
Me.tmrSearch.Enabled = true
Me.tmrSearch.Interval = 1
'
'cmdCancel
'
Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCancel.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCancel.Location = New System.Drawing.Point(382, 150)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
Me.cmdCancel.TabIndex = 5
Me.cmdCancel.Text = "&Cancel"
Me.cmdCancel.UseVisualStyleBackColor = false
'
'cmdOK
'
Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdOK.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdOK.Location = New System.Drawing.Point(302, 150)
Me.cmdOK.Name = "cmdOK"
Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdOK.Size = New System.Drawing.Size(75, 27)
Me.cmdOK.TabIndex = 4
Me.cmdOK.Text = "cmdOk"
Me.cmdOK.UseVisualStyleBackColor = false
'
'cmdAdd
'
Me.cmdAdd.AlignPictureH = GalraNo.Epm.Components.UI.MITAREXFpBtn.AlignPictureHConstants.ecNone
Me.cmdAdd.FontBold = false
Me.cmdAdd.Location = New System.Drawing.Point(219, 58)
Me.cmdAdd.Name = "cmdAdd"
Me.cmdAdd.Size = New System.Drawing.Size(27, 27)
Me.cmdAdd.TabIndex = 2
'
'cmdRemove
'
Me.cmdRemove.AlignPictureH = GalraNo.Epm.Components.UI.MITAREXFpBtn.AlignPictureHConstants.ecNone
Me.cmdRemove.FontBold = false
Me.cmdRemove.Location = New System.Drawing.Point(219, 84)
Me.cmdRemove.Name = "cmdRemove"
Me.cmdRemove.Size = New System.Drawing.Size(27, 27)
Me.cmdRemove.TabIndex = 3
'
'lblIncluded
'
Me.lblIncluded.AutoSize = true
Me.lblIncluded.BackColor = System.Drawing.Color.Transparent
Me.lblIncluded.Cursor = System.Windows.Forms.Cursors.Default
Me.lblIncluded.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblIncluded.ForeColor = System.Drawing.Color.Black
Me.lblIncluded.Location = New System.Drawing.Point(253, 8)
Me.lblIncluded.Name = "lblIncluded"
Me.lblIncluded.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblIncluded.Size = New System.Drawing.Size(47, 14)
Me.lblIncluded.TabIndex = 7
Me.lblIncluded.Text = "Included"
'
'lblAvailable
'
Me.lblAvailable.AutoSize = true
Me.lblAvailable.BackColor = System.Drawing.Color.Transparent
Me.lblAvailable.Cursor = System.Windows.Forms.Cursors.Default
Me.lblAvailable.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.lblAvailable.ForeColor = System.Drawing.Color.Black
Me.lblAvailable.Location = New System.Drawing.Point(8, 8)
Me.lblAvailable.Name = "lblAvailable"
Me.lblAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblAvailable.Size = New System.Drawing.Size(54, 14)
Me.lblAvailable.TabIndex = 6
Me.lblAvailable.Text = "Available "
'
'frmAddRemove
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(463, 181)
Me.Controls.Add(Me.lstMembers)
Me.Controls.Add(Me.lstAvailable)
Me.Controls.Add(Me.txtSearch)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.cmdOK)
Me.Controls.Add(Me.cmdAdd)
Me.Controls.Add(Me.cmdRemove)
Me.Controls.Add(Me.lblIncluded)
Me.Controls.Add(Me.lblAvailable)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Location = New System.Drawing.Point(3, 24)
Me.MaximizeBox = false
Me.MinimizeBox = false
Me.Name = "frmAddRemove"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = false
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Add/Remove Document Types"
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
#End Region
End Class
