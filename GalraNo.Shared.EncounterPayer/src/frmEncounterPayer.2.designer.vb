Partial Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEncounterPayer))
        Me.lstRelations = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstPayers = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.picConvert = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdLoadLast = New System.Windows.Forms.Button()
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdAdd = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdRemove = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdArrow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdFlow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblSelIns = New System.Windows.Forms.Label()
        Me.lblAvailIns = New System.Windows.Forms.Label()
        Me.lblPatName = New System.Windows.Forms.Label()
        Me.imgIns = New System.Windows.Forms.PictureBox()
        Me.lblPatientName = New System.Windows.Forms.Label()
        Me.lstSigEvents = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.pnlWarning = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.cboInsVerified = New System.Windows.Forms.ComboBox()
        Me.lblInsVerified = New System.Windows.Forms.Label()
        Me.ctlHelpLab = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me.pnlToolTip = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me._lblTip_3 = New System.Windows.Forms.Label()
        Me._lblTip_2 = New System.Windows.Forms.Label()
        Me._lblTip_1 = New System.Windows.Forms.Label()
        Me._lblTip_0 = New System.Windows.Forms.Label()
        Me.lblTip = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.lstRelations, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstPayers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAdd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdRemove, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstSigEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlToolTip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlToolTip.SuspendLayout()
        CType(Me.lblTip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstRelations
        '
        Me.lstRelations.AutoIndexResetTopDown = True
        Me.lstRelations.AutoKeySearch = False
        Me.lstRelations.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstRelations.CellEditLimit = -1
        Me.lstRelations.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.None
        Me.lstRelations.HotTracking = False
        Me.lstRelations.IgnoreSearchEvents = False
        Me.lstRelations.IsSizing = False
        Me.lstRelations.Location = New System.Drawing.Point(30, 52)
        Me.lstRelations.Name = "lstRelations"
        Me.lstRelations.Parent = Me
        Me.lstRelations.RowColTextStyle = Global.GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstRelations.ScrollTips = False
        Me.lstRelations.Size = New System.Drawing.Size(676, 134)
        Me.lstRelations.TabIndex = 8
        Me.lstRelations.UseManualScrolls = False
        '
        'lstPayers
        '
        Me.lstPayers.AutoIndexResetTopDown = True
        Me.lstPayers.AutoKeySearch = False
        Me.lstPayers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstPayers.CellEditLimit = -1
        Me.lstPayers.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.None
        Me.lstPayers.HotTracking = False
        Me.lstPayers.IgnoreSearchEvents = False
        Me.lstPayers.IsSizing = False
        Me.lstPayers.Location = New System.Drawing.Point(747, 51)
        Me.lstPayers.Name = "lstPayers"
        Me.lstPayers.Parent = Me
        Me.lstPayers.RowColTextStyle = Global.GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstPayers.ScrollTips = False
        Me.lstPayers.Size = New System.Drawing.Size(301, 135)
        Me.lstPayers.TabIndex = 7
        Me.lstPayers.UseManualScrolls = False
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Window
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(136, 311)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(19, 17)
        Me.picConvert.TabIndex = 14
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(980, 296)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(900, 296)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(75, 27)
        Me.cmdOk.TabIndex = 10
        Me.cmdOk.Text = "&OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'cmdLoadLast
        '
        Me.cmdLoadLast.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadLast.Location = New System.Drawing.Point(806, 296)
        Me.cmdLoadLast.Name = "cmdLoadLast"
        Me.cmdLoadLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadLast.Size = New System.Drawing.Size(89, 27)
        Me.cmdLoadLast.TabIndex = 9
        Me.cmdLoadLast.Text = "&Last Encounter"
        Me.cmdLoadLast.UseVisualStyleBackColor = False
        '
        'cmdDrill
        '
        Me.cmdDrill.BorderWidth = 0
        Me.cmdDrill.CellCount = 0
        Me.cmdDrill.CellHeight = 0
        Me.cmdDrill.CellIndex = 0
        Me.cmdDrill.CellLeft = 0
        Me.cmdDrill.CellTop = 0
        Me.cmdDrill.CellWidth = 0
        Me.cmdDrill.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDrill.Image = CType(resources.GetObject("cmdDrill.Image"), System.Drawing.Image)
        Me.cmdDrill.IsComboButton = False
        Me.cmdDrill.Location = New System.Drawing.Point(8, 51)
        Me.cmdDrill.Name = "cmdDrill"
        Me.cmdDrill.ShortcutKeyEnable = False
        Me.cmdDrill.Size = New System.Drawing.Size(20, 20)
        Me.cmdDrill.TabIndex = 4
        Me.cmdDrill.ToolTipText = ""
        Me.cmdDrill.Value = 0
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
        Me.cmdAdd.Location = New System.Drawing.Point(712, 96)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.ShortcutKeyEnable = False
        Me.cmdAdd.Size = New System.Drawing.Size(27, 27)
        Me.cmdAdd.TabIndex = 5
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
        Me.cmdRemove.Location = New System.Drawing.Point(712, 123)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.ShortcutKeyEnable = False
        Me.cmdRemove.Size = New System.Drawing.Size(27, 27)
        Me.cmdRemove.TabIndex = 6
        Me.cmdRemove.ToolTipText = ""
        Me.cmdRemove.Value = 0
        '
        'cmdArrow
        '
        Me.cmdArrow.BorderWidth = 0
        Me.cmdArrow.CellCount = 0
        Me.cmdArrow.CellHeight = 0
        Me.cmdArrow.CellIndex = 0
        Me.cmdArrow.CellLeft = 0
        Me.cmdArrow.CellTop = 0
        Me.cmdArrow.CellWidth = 0
        Me.cmdArrow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdArrow.Image = CType(resources.GetObject("cmdArrow.Image"), System.Drawing.Image)
        Me.cmdArrow.IsComboButton = False
        Me.cmdArrow.Location = New System.Drawing.Point(570, 296)
        Me.cmdArrow.Name = "cmdArrow"
        Me.cmdArrow.ShortcutKeyEnable = False
        Me.cmdArrow.Size = New System.Drawing.Size(15, 27)
        Me.cmdArrow.TabIndex = 12
        Me.cmdArrow.ToolTipText = ""
        Me.cmdArrow.Value = 0
        '
        'cmdFlow
        '
        Me.cmdFlow.BorderWidth = 0
        Me.cmdFlow.CellCount = 0
        Me.cmdFlow.CellHeight = 0
        Me.cmdFlow.CellIndex = 0
        Me.cmdFlow.CellLeft = 0
        Me.cmdFlow.CellTop = 0
        Me.cmdFlow.CellWidth = 0
        Me.cmdFlow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFlow.Image = CType(resources.GetObject("cmdFlow.Image"), System.Drawing.Image)
        Me.cmdFlow.IsComboButton = False
        Me.cmdFlow.Location = New System.Drawing.Point(490, 296)
        Me.cmdFlow.Name = "cmdFlow"
        Me.cmdFlow.ShortcutKeyEnable = False
        Me.cmdFlow.Size = New System.Drawing.Size(81, 27)
        Me.cmdFlow.TabIndex = 13
        Me.cmdFlow.Text = "&AutoFlow"
        Me.cmdFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFlow.ToolTipText = ""
        Me.cmdFlow.Value = 0
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.SystemColors.Control
        Me.lblWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWarning.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarning.Location = New System.Drawing.Point(483, 293)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWarning.Size = New System.Drawing.Size(249, 33)
        Me.lblWarning.TabIndex = 16
        Me.lblWarning.Text = "A case is attached to this encounter, therefore the insurance cannot be edited at " &
    "the encounter level.  "
        '
        'lblSelIns
        '
        Me.lblSelIns.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelIns.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelIns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSelIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelIns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSelIns.Location = New System.Drawing.Point(745, 36)
        Me.lblSelIns.Name = "lblSelIns"
        Me.lblSelIns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelIns.Size = New System.Drawing.Size(106, 13)
        Me.lblSelIns.TabIndex = 3
        Me.lblSelIns.Text = "Selected Insurance"
        '
        'lblAvailIns
        '
        Me.lblAvailIns.BackColor = System.Drawing.SystemColors.Control
        Me.lblAvailIns.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvailIns.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAvailIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailIns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAvailIns.Location = New System.Drawing.Point(32, 36)
        Me.lblAvailIns.Name = "lblAvailIns"
        Me.lblAvailIns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvailIns.Size = New System.Drawing.Size(123, 13)
        Me.lblAvailIns.TabIndex = 2
        Me.lblAvailIns.Text = "Available Insurance"
        '
        'lblPatName
        '
        Me.lblPatName.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPatName.Location = New System.Drawing.Point(50, 8)
        Me.lblPatName.Name = "lblPatName"
        Me.lblPatName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatName.Size = New System.Drawing.Size(334, 13)
        Me.lblPatName.TabIndex = 1
        Me.lblPatName.Text = "Patient Name"
        '
        'imgIns
        '
        Me.imgIns.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIns.Location = New System.Drawing.Point(1015, 8)
        Me.imgIns.Name = "imgIns"
        Me.imgIns.Size = New System.Drawing.Size(32, 32)
        Me.imgIns.TabIndex = 17
        Me.imgIns.TabStop = False
        '
        'lblPatientName
        '
        Me.lblPatientName.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatientName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatientName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatientName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatientName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPatientName.Location = New System.Drawing.Point(8, 8)
        Me.lblPatientName.Name = "lblPatientName"
        Me.lblPatientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatientName.Size = New System.Drawing.Size(47, 13)
        Me.lblPatientName.TabIndex = 0
        Me.lblPatientName.Text = "Patient:"
        '
        'lstSigEvents
        '
        Me.lstSigEvents.AutoIndexResetTopDown = True
        Me.lstSigEvents.AutoKeySearch = False
        Me.lstSigEvents.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSigEvents.CellEditLimit = -1
        Me.lstSigEvents.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.None
        Me.lstSigEvents.HotTracking = False
        Me.lstSigEvents.IgnoreSearchEvents = False
        Me.lstSigEvents.IsSizing = False
        Me.lstSigEvents.Location = New System.Drawing.Point(30, 194)
        Me.lstSigEvents.Name = "lstSigEvents"
        Me.lstSigEvents.Parent = Me
        Me.lstSigEvents.RowColTextStyle = Global.GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstSigEvents.ScrollTips = False
        Me.lstSigEvents.Size = New System.Drawing.Size(1017, 85)
        Me.lstSigEvents.TabIndex = 326
        Me.lstSigEvents.UseManualScrolls = False
        '
        'pnlWarning
        '
        Me.pnlWarning.Alignment = 0
        Me.pnlWarning.AnimatedImage = Nothing
        Me.pnlWarning.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlWarning.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlWarning.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlWarning.BorderWidth = 0
        Me.pnlWarning.Caption = " "
        Me.pnlWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlWarning.FloodType = 0
        Me.pnlWarning.Index = 0
        Me.pnlWarning.Location = New System.Drawing.Point(176, 288)
        Me.pnlWarning.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlWarning.Name = "pnlWarning"
        Me.pnlWarning.Picture = Nothing
        Me.pnlWarning.PictureAnimationEnabled = False
        Me.pnlWarning.PictureBackgroundStyle = 0
        Me.pnlWarning.PictureFrames = 1
        Me.pnlWarning.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlWarning.PictureUseMask = False
        Me.pnlWarning.RotateAngle = 0
        Me.pnlWarning.RoundedCorners = False
        Me.pnlWarning.ShowBackground = True
        Me.pnlWarning.Size = New System.Drawing.Size(31, 35)
        Me.pnlWarning.TabIndex = 327
        Me.pnlWarning.TagVariant = Nothing
        '
        'cboInsVerified
        '
        Me.cboInsVerified.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInsVerified.FormattingEnabled = True
        Me.cboInsVerified.Items.AddRange(New Object() {"No", "Yes"})
        Me.cboInsVerified.Location = New System.Drawing.Point(675, 302)
        Me.cboInsVerified.Name = "cboInsVerified"
        Me.cboInsVerified.Size = New System.Drawing.Size(58, 21)
        Me.cboInsVerified.TabIndex = 330
        '
        'lblInsVerified
        '
        Me.lblInsVerified.AutoSize = True
        Me.lblInsVerified.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsVerified.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsVerified.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblInsVerified.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsVerified.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsVerified.Location = New System.Drawing.Point(221, 305)
        Me.lblInsVerified.Name = "lblInsVerified"
        Me.lblInsVerified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsVerified.Size = New System.Drawing.Size(110, 13)
        Me.lblInsVerified.TabIndex = 331
        Me.lblInsVerified.Text = "Insurance Confirmed?"
        '
        'ctlHelpLab
        '
        Me.ctlHelpLab.HelpText = Nothing
        Me.ctlHelpLab.Location = New System.Drawing.Point(30, 284)
        Me.ctlHelpLab.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.FormModes.Auto
        Me.ctlHelpLab.Name = "ctlHelpLab"
        Me.ctlHelpLab.Size = New System.Drawing.Size(343, 41)
        Me.ctlHelpLab.TabIndex = 332
        Me.ctlHelpLab.TitleText = Nothing
        '
        'pnlToolTip
        '
        Me.pnlToolTip.Alignment = 0
        Me.pnlToolTip.AnimatedImage = Nothing
        Me.pnlToolTip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlToolTip.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlToolTip.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlToolTip.BorderWidth = 0
        Me.pnlToolTip.Caption = " "
        Me.pnlToolTip.Controls.Add(Me._lblTip_3)
        Me.pnlToolTip.Controls.Add(Me._lblTip_2)
        Me.pnlToolTip.Controls.Add(Me._lblTip_1)
        Me.pnlToolTip.Controls.Add(Me._lblTip_0)
        Me.pnlToolTip.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlToolTip.FloodType = 0
        Me.pnlToolTip.Index = 0
        Me.pnlToolTip.Location = New System.Drawing.Point(145, 118)
        Me.pnlToolTip.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlToolTip.Name = "pnlToolTip"
        Me.pnlToolTip.Picture = Nothing
        Me.pnlToolTip.PictureAnimationEnabled = False
        Me.pnlToolTip.PictureBackgroundStyle = 0
        Me.pnlToolTip.PictureFrames = 1
        Me.pnlToolTip.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlToolTip.PictureUseMask = False
        Me.pnlToolTip.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlToolTip.RotateAngle = 0
        Me.pnlToolTip.RoundedCorners = False
        Me.pnlToolTip.ShowBackground = True
        Me.pnlToolTip.Size = New System.Drawing.Size(157, 68)
        Me.pnlToolTip.TabIndex = 333
        Me.pnlToolTip.TagVariant = Nothing
        Me.pnlToolTip.Visible = False
        '
        '_lblTip_3
        '
        Me._lblTip_3.AutoSize = True
        Me._lblTip_3.BackColor = System.Drawing.Color.Transparent
        Me._lblTip_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTip_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTip_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTip.SetIndex(Me._lblTip_3, CType(3, Short))
        Me._lblTip_3.Location = New System.Drawing.Point(5, 1)
        Me._lblTip_3.Name = "_lblTip_3"
        Me._lblTip_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTip_3.Size = New System.Drawing.Size(10, 13)
        Me._lblTip_3.TabIndex = 54
        Me._lblTip_3.Text = " "
        '
        '_lblTip_2
        '
        Me._lblTip_2.AutoSize = True
        Me._lblTip_2.BackColor = System.Drawing.Color.Transparent
        Me._lblTip_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTip_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTip_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTip.SetIndex(Me._lblTip_2, CType(2, Short))
        Me._lblTip_2.Location = New System.Drawing.Point(5, 17)
        Me._lblTip_2.Name = "_lblTip_2"
        Me._lblTip_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTip_2.Size = New System.Drawing.Size(19, 13)
        Me._lblTip_2.TabIndex = 55
        Me._lblTip_2.Text = "    "
        '
        '_lblTip_1
        '
        Me._lblTip_1.AutoSize = True
        Me._lblTip_1.BackColor = System.Drawing.Color.Transparent
        Me._lblTip_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTip_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTip_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTip.SetIndex(Me._lblTip_1, CType(1, Short))
        Me._lblTip_1.Location = New System.Drawing.Point(5, 51)
        Me._lblTip_1.Name = "_lblTip_1"
        Me._lblTip_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTip_1.Size = New System.Drawing.Size(16, 13)
        Me._lblTip_1.TabIndex = 27
        Me._lblTip_1.Text = "   "
        '
        '_lblTip_0
        '
        Me._lblTip_0.AutoSize = True
        Me._lblTip_0.BackColor = System.Drawing.Color.Transparent
        Me._lblTip_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTip_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTip_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTip.SetIndex(Me._lblTip_0, CType(0, Short))
        Me._lblTip_0.Location = New System.Drawing.Point(5, 34)
        Me._lblTip_0.Name = "_lblTip_0"
        Me._lblTip_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTip_0.Size = New System.Drawing.Size(19, 13)
        Me._lblTip_0.TabIndex = 26
        Me._lblTip_0.Text = "    "
        '
        'frmEncounterPayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1069, 328)
        Me.Controls.Add(Me.pnlToolTip)
        Me.Controls.Add(Me.ctlHelpLab)
        Me.Controls.Add(Me.lblInsVerified)
        Me.Controls.Add(Me.cboInsVerified)
        Me.Controls.Add(Me.lstSigEvents)
        Me.Controls.Add(Me.lstRelations)
        Me.Controls.Add(Me.lstPayers)
        Me.Controls.Add(Me.picConvert)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdLoadLast)
        Me.Controls.Add(Me.cmdDrill)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdArrow)
        Me.Controls.Add(Me.cmdFlow)
        Me.Controls.Add(Me.lblSelIns)
        Me.Controls.Add(Me.lblAvailIns)
        Me.Controls.Add(Me.lblPatName)
        Me.Controls.Add(Me.imgIns)
        Me.Controls.Add(Me.lblPatientName)
        Me.Controls.Add(Me.pnlWarning)
        Me.Controls.Add(Me.lblWarning)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(153, 150)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEncounterPayer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Encounter Insurance Selection"
        CType(Me.lstRelations, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstPayers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAdd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdRemove, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstSigEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlToolTip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlToolTip.ResumeLayout(False)
        Me.pnlToolTip.PerformLayout()
        CType(Me.lblTip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
