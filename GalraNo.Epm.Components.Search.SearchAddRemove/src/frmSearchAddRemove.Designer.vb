Partial Class frmSearchAddRemove
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTICE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchAddRemove))
        Me.tmrSearch = New System.Windows.Forms.Timer(Me.components)
        Me.chkSearch = New System.Windows.Forms.CheckBox
        Me.cmdAdd = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdRemove = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtSearch = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.lblIncluded = New System.Windows.Forms.Label
        Me.imgDiag = New System.Windows.Forms.PictureBox
        Me.lstMembers = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.lstAvailable = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.pnlSearchMethod = New System.Windows.Forms.GroupBox
        Me.optPracticeRelated = New System.Windows.Forms.RadioButton
        Me.optByType = New System.Windows.Forms.RadioButton
        Me.optListAll = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboIcdType = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cmdPromoteRace0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdDemoteRace0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdPromoteRace1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdDemoteRace1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        CType(Me.cmdAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRemove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSearchMethod.SuspendLayout()
        CType(Me.cboIcdType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPromoteRace0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDemoteRace0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPromoteRace1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDemoteRace1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrSearch
        '
        Me.tmrSearch.Interval = 65000
        '
        'chkSearch
        '
        Me.chkSearch.BackColor = System.Drawing.Color.Transparent
        Me.chkSearch.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSearch.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.chkSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSearch.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSearch.Location = New System.Drawing.Point(8, 179)
        Me.chkSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.chkSearch.Name = "chkSearch"
        Me.chkSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSearch.Size = New System.Drawing.Size(233, 18)
        Me.chkSearch.TabIndex = 0
        Me.chkSearch.Text = "Search for keyphrase anywhere in this field"
        Me.chkSearch.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.chkSearch.UseCompatibleTextRendering = True
        Me.chkSearch.UseVisualStyleBackColor = False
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
        Me.cmdAdd.Location = New System.Drawing.Point(277, 64)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(27, 27)
        Me.cmdAdd.TabIndex = 3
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
        Me.cmdRemove.Location = New System.Drawing.Point(277, 92)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(27, 27)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.ToolTipText = ""
        Me.cmdRemove.Value = 0
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(455, 185)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "cmdOk"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(536, 185)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Cancel"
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
        Me.txtSearch.Location = New System.Drawing.Point(8, 23)
        Me.txtSearch.LowerCaseathruz = False
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Numeric0thru9 = False
        Me.txtSearch.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSearch.Size = New System.Drawing.Size(263, 20)
        Me.txtSearch.TabIndex = 7
        Me.txtSearch.UpperCaseAthruZ = False
        '
        'lblAvailable
        '
        Me.lblAvailable.AutoSize = True
        Me.lblAvailable.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvailable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvailable.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.ForeColor = System.Drawing.Color.Black
        Me.lblAvailable.Location = New System.Drawing.Point(8, 8)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvailable.Size = New System.Drawing.Size(53, 13)
        Me.lblAvailable.TabIndex = 2
        Me.lblAvailable.Text = "Available "
        '
        'lblIncluded
        '
        Me.lblIncluded.AutoSize = True
        Me.lblIncluded.BackColor = System.Drawing.SystemColors.Control
        Me.lblIncluded.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIncluded.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIncluded.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncluded.ForeColor = System.Drawing.Color.Black
        Me.lblIncluded.Location = New System.Drawing.Point(310, 8)
        Me.lblIncluded.Name = "lblIncluded"
        Me.lblIncluded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIncluded.Size = New System.Drawing.Size(48, 13)
        Me.lblIncluded.TabIndex = 1
        Me.lblIncluded.Text = "Included"
        '
        'imgDiag
        '
        Me.imgDiag.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgDiag.Location = New System.Drawing.Point(579, 7)
        Me.imgDiag.Name = "imgDiag"
        Me.imgDiag.Size = New System.Drawing.Size(32, 32)
        Me.imgDiag.TabIndex = 10
        Me.imgDiag.TabStop = False
        '
        'lstMembers
        '
        Me.lstMembers.AutoIndexResetTopDown = True
        Me.lstMembers.AutoKeySearch = False
        Me.lstMembers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstMembers.CellEditLimit = 0
        Me.lstMembers.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.OneCharacter
        Me.lstMembers.HotTracking = False
        Me.lstMembers.IgnoreSearchEvents = False
        Me.lstMembers.IsSizing = False
        Me.lstMembers.Location = New System.Drawing.Point(310, 24)
        Me.lstMembers.Name = "lstMembers"
        Me.lstMembers.Parent = Me
        Me.lstMembers.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstMembers.ScrollTips = False
        Me.lstMembers.Size = New System.Drawing.Size(263, 155)
        Me.lstMembers.TabIndex = 12
        Me.lstMembers.UseManualScrolls = False
        '
        'lstAvailable
        '
        Me.lstAvailable.AutoIndexResetTopDown = True
        Me.lstAvailable.AutoKeySearch = False
        Me.lstAvailable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstAvailable.CellEditLimit = 0
        Me.lstAvailable.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.OneCharacter
        Me.lstAvailable.HotTracking = False
        Me.lstAvailable.IgnoreSearchEvents = False
        Me.lstAvailable.IsSizing = False
        Me.lstAvailable.Location = New System.Drawing.Point(8, 48)
        Me.lstAvailable.Name = "lstAvailable"
        Me.lstAvailable.Parent = Me
        Me.lstAvailable.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstAvailable.ScrollTips = False
        Me.lstAvailable.Size = New System.Drawing.Size(263, 126)
        Me.lstAvailable.TabIndex = 5
        Me.lstAvailable.UseManualScrolls = False
        '
        'pnlSearchMethod
        '
        Me.pnlSearchMethod.Controls.Add(Me.optPracticeRelated)
        Me.pnlSearchMethod.Controls.Add(Me.optByType)
        Me.pnlSearchMethod.Controls.Add(Me.optListAll)
        Me.pnlSearchMethod.Location = New System.Drawing.Point(8, 202)
        Me.pnlSearchMethod.Name = "pnlSearchMethod"
        Me.pnlSearchMethod.Size = New System.Drawing.Size(289, 38)
        Me.pnlSearchMethod.TabIndex = 13
        Me.pnlSearchMethod.TabStop = False
        Me.pnlSearchMethod.Text = "Search Method"
        '
        'optPracticeRelated
        '
        Me.optPracticeRelated.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optPracticeRelated.Location = New System.Drawing.Point(180, 17)
        Me.optPracticeRelated.Name = "optPracticeRelated"
        Me.optPracticeRelated.Size = New System.Drawing.Size(104, 13)
        Me.optPracticeRelated.TabIndex = 2
        Me.optPracticeRelated.TabStop = True
        Me.optPracticeRelated.Text = "Practice Related"
        Me.optPracticeRelated.UseVisualStyleBackColor = True
        '
        'optByType
        '
        Me.optByType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optByType.Location = New System.Drawing.Point(93, 17)
        Me.optByType.Name = "optByType"
        Me.optByType.Size = New System.Drawing.Size(81, 13)
        Me.optByType.TabIndex = 1
        Me.optByType.TabStop = True
        Me.optByType.Text = "Rendering"
        Me.optByType.UseVisualStyleBackColor = True
        '
        'optListAll
        '
        Me.optListAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optListAll.Location = New System.Drawing.Point(10, 17)
        Me.optListAll.Name = "optListAll"
        Me.optListAll.Size = New System.Drawing.Size(80, 13)
        Me.optListAll.TabIndex = 0
        Me.optListAll.TabStop = True
        Me.optListAll.Text = "All Providers"
        Me.optListAll.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(274, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Show"
        '
        'cboIcdType
        '
        Me.cboIcdType.AddSelectedItemTextToCombo = True
        Me.cboIcdType.AutoKeySearch = True
        Me.cboIcdType.BulkUpdate = False
        Me.cboIcdType.CalledFromTasking = False
        Me.cboIcdType.CheckList = False
        Me.cboIcdType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboIcdType.GrandeItemList = False
        Me.cboIcdType.Indented = False
        Me.cboIcdType.Location = New System.Drawing.Point(310, 181)
        Me.cboIcdType.MaxDropDownLines = 8
        Me.cboIcdType.MaxListItems = 2147483647
        Me.cboIcdType.MultiSelect = False
        Me.cboIcdType.Name = "cboIcdType"
        Me.cboIcdType.Separator = ";"
        Me.cboIcdType.Size = New System.Drawing.Size(108, 21)
        Me.cboIcdType.TabIndex = 15
        '
        'cmdPromoteRace0
        '
        Me.cmdPromoteRace0.BorderWidth = 0
        Me.cmdPromoteRace0.CellCount = 0
        Me.cmdPromoteRace0.CellHeight = 0
        Me.cmdPromoteRace0.CellIndex = 0
        Me.cmdPromoteRace0.CellLeft = 0
        Me.cmdPromoteRace0.CellTop = 0
        Me.cmdPromoteRace0.CellWidth = 0
        Me.cmdPromoteRace0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPromoteRace0.Image = CType(resources.GetObject("cmdPromoteRace0.Image"), System.Drawing.Image)
        Me.cmdPromoteRace0.IsComboButton = False
        Me.cmdPromoteRace0.Location = New System.Drawing.Point(584, 77)
        Me.cmdPromoteRace0.Name = "cmdPromoteRace0"
        Me.cmdPromoteRace0.ShortcutKeyEnable = False
        Me.cmdPromoteRace0.Size = New System.Drawing.Size(27, 27)
        Me.cmdPromoteRace0.TabIndex = 110
        Me.cmdPromoteRace0.ToolTipText = ""
        Me.cmdPromoteRace0.Value = 0
        '
        'cmdDemoteRace0
        '
        Me.cmdDemoteRace0.BorderWidth = 0
        Me.cmdDemoteRace0.CellCount = 0
        Me.cmdDemoteRace0.CellHeight = 0
        Me.cmdDemoteRace0.CellIndex = 0
        Me.cmdDemoteRace0.CellLeft = 0
        Me.cmdDemoteRace0.CellTop = 0
        Me.cmdDemoteRace0.CellWidth = 0
        Me.cmdDemoteRace0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDemoteRace0.Image = CType(resources.GetObject("cmdDemoteRace0.Image"), System.Drawing.Image)
        Me.cmdDemoteRace0.IsComboButton = False
        Me.cmdDemoteRace0.Location = New System.Drawing.Point(584, 103)
        Me.cmdDemoteRace0.Name = "cmdDemoteRace0"
        Me.cmdDemoteRace0.ShortcutKeyEnable = False
        Me.cmdDemoteRace0.Size = New System.Drawing.Size(27, 27)
        Me.cmdDemoteRace0.TabIndex = 111
        Me.cmdDemoteRace0.ToolTipText = ""
        Me.cmdDemoteRace0.Value = 0
        '
        'cmdPromoteRace1
        '
        Me.cmdPromoteRace1.BorderWidth = 0
        Me.cmdPromoteRace1.CellCount = 0
        Me.cmdPromoteRace1.CellHeight = 0
        Me.cmdPromoteRace1.CellIndex = 0
        Me.cmdPromoteRace1.CellLeft = 0
        Me.cmdPromoteRace1.CellTop = 0
        Me.cmdPromoteRace1.CellWidth = 0
        Me.cmdPromoteRace1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPromoteRace1.Image = CType(resources.GetObject("cmdPromoteRace1.Image"), System.Drawing.Image)
        Me.cmdPromoteRace1.IsComboButton = False
        Me.cmdPromoteRace1.Location = New System.Drawing.Point(584, 51)
        Me.cmdPromoteRace1.Name = "cmdPromoteRace1"
        Me.cmdPromoteRace1.ShortcutKeyEnable = False
        Me.cmdPromoteRace1.Size = New System.Drawing.Size(27, 27)
        Me.cmdPromoteRace1.TabIndex = 112
        Me.cmdPromoteRace1.ToolTipText = ""
        Me.cmdPromoteRace1.Value = 0
        '
        'cmdDemoteRace1
        '
        Me.cmdDemoteRace1.BorderWidth = 0
        Me.cmdDemoteRace1.CellCount = 0
        Me.cmdDemoteRace1.CellHeight = 0
        Me.cmdDemoteRace1.CellIndex = 0
        Me.cmdDemoteRace1.CellLeft = 0
        Me.cmdDemoteRace1.CellTop = 0
        Me.cmdDemoteRace1.CellWidth = 0
        Me.cmdDemoteRace1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDemoteRace1.Image = CType(resources.GetObject("cmdDemoteRace1.Image"), System.Drawing.Image)
        Me.cmdDemoteRace1.IsComboButton = False
        Me.cmdDemoteRace1.Location = New System.Drawing.Point(584, 129)
        Me.cmdDemoteRace1.Name = "cmdDemoteRace1"
        Me.cmdDemoteRace1.ShortcutKeyEnable = False
        Me.cmdDemoteRace1.Size = New System.Drawing.Size(27, 27)
        Me.cmdDemoteRace1.TabIndex = 113
        Me.cmdDemoteRace1.ToolTipText = ""
        Me.cmdDemoteRace1.Value = 0
        '
        'frmSearchAddRemove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(625, 242)
        Me.Controls.Add(Me.cboIcdType)
        Me.Controls.Add(Me.cmdPromoteRace0)
        Me.Controls.Add(Me.cmdDemoteRace0)
        Me.Controls.Add(Me.cmdPromoteRace1)
        Me.Controls.Add(Me.cmdDemoteRace1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlSearchMethod)
        Me.Controls.Add(Me.lstMembers)
        Me.Controls.Add(Me.lstAvailable)
        Me.Controls.Add(Me.chkSearch)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblAvailable)
        Me.Controls.Add(Me.lblIncluded)
        Me.Controls.Add(Me.imgDiag)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(246, 306)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchAddRemove"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search Add Remove"
        CType(Me.cmdAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRemove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgDiag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstMembers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSearchMethod.ResumeLayout(False)
        CType(Me.cboIcdType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPromoteRace0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDemoteRace0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPromoteRace1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDemoteRace1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lstAvailable As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents tmrSearch As System.Windows.Forms.Timer
    Public WithEvents chkSearch As System.Windows.Forms.CheckBox
    Public WithEvents cmdAdd As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdRemove As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtSearch As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents lblAvailable As System.Windows.Forms.Label
    Public WithEvents lblIncluded As System.Windows.Forms.Label
    Public WithEvents imgDiag As System.Windows.Forms.PictureBox
    Public WithEvents optPracticeRelated As System.Windows.Forms.RadioButton
    Public WithEvents optByType As System.Windows.Forms.RadioButton
    Friend WithEvents cboIcdType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdPromoteRace0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdDemoteRace0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdPromoteRace1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdDemoteRace1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lstMembers As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents pnlSearchMethod As System.Windows.Forms.GroupBox
    Public WithEvents optListAll As System.Windows.Forms.RadioButton
End Class
