<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPayerLookup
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
	Public WithEvents picConvert As System.Windows.Forms.PictureBox
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lblNumRecs As System.Windows.Forms.Label
	Public WithEvents _lblLabel_8 As System.Windows.Forms.Label
	Public WithEvents fraEncounters As System.Windows.Forms.GroupBox
    Public WithEvents cboState As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _txtPayer_1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtPayer_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtPayer_2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtPayer_5 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtPayer_3 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtPayer_4 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboFinClass As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboInsType As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents _lblLabel_11 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_7 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_9 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
	Public WithEvents imgEncounter As System.Windows.Forms.PictureBox
	Public WithEvents _lblLabel_3 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_4 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_5 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_10 As System.Windows.Forms.Label
	Public WithEvents fraFilter As System.Windows.Forms.GroupBox
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents txtPayer As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.picConvert = New System.Windows.Forms.PictureBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.fraEncounters = New System.Windows.Forms.GroupBox()
        Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lblNumRecs = New System.Windows.Forms.Label()
        Me._lblLabel_8 = New System.Windows.Forms.Label()
        Me.fraFilter = New System.Windows.Forms.GroupBox()
        Me.cboState = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._txtPayer_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtPayer_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtPayer_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtPayer_5 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtPayer_3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtPayer_4 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboFinClass = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboInsType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._lblLabel_11 = New System.Windows.Forms.Label()
        Me._lblLabel_7 = New System.Windows.Forms.Label()
        Me._lblLabel_9 = New System.Windows.Forms.Label()
        Me._lblLabel_1 = New System.Windows.Forms.Label()
        Me.imgEncounter = New System.Windows.Forms.PictureBox()
        Me._lblLabel_3 = New System.Windows.Forms.Label()
        Me._lblLabel_4 = New System.Windows.Forms.Label()
        Me._lblLabel_0 = New System.Windows.Forms.Label()
        Me._lblLabel_2 = New System.Windows.Forms.Label()
        Me._lblLabel_5 = New System.Windows.Forms.Label()
        Me._lblLabel_10 = New System.Windows.Forms.Label()
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEncounters.SuspendLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFilter.SuspendLayout()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtPayer_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtPayer_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtPayer_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtPayer_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtPayer_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtPayer_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboFinClass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboInsType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEncounter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Window
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(192, 348)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(19, 17)
        Me.picConvert.TabIndex = 28
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(8, 326)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(75, 27)
        Me.cmdClear.TabIndex = 12
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(580, 326)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(89, 326)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(75, 27)
        Me.cmdFind.TabIndex = 10
        Me.cmdFind.Text = "Find"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'fraEncounters
        '
        Me.fraEncounters.BackColor = System.Drawing.SystemColors.Control
        Me.fraEncounters.Controls.Add(Me.lstListing)
        Me.fraEncounters.Controls.Add(Me.lblNumRecs)
        Me.fraEncounters.Controls.Add(Me._lblLabel_8)
        Me.fraEncounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEncounters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEncounters.Location = New System.Drawing.Point(8, 115)
        Me.fraEncounters.Name = "fraEncounters"
        Me.fraEncounters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEncounters.Size = New System.Drawing.Size(647, 203)
        Me.fraEncounters.TabIndex = 6
        Me.fraEncounters.TabStop = False
        Me.fraEncounters.Text = "Payer List"
        '
        'lstListing
        '
        Me.lstListing.AutoKeySearch = False
        Me.lstListing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.Location = New System.Drawing.Point(10, 17)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstListing.Size = New System.Drawing.Size(625, 164)
        Me.lstListing.TabIndex = 7
        '
        'lblNumRecs
        '
        Me.lblNumRecs.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumRecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRecs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNumRecs.Location = New System.Drawing.Point(606, 184)
        Me.lblNumRecs.Name = "lblNumRecs"
        Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumRecs.Size = New System.Drawing.Size(29, 13)
        Me.lblNumRecs.TabIndex = 9
        Me.lblNumRecs.Text = "0"
        Me.lblNumRecs.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblLabel_8
        '
        Me._lblLabel_8.AutoSize = True
        Me._lblLabel_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
        Me._lblLabel_8.Location = New System.Drawing.Point(529, 184)
        Me._lblLabel_8.Name = "_lblLabel_8"
        Me._lblLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_8.Size = New System.Drawing.Size(83, 13)
        Me._lblLabel_8.TabIndex = 8
        Me._lblLabel_8.Text = "Records Found:"
        '
        'fraFilter
        '
        Me.fraFilter.BackColor = System.Drawing.SystemColors.Control
        Me.fraFilter.Controls.Add(Me.cboState)
        Me.fraFilter.Controls.Add(Me._txtPayer_1)
        Me.fraFilter.Controls.Add(Me._txtPayer_0)
        Me.fraFilter.Controls.Add(Me._txtPayer_2)
        Me.fraFilter.Controls.Add(Me._txtPayer_5)
        Me.fraFilter.Controls.Add(Me._txtPayer_3)
        Me.fraFilter.Controls.Add(Me._txtPayer_4)
        Me.fraFilter.Controls.Add(Me.cboType)
        Me.fraFilter.Controls.Add(Me.cboFinClass)
        Me.fraFilter.Controls.Add(Me.cboInsType)
        Me.fraFilter.Controls.Add(Me._lblLabel_11)
        Me.fraFilter.Controls.Add(Me._lblLabel_7)
        Me.fraFilter.Controls.Add(Me._lblLabel_9)
        Me.fraFilter.Controls.Add(Me._lblLabel_1)
        Me.fraFilter.Controls.Add(Me.imgEncounter)
        Me.fraFilter.Controls.Add(Me._lblLabel_3)
        Me.fraFilter.Controls.Add(Me._lblLabel_4)
        Me.fraFilter.Controls.Add(Me._lblLabel_0)
        Me.fraFilter.Controls.Add(Me._lblLabel_2)
        Me.fraFilter.Controls.Add(Me._lblLabel_5)
        Me.fraFilter.Controls.Add(Me._lblLabel_10)
        Me.fraFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFilter.Location = New System.Drawing.Point(10, 8)
        Me.fraFilter.Name = "fraFilter"
        Me.fraFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFilter.Size = New System.Drawing.Size(647, 102)
        Me.fraFilter.TabIndex = 0
        Me.fraFilter.TabStop = False
        Me.fraFilter.Text = "Search Criteria"
        '
        'cboState
        '
        Me.cboState.AutoKeySearch = True
        Me.cboState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboState.BulkUpdate = False
        Me.cboState.CheckList = False
        Me.cboState.Indented = False
        Me.cboState.Location = New System.Drawing.Point(313, 71)
        Me.cboState.MaxDropDownLines = 8
        Me.cboState.MaxListItems = 2147483647
        Me.cboState.MultiSelect = False
        Me.cboState.Name = "cboState"
        Me.cboState.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboState.Separator = ""
        Me.cboState.Size = New System.Drawing.Size(99, 21)
        Me.cboState.TabIndex = 24
        '
        '_txtPayer_1
        '
        Me._txtPayer_1.HidePromptOnLeave = True
        Me._txtPayer_1.Location = New System.Drawing.Point(132, 31)
        Me._txtPayer_1.Name = "_txtPayer_1"
        Me._txtPayer_1.Size = New System.Drawing.Size(104, 20)
        Me._txtPayer_1.TabIndex = 18
        '
        '_txtPayer_0
        '
        Me._txtPayer_0.HidePromptOnLeave = True
        Me._txtPayer_0.Location = New System.Drawing.Point(10, 31)
        Me._txtPayer_0.Name = "_txtPayer_0"
        Me._txtPayer_0.Size = New System.Drawing.Size(116, 20)
        Me._txtPayer_0.TabIndex = 19
        '
        '_txtPayer_2
        '
        Me._txtPayer_2.HidePromptOnLeave = True
        Me._txtPayer_2.Location = New System.Drawing.Point(10, 71)
        Me._txtPayer_2.Name = "_txtPayer_2"
        Me._txtPayer_2.Size = New System.Drawing.Size(163, 20)
        Me._txtPayer_2.TabIndex = 20
        '
        '_txtPayer_5
        '
        Me._txtPayer_5.HidePromptOnLeave = True
        Me._txtPayer_5.Location = New System.Drawing.Point(499, 71)
        Me._txtPayer_5.Name = "_txtPayer_5"
        Me._txtPayer_5.Size = New System.Drawing.Size(111, 20)
        Me._txtPayer_5.TabIndex = 21
        '
        '_txtPayer_3
        '
        Me._txtPayer_3.HidePromptOnLeave = True
        Me._txtPayer_3.Location = New System.Drawing.Point(179, 71)
        Me._txtPayer_3.Name = "_txtPayer_3"
        Me._txtPayer_3.Size = New System.Drawing.Size(127, 20)
        Me._txtPayer_3.TabIndex = 22
        '
        '_txtPayer_4
        '
        Me._txtPayer_4.HidePromptOnLeave = True
        Me._txtPayer_4.Location = New System.Drawing.Point(417, 71)
        Me._txtPayer_4.Name = "_txtPayer_4"
        Me._txtPayer_4.Size = New System.Drawing.Size(75, 20)
        Me._txtPayer_4.TabIndex = 23
        '
        'cboType
        '
        Me.cboType.AutoKeySearch = True
        Me.cboType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboType.BulkUpdate = False
        Me.cboType.CheckList = True
        Me.cboType.Indented = False
        Me.cboType.Location = New System.Drawing.Point(474, 31)
        Me.cboType.MaxDropDownLines = 8
        Me.cboType.MaxListItems = 2147483647
        Me.cboType.MultiSelect = False
        Me.cboType.Name = "cboType"
        Me.cboType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboType.Separator = ""
        Me.cboType.Size = New System.Drawing.Size(125, 21)
        Me.cboType.TabIndex = 25
        '
        'cboFinClass
        '
        Me.cboFinClass.AutoKeySearch = True
        Me.cboFinClass.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboFinClass.BulkUpdate = False
        Me.cboFinClass.CheckList = True
        Me.cboFinClass.Indented = False
        Me.cboFinClass.Location = New System.Drawing.Point(358, 31)
        Me.cboFinClass.MaxDropDownLines = 8
        Me.cboFinClass.MaxListItems = 2147483647
        Me.cboFinClass.MultiSelect = False
        Me.cboFinClass.Name = "cboFinClass"
        Me.cboFinClass.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboFinClass.Separator = ""
        Me.cboFinClass.Size = New System.Drawing.Size(110, 21)
        Me.cboFinClass.TabIndex = 26
        '
        'cboInsType
        '
        Me.cboInsType.AutoKeySearch = True
        Me.cboInsType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboInsType.BulkUpdate = False
        Me.cboInsType.CheckList = True
        Me.cboInsType.Indented = False
        Me.cboInsType.Location = New System.Drawing.Point(242, 31)
        Me.cboInsType.MaxDropDownLines = 8
        Me.cboInsType.MaxListItems = 2147483647
        Me.cboInsType.MultiSelect = False
        Me.cboInsType.Name = "cboInsType"
        Me.cboInsType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboInsType.Separator = ""
        Me.cboInsType.Size = New System.Drawing.Size(109, 21)
        Me.cboInsType.TabIndex = 27
        '
        '_lblLabel_11
        '
        Me._lblLabel_11.AutoSize = True
        Me._lblLabel_11.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_11.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_11.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_11, CType(11, Short))
        Me._lblLabel_11.Location = New System.Drawing.Point(499, 57)
        Me._lblLabel_11.Name = "_lblLabel_11"
        Me._lblLabel_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_11.Size = New System.Drawing.Size(67, 13)
        Me._lblLabel_11.TabIndex = 17
        Me._lblLabel_11.Text = "Group Name"
        '
        '_lblLabel_7
        '
        Me._lblLabel_7.AutoSize = True
        Me._lblLabel_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_7.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_7, CType(7, Short))
        Me._lblLabel_7.Location = New System.Drawing.Point(417, 57)
        Me._lblLabel_7.Name = "_lblLabel_7"
        Me._lblLabel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_7.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_7.TabIndex = 16
        Me._lblLabel_7.Text = "Zip"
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
        Me._lblLabel_9.Location = New System.Drawing.Point(474, 17)
        Me._lblLabel_9.Name = "_lblLabel_9"
        Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_9.Size = New System.Drawing.Size(59, 13)
        Me._lblLabel_9.TabIndex = 14
        Me._lblLabel_9.Text = "Claim Type"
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
        Me._lblLabel_1.Location = New System.Drawing.Point(242, 17)
        Me._lblLabel_1.Name = "_lblLabel_1"
        Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_1.Size = New System.Drawing.Size(81, 13)
        Me._lblLabel_1.TabIndex = 13
        Me._lblLabel_1.Text = "Insurance Type"
        '
        'imgEncounter
        '
        Me.imgEncounter.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEncounter.Location = New System.Drawing.Point(608, 17)
        Me.imgEncounter.Name = "imgEncounter"
        Me.imgEncounter.Size = New System.Drawing.Size(32, 32)
        Me.imgEncounter.TabIndex = 28
        Me.imgEncounter.TabStop = False
        '
        '_lblLabel_3
        '
        Me._lblLabel_3.AutoSize = True
        Me._lblLabel_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_3.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_3, CType(3, Short))
        Me._lblLabel_3.Location = New System.Drawing.Point(10, 57)
        Me._lblLabel_3.Name = "_lblLabel_3"
        Me._lblLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_3.Size = New System.Drawing.Size(45, 13)
        Me._lblLabel_3.TabIndex = 5
        Me._lblLabel_3.Text = "Address"
        '
        '_lblLabel_4
        '
        Me._lblLabel_4.AutoSize = True
        Me._lblLabel_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_4.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_4, CType(4, Short))
        Me._lblLabel_4.Location = New System.Drawing.Point(179, 57)
        Me._lblLabel_4.Name = "_lblLabel_4"
        Me._lblLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_4.Size = New System.Drawing.Size(24, 13)
        Me._lblLabel_4.TabIndex = 4
        Me._lblLabel_4.Text = "City"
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
        Me._lblLabel_0.Location = New System.Drawing.Point(10, 17)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(73, 13)
        Me._lblLabel_0.TabIndex = 3
        Me._lblLabel_0.Text = "Insured Name"
        '
        '_lblLabel_2
        '
        Me._lblLabel_2.AutoSize = True
        Me._lblLabel_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_2.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_2, CType(2, Short))
        Me._lblLabel_2.Location = New System.Drawing.Point(132, 17)
        Me._lblLabel_2.Name = "_lblLabel_2"
        Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_2.Size = New System.Drawing.Size(65, 13)
        Me._lblLabel_2.TabIndex = 2
        Me._lblLabel_2.Text = "Payer Name"
        '
        '_lblLabel_5
        '
        Me._lblLabel_5.AutoSize = True
        Me._lblLabel_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_5.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_5, CType(5, Short))
        Me._lblLabel_5.Location = New System.Drawing.Point(313, 57)
        Me._lblLabel_5.Name = "_lblLabel_5"
        Me._lblLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_5.Size = New System.Drawing.Size(32, 13)
        Me._lblLabel_5.TabIndex = 1
        Me._lblLabel_5.Text = "State"
        '
        '_lblLabel_10
        '
        Me._lblLabel_10.AutoSize = True
        Me._lblLabel_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_10.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_10.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_10, CType(10, Short))
        Me._lblLabel_10.Location = New System.Drawing.Point(358, 17)
        Me._lblLabel_10.Name = "_lblLabel_10"
        Me._lblLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_10.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_10.TabIndex = 15
        Me._lblLabel_10.Text = "Financial Class"
        '
        'frmPayerLookup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(663, 361)
        Me.Controls.Add(Me.picConvert)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.fraEncounters)
        Me.Controls.Add(Me.fraFilter)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(189, 160)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPayerLookup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "bmvslist"
        Me.Text = "Payer Lookup"
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEncounters.ResumeLayout(False)
        Me.fraEncounters.PerformLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFilter.ResumeLayout(False)
        Me.fraFilter.PerformLayout()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtPayer_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtPayer_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtPayer_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtPayer_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtPayer_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtPayer_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboFinClass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboInsType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEncounter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
