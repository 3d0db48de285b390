Partial Class frmAMEmployer
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMEmployer))
        Me.chkHide = New System.Windows.Forms.CheckBox
        Me.picConvert = New System.Windows.Forms.PictureBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdChange = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAccount = New System.Windows.Forms.Button
        Me.cmdIns = New System.Windows.Forms.Button
        Me.tabEmployer = New GalraNo.Epm.Components.UI.MITAREXTabControl
        Me.vseGeneral = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.fraEmpInfo = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtExternalID = New System.Windows.Forms.TextBox
        Me.txtContactFirst = New System.Windows.Forms.TextBox
        Me.txtEmailAddress = New System.Windows.Forms.TextBox
        Me.txtContactMiddle = New System.Windows.Forms.TextBox
        Me.txtContactLast = New System.Windows.Forms.TextBox
        Me.txtTypeOfBusiness = New System.Windows.Forms.TextBox
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.txtSecContactLast = New System.Windows.Forms.TextBox
        Me.txtSecContactMiddle = New System.Windows.Forms.TextBox
        Me.txtSecContactFirst = New System.Windows.Forms.TextBox
        Me.optBillingAddress = New System.Windows.Forms.RadioButton
        Me.txtContactExt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtFax = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtContactPhone = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtZip = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.cboCountry = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboCounty = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboState = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.txtEmpPhone = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtEmpPhoneExt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtSecContactExt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtSecContactPhone = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.optCorporateAddress = New System.Windows.Forms.RadioButton
        Me._lblLabel_2 = New System.Windows.Forms.Label
        Me._lblLabel_4 = New System.Windows.Forms.Label
        Me._lblLabel_3 = New System.Windows.Forms.Label
        Me._lblLabel_10 = New System.Windows.Forms.Label
        Me._lblLabel_9 = New System.Windows.Forms.Label
        Me._lblLabel_8 = New System.Windows.Forms.Label
        Me._lblLabel_1 = New System.Windows.Forms.Label
        Me._linLine_0 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linLine_1 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._lblLabel_11 = New System.Windows.Forms.Label
        Me._lblLabel_15 = New System.Windows.Forms.Label
        Me._lblLabel_17 = New System.Windows.Forms.Label
        Me.lblCounty = New System.Windows.Forms.Label
        Me.lblCountry = New System.Windows.Forms.Label
        Me._lblLabel_5 = New System.Windows.Forms.Label
        Me._lblLabel_6 = New System.Windows.Forms.Label
        Me.lblEmpPhone = New System.Windows.Forms.Label
        Me.lblEmpExt = New System.Windows.Forms.Label
        Me.lblTypeBus = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me._lblLabel_7 = New System.Windows.Forms.Label
        Me._linLine_2 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linLine_3 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._lblLabel_12 = New System.Windows.Forms.Label
        Me._lblLabel_13 = New System.Windows.Forms.Label
        Me._lblLabel_14 = New System.Windows.Forms.Label
        Me._lblLabel_16 = New System.Windows.Forms.Label
        Me._lblLabel_18 = New System.Windows.Forms.Label
        Me._lblLabel_19 = New System.Windows.Forms.Label
        Me._linLine_4 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me._linLine_5 = New GalraNo.Epm.Components.UI.MITAREXLine
        Me.txtEmployer = New System.Windows.Forms.TextBox
        Me.fraProfile = New System.Windows.Forms.GroupBox
        Me.chkPrimaryInd = New System.Windows.Forms.CheckBox
        Me.txtRetiredDt = New GalraNo.Epm.Components.UI.MITAREXDateCombo
        Me.cboEmpStatus = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cboOccupation = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.txtWorkPhone = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me.txtWorkPhoneExt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
        Me._lblLabel_20 = New System.Windows.Forms.Label
        Me._lblLabel_21 = New System.Windows.Forms.Label
        Me._lblLabel_22 = New System.Windows.Forms.Label
        Me._lblLabel_23 = New System.Windows.Forms.Label
        Me._lblLabel_24 = New System.Windows.Forms.Label
        Me._lblLabel_0 = New System.Windows.Forms.Label
        Me.vseExternal = New GalraNo.Epm.Components.UI.MITAREXTabPage
        Me.lstExternal = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.imgHide = New System.Windows.Forms.PictureBox
        Me.imgEmployer = New System.Windows.Forms.PictureBox
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linLine = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabEmployer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vseGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.vseGeneral.SuspendLayout()
        Me.fraEmpInfo.SuspendLayout()
        CType(Me.txtContactExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCounty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmpPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmpPhoneExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSecContactExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSecContactPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraProfile.SuspendLayout()
        CType(Me.txtRetiredDt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEmpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOccupation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWorkPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWorkPhoneExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vseExternal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.vseExternal.SuspendLayout()
        CType(Me.lstExternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgHide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgEmployer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linLine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkHide
        '
        Me.chkHide.BackColor = System.Drawing.SystemColors.Control
        Me.chkHide.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHide.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHide.Location = New System.Drawing.Point(542, 435)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHide.Size = New System.Drawing.Size(51, 18)
        Me.chkHide.TabIndex = 79
        Me.chkHide.Text = "Hide"
        Me.chkHide.UseVisualStyleBackColor = False
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Window
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(112, 504)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(19, 17)
        Me.picConvert.TabIndex = 75
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(518, 456)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 73
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(437, 456)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 72
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdChange
        '
        Me.cmdChange.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChange.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChange.Location = New System.Drawing.Point(275, 456)
        Me.cmdChange.Name = "cmdChange"
        Me.cmdChange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChange.Size = New System.Drawing.Size(75, 27)
        Me.cmdChange.TabIndex = 71
        Me.cmdChange.Text = "Change"
        Me.cmdChange.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(356, 456)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(75, 27)
        Me.cmdDelete.TabIndex = 70
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdAccount
        '
        Me.cmdAccount.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAccount.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAccount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAccount.Location = New System.Drawing.Point(194, 456)
        Me.cmdAccount.Name = "cmdAccount"
        Me.cmdAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAccount.Size = New System.Drawing.Size(75, 27)
        Me.cmdAccount.TabIndex = 69
        Me.cmdAccount.Text = "&Account"
        Me.cmdAccount.UseVisualStyleBackColor = False
        '
        'cmdIns
        '
        Me.cmdIns.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIns.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIns.Location = New System.Drawing.Point(113, 456)
        Me.cmdIns.Name = "cmdIns"
        Me.cmdIns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIns.Size = New System.Drawing.Size(75, 27)
        Me.cmdIns.TabIndex = 68
        Me.cmdIns.Text = "&Insurance"
        Me.cmdIns.UseVisualStyleBackColor = False
        '
        'tabEmployer
        '
        Me.tabEmployer.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabEmployer.CurrTab = 0
        Me.tabEmployer.FlatMode = False
        Me.tabEmployer.Location = New System.Drawing.Point(8, 8)
        Me.tabEmployer.MinTabWidth = 60
        Me.tabEmployer.Name = "tabEmployer"
        Me.tabEmployer.Size = New System.Drawing.Size(585, 422)
        Me.tabEmployer.TabIndex = 0
        Me.tabEmployer.TabPages.Add(Me.vseGeneral)
        Me.tabEmployer.TabPages.Add(Me.vseExternal)
        Me.tabEmployer.TabsPerPage = 0
        '
        'vseGeneral
        '
        Me.vseGeneral.Caption = "General"
        Me.vseGeneral.Controls.Add(Me.fraEmpInfo)
        Me.vseGeneral.Controls.Add(Me.txtEmployer)
        Me.vseGeneral.Controls.Add(Me.fraProfile)
        Me.vseGeneral.Controls.Add(Me._lblLabel_0)
        Me.vseGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vseGeneral.Location = New System.Drawing.Point(0, 0)
        Me.vseGeneral.Name = "vseGeneral"
        Me.vseGeneral.Size = New System.Drawing.Size(581, 394)
        Me.vseGeneral.TabIndex = 1
        Me.vseGeneral.Text = "General"
        '
        'fraEmpInfo
        '
        Me.fraEmpInfo.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmpInfo.Controls.Add(Me.txtContactLast)
        Me.fraEmpInfo.Controls.Add(Me.txtAddress1)
        Me.fraEmpInfo.Controls.Add(Me.txtAddress2)
        Me.fraEmpInfo.Controls.Add(Me.txtCity)
        Me.fraEmpInfo.Controls.Add(Me.txtExternalID)
        Me.fraEmpInfo.Controls.Add(Me.txtContactFirst)
        Me.fraEmpInfo.Controls.Add(Me.txtEmailAddress)
        Me.fraEmpInfo.Controls.Add(Me.txtContactMiddle)
        Me.fraEmpInfo.Controls.Add(Me.txtTypeOfBusiness)
        Me.fraEmpInfo.Controls.Add(Me.txtNote)
        Me.fraEmpInfo.Controls.Add(Me.txtSecContactLast)
        Me.fraEmpInfo.Controls.Add(Me.txtSecContactMiddle)
        Me.fraEmpInfo.Controls.Add(Me.txtSecContactFirst)
        Me.fraEmpInfo.Controls.Add(Me.optBillingAddress)
        Me.fraEmpInfo.Controls.Add(Me.txtContactExt)
        Me.fraEmpInfo.Controls.Add(Me.txtFax)
        Me.fraEmpInfo.Controls.Add(Me.txtContactPhone)
        Me.fraEmpInfo.Controls.Add(Me.txtZip)
        Me.fraEmpInfo.Controls.Add(Me.cboCountry)
        Me.fraEmpInfo.Controls.Add(Me.cboCounty)
        Me.fraEmpInfo.Controls.Add(Me.cboState)
        Me.fraEmpInfo.Controls.Add(Me.txtEmpPhone)
        Me.fraEmpInfo.Controls.Add(Me.txtEmpPhoneExt)
        Me.fraEmpInfo.Controls.Add(Me.txtSecContactExt)
        Me.fraEmpInfo.Controls.Add(Me.txtSecContactPhone)
        Me.fraEmpInfo.Controls.Add(Me.optCorporateAddress)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_2)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_4)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_3)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_10)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_9)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_8)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_1)
        Me.fraEmpInfo.Controls.Add(Me._linLine_0)
        Me.fraEmpInfo.Controls.Add(Me._linLine_1)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_11)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_15)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_17)
        Me.fraEmpInfo.Controls.Add(Me.lblCounty)
        Me.fraEmpInfo.Controls.Add(Me.lblCountry)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_5)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_6)
        Me.fraEmpInfo.Controls.Add(Me.lblEmpPhone)
        Me.fraEmpInfo.Controls.Add(Me.lblEmpExt)
        Me.fraEmpInfo.Controls.Add(Me.lblTypeBus)
        Me.fraEmpInfo.Controls.Add(Me.lblNote)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_7)
        Me.fraEmpInfo.Controls.Add(Me._linLine_2)
        Me.fraEmpInfo.Controls.Add(Me._linLine_3)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_12)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_13)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_14)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_16)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_18)
        Me.fraEmpInfo.Controls.Add(Me._lblLabel_19)
        Me.fraEmpInfo.Controls.Add(Me._linLine_4)
        Me.fraEmpInfo.Controls.Add(Me._linLine_5)
        Me.fraEmpInfo.Controls.Add(Me.Label1)
        Me.fraEmpInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEmpInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmpInfo.Location = New System.Drawing.Point(8, 48)
        Me.fraEmpInfo.Name = "fraEmpInfo"
        Me.fraEmpInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEmpInfo.Size = New System.Drawing.Size(566, 258)
        Me.fraEmpInfo.TabIndex = 15
        Me.fraEmpInfo.TabStop = False
        Me.fraEmpInfo.Text = "Demographics"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(310, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Last"
        '
        'txtAddress1
        '
        Me.txtAddress1.AcceptsReturn = True
        Me.txtAddress1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddress1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddress1.Location = New System.Drawing.Point(10, 31)
        Me.txtAddress1.MaxLength = 0
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddress1.Size = New System.Drawing.Size(137, 20)
        Me.txtAddress1.TabIndex = 33
        '
        'txtAddress2
        '
        Me.txtAddress2.AcceptsReturn = True
        Me.txtAddress2.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddress2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddress2.Location = New System.Drawing.Point(153, 31)
        Me.txtAddress2.MaxLength = 0
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddress2.Size = New System.Drawing.Size(140, 20)
        Me.txtAddress2.TabIndex = 32
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.Location = New System.Drawing.Point(10, 71)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(127, 20)
        Me.txtCity.TabIndex = 31
        '
        'txtExternalID
        '
        Me.txtExternalID.AcceptsReturn = True
        Me.txtExternalID.BackColor = System.Drawing.SystemColors.Window
        Me.txtExternalID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExternalID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExternalID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExternalID.Location = New System.Drawing.Point(238, 111)
        Me.txtExternalID.MaxLength = 0
        Me.txtExternalID.Name = "txtExternalID"
        Me.txtExternalID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExternalID.Size = New System.Drawing.Size(55, 20)
        Me.txtExternalID.TabIndex = 27
        '
        'txtContactFirst
        '
        Me.txtContactFirst.AcceptsReturn = True
        Me.txtContactFirst.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactFirst.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactFirst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactFirst.Location = New System.Drawing.Point(404, 49)
        Me.txtContactFirst.MaxLength = 0
        Me.txtContactFirst.Name = "txtContactFirst"
        Me.txtContactFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactFirst.Size = New System.Drawing.Size(82, 20)
        Me.txtContactFirst.TabIndex = 26
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.AcceptsReturn = True
        Me.txtEmailAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmailAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmailAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmailAddress.Location = New System.Drawing.Point(310, 129)
        Me.txtEmailAddress.MaxLength = 0
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmailAddress.Size = New System.Drawing.Size(247, 20)
        Me.txtEmailAddress.TabIndex = 25
        '
        'txtContactMiddle
        '
        Me.txtContactMiddle.AcceptsReturn = True
        Me.txtContactMiddle.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactMiddle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactMiddle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactMiddle.Location = New System.Drawing.Point(492, 49)
        Me.txtContactMiddle.MaxLength = 0
        Me.txtContactMiddle.Name = "txtContactMiddle"
        Me.txtContactMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactMiddle.Size = New System.Drawing.Size(63, 20)
        Me.txtContactMiddle.TabIndex = 23
        '
        'txtContactLast
        '
        Me.txtContactLast.AcceptsReturn = True
        Me.txtContactLast.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactLast.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContactLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactLast.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContactLast.Location = New System.Drawing.Point(310, 49)
        Me.txtContactLast.MaxLength = 0
        Me.txtContactLast.Name = "txtContactLast"
        Me.txtContactLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContactLast.Size = New System.Drawing.Size(87, 20)
        Me.txtContactLast.TabIndex = 22
        '
        'txtTypeOfBusiness
        '
        Me.txtTypeOfBusiness.AcceptsReturn = True
        Me.txtTypeOfBusiness.BackColor = System.Drawing.SystemColors.Window
        Me.txtTypeOfBusiness.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTypeOfBusiness.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTypeOfBusiness.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTypeOfBusiness.Location = New System.Drawing.Point(159, 151)
        Me.txtTypeOfBusiness.MaxLength = 0
        Me.txtTypeOfBusiness.Name = "txtTypeOfBusiness"
        Me.txtTypeOfBusiness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTypeOfBusiness.Size = New System.Drawing.Size(135, 20)
        Me.txtTypeOfBusiness.TabIndex = 21
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.BackColor = System.Drawing.SystemColors.Window
        Me.txtNote.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNote.Location = New System.Drawing.Point(10, 191)
        Me.txtNote.MaxLength = 0
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNote.Size = New System.Drawing.Size(287, 58)
        Me.txtNote.TabIndex = 20
        '
        'txtSecContactLast
        '
        Me.txtSecContactLast.AcceptsReturn = True
        Me.txtSecContactLast.BackColor = System.Drawing.SystemColors.Window
        Me.txtSecContactLast.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSecContactLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecContactLast.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSecContactLast.Location = New System.Drawing.Point(310, 187)
        Me.txtSecContactLast.MaxLength = 0
        Me.txtSecContactLast.Name = "txtSecContactLast"
        Me.txtSecContactLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSecContactLast.Size = New System.Drawing.Size(87, 20)
        Me.txtSecContactLast.TabIndex = 19
        '
        'txtSecContactMiddle
        '
        Me.txtSecContactMiddle.AcceptsReturn = True
        Me.txtSecContactMiddle.BackColor = System.Drawing.SystemColors.Window
        Me.txtSecContactMiddle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSecContactMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecContactMiddle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSecContactMiddle.Location = New System.Drawing.Point(492, 187)
        Me.txtSecContactMiddle.MaxLength = 0
        Me.txtSecContactMiddle.Name = "txtSecContactMiddle"
        Me.txtSecContactMiddle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSecContactMiddle.Size = New System.Drawing.Size(64, 20)
        Me.txtSecContactMiddle.TabIndex = 18
        '
        'txtSecContactFirst
        '
        Me.txtSecContactFirst.AcceptsReturn = True
        Me.txtSecContactFirst.BackColor = System.Drawing.SystemColors.Window
        Me.txtSecContactFirst.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSecContactFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecContactFirst.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSecContactFirst.Location = New System.Drawing.Point(404, 187)
        Me.txtSecContactFirst.MaxLength = 0
        Me.txtSecContactFirst.Name = "txtSecContactFirst"
        Me.txtSecContactFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSecContactFirst.Size = New System.Drawing.Size(82, 20)
        Me.txtSecContactFirst.TabIndex = 17
        '
        'optBillingAddress
        '
        Me.optBillingAddress.BackColor = System.Drawing.SystemColors.Control
        Me.optBillingAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optBillingAddress.Location = New System.Drawing.Point(80, 15)
        Me.optBillingAddress.Name = "optBillingAddress"
        Me.optBillingAddress.Size = New System.Drawing.Size(103, 17)
        Me.optBillingAddress.TabIndex = 16
        Me.optBillingAddress.Text = "Billing Address"
        Me.optBillingAddress.UseVisualStyleBackColor = False
        '
        'txtContactExt
        '
        Me.txtContactExt.AllowPromptAsInput = False
        Me.txtContactExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactExt.HidePromptOnLeave = True
        Me.txtContactExt.Location = New System.Drawing.Point(404, 89)
        Me.txtContactExt.Name = "txtContactExt"
        Me.txtContactExt.Size = New System.Drawing.Size(49, 20)
        Me.txtContactExt.TabIndex = 24
        Me.txtContactExt.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtFax
        '
        Me.txtFax.AllowPromptAsInput = False
        Me.txtFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.HidePromptOnLeave = True
        Me.txtFax.Location = New System.Drawing.Point(459, 89)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(97, 20)
        Me.txtFax.TabIndex = 28
        Me.txtFax.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtContactPhone
        '
        Me.txtContactPhone.AllowPromptAsInput = False
        Me.txtContactPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContactPhone.HidePromptOnLeave = True
        Me.txtContactPhone.Location = New System.Drawing.Point(310, 89)
        Me.txtContactPhone.Name = "txtContactPhone"
        Me.txtContactPhone.Size = New System.Drawing.Size(88, 20)
        Me.txtContactPhone.TabIndex = 29
        Me.txtContactPhone.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtZip
        '
        Me.txtZip.AllowPromptAsInput = False
        Me.txtZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.HidePromptOnLeave = True
        Me.txtZip.Location = New System.Drawing.Point(224, 71)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(69, 20)
        Me.txtZip.TabIndex = 30
        Me.txtZip.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'cboCountry
        '
        Me.cboCountry.AutoKeySearch = True
        Me.cboCountry.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCountry.BulkUpdate = False
        Me.cboCountry.CheckList = False
        Me.cboCountry.Indented = False
        Me.cboCountry.Location = New System.Drawing.Point(10, 111)
        Me.cboCountry.MaxDropDownLines = 8
        Me.cboCountry.MaxListItems = 2147483647
        Me.cboCountry.MultiSelect = False
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCountry.Separator = ""
        Me.cboCountry.Size = New System.Drawing.Size(108, 21)
        Me.cboCountry.TabIndex = 34
        '
        'cboCounty
        '
        Me.cboCounty.AutoKeySearch = True
        Me.cboCounty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCounty.BulkUpdate = False
        Me.cboCounty.CheckList = False
        Me.cboCounty.Indented = False
        Me.cboCounty.Location = New System.Drawing.Point(124, 111)
        Me.cboCounty.MaxDropDownLines = 8
        Me.cboCounty.MaxListItems = 2147483647
        Me.cboCounty.MultiSelect = False
        Me.cboCounty.Name = "cboCounty"
        Me.cboCounty.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCounty.Separator = ""
        Me.cboCounty.Size = New System.Drawing.Size(108, 21)
        Me.cboCounty.TabIndex = 35
        '
        'cboState
        '
        Me.cboState.AutoKeySearch = True
        Me.cboState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboState.BulkUpdate = False
        Me.cboState.CheckList = False
        Me.cboState.Indented = False
        Me.cboState.Location = New System.Drawing.Point(143, 71)
        Me.cboState.MaxDropDownLines = 8
        Me.cboState.MaxListItems = 2147483647
        Me.cboState.MultiSelect = False
        Me.cboState.Name = "cboState"
        Me.cboState.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboState.Separator = ""
        Me.cboState.Size = New System.Drawing.Size(77, 21)
        Me.cboState.TabIndex = 36
        '
        'txtEmpPhone
        '
        Me.txtEmpPhone.AllowPromptAsInput = False
        Me.txtEmpPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmpPhone.HidePromptOnLeave = True
        Me.txtEmpPhone.Location = New System.Drawing.Point(10, 151)
        Me.txtEmpPhone.Name = "txtEmpPhone"
        Me.txtEmpPhone.Size = New System.Drawing.Size(88, 20)
        Me.txtEmpPhone.TabIndex = 37
        Me.txtEmpPhone.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtEmpPhoneExt
        '
        Me.txtEmpPhoneExt.AllowPromptAsInput = False
        Me.txtEmpPhoneExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmpPhoneExt.HidePromptOnLeave = True
        Me.txtEmpPhoneExt.Location = New System.Drawing.Point(104, 151)
        Me.txtEmpPhoneExt.Name = "txtEmpPhoneExt"
        Me.txtEmpPhoneExt.Size = New System.Drawing.Size(49, 20)
        Me.txtEmpPhoneExt.TabIndex = 38
        Me.txtEmpPhoneExt.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtSecContactExt
        '
        Me.txtSecContactExt.AllowPromptAsInput = False
        Me.txtSecContactExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecContactExt.HidePromptOnLeave = True
        Me.txtSecContactExt.Location = New System.Drawing.Point(403, 227)
        Me.txtSecContactExt.Name = "txtSecContactExt"
        Me.txtSecContactExt.Size = New System.Drawing.Size(49, 20)
        Me.txtSecContactExt.TabIndex = 39
        Me.txtSecContactExt.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtSecContactPhone
        '
        Me.txtSecContactPhone.AllowPromptAsInput = False
        Me.txtSecContactPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecContactPhone.HidePromptOnLeave = True
        Me.txtSecContactPhone.Location = New System.Drawing.Point(310, 227)
        Me.txtSecContactPhone.Name = "txtSecContactPhone"
        Me.txtSecContactPhone.Size = New System.Drawing.Size(88, 20)
        Me.txtSecContactPhone.TabIndex = 40
        Me.txtSecContactPhone.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'optCorporateAddress
        '
        Me.optCorporateAddress.BackColor = System.Drawing.SystemColors.Control
        Me.optCorporateAddress.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optCorporateAddress.Location = New System.Drawing.Point(184, 15)
        Me.optCorporateAddress.Name = "optCorporateAddress"
        Me.optCorporateAddress.Size = New System.Drawing.Size(120, 17)
        Me.optCorporateAddress.TabIndex = 41
        Me.optCorporateAddress.Text = "Corporate Address"
        Me.optCorporateAddress.UseVisualStyleBackColor = False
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
        Me._lblLabel_2.Location = New System.Drawing.Point(10, 57)
        Me._lblLabel_2.Name = "_lblLabel_2"
        Me._lblLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_2.Size = New System.Drawing.Size(24, 13)
        Me._lblLabel_2.TabIndex = 66
        Me._lblLabel_2.Text = "City"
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
        Me._lblLabel_4.Location = New System.Drawing.Point(226, 57)
        Me._lblLabel_4.Name = "_lblLabel_4"
        Me._lblLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_4.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_4.TabIndex = 65
        Me._lblLabel_4.Text = "Zip"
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
        Me._lblLabel_3.Location = New System.Drawing.Point(143, 57)
        Me._lblLabel_3.Name = "_lblLabel_3"
        Me._lblLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_3.Size = New System.Drawing.Size(32, 13)
        Me._lblLabel_3.TabIndex = 64
        Me._lblLabel_3.Text = "State"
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
        Me._lblLabel_10.Location = New System.Drawing.Point(404, 35)
        Me._lblLabel_10.Name = "_lblLabel_10"
        Me._lblLabel_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_10.Size = New System.Drawing.Size(26, 13)
        Me._lblLabel_10.TabIndex = 63
        Me._lblLabel_10.Text = "First"
        '
        '_lblLabel_9
        '
        Me._lblLabel_9.AutoSize = True
        Me._lblLabel_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_9.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_9, CType(9, Short))
        Me._lblLabel_9.Location = New System.Drawing.Point(459, 75)
        Me._lblLabel_9.Name = "_lblLabel_9"
        Me._lblLabel_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_9.Size = New System.Drawing.Size(64, 13)
        Me._lblLabel_9.TabIndex = 62
        Me._lblLabel_9.Text = "Fax Number"
        '
        '_lblLabel_8
        '
        Me._lblLabel_8.AutoSize = True
        Me._lblLabel_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_8.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_8, CType(8, Short))
        Me._lblLabel_8.Location = New System.Drawing.Point(310, 75)
        Me._lblLabel_8.Name = "_lblLabel_8"
        Me._lblLabel_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_8.Size = New System.Drawing.Size(78, 13)
        Me._lblLabel_8.TabIndex = 61
        Me._lblLabel_8.Text = "Phone Number"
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
        Me._lblLabel_1.Location = New System.Drawing.Point(10, 17)
        Me._lblLabel_1.Name = "_lblLabel_1"
        Me._lblLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_1.Size = New System.Drawing.Size(35, 13)
        Me._lblLabel_1.TabIndex = 60
        Me._lblLabel_1.Text = "Street"
        '
        '_linLine_0
        '
        Me._linLine_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linLine.SetIndex(Me._linLine_0, CType(0, Short))
        Me._linLine_0.Location = New System.Drawing.Point(300, 23)
        Me._linLine_0.Name = "_linLine_0"
        Me._linLine_0.Size = New System.Drawing.Size(1, 217)
        Me._linLine_0.TabIndex = 67
        '
        '_linLine_1
        '
        Me._linLine_1.BackColor = System.Drawing.Color.White
        Me.linLine.SetIndex(Me._linLine_1, CType(1, Short))
        Me._linLine_1.Location = New System.Drawing.Point(301, 22)
        Me._linLine_1.Name = "_linLine_1"
        Me._linLine_1.Size = New System.Drawing.Size(1, 218)
        Me._linLine_1.TabIndex = 68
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
        Me._lblLabel_11.Location = New System.Drawing.Point(404, 75)
        Me._lblLabel_11.Name = "_lblLabel_11"
        Me._lblLabel_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_11.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_11.TabIndex = 59
        Me._lblLabel_11.Text = "Ext"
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
        Me._lblLabel_15.Location = New System.Drawing.Point(310, 115)
        Me._lblLabel_15.Name = "_lblLabel_15"
        Me._lblLabel_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_15.Size = New System.Drawing.Size(77, 13)
        Me._lblLabel_15.TabIndex = 58
        Me._lblLabel_15.Text = "E-Mail Address"
        '
        '_lblLabel_17
        '
        Me._lblLabel_17.AutoSize = True
        Me._lblLabel_17.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_17.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_17.ForeColor = System.Drawing.Color.Black
        Me.lblLabel.SetIndex(Me._lblLabel_17, CType(17, Short))
        Me._lblLabel_17.Location = New System.Drawing.Point(238, 96)
        Me._lblLabel_17.Name = "_lblLabel_17"
        Me._lblLabel_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_17.Size = New System.Drawing.Size(59, 13)
        Me._lblLabel_17.TabIndex = 57
        Me._lblLabel_17.Text = "External ID"
        '
        'lblCounty
        '
        Me.lblCounty.AutoSize = True
        Me.lblCounty.BackColor = System.Drawing.SystemColors.Control
        Me.lblCounty.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCounty.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCounty.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCounty.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCounty.Location = New System.Drawing.Point(124, 96)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCounty.Size = New System.Drawing.Size(40, 13)
        Me.lblCounty.TabIndex = 56
        Me.lblCounty.Text = "County"
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCountry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCountry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCountry.Location = New System.Drawing.Point(10, 96)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCountry.Size = New System.Drawing.Size(43, 13)
        Me.lblCountry.TabIndex = 55
        Me.lblCountry.Text = "Country"
        '
        '_lblLabel_5
        '
        Me._lblLabel_5.AutoSize = True
        Me._lblLabel_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_5, CType(5, Short))
        Me._lblLabel_5.Location = New System.Drawing.Point(492, 35)
        Me._lblLabel_5.Name = "_lblLabel_5"
        Me._lblLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_5.Size = New System.Drawing.Size(38, 13)
        Me._lblLabel_5.TabIndex = 54
        Me._lblLabel_5.Text = "Middle"
        '
        '_lblLabel_6
        '
        Me._lblLabel_6.AutoSize = True
        Me._lblLabel_6.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_6, CType(6, Short))
        Me._lblLabel_6.Location = New System.Drawing.Point(310, 49)
        Me._lblLabel_6.Name = "_lblLabel_6"
        Me._lblLabel_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_6.Size = New System.Drawing.Size(27, 13)
        Me._lblLabel_6.TabIndex = 53
        Me._lblLabel_6.Text = "Last"
        '
        'lblEmpPhone
        '
        Me.lblEmpPhone.AutoSize = True
        Me.lblEmpPhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmpPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEmpPhone.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEmpPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEmpPhone.Location = New System.Drawing.Point(10, 137)
        Me.lblEmpPhone.Name = "lblEmpPhone"
        Me.lblEmpPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmpPhone.Size = New System.Drawing.Size(38, 13)
        Me.lblEmpPhone.TabIndex = 52
        Me.lblEmpPhone.Text = "Phone"
        '
        'lblEmpExt
        '
        Me.lblEmpExt.AutoSize = True
        Me.lblEmpExt.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmpExt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEmpExt.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEmpExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpExt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEmpExt.Location = New System.Drawing.Point(104, 137)
        Me.lblEmpExt.Name = "lblEmpExt"
        Me.lblEmpExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmpExt.Size = New System.Drawing.Size(22, 13)
        Me.lblEmpExt.TabIndex = 51
        Me.lblEmpExt.Text = "Ext"
        '
        'lblTypeBus
        '
        Me.lblTypeBus.AutoSize = True
        Me.lblTypeBus.BackColor = System.Drawing.SystemColors.Control
        Me.lblTypeBus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTypeBus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblTypeBus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeBus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblTypeBus.Location = New System.Drawing.Point(159, 137)
        Me.lblTypeBus.Name = "lblTypeBus"
        Me.lblTypeBus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTypeBus.Size = New System.Drawing.Size(88, 13)
        Me.lblTypeBus.TabIndex = 50
        Me.lblTypeBus.Text = "Type of Business"
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.BackColor = System.Drawing.SystemColors.Control
        Me.lblNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNote.Location = New System.Drawing.Point(10, 177)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNote.Size = New System.Drawing.Size(30, 13)
        Me.lblNote.TabIndex = 49
        Me.lblNote.Text = "Note"
        '
        '_lblLabel_7
        '
        Me._lblLabel_7.AutoSize = True
        Me._lblLabel_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_7, CType(7, Short))
        Me._lblLabel_7.Location = New System.Drawing.Point(310, 17)
        Me._lblLabel_7.Name = "_lblLabel_7"
        Me._lblLabel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_7.Size = New System.Drawing.Size(74, 13)
        Me._lblLabel_7.TabIndex = 48
        Me._lblLabel_7.Text = "Billing Contact"
        '
        '_linLine_2
        '
        Me._linLine_2.BackColor = System.Drawing.Color.White
        Me.linLine.SetIndex(Me._linLine_2, CType(2, Short))
        Me._linLine_2.Location = New System.Drawing.Point(384, 24)
        Me._linLine_2.Name = "_linLine_2"
        Me._linLine_2.Size = New System.Drawing.Size(156, 1)
        Me._linLine_2.TabIndex = 69
        '
        '_linLine_3
        '
        Me._linLine_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linLine.SetIndex(Me._linLine_3, CType(3, Short))
        Me._linLine_3.Location = New System.Drawing.Point(384, 23)
        Me._linLine_3.Name = "_linLine_3"
        Me._linLine_3.Size = New System.Drawing.Size(156, 1)
        Me._linLine_3.TabIndex = 70
        '
        '_lblLabel_12
        '
        Me._lblLabel_12.AutoSize = True
        Me._lblLabel_12.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_12.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_12, CType(12, Short))
        Me._lblLabel_12.Location = New System.Drawing.Point(310, 173)
        Me._lblLabel_12.Name = "_lblLabel_12"
        Me._lblLabel_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_12.Size = New System.Drawing.Size(27, 13)
        Me._lblLabel_12.TabIndex = 47
        Me._lblLabel_12.Text = "Last"
        '
        '_lblLabel_13
        '
        Me._lblLabel_13.AutoSize = True
        Me._lblLabel_13.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_13.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_13, CType(13, Short))
        Me._lblLabel_13.Location = New System.Drawing.Point(492, 173)
        Me._lblLabel_13.Name = "_lblLabel_13"
        Me._lblLabel_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_13.Size = New System.Drawing.Size(38, 13)
        Me._lblLabel_13.TabIndex = 46
        Me._lblLabel_13.Text = "Middle"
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
        Me._lblLabel_14.Location = New System.Drawing.Point(404, 173)
        Me._lblLabel_14.Name = "_lblLabel_14"
        Me._lblLabel_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_14.Size = New System.Drawing.Size(26, 13)
        Me._lblLabel_14.TabIndex = 45
        Me._lblLabel_14.Text = "First"
        '
        '_lblLabel_16
        '
        Me._lblLabel_16.AutoSize = True
        Me._lblLabel_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_16, CType(16, Short))
        Me._lblLabel_16.Location = New System.Drawing.Point(403, 214)
        Me._lblLabel_16.Name = "_lblLabel_16"
        Me._lblLabel_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_16.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_16.TabIndex = 44
        Me._lblLabel_16.Text = "Ext"
        '
        '_lblLabel_18
        '
        Me._lblLabel_18.AutoSize = True
        Me._lblLabel_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_18, CType(18, Short))
        Me._lblLabel_18.Location = New System.Drawing.Point(310, 214)
        Me._lblLabel_18.Name = "_lblLabel_18"
        Me._lblLabel_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_18.Size = New System.Drawing.Size(78, 13)
        Me._lblLabel_18.TabIndex = 43
        Me._lblLabel_18.Text = "Phone Number"
        '
        '_lblLabel_19
        '
        Me._lblLabel_19.AutoSize = True
        Me._lblLabel_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_19, CType(19, Short))
        Me._lblLabel_19.Location = New System.Drawing.Point(310, 155)
        Me._lblLabel_19.Name = "_lblLabel_19"
        Me._lblLabel_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_19.Size = New System.Drawing.Size(98, 13)
        Me._lblLabel_19.TabIndex = 42
        Me._lblLabel_19.Text = "Secondary Contact"
        '
        '_linLine_4
        '
        Me._linLine_4.BackColor = System.Drawing.Color.White
        Me.linLine.SetIndex(Me._linLine_4, CType(4, Short))
        Me._linLine_4.Location = New System.Drawing.Point(407, 163)
        Me._linLine_4.Name = "_linLine_4"
        Me._linLine_4.Size = New System.Drawing.Size(133, 1)
        Me._linLine_4.TabIndex = 71
        '
        '_linLine_5
        '
        Me._linLine_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linLine.SetIndex(Me._linLine_5, CType(5, Short))
        Me._linLine_5.Location = New System.Drawing.Point(407, 162)
        Me._linLine_5.Name = "_linLine_5"
        Me._linLine_5.Size = New System.Drawing.Size(133, 1)
        Me._linLine_5.TabIndex = 72
        '
        'txtEmployer
        '
        Me.txtEmployer.AcceptsReturn = True
        Me.txtEmployer.BackColor = System.Drawing.SystemColors.Window
        Me.txtEmployer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEmployer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmployer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEmployer.Location = New System.Drawing.Point(8, 22)
        Me.txtEmployer.MaxLength = 0
        Me.txtEmployer.Name = "txtEmployer"
        Me.txtEmployer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEmployer.Size = New System.Drawing.Size(216, 20)
        Me.txtEmployer.TabIndex = 14
        '
        'fraProfile
        '
        Me.fraProfile.BackColor = System.Drawing.SystemColors.Control
        Me.fraProfile.Controls.Add(Me.chkPrimaryInd)
        Me.fraProfile.Controls.Add(Me.txtRetiredDt)
        Me.fraProfile.Controls.Add(Me.cboEmpStatus)
        Me.fraProfile.Controls.Add(Me.cboOccupation)
        Me.fraProfile.Controls.Add(Me.txtWorkPhone)
        Me.fraProfile.Controls.Add(Me.txtWorkPhoneExt)
        Me.fraProfile.Controls.Add(Me._lblLabel_20)
        Me.fraProfile.Controls.Add(Me._lblLabel_21)
        Me.fraProfile.Controls.Add(Me._lblLabel_22)
        Me.fraProfile.Controls.Add(Me._lblLabel_23)
        Me.fraProfile.Controls.Add(Me._lblLabel_24)
        Me.fraProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProfile.Location = New System.Drawing.Point(8, 312)
        Me.fraProfile.Name = "fraProfile"
        Me.fraProfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraProfile.Size = New System.Drawing.Size(566, 80)
        Me.fraProfile.TabIndex = 2
        Me.fraProfile.TabStop = False
        Me.fraProfile.Text = "Employment Profile"
        '
        'chkPrimaryInd
        '
        Me.chkPrimaryInd.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrimaryInd.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrimaryInd.Enabled = False
        Me.chkPrimaryInd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPrimaryInd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryInd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimaryInd.Location = New System.Drawing.Point(11, 57)
        Me.chkPrimaryInd.Name = "chkPrimaryInd"
        Me.chkPrimaryInd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrimaryInd.Size = New System.Drawing.Size(112, 18)
        Me.chkPrimaryInd.TabIndex = 3
        Me.chkPrimaryInd.Text = "Primary Employer"
        Me.chkPrimaryInd.UseVisualStyleBackColor = False
        '
        'txtRetiredDt
        '
        Me.txtRetiredDt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtRetiredDt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtRetiredDt.Location = New System.Drawing.Point(469, 31)
        Me.txtRetiredDt.Name = "txtRetiredDt"
        Me.txtRetiredDt.Size = New System.Drawing.Size(79, 21)
        Me.txtRetiredDt.TabIndex = 4
        '
        'cboEmpStatus
        '
        Me.cboEmpStatus.AutoKeySearch = True
        Me.cboEmpStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboEmpStatus.BulkUpdate = False
        Me.cboEmpStatus.CheckList = False
        Me.cboEmpStatus.Indented = False
        Me.cboEmpStatus.Location = New System.Drawing.Point(175, 31)
        Me.cboEmpStatus.MaxDropDownLines = 8
        Me.cboEmpStatus.MaxListItems = 2147483647
        Me.cboEmpStatus.MultiSelect = False
        Me.cboEmpStatus.Name = "cboEmpStatus"
        Me.cboEmpStatus.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboEmpStatus.Separator = ""
        Me.cboEmpStatus.Size = New System.Drawing.Size(146, 21)
        Me.cboEmpStatus.TabIndex = 5
        '
        'cboOccupation
        '
        Me.cboOccupation.AutoKeySearch = True
        Me.cboOccupation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboOccupation.BulkUpdate = False
        Me.cboOccupation.CheckList = False
        Me.cboOccupation.Indented = False
        Me.cboOccupation.Location = New System.Drawing.Point(11, 31)
        Me.cboOccupation.MaxDropDownLines = 8
        Me.cboOccupation.MaxListItems = 2147483647
        Me.cboOccupation.MultiSelect = False
        Me.cboOccupation.Name = "cboOccupation"
        Me.cboOccupation.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboOccupation.Separator = ""
        Me.cboOccupation.Size = New System.Drawing.Size(158, 21)
        Me.cboOccupation.TabIndex = 6
        '
        'txtWorkPhone
        '
        Me.txtWorkPhone.AllowPromptAsInput = False
        Me.txtWorkPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkPhone.HidePromptOnLeave = True
        Me.txtWorkPhone.Location = New System.Drawing.Point(327, 31)
        Me.txtWorkPhone.Name = "txtWorkPhone"
        Me.txtWorkPhone.Size = New System.Drawing.Size(84, 20)
        Me.txtWorkPhone.TabIndex = 7
        Me.txtWorkPhone.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        'txtWorkPhoneExt
        '
        Me.txtWorkPhoneExt.AllowPromptAsInput = False
        Me.txtWorkPhoneExt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkPhoneExt.HidePromptOnLeave = True
        Me.txtWorkPhoneExt.Location = New System.Drawing.Point(417, 31)
        Me.txtWorkPhoneExt.Name = "txtWorkPhoneExt"
        Me.txtWorkPhoneExt.Size = New System.Drawing.Size(45, 20)
        Me.txtWorkPhoneExt.TabIndex = 8
        Me.txtWorkPhoneExt.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
        '
        '_lblLabel_20
        '
        Me._lblLabel_20.AutoSize = True
        Me._lblLabel_20.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_20.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_20, CType(20, Short))
        Me._lblLabel_20.Location = New System.Drawing.Point(417, 17)
        Me._lblLabel_20.Name = "_lblLabel_20"
        Me._lblLabel_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_20.Size = New System.Drawing.Size(22, 13)
        Me._lblLabel_20.TabIndex = 13
        Me._lblLabel_20.Text = "Ext"
        '
        '_lblLabel_21
        '
        Me._lblLabel_21.AutoSize = True
        Me._lblLabel_21.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_21, CType(21, Short))
        Me._lblLabel_21.Location = New System.Drawing.Point(327, 17)
        Me._lblLabel_21.Name = "_lblLabel_21"
        Me._lblLabel_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_21.Size = New System.Drawing.Size(67, 13)
        Me._lblLabel_21.TabIndex = 12
        Me._lblLabel_21.Text = "Work Phone"
        '
        '_lblLabel_22
        '
        Me._lblLabel_22.AutoSize = True
        Me._lblLabel_22.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_22, CType(22, Short))
        Me._lblLabel_22.Location = New System.Drawing.Point(469, 17)
        Me._lblLabel_22.Name = "_lblLabel_22"
        Me._lblLabel_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_22.Size = New System.Drawing.Size(84, 13)
        Me._lblLabel_22.TabIndex = 11
        Me._lblLabel_22.Text = "Retirement Date"
        '
        '_lblLabel_23
        '
        Me._lblLabel_23.AutoSize = True
        Me._lblLabel_23.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_23.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_23, CType(23, Short))
        Me._lblLabel_23.Location = New System.Drawing.Point(175, 17)
        Me._lblLabel_23.Name = "_lblLabel_23"
        Me._lblLabel_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_23.Size = New System.Drawing.Size(97, 13)
        Me._lblLabel_23.TabIndex = 10
        Me._lblLabel_23.Text = "Employment Status"
        '
        '_lblLabel_24
        '
        Me._lblLabel_24.AutoSize = True
        Me._lblLabel_24.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_24.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_24, CType(24, Short))
        Me._lblLabel_24.Location = New System.Drawing.Point(11, 17)
        Me._lblLabel_24.Name = "_lblLabel_24"
        Me._lblLabel_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_24.Size = New System.Drawing.Size(62, 13)
        Me._lblLabel_24.TabIndex = 9
        Me._lblLabel_24.Text = "Occupation"
        '
        '_lblLabel_0
        '
        Me._lblLabel_0.AutoSize = True
        Me._lblLabel_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
        Me._lblLabel_0.Location = New System.Drawing.Point(8, 8)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(81, 13)
        Me._lblLabel_0.TabIndex = 67
        Me._lblLabel_0.Text = "Employer Name"
        '
        'vseExternal
        '
        Me.vseExternal.Caption = "External"
        Me.vseExternal.Controls.Add(Me.lstExternal)
        Me.vseExternal.Controls.Add(Me.cmdMenu)
        Me.vseExternal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vseExternal.Location = New System.Drawing.Point(0, 0)
        Me.vseExternal.Name = "vseExternal"
        Me.vseExternal.Size = New System.Drawing.Size(581, 394)
        Me.vseExternal.TabIndex = 76
        Me.vseExternal.Text = "External"
        '
        'lstExternal
        '
        Me.lstExternal.AutoKeySearch = False
        Me.lstExternal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstExternal.IgnoreSearchEvents = False
        Me.lstExternal.Location = New System.Drawing.Point(34, 8)
        Me.lstExternal.Name = "lstExternal"
        Me.lstExternal.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.VB6
        Me.lstExternal.Size = New System.Drawing.Size(512, 215)
        Me.lstExternal.TabIndex = 77
        '
        'cmdMenu
        '
        Me.cmdMenu.Image = CType(resources.GetObject("cmdMenu.Image"), System.Drawing.Image)
        Me.cmdMenu.Location = New System.Drawing.Point(8, 8)
        Me.cmdMenu.Name = "cmdMenu"
        Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
        Me.cmdMenu.TabIndex = 78
        Me.cmdMenu.ToolTipText = ""
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 456)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 74
        Me.cmdWhoWhen.ToolTipText = ""
        '
        'imgHide
        '
        Me.imgHide.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgHide.Location = New System.Drawing.Point(520, 435)
        Me.imgHide.Name = "imgHide"
        Me.imgHide.Size = New System.Drawing.Size(32, 32)
        Me.imgHide.TabIndex = 80
        Me.imgHide.TabStop = False
        '
        'imgEmployer
        '
        Me.imgEmployer.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgEmployer.Location = New System.Drawing.Point(601, 8)
        Me.imgEmployer.Name = "imgEmployer"
        Me.imgEmployer.Size = New System.Drawing.Size(32, 32)
        Me.imgEmployer.TabIndex = 81
        Me.imgEmployer.TabStop = False
        '
        'frmAMEmployer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(647, 491)
        Me.Controls.Add(Me.chkHide)
        Me.Controls.Add(Me.picConvert)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdChange)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAccount)
        Me.Controls.Add(Me.cmdIns)
        Me.Controls.Add(Me.tabEmployer)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.imgHide)
        Me.Controls.Add(Me.imgEmployer)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(66, 95)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAMEmployer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "bmampeop"
        Me.Text = "Employer Maintenance"
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabEmployer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vseGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.vseGeneral.ResumeLayout(False)
        Me.vseGeneral.PerformLayout()
        Me.fraEmpInfo.ResumeLayout(False)
        Me.fraEmpInfo.PerformLayout()
        CType(Me.txtContactExt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCounty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmpPhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmpPhoneExt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSecContactExt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSecContactPhone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraProfile.ResumeLayout(False)
        Me.fraProfile.PerformLayout()
        CType(Me.txtRetiredDt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboEmpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOccupation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWorkPhone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWorkPhoneExt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vseExternal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.vseExternal.ResumeLayout(False)
        CType(Me.lstExternal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgHide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgEmployer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
