<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModalEncLookup
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Form_Initialize_Renamed()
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
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents lstListing As Global.GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lblNumRecs As System.Windows.Forms.Label
    Public WithEvents _lblLabel_8 As System.Windows.Forms.Label
    Public WithEvents fraEncounters As System.Windows.Forms.GroupBox
    Public WithEvents cboSex As Global.GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtThru As Global.GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtFrom As Global.GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtBirthDate As Global.GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtMedRec As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtSSNbr As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtPrev As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtMiddle As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtFirst As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtLast As Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboRendering As Global.GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboServiceLocation As Global.GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
    Public WithEvents _imgBolt_1 As System.Windows.Forms.PictureBox
    Public WithEvents _imgBolt_0 As System.Windows.Forms.PictureBox
    Public WithEvents _lblLabel_17 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_16 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_14 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_13 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_11 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_10 As System.Windows.Forms.Label
    Public WithEvents imgEncounter As System.Windows.Forms.PictureBox
    Public WithEvents _lblLabel_12 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_9 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
    Public WithEvents fraSearch As System.Windows.Forms.GroupBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents imgCheck As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents imgBolt As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
    Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.fraEncounters = New System.Windows.Forms.GroupBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lstListing = New Global.GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.lblNumRecs = New System.Windows.Forms.Label
        Me._lblLabel_8 = New System.Windows.Forms.Label
        Me.fraSearch = New System.Windows.Forms.GroupBox
        Me.cboSex = New Global.GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.txtThru = New Global.GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.txtFrom = New Global.GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.txtBirthDate = New Global.GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.txtMedRec = New Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtSSNbr = New Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtPrev = New Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtMiddle = New Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtFirst = New Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtLast = New Global.GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.cboRendering = New Global.GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboServiceLocation = New Global.GalraNo.Epm.Components.UI.MITAREXComboEx
        Me._lblLabel_2 = New System.Windows.Forms.Label
        Me._lblLabel_0 = New System.Windows.Forms.Label
        Me._lblLabel_17 = New System.Windows.Forms.Label
        Me._lblLabel_16 = New System.Windows.Forms.Label
        Me._lblLabel_15 = New System.Windows.Forms.Label
        Me._lblLabel_14 = New System.Windows.Forms.Label
        Me._lblLabel_13 = New System.Windows.Forms.Label
        Me._lblLabel_11 = New System.Windows.Forms.Label
        Me._lblLabel_10 = New System.Windows.Forms.Label
        Me.imgEncounter = New System.Windows.Forms.PictureBox
        Me._lblLabel_12 = New System.Windows.Forms.Label
        Me._lblLabel_9 = New System.Windows.Forms.Label
        Me._lblLabel_1 = New System.Windows.Forms.Label
        Me._imgBolt_0 = New System.Windows.Forms.PictureBox
        Me._imgBolt_1 = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.imgCheck = New System.Windows.Forms.PictureBox
        Me.imgBolt = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.fraEncounters.SuspendLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSearch.SuspendLayout()
        CType(Me.cboSex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtThru, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMedRec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSSNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLast, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboServiceLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEncounter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgBolt_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBolt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(576, 328)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(75, 27)
        Me.cmdAdd.TabIndex = 18
        Me.cmdAdd.Text = "&New"
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(90, 328)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(75, 27)
        Me.cmdFind.TabIndex = 17
        Me.cmdFind.Text = "&Find"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(9, 328)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(75, 27)
        Me.cmdClear.TabIndex = 16
        Me.cmdClear.Text = "C&lear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'fraEncounters
        '
        Me.fraEncounters.BackColor = System.Drawing.SystemColors.Control
        Me.fraEncounters.Controls.Add(Me.lblMessage)
        Me.fraEncounters.Controls.Add(Me.lstListing)
        Me.fraEncounters.Controls.Add(Me.lblNumRecs)
        Me.fraEncounters.Controls.Add(Me._lblLabel_8)
        Me.fraEncounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEncounters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEncounters.Location = New System.Drawing.Point(8, 118)
        Me.fraEncounters.Name = "fraEncounters"
        Me.fraEncounters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEncounters.Size = New System.Drawing.Size(727, 200)
        Me.fraEncounters.TabIndex = 11
        Me.fraEncounters.TabStop = False
        Me.fraEncounters.Text = "Encounter List"
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.SystemColors.HighlightText
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(187, 81)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(275, 13)
        Me.lblMessage.TabIndex = 20
        Me.lblMessage.Text = "There are no qualifying in progress encounters to display."
        Me.lblMessage.Visible = False
        '
        'lstListing
        '
        Me.lstListing.AutoIndexResetTopDown = True
        Me.lstListing.AutoKeySearch = False
        Me.lstListing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstListing.CellEditLimit = -1
        Me.lstListing.CharMode = Global.GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.Ascii
        Me.lstListing.HotTracking = False
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.IsSizing = False
        Me.lstListing.Location = New System.Drawing.Point(10, 15)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.Parent = Me.fraEncounters
        Me.lstListing.RowColTextStyle = Global.GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstListing.ScrollTips = False
        Me.lstListing.Size = New System.Drawing.Size(706, 163)
        Me.lstListing.TabIndex = 14
        Me.lstListing.UseManualScrolls = False
        '
        'lblNumRecs
        '
        Me.lblNumRecs.AutoSize = True
        Me.lblNumRecs.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumRecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRecs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNumRecs.Location = New System.Drawing.Point(693, 181)
        Me.lblNumRecs.Name = "lblNumRecs"
        Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumRecs.Size = New System.Drawing.Size(13, 13)
        Me.lblNumRecs.TabIndex = 13
        Me.lblNumRecs.Text = "0"
        '
        '_lblLabel_8
        '
        Me._lblLabel_8.AutoSize = True
        Me._lblLabel_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
        Me._lblLabel_8.Location = New System.Drawing.Point(602, 181)
        Me._lblLabel_8.Name = "_lblLabel_8"
        Me._lblLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_8.Size = New System.Drawing.Size(83, 13)
        Me._lblLabel_8.TabIndex = 12
        Me._lblLabel_8.Text = "Records Found:"
        '
        'fraSearch
        '
        Me.fraSearch.BackColor = System.Drawing.SystemColors.Control
        Me.fraSearch.Controls.Add(Me.cboSex)
        Me.fraSearch.Controls.Add(Me.txtThru)
        Me.fraSearch.Controls.Add(Me.txtFrom)
        Me.fraSearch.Controls.Add(Me.txtBirthDate)
        Me.fraSearch.Controls.Add(Me.txtMedRec)
        Me.fraSearch.Controls.Add(Me.txtSSNbr)
        Me.fraSearch.Controls.Add(Me.txtPrev)
        Me.fraSearch.Controls.Add(Me.txtMiddle)
        Me.fraSearch.Controls.Add(Me.txtFirst)
        Me.fraSearch.Controls.Add(Me.txtLast)
        Me.fraSearch.Controls.Add(Me.cboRendering)
        Me.fraSearch.Controls.Add(Me.cboServiceLocation)
        Me.fraSearch.Controls.Add(Me._lblLabel_2)
        Me.fraSearch.Controls.Add(Me._lblLabel_0)
        Me.fraSearch.Controls.Add(Me._lblLabel_17)
        Me.fraSearch.Controls.Add(Me._lblLabel_16)
        Me.fraSearch.Controls.Add(Me._lblLabel_15)
        Me.fraSearch.Controls.Add(Me._lblLabel_14)
        Me.fraSearch.Controls.Add(Me._lblLabel_13)
        Me.fraSearch.Controls.Add(Me._lblLabel_11)
        Me.fraSearch.Controls.Add(Me._lblLabel_10)
        Me.fraSearch.Controls.Add(Me.imgEncounter)
        Me.fraSearch.Controls.Add(Me._lblLabel_12)
        Me.fraSearch.Controls.Add(Me._lblLabel_9)
        Me.fraSearch.Controls.Add(Me._lblLabel_1)
        Me.fraSearch.Controls.Add(Me._imgBolt_0)
        Me.fraSearch.Controls.Add(Me._imgBolt_1)
        Me.fraSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearch.Location = New System.Drawing.Point(8, 8)
        Me.fraSearch.Name = "fraSearch"
        Me.fraSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSearch.Size = New System.Drawing.Size(727, 105)
        Me.fraSearch.TabIndex = 0
        Me.fraSearch.TabStop = False
        Me.fraSearch.Text = "Search Criteria"
        '
        'cboSex
        '
        Me.cboSex.AddSelectedItemTextToCombo = True
        Me.cboSex.AutoKeySearch = True
        Me.cboSex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSex.BulkUpdate = False
        Me.cboSex.CalledFromTasking = False
        Me.cboSex.CheckList = False
        Me.cboSex.ComboStyle = Global.GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSex.GrandeItemList = False
        Me.cboSex.Indented = False
        Me.cboSex.Location = New System.Drawing.Point(437, 31)
        Me.cboSex.MaxDropDownLines = 8
        Me.cboSex.MaxListItems = 2147483647
        Me.cboSex.MultiSelect = False
        Me.cboSex.Name = "cboSex"
        Me.cboSex.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSex.Separator = ";"
        Me.cboSex.Size = New System.Drawing.Size(68, 21)
        Me.cboSex.TabIndex = 32
        '
        'txtThru
        '
        Me.txtThru.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtThru.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtThru.Location = New System.Drawing.Point(353, 71)
        Me.txtThru.Margin = New System.Windows.Forms.Padding(0)
        Me.txtThru.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtThru.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtThru.Name = "txtThru"
        Me.txtThru.Size = New System.Drawing.Size(84, 21)
        Me.txtThru.TabIndex = 28
        '
        'txtFrom
        '
        Me.txtFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFrom.Location = New System.Drawing.Point(264, 71)
        Me.txtFrom.Margin = New System.Windows.Forms.Padding(0)
        Me.txtFrom.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtFrom.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(84, 21)
        Me.txtFrom.TabIndex = 27
        '
        'txtBirthDate
        '
        Me.txtBirthDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtBirthDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtBirthDate.Location = New System.Drawing.Point(91, 71)
        Me.txtBirthDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtBirthDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtBirthDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtBirthDate.Name = "txtBirthDate"
        Me.txtBirthDate.Size = New System.Drawing.Size(84, 21)
        Me.txtBirthDate.TabIndex = 26
        '
        'txtMedRec
        '
        Me.txtMedRec.AcceptsReturn = True
        Me.txtMedRec.AllowCharacterTableCharacters = False
        Me.txtMedRec.AllowSpaces = False
        Me.txtMedRec.AnyCharacter = False
        Me.txtMedRec.CapitalizeFirsCharacterofWords = True
        Me.txtMedRec.HidePromptOnLeave = True
        Me.txtMedRec.Location = New System.Drawing.Point(181, 71)
        Me.txtMedRec.LowerCaseathruz = False
        Me.txtMedRec.Name = "txtMedRec"
        Me.txtMedRec.Numeric0thru9 = False
        Me.txtMedRec.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtMedRec.Size = New System.Drawing.Size(77, 20)
        Me.txtMedRec.TabIndex = 20
        Me.txtMedRec.UpperCaseAThruZ = False
        '
        'txtSSNbr
        '
        Me.txtSSNbr.AcceptsReturn = True
        Me.txtSSNbr.AllowCharacterTableCharacters = False
        Me.txtSSNbr.AllowSpaces = False
        Me.txtSSNbr.AnyCharacter = False
        Me.txtSSNbr.CapitalizeFirsCharacterofWords = True
        Me.txtSSNbr.HidePromptOnLeave = True
        Me.txtSSNbr.Location = New System.Drawing.Point(10, 71)
        Me.txtSSNbr.LowerCaseathruz = False
        Me.txtSSNbr.Name = "txtSSNbr"
        Me.txtSSNbr.Numeric0thru9 = False
        Me.txtSSNbr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtSSNbr.Size = New System.Drawing.Size(75, 20)
        Me.txtSSNbr.TabIndex = 21
        Me.txtSSNbr.UpperCaseAThruZ = False
        '
        'txtPrev
        '
        Me.txtPrev.AcceptsReturn = True
        Me.txtPrev.AllowCharacterTableCharacters = False
        Me.txtPrev.AllowSpaces = False
        Me.txtPrev.AnyCharacter = False
        Me.txtPrev.CapitalizeFirsCharacterofWords = True
        Me.txtPrev.HidePromptOnLeave = True
        Me.txtPrev.Location = New System.Drawing.Point(329, 31)
        Me.txtPrev.LowerCaseathruz = False
        Me.txtPrev.Name = "txtPrev"
        Me.txtPrev.Numeric0thru9 = False
        Me.txtPrev.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtPrev.Size = New System.Drawing.Size(100, 20)
        Me.txtPrev.TabIndex = 22
        Me.txtPrev.UpperCaseAThruZ = False
        '
        'txtMiddle
        '
        Me.txtMiddle.AcceptsReturn = True
        Me.txtMiddle.AllowCharacterTableCharacters = False
        Me.txtMiddle.AllowSpaces = False
        Me.txtMiddle.AnyCharacter = False
        Me.txtMiddle.CapitalizeFirsCharacterofWords = True
        Me.txtMiddle.HidePromptOnLeave = True
        Me.txtMiddle.Location = New System.Drawing.Point(222, 31)
        Me.txtMiddle.LowerCaseathruz = False
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Numeric0thru9 = False
        Me.txtMiddle.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtMiddle.Size = New System.Drawing.Size(100, 20)
        Me.txtMiddle.TabIndex = 23
        Me.txtMiddle.UpperCaseAThruZ = False
        '
        'txtFirst
        '
        Me.txtFirst.AcceptsReturn = True
        Me.txtFirst.AllowCharacterTableCharacters = False
        Me.txtFirst.AllowSpaces = False
        Me.txtFirst.AnyCharacter = False
        Me.txtFirst.CapitalizeFirsCharacterofWords = True
        Me.txtFirst.HidePromptOnLeave = True
        Me.txtFirst.Location = New System.Drawing.Point(116, 31)
        Me.txtFirst.LowerCaseathruz = False
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Numeric0thru9 = False
        Me.txtFirst.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtFirst.Size = New System.Drawing.Size(100, 20)
        Me.txtFirst.TabIndex = 24
        Me.txtFirst.UpperCaseAThruZ = False
        '
        'txtLast
        '
        Me.txtLast.AcceptsReturn = True
        Me.txtLast.AllowCharacterTableCharacters = False
        Me.txtLast.AllowSpaces = False
        Me.txtLast.AnyCharacter = False
        Me.txtLast.CapitalizeFirsCharacterofWords = True
        Me.txtLast.HidePromptOnLeave = True
        Me.txtLast.Location = New System.Drawing.Point(10, 31)
        Me.txtLast.LowerCaseathruz = False
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Numeric0thru9 = False
        Me.txtLast.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtLast.Size = New System.Drawing.Size(100, 20)
        Me.txtLast.TabIndex = 25
        Me.txtLast.UpperCaseAThruZ = False
        '
        'cboRendering
        '
        Me.cboRendering.AddSelectedItemTextToCombo = True
        Me.cboRendering.AutoKeySearch = True
        Me.cboRendering.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboRendering.BulkUpdate = False
        Me.cboRendering.CalledFromTasking = False
        Me.cboRendering.CheckList = False
        Me.cboRendering.ComboStyle = Global.GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboRendering.GrandeItemList = False
        Me.cboRendering.Indented = False
        Me.cboRendering.Location = New System.Drawing.Point(512, 31)
        Me.cboRendering.MaxDropDownLines = 8
        Me.cboRendering.MaxListItems = 2147483647
        Me.cboRendering.MultiSelect = False
        Me.cboRendering.Name = "cboRendering"
        Me.cboRendering.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboRendering.Separator = ";"
        Me.cboRendering.Size = New System.Drawing.Size(146, 21)
        Me.cboRendering.TabIndex = 30
        '
        'cboServiceLocation
        '
        Me.cboServiceLocation.AddSelectedItemTextToCombo = True
        Me.cboServiceLocation.AutoKeySearch = True
        Me.cboServiceLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboServiceLocation.BulkUpdate = False
        Me.cboServiceLocation.CalledFromTasking = False
        Me.cboServiceLocation.CheckList = False
        Me.cboServiceLocation.ComboStyle = Global.GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboServiceLocation.GrandeItemList = False
        Me.cboServiceLocation.Indented = False
        Me.cboServiceLocation.Location = New System.Drawing.Point(444, 71)
        Me.cboServiceLocation.MaxDropDownLines = 8
        Me.cboServiceLocation.MaxListItems = 2147483647
        Me.cboServiceLocation.MultiSelect = False
        Me.cboServiceLocation.Name = "cboServiceLocation"
        Me.cboServiceLocation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboServiceLocation.Separator = ";"
        Me.cboServiceLocation.Size = New System.Drawing.Size(151, 21)
        Me.cboServiceLocation.TabIndex = 31
        '
        '_lblLabel_2
        '
        Me._lblLabel_2.AutoSize = True
        Me._lblLabel_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
        Me._lblLabel_2.Location = New System.Drawing.Point(512, 17)
        Me._lblLabel_2.Name = "_lblLabel_2"
        Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_2.Size = New System.Drawing.Size(104, 13)
        Me._lblLabel_2.TabIndex = 29
        Me._lblLabel_2.Text = "Rendering Physician"
        '
        '_lblLabel_0
        '
        Me._lblLabel_0.AutoSize = True
        Me._lblLabel_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_0.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
        Me._lblLabel_0.Location = New System.Drawing.Point(444, 57)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(87, 13)
        Me._lblLabel_0.TabIndex = 19
        Me._lblLabel_0.Text = "Service Location"
        '
        '_lblLabel_17
        '
        Me._lblLabel_17.AutoSize = True
        Me._lblLabel_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_17, CType(17, Short))
        Me._lblLabel_17.Location = New System.Drawing.Point(328, 17)
        Me._lblLabel_17.Name = "_lblLabel_17"
        Me._lblLabel_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_17.Size = New System.Drawing.Size(71, 13)
        Me._lblLabel_17.TabIndex = 10
        Me._lblLabel_17.Text = "Previous Last"
        '
        '_lblLabel_16
        '
        Me._lblLabel_16.AutoSize = True
        Me._lblLabel_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_16.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_16, CType(16, Short))
        Me._lblLabel_16.Location = New System.Drawing.Point(10, 17)
        Me._lblLabel_16.Name = "_lblLabel_16"
        Me._lblLabel_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_16.Size = New System.Drawing.Size(27, 13)
        Me._lblLabel_16.TabIndex = 9
        Me._lblLabel_16.Text = "Last"
        '
        '_lblLabel_15
        '
        Me._lblLabel_15.AutoSize = True
        Me._lblLabel_15.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_15.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_15, CType(15, Short))
        Me._lblLabel_15.Location = New System.Drawing.Point(117, 17)
        Me._lblLabel_15.Name = "_lblLabel_15"
        Me._lblLabel_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_15.Size = New System.Drawing.Size(26, 13)
        Me._lblLabel_15.TabIndex = 8
        Me._lblLabel_15.Text = "First"
        '
        '_lblLabel_14
        '
        Me._lblLabel_14.AutoSize = True
        Me._lblLabel_14.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_14.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_14, CType(14, Short))
        Me._lblLabel_14.Location = New System.Drawing.Point(223, 17)
        Me._lblLabel_14.Name = "_lblLabel_14"
        Me._lblLabel_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_14.Size = New System.Drawing.Size(38, 13)
        Me._lblLabel_14.TabIndex = 7
        Me._lblLabel_14.Text = "Middle"
        '
        '_lblLabel_13
        '
        Me._lblLabel_13.AutoSize = True
        Me._lblLabel_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_13.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_13, CType(13, Short))
        Me._lblLabel_13.Location = New System.Drawing.Point(10, 57)
        Me._lblLabel_13.Name = "_lblLabel_13"
        Me._lblLabel_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_13.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_13.TabIndex = 6
        Me._lblLabel_13.Text = "Social Sec&urity"
        '
        '_lblLabel_11
        '
        Me._lblLabel_11.AutoSize = True
        Me._lblLabel_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_11, CType(11, Short))
        Me._lblLabel_11.Location = New System.Drawing.Point(437, 17)
        Me._lblLabel_11.Name = "_lblLabel_11"
        Me._lblLabel_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_11.Size = New System.Drawing.Size(25, 13)
        Me._lblLabel_11.TabIndex = 5
        Me._lblLabel_11.Text = "Sex"
        '
        '_lblLabel_10
        '
        Me._lblLabel_10.AutoSize = True
        Me._lblLabel_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_10, CType(10, Short))
        Me._lblLabel_10.Location = New System.Drawing.Point(91, 57)
        Me._lblLabel_10.Name = "_lblLabel_10"
        Me._lblLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_10.Size = New System.Drawing.Size(54, 13)
        Me._lblLabel_10.TabIndex = 4
        Me._lblLabel_10.Text = "Birth Date"
        '
        'imgEncounter
        '
        Me.imgEncounter.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEncounter.Location = New System.Drawing.Point(677, 17)
        Me.imgEncounter.Name = "imgEncounter"
        Me.imgEncounter.Size = New System.Drawing.Size(32, 32)
        Me.imgEncounter.TabIndex = 35
        Me.imgEncounter.TabStop = False
        '
        '_lblLabel_12
        '
        Me._lblLabel_12.AutoSize = True
        Me._lblLabel_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_12.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_12, CType(12, Short))
        Me._lblLabel_12.Location = New System.Drawing.Point(181, 57)
        Me._lblLabel_12.Name = "_lblLabel_12"
        Me._lblLabel_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_12.Size = New System.Drawing.Size(82, 13)
        Me._lblLabel_12.TabIndex = 3
        Me._lblLabel_12.Text = "&Medical Record"
        '
        '_lblLabel_9
        '
        Me._lblLabel_9.AutoSize = True
        Me._lblLabel_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_9.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
        Me._lblLabel_9.Location = New System.Drawing.Point(353, 57)
        Me._lblLabel_9.Name = "_lblLabel_9"
        Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_9.Size = New System.Drawing.Size(80, 13)
        Me._lblLabel_9.TabIndex = 2
        Me._lblLabel_9.Text = "Enc Date: Thru"
        '
        '_lblLabel_1
        '
        Me._lblLabel_1.AutoSize = True
        Me._lblLabel_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_1.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_1, CType(1, Short))
        Me._lblLabel_1.Location = New System.Drawing.Point(264, 57)
        Me._lblLabel_1.Name = "_lblLabel_1"
        Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_1.Size = New System.Drawing.Size(81, 13)
        Me._lblLabel_1.TabIndex = 1
        Me._lblLabel_1.Text = "Enc Date: From"
        '
        '_imgBolt_0
        '
        Me._imgBolt_0.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_0, CType(0, Short))
        Me._imgBolt_0.Location = New System.Drawing.Point(-10, 47)
        Me._imgBolt_0.Name = "_imgBolt_0"
        Me._imgBolt_0.Size = New System.Drawing.Size(32, 32)
        Me._imgBolt_0.TabIndex = 34
        Me._imgBolt_0.TabStop = False
        '
        '_imgBolt_1
        '
        Me._imgBolt_1.BackColor = System.Drawing.Color.Transparent
        Me._imgBolt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBolt.SetIndex(Me._imgBolt_1, CType(1, Short))
        Me._imgBolt_1.Location = New System.Drawing.Point(162, 47)
        Me._imgBolt_1.Name = "_imgBolt_1"
        Me._imgBolt_1.Size = New System.Drawing.Size(32, 32)
        Me._imgBolt_1.TabIndex = 33
        Me._imgBolt_1.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(657, 328)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 15
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'imgCheck
        '
        Me.imgCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCheck.Location = New System.Drawing.Point(-40, 0)
        Me.imgCheck.Name = "imgCheck"
        Me.imgCheck.Size = New System.Drawing.Size(22, 32)
        Me.imgCheck.TabIndex = 19
        Me.imgCheck.TabStop = False
        Me.imgCheck.Visible = False
        '
        'ModalEncLookup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(742, 361)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.fraEncounters)
        Me.Controls.Add(Me.fraSearch)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.imgCheck)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(146, 120)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ModalEncLookup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Encounter Search"
        Me.fraEncounters.ResumeLayout(False)
        Me.fraEncounters.PerformLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSearch.ResumeLayout(False)
        Me.fraSearch.PerformLayout()
        CType(Me.cboSex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtThru, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBirthDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMedRec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSSNbr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLast, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRendering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboServiceLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEncounter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgBolt_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBolt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
#End Region 
End Class
