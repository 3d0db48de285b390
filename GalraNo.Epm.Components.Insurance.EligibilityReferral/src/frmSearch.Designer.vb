<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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
	Public WithEvents lstSelectDiag As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstItemList As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents chkSearch As System.Windows.Forms.CheckBox
	Public WithEvents tmrSearch As System.Windows.Forms.Timer
	Public WithEvents cmdAdd As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdRemove As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtSearch As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Public WithEvents imgDiag As System.Windows.Forms.PictureBox
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.lstSelectDiag = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.lstItemList = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		Me.chkSearch = New System.Windows.Forms.CheckBox
		Me.tmrSearch = New System.Windows.Forms.Timer(components)
		Me.cmdAdd = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdRemove = New GalraNo.Epm.Components.UI.MITAREXFpBtn
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.txtSearch = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
		Me._lblLabel_1 = New System.Windows.Forms.Label
		Me._lblLabel_2 = New System.Windows.Forms.Label
		Me.imgDiag = New System.Windows.Forms.PictureBox
		Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
		CType(Me.lstSelectDiag, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstItemList, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdAdd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdRemove, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgDiag, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstSelectDiag
		'
		Me.lstSelectDiag.AutoIndexResetTopDown = True
		Me.lstSelectDiag.AutoKeySearch = False
		Me.lstSelectDiag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstSelectDiag.CellEditLimit = -1
		Me.lstSelectDiag.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.mmCharModeANum
		Me.lstSelectDiag.HotTracking = False
		Me.lstSelectDiag.IgnoreSearchEvents = False
		Me.lstSelectDiag.IsSizing = False
		Me.lstSelectDiag.Location = New System.Drawing.Point(373, 52)
		Me.lstSelectDiag.Name = "lstSelectDiag"
		Me.lstSelectDiag.Parent = Me
		Me.lstSelectDiag.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Flat
		Me.lstSelectDiag.ScrollTips = False
		Me.lstSelectDiag.Size = New System.Drawing.Size(316, 122)
		Me.lstSelectDiag.TabIndex = 5
		Me.lstSelectDiag.UseManualScrolls = False
		'
		'lstItemList
		'
		Me.lstItemList.AutoIndexResetTopDown = True
		Me.lstItemList.AutoKeySearch = False
		Me.lstItemList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstItemList.CellEditLimit = -1
		Me.lstItemList.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.mmCharModeANum
		Me.lstItemList.HotTracking = False
		Me.lstItemList.IgnoreSearchEvents = False
		Me.lstItemList.IsSizing = False
		Me.lstItemList.Location = New System.Drawing.Point(8, 79)
		Me.lstItemList.Name = "lstItemList"
		Me.lstItemList.Parent = Me
		Me.lstItemList.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Flat
		Me.lstItemList.ScrollTips = False
		Me.lstItemList.Size = New System.Drawing.Size(322, 95)
		Me.lstItemList.TabIndex = 4
		Me.lstItemList.UseManualScrolls = False
		'
		'chkSearch
		'
		Me.chkSearch.BackColor = System.Drawing.SystemColors.Control
		Me.chkSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkSearch.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSearch.Location = New System.Drawing.Point(8, 179)
		Me.chkSearch.Name = "chkSearch"
		Me.chkSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSearch.Size = New System.Drawing.Size(273, 13)
		Me.chkSearch.TabIndex = 9
		Me.chkSearch.Text = "Search for key phrase"
		Me.chkSearch.UseVisualStyleBackColor = False
		'
		'tmrSearch
		'
		Me.tmrSearch.Interval = 65000
		'
		'cmdAdd
		'
		Me.cmdAdd.BorderWidth = 0
		Me.cmdAdd.CellCount = 0
		Me.cmdAdd.CellHeight = 0
		Me.cmdAdd.CellIndex = 0
		Me.cmdAdd.CellLeft = 0
		Me.cmdAdd.CellTop = 0
		Me.cmdAdd.CellWidth = 0
		Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
		Me.cmdAdd.IsComboButton = False
		Me.cmdAdd.Location = New System.Drawing.Point(338, 91)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.Size = New System.Drawing.Size(27, 27)
		Me.cmdAdd.TabIndex = 2
		Me.cmdAdd.ToolTipText = ""
		Me.cmdAdd.Value = 0
		'
		'cmdRemove
		'
		Me.cmdRemove.BorderWidth = 0
		Me.cmdRemove.CellCount = 0
		Me.cmdRemove.CellHeight = 0
		Me.cmdRemove.CellIndex = 0
		Me.cmdRemove.CellLeft = 0
		Me.cmdRemove.CellTop = 0
		Me.cmdRemove.CellWidth = 0
		Me.cmdRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdRemove.Image = CType(resources.GetObject("cmdRemove.Image"), System.Drawing.Image)
		Me.cmdRemove.IsComboButton = False
		Me.cmdRemove.Location = New System.Drawing.Point(337, 125)
		Me.cmdRemove.Name = "cmdRemove"
		Me.cmdRemove.Size = New System.Drawing.Size(27, 27)
		Me.cmdRemove.TabIndex = 3
		Me.cmdRemove.ToolTipText = ""
		Me.cmdRemove.Value = 0
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(533, 197)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 7
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(614, 197)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 8
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'txtSearch
		'
		Me.txtSearch.AcceptsReturn = True
		Me.txtSearch.AllowCharacterTableCharacters = False
		Me.txtSearch.AllowSpaces = False
		Me.txtSearch.AnyCharacter = False
		Me.txtSearch.CapitalizeFirsCharacterofWords = True
		Me.txtSearch.HidePromptOnLeave = True
		Me.txtSearch.Location = New System.Drawing.Point(8, 52)
		Me.txtSearch.LowerCaseathruz = False
		Me.txtSearch.Name = "txtSearch"
		Me.txtSearch.Numeric0thru9 = False
		Me.txtSearch.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtSearch.Size = New System.Drawing.Size(323, 20)
		Me.txtSearch.TabIndex = 6
		Me.txtSearch.UpperCaseAthruZ = False
		'
		'_lblLabel_1
		'
		Me._lblLabel_1.AutoSize = True
		Me._lblLabel_1.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_1.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
		Me._lblLabel_1.Location = New System.Drawing.Point(8, 38)
		Me._lblLabel_1.Name = "_lblLabel_1"
		Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_1.Size = New System.Drawing.Size(78, 14)
		Me._lblLabel_1.TabIndex = 1
		Me._lblLabel_1.Text = "ICDCM Codes"
		'
		'_lblLabel_2
		'
		Me._lblLabel_2.AutoSize = True
		Me._lblLabel_2.BackColor = System.Drawing.Color.Transparent
		Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblLabel_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblLabel_2.ForeColor = System.Drawing.Color.Black
		Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
		Me._lblLabel_2.Location = New System.Drawing.Point(370, 38)
		Me._lblLabel_2.Name = "_lblLabel_2"
		Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblLabel_2.Size = New System.Drawing.Size(123, 14)
		Me._lblLabel_2.TabIndex = 0
		Me._lblLabel_2.Text = "Selected ICDCM Codes"
		'
		'imgDiag
		'
		Me.imgDiag.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgDiag.Location = New System.Drawing.Point(657, 8)
		Me.imgDiag.Name = "imgDiag"
		Me.imgDiag.Size = New System.Drawing.Size(32, 32)
		Me.imgDiag.TabIndex = 10
		Me.imgDiag.TabStop = False
		'
		'frmSearch
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(701, 236)
		Me.Controls.Add(Me.lstSelectDiag)
		Me.Controls.Add(Me.lstItemList)
		Me.Controls.Add(Me.chkSearch)
		Me.Controls.Add(Me.cmdAdd)
		Me.Controls.Add(Me.cmdRemove)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.txtSearch)
		Me.Controls.Add(Me._lblLabel_1)
		Me.Controls.Add(Me._lblLabel_2)
		Me.Controls.Add(Me.imgDiag)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(173, 194)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSearch"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "ICD Search"
		CType(Me.lstSelectDiag, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstItemList, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdAdd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdRemove, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgDiag, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
