<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFamilyInfo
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
    Public WithEvents lstSlidingFees As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents fraSlidingFees As System.Windows.Forms.GroupBox
    Public WithEvents txtVerifyDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtEffectiveDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtExpirationDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtIncome As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
    Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents spnFamilySize As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents lblVerifyDate As System.Windows.Forms.Label
    Public WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Public WithEvents lblExpirationDate As System.Windows.Forms.Label
    Public WithEvents lblFamilySize As System.Windows.Forms.Label
    Public WithEvents lblAnnualIncome As System.Windows.Forms.Label
    Public WithEvents imgCoach As System.Windows.Forms.PictureBox
    Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFamilyInfo))
        Me.fraSlidingFees = New System.Windows.Forms.GroupBox()
        Me.lstSlidingFees = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtVerifyDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtEffectiveDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtExpirationDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtIncome = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.spnFamilySize = New GalraNo.Epm.Components.UI.MITAREXSpinner()
        Me.lblVerifyDate = New System.Windows.Forms.Label()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.lblExpirationDate = New System.Windows.Forms.Label()
        Me.lblFamilySize = New System.Windows.Forms.Label()
        Me.lblAnnualIncome = New System.Windows.Forms.Label()
        Me.imgCoach = New System.Windows.Forms.PictureBox()
        Me.cboIncomeCycle = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblIncomeCycle = New System.Windows.Forms.Label()
        Me.chkRefuse = New System.Windows.Forms.CheckBox()
        Me.fraSlidingFees.SuspendLayout()
        CType(Me.lstSlidingFees, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVerifyDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEffectiveDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExpirationDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIncome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnFamilySize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboIncomeCycle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraSlidingFees
        '
        Me.fraSlidingFees.BackColor = System.Drawing.SystemColors.Control
        Me.fraSlidingFees.Controls.Add(Me.lstSlidingFees)
        Me.fraSlidingFees.Controls.Add(Me.cmdMenu)
        Me.fraSlidingFees.Controls.Add(Me.cmdPromote)
        Me.fraSlidingFees.Controls.Add(Me.cmdDemote)
        Me.fraSlidingFees.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSlidingFees.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSlidingFees.Location = New System.Drawing.Point(8, 91)
        Me.fraSlidingFees.Name = "fraSlidingFees"
        Me.fraSlidingFees.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSlidingFees.Size = New System.Drawing.Size(574, 87)
        Me.fraSlidingFees.TabIndex = 13
        Me.fraSlidingFees.TabStop = False
        Me.fraSlidingFees.Text = "Sliding Fee Schedule Verification"
        '
        'lstSlidingFees
        '
        Me.lstSlidingFees.AutoIndexResetTopDown = True
        Me.lstSlidingFees.AutoKeySearch = False
        Me.lstSlidingFees.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSlidingFees.CellEditLimit = 0
        Me.lstSlidingFees.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.OneCharacter
        Me.lstSlidingFees.HotTracking = False
        Me.lstSlidingFees.IgnoreSearchEvents = False
        Me.lstSlidingFees.IsSizing = False
        Me.lstSlidingFees.Location = New System.Drawing.Point(32, 14)
        Me.lstSlidingFees.Name = "lstSlidingFees"
        Me.lstSlidingFees.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstSlidingFees.ScrollTips = False
        Me.lstSlidingFees.Size = New System.Drawing.Size(503, 63)
        Me.lstSlidingFees.TabIndex = 14
        Me.lstSlidingFees.UseManualScrolls = False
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
        Me.cmdMenu.Location = New System.Drawing.Point(8, 14)
        Me.cmdMenu.Name = "cmdMenu"
        Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
        Me.cmdMenu.TabIndex = 15
        Me.cmdMenu.ToolTipText = ""
        Me.cmdMenu.Value = 0
        '
        'cmdPromote
        '
        Me.cmdPromote.BorderWidth = 0
        Me.cmdPromote.CellCount = 0
        Me.cmdPromote.CellHeight = 0
        Me.cmdPromote.CellIndex = 0
        Me.cmdPromote.CellLeft = 0
        Me.cmdPromote.CellTop = 0
        Me.cmdPromote.CellWidth = 0
        Me.cmdPromote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPromote.Image = CType(resources.GetObject("cmdPromote.Image"), System.Drawing.Image)
        Me.cmdPromote.IsComboButton = False
        Me.cmdPromote.Location = New System.Drawing.Point(541, 17)
        Me.cmdPromote.Name = "cmdPromote"
        Me.cmdPromote.Size = New System.Drawing.Size(27, 27)
        Me.cmdPromote.TabIndex = 16
        Me.cmdPromote.ToolTipText = ""
        Me.cmdPromote.Value = 0
        '
        'cmdDemote
        '
        Me.cmdDemote.BorderWidth = 0
        Me.cmdDemote.CellCount = 0
        Me.cmdDemote.CellHeight = 0
        Me.cmdDemote.CellIndex = 0
        Me.cmdDemote.CellLeft = 0
        Me.cmdDemote.CellTop = 0
        Me.cmdDemote.CellWidth = 0
        Me.cmdDemote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDemote.Image = CType(resources.GetObject("cmdDemote.Image"), System.Drawing.Image)
        Me.cmdDemote.IsComboButton = False
        Me.cmdDemote.Location = New System.Drawing.Point(541, 42)
        Me.cmdDemote.Name = "cmdDemote"
        Me.cmdDemote.Size = New System.Drawing.Size(27, 27)
        Me.cmdDemote.TabIndex = 17
        Me.cmdDemote.ToolTipText = ""
        Me.cmdDemote.Value = 0
        '
        'txtVerifyDate
        '
        Me.txtVerifyDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtVerifyDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtVerifyDate.Location = New System.Drawing.Point(8, 65)
        Me.txtVerifyDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtVerifyDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtVerifyDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtVerifyDate.Name = "txtVerifyDate"
        Me.txtVerifyDate.Size = New System.Drawing.Size(84, 21)
        Me.txtVerifyDate.TabIndex = 12
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(393, 183)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(474, 183)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtEffectiveDate
        '
        Me.txtEffectiveDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtEffectiveDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEffectiveDate.Location = New System.Drawing.Point(97, 65)
        Me.txtEffectiveDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtEffectiveDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtEffectiveDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtEffectiveDate.Name = "txtEffectiveDate"
        Me.txtEffectiveDate.Size = New System.Drawing.Size(84, 21)
        Me.txtEffectiveDate.TabIndex = 2
        '
        'txtExpirationDate
        '
        Me.txtExpirationDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtExpirationDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtExpirationDate.Location = New System.Drawing.Point(187, 65)
        Me.txtExpirationDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtExpirationDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtExpirationDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtExpirationDate.Name = "txtExpirationDate"
        Me.txtExpirationDate.Size = New System.Drawing.Size(84, 21)
        Me.txtExpirationDate.TabIndex = 3
        '
        'txtIncome
        '
        Me.txtIncome.FmtIntDigits = 0
        Me.txtIncome.Location = New System.Drawing.Point(76, 24)
        Me.txtIncome.MaxValue = 0.0R
        Me.txtIncome.MinValue = 0.0R
        Me.txtIncome.Name = "txtIncome"
        Me.txtIncome.RawData = "0.00"
        Me.txtIncome.Size = New System.Drawing.Size(85, 20)
        Me.txtIncome.TabIndex = 4
        Me.txtIncome.Text = "$0.00"
        Me.txtIncome.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.BorderWidth = 0
        Me.cmdWhoWhen.CellCount = 0
        Me.cmdWhoWhen.CellHeight = 0
        Me.cmdWhoWhen.CellIndex = 0
        Me.cmdWhoWhen.CellLeft = 0
        Me.cmdWhoWhen.CellTop = 0
        Me.cmdWhoWhen.CellWidth = 0
        Me.cmdWhoWhen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.IsComboButton = False
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 183)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 5
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'spnFamilySize
        '
        Me.spnFamilySize.Location = New System.Drawing.Point(8, 24)
        Me.spnFamilySize.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.spnFamilySize.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.spnFamilySize.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.spnFamilySize.Name = "spnFamilySize"
        Me.spnFamilySize.Size = New System.Drawing.Size(62, 20)
        Me.spnFamilySize.TabIndex = 6
        '
        'lblVerifyDate
        '
        Me.lblVerifyDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerifyDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVerifyDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblVerifyDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerifyDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerifyDate.Location = New System.Drawing.Point(8, 49)
        Me.lblVerifyDate.Name = "lblVerifyDate"
        Me.lblVerifyDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVerifyDate.Size = New System.Drawing.Size(73, 13)
        Me.lblVerifyDate.TabIndex = 11
        Me.lblVerifyDate.Text = "Verify Date"
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.AutoSize = True
        Me.lblEffectiveDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEffectiveDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEffectiveDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEffectiveDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEffectiveDate.Location = New System.Drawing.Point(97, 49)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.lblEffectiveDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEffectiveDate.Size = New System.Drawing.Size(75, 13)
        Me.lblEffectiveDate.TabIndex = 10
        Me.lblEffectiveDate.Text = "Effective Date"
        '
        'lblExpirationDate
        '
        Me.lblExpirationDate.AutoSize = True
        Me.lblExpirationDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpirationDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExpirationDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExpirationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpirationDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblExpirationDate.Location = New System.Drawing.Point(187, 49)
        Me.lblExpirationDate.Name = "lblExpirationDate"
        Me.lblExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExpirationDate.Size = New System.Drawing.Size(79, 13)
        Me.lblExpirationDate.TabIndex = 9
        Me.lblExpirationDate.Text = "Expiration Date"
        '
        'lblFamilySize
        '
        Me.lblFamilySize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFamilySize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFamilySize.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFamilySize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFamilySize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFamilySize.Location = New System.Drawing.Point(8, 8)
        Me.lblFamilySize.Name = "lblFamilySize"
        Me.lblFamilySize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFamilySize.Size = New System.Drawing.Size(63, 13)
        Me.lblFamilySize.TabIndex = 8
        Me.lblFamilySize.Text = "Family Size"
        '
        'lblAnnualIncome
        '
        Me.lblAnnualIncome.BackColor = System.Drawing.SystemColors.Control
        Me.lblAnnualIncome.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAnnualIncome.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAnnualIncome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnnualIncome.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblAnnualIncome.Location = New System.Drawing.Point(76, 8)
        Me.lblAnnualIncome.Name = "lblAnnualIncome"
        Me.lblAnnualIncome.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAnnualIncome.Size = New System.Drawing.Size(78, 13)
        Me.lblAnnualIncome.TabIndex = 7
        Me.lblAnnualIncome.Text = "Income"
        '
        'imgCoach
        '
        Me.imgCoach.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCoach.Location = New System.Drawing.Point(549, 28)
        Me.imgCoach.Name = "imgCoach"
        Me.imgCoach.Size = New System.Drawing.Size(32, 32)
        Me.imgCoach.TabIndex = 14
        Me.imgCoach.TabStop = False
        '
        'cboIncomeCycle
        '
        Me.cboIncomeCycle.AddSelectedItemTextToCombo = True
        Me.cboIncomeCycle.AutoKeySearch = True
        Me.cboIncomeCycle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboIncomeCycle.BulkUpdate = False
        Me.cboIncomeCycle.CalledFromTasking = False
        Me.cboIncomeCycle.CheckList = False
        Me.cboIncomeCycle.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboIncomeCycle.GrandeItemList = False
        Me.cboIncomeCycle.Indented = False
        Me.cboIncomeCycle.Location = New System.Drawing.Point(167, 24)
        Me.cboIncomeCycle.MaxDropDownLines = 8
        Me.cboIncomeCycle.MaxListItems = 2147483647
        Me.cboIncomeCycle.MultiSelect = False
        Me.cboIncomeCycle.Name = "cboIncomeCycle"
        Me.cboIncomeCycle.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboIncomeCycle.Separator = ";"
        Me.cboIncomeCycle.Size = New System.Drawing.Size(88, 21)
        Me.cboIncomeCycle.TabIndex = 558
        '
        'lblIncomeCycle
        '
        Me.lblIncomeCycle.AutoSize = True
        Me.lblIncomeCycle.BackColor = System.Drawing.SystemColors.Control
        Me.lblIncomeCycle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIncomeCycle.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblIncomeCycle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncomeCycle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIncomeCycle.Location = New System.Drawing.Point(167, 8)
        Me.lblIncomeCycle.Name = "lblIncomeCycle"
        Me.lblIncomeCycle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIncomeCycle.Size = New System.Drawing.Size(71, 13)
        Me.lblIncomeCycle.TabIndex = 557
        Me.lblIncomeCycle.Text = "Income Cycle"
        '
        'chkRefuse
        '
        Me.chkRefuse.AutoSize = True
        Me.chkRefuse.Location = New System.Drawing.Point(261, 24)
        Me.chkRefuse.Name = "chkRefuse"
        Me.chkRefuse.Size = New System.Drawing.Size(108, 17)
        Me.chkRefuse.TabIndex = 559
        Me.chkRefuse.Text = "Refused to report"
        Me.chkRefuse.UseVisualStyleBackColor = True
        '
        'frmFamilyInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(594, 217)
        Me.Controls.Add(Me.chkRefuse)
        Me.Controls.Add(Me.cboIncomeCycle)
        Me.Controls.Add(Me.lblIncomeCycle)
        Me.Controls.Add(Me.fraSlidingFees)
        Me.Controls.Add(Me.txtVerifyDate)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtEffectiveDate)
        Me.Controls.Add(Me.txtExpirationDate)
        Me.Controls.Add(Me.txtIncome)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.spnFamilySize)
        Me.Controls.Add(Me.lblVerifyDate)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Controls.Add(Me.lblExpirationDate)
        Me.Controls.Add(Me.lblFamilySize)
        Me.Controls.Add(Me.lblAnnualIncome)
        Me.Controls.Add(Me.imgCoach)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(731, 148)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFamilyInfo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Family Info"
        Me.fraSlidingFees.ResumeLayout(False)
        CType(Me.lstSlidingFees, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVerifyDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEffectiveDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExpirationDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIncome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnFamilySize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboIncomeCycle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboIncomeCycle As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblIncomeCycle As System.Windows.Forms.Label
    Friend WithEvents chkRefuse As System.Windows.Forms.CheckBox
#End Region
End Class
