<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotifyUsers
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents lstMembers As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstAddress As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cboPractice As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdAddMembers As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdDeleteMembers As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents lblPractice As GalraNo.Epm.Components.UI.MITAREXLabel
	Public WithEvents lblAvailable As GalraNo.Epm.Components.UI.MITAREXLabel
	Public WithEvents lblRecipients As GalraNo.Epm.Components.UI.MITAREXLabel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNotifyUsers))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.lstMembers = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
Me.lstAddress = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
Me.cboPractice = New GalraNo.Epm.Components.UI.MITAREXComboEx()
Me.cmdCancel = New System.Windows.Forms.Button()
Me.cmdOK = New System.Windows.Forms.Button()
Me.cmdAddMembers = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
Me.cmdDeleteMembers = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
Me.imgForm = New System.Windows.Forms.PictureBox()
Me.lblPractice = New GalraNo.Epm.Components.UI.MITAREXLabel()
Me.lblAvailable = New GalraNo.Epm.Components.UI.MITAREXLabel()
Me.lblRecipients = New GalraNo.Epm.Components.UI.MITAREXLabel()
CType(Me.lstMembers, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.lstAddress, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.cboPractice, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.cmdAddMembers, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.cmdDeleteMembers, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.lblPractice, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.lblAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.lblRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'lstMembers
'
Me.lstMembers.AutoIndexResetTopDown = True
Me.lstMembers.AutoKeySearch = False
Me.lstMembers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.lstMembers.CellEditLimit = -1
Me.lstMembers.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.Tangent
Me.lstMembers.HotTracking = False
Me.lstMembers.IgnoreSearchEvents = False
Me.lstMembers.IsSizing = False
Me.lstMembers.Location = New System.Drawing.Point(227, 62)
Me.lstMembers.Name = "lstMembers"
Me.lstMembers.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.ftlftText
Me.lstMembers.ScrollTips = False
Me.lstMembers.Size = New System.Drawing.Size(180, 147)
Me.lstMembers.TabIndex = 12
Me.lstMembers.UseManualScrolls = False
'
'lstAddress
'
Me.lstAddress.AutoIndexResetTopDown = True
Me.lstAddress.AutoKeySearch = False
Me.lstAddress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.lstAddress.CellEditLimit = -1
Me.lstAddress.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.Tangent
Me.lstAddress.HotTracking = False
Me.lstAddress.IgnoreSearchEvents = False
Me.lstAddress.IsSizing = False
Me.lstAddress.Location = New System.Drawing.Point(8, 62)
Me.lstAddress.Name = "lstAddress"
Me.lstAddress.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.ftlftText
Me.lstAddress.ScrollTips = False
Me.lstAddress.Size = New System.Drawing.Size(180, 147)
Me.lstAddress.TabIndex = 0
Me.lstAddress.UseManualScrolls = False
'
'cmdMenu
'
Me.cmdMenu.BorderWidth = 0
Me.cmdMenu.CellCount = 0
Me.cmdMenu.CellHeight = 0
Me.cmdMenu.CellIndex = 0
Me.cmdMenu.CellLeft = 0
Me.cmdMenu.CellTop = 0
Me.cmdMenu.CellWidth = 0
Me.cmdMenu.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.cmdMenu.Image = CType(resources.GetObject("cmdMenu.Image"), System.Drawing.Image)
Me.cmdMenu.IsComboButton = False
Me.cmdMenu.Location = New System.Drawing.Point(26, 223)
Me.cmdMenu.Name = "cmdMenu"
Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
Me.cmdMenu.TabIndex = 11
Me.cmdMenu.ToolTipText = ""
Me.cmdMenu.Value = 0
Me.cmdMenu.Visible = False
'
'cboPractice
'
Me.cboPractice.AddSelectedItemTextToCombo = True
Me.cboPractice.AutoKeySearch = true
Me.cboPractice.BulkUpdate = false
Me.cboPractice.CalledFromTasking = false
Me.cboPractice.CheckList = false
Me.cboPractice.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
Me.cboPractice.GrandeItemList = false
Me.cboPractice.Indented = false
Me.cboPractice.Location = New System.Drawing.Point(8, 22)
Me.cboPractice.MaxDropDownLines = 8
Me.cboPractice.MaxListItems = 2147483647
Me.cboPractice.MultiSelect = false
Me.cboPractice.Name = "cboPractice"
Me.cboPractice.Separator = ";"
Me.cboPractice.Size = New System.Drawing.Size(180, 21)
Me.cboPractice.TabIndex = 8
'
'cmdCancel
'
Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCancel.Location = New System.Drawing.Point(332, 217)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
Me.cmdCancel.TabIndex = 6
Me.cmdCancel.Text = "Cancel"
Me.cmdCancel.UseVisualStyleBackColor = False
'
'cmdOK
'
Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdOK.Location = New System.Drawing.Point(251, 217)
Me.cmdOK.Name = "cmdOK"
Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdOK.Size = New System.Drawing.Size(75, 27)
Me.cmdOK.TabIndex = 5
Me.cmdOK.Text = "OK"
Me.cmdOK.UseVisualStyleBackColor = False
'
'cmdAddMembers
'
Me.cmdAddMembers.BorderWidth = 0
Me.cmdAddMembers.CellCount = 0
Me.cmdAddMembers.CellHeight = 0
Me.cmdAddMembers.CellIndex = 0
Me.cmdAddMembers.CellLeft = 0
Me.cmdAddMembers.CellTop = 0
Me.cmdAddMembers.CellWidth = 0
Me.cmdAddMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.cmdAddMembers.Image = CType(resources.GetObject("cmdAddMembers.Image"), System.Drawing.Image)
Me.cmdAddMembers.IsComboButton = False
Me.cmdAddMembers.Location = New System.Drawing.Point(194, 96)
Me.cmdAddMembers.Name = "cmdAddMembers"
Me.cmdAddMembers.Size = New System.Drawing.Size(27, 27)
Me.cmdAddMembers.TabIndex = 3
Me.cmdAddMembers.ToolTipText = ""
Me.cmdAddMembers.Value = 0
'
'cmdDeleteMembers
'
Me.cmdDeleteMembers.BorderWidth = 0
Me.cmdDeleteMembers.CellCount = 0
Me.cmdDeleteMembers.CellHeight = 0
Me.cmdDeleteMembers.CellIndex = 0
Me.cmdDeleteMembers.CellLeft = 0
Me.cmdDeleteMembers.CellTop = 0
Me.cmdDeleteMembers.CellWidth = 0
Me.cmdDeleteMembers.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.cmdDeleteMembers.Image = CType(resources.GetObject("cmdDeleteMembers.Image"), System.Drawing.Image)
Me.cmdDeleteMembers.IsComboButton = False
Me.cmdDeleteMembers.Location = New System.Drawing.Point(194, 123)
Me.cmdDeleteMembers.Name = "cmdDeleteMembers"
Me.cmdDeleteMembers.Size = New System.Drawing.Size(27, 27)
Me.cmdDeleteMembers.TabIndex = 4
Me.cmdDeleteMembers.ToolTipText = ""
Me.cmdDeleteMembers.Value = 0
'
'imgForm
'
Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
Me.imgForm.Location = New System.Drawing.Point(370, 8)
Me.imgForm.Name = "imgForm"
Me.imgForm.Size = New System.Drawing.Size(32, 32)
Me.imgForm.TabIndex = 13
Me.imgForm.TabStop = False
'
'lblPractice
'
Me.lblPractice.AutoSize = True
Me.lblPractice.BackColor = System.Drawing.SystemColors.Control
Me.lblPractice.Cursor = System.Windows.Forms.Cursors.Default
Me.lblPractice.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.lblPractice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblPractice.ForeColor = System.Drawing.Color.Black
Me.lblPractice.Location = New System.Drawing.Point(8, 8)
Me.lblPractice.Name = "lblPractice"
Me.lblPractice.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblPractice.Size = New System.Drawing.Size(90, 13)
Me.lblPractice.TabIndex = 7
Me.lblPractice.Text = "Show Users From"
'
'lblAvailable
'
Me.lblAvailable.AutoSize = True
Me.lblAvailable.BackColor = System.Drawing.SystemColors.Control
Me.lblAvailable.Cursor = System.Windows.Forms.Cursors.Default
Me.lblAvailable.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblAvailable.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblAvailable.Location = New System.Drawing.Point(8, 48)
Me.lblAvailable.Name = "lblAvailable"
Me.lblAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblAvailable.Size = New System.Drawing.Size(138, 13)
Me.lblAvailable.TabIndex = 2
Me.lblAvailable.Text = "Available Users and Groups"
'
'lblRecipients
'
Me.lblRecipients.AutoSize = True
Me.lblRecipients.BackColor = System.Drawing.SystemColors.Control
Me.lblRecipients.Cursor = System.Windows.Forms.Cursors.Default
Me.lblRecipients.FlatStyle = System.Windows.Forms.FlatStyle.System
Me.lblRecipients.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblRecipients.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblRecipients.Location = New System.Drawing.Point(227, 48)
Me.lblRecipients.Name = "lblRecipients"
Me.lblRecipients.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblRecipients.Size = New System.Drawing.Size(73, 13)
Me.lblRecipients.TabIndex = 1
Me.lblRecipients.Text = "Notified Users"
'
'frmNotifyUsers
'
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
Me.BackColor = System.Drawing.SystemColors.Control
Me.ClientSize = New System.Drawing.Size(415, 252)
Me.Controls.Add(Me.lstMembers)
Me.Controls.Add(Me.lstAddress)
Me.Controls.Add(Me.cmdMenu)
Me.Controls.Add(Me.cboPractice)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.cmdOK)
Me.Controls.Add(Me.cmdAddMembers)
Me.Controls.Add(Me.cmdDeleteMembers)
Me.Controls.Add(Me.imgForm)
Me.Controls.Add(Me.lblPractice)
Me.Controls.Add(Me.lblAvailable)
Me.Controls.Add(Me.lblRecipients)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Location = New System.Drawing.Point(270, 251)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmNotifyUsers"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
Me.Text = "Select Users"
CType(Me.lstMembers, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.lstAddress, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.cboPractice, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.cmdAddMembers, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.cmdDeleteMembers, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.lblPractice, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.lblAvailable, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.lblRecipients, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
#End Region 
End Class
