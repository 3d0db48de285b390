<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NGEPMCMN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NGEPMCMN))
        Me.lblCMN = New System.Windows.Forms.Label()
        Me.cboCertificationTyoe = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboCMNFormnumber = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblCertificationType = New System.Windows.Forms.Label()
        Me.txtCertificationDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.lblCertificationDate = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me._lblLabel_0 = New System.Windows.Forms.Label()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMaxMonths = New System.Windows.Forms.TextBox()
        Me.cboOrderingProvider = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSigDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboIns = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me._lblDemo_2 = New System.Windows.Forms.Label()
        Me._lblDemo_1 = New System.Windows.Forms.Label()
        Me._lblDemo_0 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._lblDemoFixed_0 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.sprCmnQuestions = New GalraNo.Epm.Components.UI.MITAREXSpread()
        Me.cmdReferringLookup = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdClearForm = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.cboCertificationTyoe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCMNFormnumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCertificationDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOrderingProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSigDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboIns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.sprCmnQuestions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdReferringLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCMN
        '
        Me.lblCMN.AutoSize = True
        Me.lblCMN.BackColor = System.Drawing.SystemColors.Control
        Me.lblCMN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCMN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCMN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCMN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCMN.Location = New System.Drawing.Point(11, 54)
        Me.lblCMN.Name = "lblCMN"
        Me.lblCMN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCMN.Size = New System.Drawing.Size(60, 13)
        Me.lblCMN.TabIndex = 118
        Me.lblCMN.Text = "CMN Form "
        '
        'cboCertificationTyoe
        '
        Me.cboCertificationTyoe.AddSelectedItemTextToCombo = True
        Me.cboCertificationTyoe.AutoKeySearch = True
        Me.cboCertificationTyoe.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCertificationTyoe.BulkUpdate = False
        Me.cboCertificationTyoe.CalledFromTasking = False
        Me.cboCertificationTyoe.CheckList = False
        Me.cboCertificationTyoe.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.dropdownlist
        Me.cboCertificationTyoe.GrandeItemList = False
        Me.cboCertificationTyoe.Indented = False
        Me.cboCertificationTyoe.Location = New System.Drawing.Point(10, 111)
        Me.cboCertificationTyoe.MaxDropDownLines = 8
        Me.cboCertificationTyoe.MaxListItems = 2147483647
        Me.cboCertificationTyoe.MultiSelect = False
        Me.cboCertificationTyoe.Name = "cboCertificationTyoe"
        Me.cboCertificationTyoe.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCertificationTyoe.Separator = ";"
        Me.cboCertificationTyoe.Size = New System.Drawing.Size(129, 22)
        Me.cboCertificationTyoe.TabIndex = 3
        '
        'cboCMNFormnumber
        '
        Me.cboCMNFormnumber.AddSelectedItemTextToCombo = True
        Me.cboCMNFormnumber.AutoKeySearch = True
        Me.cboCMNFormnumber.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboCMNFormnumber.BulkUpdate = False
        Me.cboCMNFormnumber.CalledFromTasking = False
        Me.cboCMNFormnumber.CheckList = False
        Me.cboCMNFormnumber.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.dropdownlist
        Me.cboCMNFormnumber.GrandeItemList = False
        Me.cboCMNFormnumber.Indented = False
        Me.cboCMNFormnumber.Location = New System.Drawing.Point(10, 70)
        Me.cboCMNFormnumber.MaxDropDownLines = 8
        Me.cboCMNFormnumber.MaxListItems = 2147483647
        Me.cboCMNFormnumber.MultiSelect = False
        Me.cboCMNFormnumber.Name = "cboCMNFormnumber"
        Me.cboCMNFormnumber.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboCMNFormnumber.Separator = ";"
        Me.cboCMNFormnumber.Size = New System.Drawing.Size(442, 22)
        Me.cboCMNFormnumber.TabIndex = 2
        '
        'lblCertificationType
        '
        Me.lblCertificationType.AutoSize = True
        Me.lblCertificationType.BackColor = System.Drawing.SystemColors.Control
        Me.lblCertificationType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCertificationType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCertificationType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCertificationType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCertificationType.Location = New System.Drawing.Point(11, 95)
        Me.lblCertificationType.Name = "lblCertificationType"
        Me.lblCertificationType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCertificationType.Size = New System.Drawing.Size(92, 13)
        Me.lblCertificationType.TabIndex = 123
        Me.lblCertificationType.Text = "Certification Type "
        '
        'txtCertificationDate
        '
        Me.txtCertificationDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtCertificationDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCertificationDate.Location = New System.Drawing.Point(143, 112)
        Me.txtCertificationDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCertificationDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtCertificationDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtCertificationDate.Name = "txtCertificationDate"
        Me.txtCertificationDate.Size = New System.Drawing.Size(84, 21)
        Me.txtCertificationDate.TabIndex = 4
        '
        'lblCertificationDate
        '
        Me.lblCertificationDate.AutoSize = True
        Me.lblCertificationDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblCertificationDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCertificationDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCertificationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCertificationDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCertificationDate.Location = New System.Drawing.Point(145, 97)
        Me.lblCertificationDate.Name = "lblCertificationDate"
        Me.lblCertificationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCertificationDate.Size = New System.Drawing.Size(88, 13)
        Me.lblCertificationDate.TabIndex = 125
        Me.lblCertificationDate.Text = "Certification Date"
        '
        'txtHeight
        '
        Me.txtHeight.AcceptsReturn = True
        Me.txtHeight.BackColor = System.Drawing.SystemColors.Window
        Me.txtHeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHeight.Location = New System.Drawing.Point(230, 112)
        Me.txtHeight.MaxLength = 0
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHeight.Size = New System.Drawing.Size(89, 20)
        Me.txtHeight.TabIndex = 5
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_lblLabel_0
        '
        Me._lblLabel_0.AutoSize = True
        Me._lblLabel_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._lblLabel_0.Location = New System.Drawing.Point(231, 97)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(88, 13)
        Me._lblLabel_0.TabIndex = 126
        Me._lblLabel_0.Text = "Height(In Inches)"
        '
        'txtWeight
        '
        Me.txtWeight.AcceptsReturn = True
        Me.txtWeight.BackColor = System.Drawing.SystemColors.Window
        Me.txtWeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWeight.Location = New System.Drawing.Point(323, 112)
        Me.txtWeight.MaxLength = 0
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWeight.Size = New System.Drawing.Size(100, 20)
        Me.txtWeight.TabIndex = 6
        Me.txtWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(325, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(98, 13)
        Me.Label4.TabIndex = 128
        Me.Label4.Text = "Weight (In Pounds)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(9, 143)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(201, 13)
        Me.Label5.TabIndex = 132
        Me.Label5.Text = "Estimated Length Of Need (# of Months):"
        '
        'txtMaxMonths
        '
        Me.txtMaxMonths.AcceptsReturn = True
        Me.txtMaxMonths.AcceptsTab = True
        Me.txtMaxMonths.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxMonths.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxMonths.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxMonths.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxMonths.Location = New System.Drawing.Point(207, 141)
        Me.txtMaxMonths.MaxLength = 0
        Me.txtMaxMonths.Name = "txtMaxMonths"
        Me.txtMaxMonths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxMonths.Size = New System.Drawing.Size(40, 20)
        Me.txtMaxMonths.TabIndex = 9
        '
        'cboOrderingProvider
        '
        Me.cboOrderingProvider.AddSelectedItemTextToCombo = True
        Me.cboOrderingProvider.AutoKeySearch = True
        Me.cboOrderingProvider.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboOrderingProvider.BulkUpdate = False
        Me.cboOrderingProvider.CalledFromTasking = False
        Me.cboOrderingProvider.CheckList = False
        Me.cboOrderingProvider.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.dropdownlist
        Me.cboOrderingProvider.GrandeItemList = False
        Me.cboOrderingProvider.Indented = False
        Me.cboOrderingProvider.Location = New System.Drawing.Point(10, 398)
        Me.cboOrderingProvider.MaxDropDownLines = 8
        Me.cboOrderingProvider.MaxListItems = 2147483647
        Me.cboOrderingProvider.MultiSelect = False
        Me.cboOrderingProvider.Name = "cboOrderingProvider"
        Me.cboOrderingProvider.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboOrderingProvider.Separator = ";"
        Me.cboOrderingProvider.Size = New System.Drawing.Size(198, 23)
        Me.cboOrderingProvider.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(11, 382)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 136
        Me.Label6.Text = "Ordering Provider"
        '
        'txtSigDate
        '
        Me.txtSigDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtSigDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtSigDate.Location = New System.Drawing.Point(263, 399)
        Me.txtSigDate.Margin = New System.Windows.Forms.Padding(0)
        Me.txtSigDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtSigDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtSigDate.Name = "txtSigDate"
        Me.txtSigDate.Size = New System.Drawing.Size(84, 21)
        Me.txtSigDate.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Location = New System.Drawing.Point(263, 382)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(78, 13)
        Me.Label7.TabIndex = 138
        Me.Label7.Text = "Signature Date"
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
        Me.cmdWhoWhen.Location = New System.Drawing.Point(12, 436)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(75, 23)
        Me.cmdWhoWhen.TabIndex = 13
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.UseVisualStyleBackColor = True
        Me.cmdWhoWhen.Value = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(446, 434)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cboIns
        '
        Me.cboIns.AddSelectedItemTextToCombo = True
        Me.cboIns.AutoKeySearch = True
        Me.cboIns.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboIns.BulkUpdate = False
        Me.cboIns.CalledFromTasking = False
        Me.cboIns.CheckList = False
        Me.cboIns.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.dropdownlist
        Me.cboIns.GrandeItemList = False
        Me.cboIns.Indented = False
        Me.cboIns.Location = New System.Drawing.Point(66, 30)
        Me.cboIns.MaxDropDownLines = 8
        Me.cboIns.MaxListItems = 2147483647
        Me.cboIns.MultiSelect = False
        Me.cboIns.Name = "cboIns"
        Me.cboIns.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboIns.Separator = ";"
        Me.cboIns.Size = New System.Drawing.Size(183, 23)
        Me.cboIns.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(58, 18)
        Me.Label2.TabIndex = 144
        Me.Label2.Text = "Insurance:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(365, 434)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 25)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me._lblDemo_2)
        Me.Panel1.Controls.Add(Me._lblDemo_1)
        Me.Panel1.Controls.Add(Me._lblDemo_0)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me._lblDemoFixed_0)
        Me.Panel1.Location = New System.Drawing.Point(10, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(442, 22)
        Me.Panel1.TabIndex = 149
        '
        '_lblDemo_2
        '
        Me._lblDemo_2.BackColor = System.Drawing.Color.Transparent
        Me._lblDemo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDemo_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDemo_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDemo_2.Location = New System.Drawing.Point(251, 2)
        Me._lblDemo_2.Name = "_lblDemo_2"
        Me._lblDemo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDemo_2.Size = New System.Drawing.Size(186, 15)
        Me._lblDemo_2.TabIndex = 90
        Me._lblDemo_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_lblDemo_1
        '
        Me._lblDemo_1.BackColor = System.Drawing.Color.Transparent
        Me._lblDemo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDemo_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDemo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDemo_1.Location = New System.Drawing.Point(45, 2)
        Me._lblDemo_1.Name = "_lblDemo_1"
        Me._lblDemo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDemo_1.Size = New System.Drawing.Size(154, 15)
        Me._lblDemo_1.TabIndex = 89
        Me._lblDemo_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_lblDemo_0
        '
        Me._lblDemo_0.AutoSize = True
        Me._lblDemo_0.Location = New System.Drawing.Point(70, 1)
        Me._lblDemo_0.Name = "_lblDemo_0"
        Me._lblDemo_0.Size = New System.Drawing.Size(0, 13)
        Me._lblDemo_0.TabIndex = 88
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(203, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 87
        Me.Label1.Text = "Insured:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblDemoFixed_0
        '
        Me._lblDemoFixed_0.BackColor = System.Drawing.Color.Transparent
        Me._lblDemoFixed_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDemoFixed_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDemoFixed_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDemoFixed_0.Location = New System.Drawing.Point(-3, 3)
        Me._lblDemoFixed_0.Name = "_lblDemoFixed_0"
        Me._lblDemoFixed_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDemoFixed_0.Size = New System.Drawing.Size(48, 13)
        Me._lblDemoFixed_0.TabIndex = 86
        Me._lblDemoFixed_0.Text = "Patient:"
        Me._lblDemoFixed_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.sprCmnQuestions)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 167)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(516, 212)
        Me.GroupBox1.TabIndex = 152
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Questions and Answers"
        '
        'sprCmnQuestions
        '
        Me.sprCmnQuestions.AllowMultiBlocks = True
        Me.sprCmnQuestions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sprCmnQuestions.CellTag = ""
        Me.sprCmnQuestions.ColHeaderIsRow0 = True
        Me.sprCmnQuestions.CtlEditMode = False
        Me.sprCmnQuestions.Location = New System.Drawing.Point(5, 19)
        Me.sprCmnQuestions.LockForeColor = System.Drawing.Color.Empty
        Me.sprCmnQuestions.MoveActiveOnFocus = True
        Me.sprCmnQuestions.Name = "sprCmnQuestions"
        Me.sprCmnQuestions.RowHeadersAutoText = 0
        Me.sprCmnQuestions.RowHeadersShow = False
        Me.sprCmnQuestions.ScrollBarTrack = 0
        Me.sprCmnQuestions.SelectBlockOptions = 0
        Me.sprCmnQuestions.SelectionCount = 0
        Me.sprCmnQuestions.SelModeSelected = False
        Me.sprCmnQuestions.Size = New System.Drawing.Size(506, 188)
        Me.sprCmnQuestions.StartingColNumber = 0
        Me.sprCmnQuestions.TabIndex = 17
        Me.sprCmnQuestions.ToolTipText = Nothing
        Me.sprCmnQuestions.UserColAction = 0
        Me.sprCmnQuestions.Value = ""
        '
        'cmdReferringLookup
        '
        Me.cmdReferringLookup.BorderWidth = 0
        Me.cmdReferringLookup.CellCount = 0
        Me.cmdReferringLookup.CellHeight = 0
        Me.cmdReferringLookup.CellIndex = 0
        Me.cmdReferringLookup.CellLeft = 0
        Me.cmdReferringLookup.CellTop = 0
        Me.cmdReferringLookup.CellWidth = 0
        Me.cmdReferringLookup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReferringLookup.Image = Nothing
        Me.cmdReferringLookup.IsComboButton = False
        Me.cmdReferringLookup.Location = New System.Drawing.Point(209, 399)
        Me.cmdReferringLookup.Name = "cmdReferringLookup"
        Me.cmdReferringLookup.Size = New System.Drawing.Size(20, 20)
        Me.cmdReferringLookup.TabIndex = 153
        Me.cmdReferringLookup.ToolTipText = ""
        Me.cmdReferringLookup.UseVisualStyleBackColor = True
        Me.cmdReferringLookup.Value = 0
        '
        'cmdClearForm
        '
        Me.cmdClearForm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearForm.Location = New System.Drawing.Point(284, 434)
        Me.cmdClearForm.Name = "cmdClearForm"
        Me.cmdClearForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearForm.Size = New System.Drawing.Size(75, 25)
        Me.cmdClearForm.TabIndex = 154
        Me.cmdClearForm.Text = "Clear Form"
        Me.cmdClearForm.UseVisualStyleBackColor = False
        '
        'NGEPMCMN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 471)
        Me.Controls.Add(Me.cmdClearForm)
        Me.Controls.Add(Me.cmdReferringLookup)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboIns)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.txtSigDate)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboOrderingProvider)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMaxMonths)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtWeight)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me._lblLabel_0)
        Me.Controls.Add(Me.txtCertificationDate)
        Me.Controls.Add(Me.lblCertificationDate)
        Me.Controls.Add(Me.lblCertificationType)
        Me.Controls.Add(Me.cboCertificationTyoe)
        Me.Controls.Add(Me.cboCMNFormnumber)
        Me.Controls.Add(Me.lblCMN)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "NGEPMCMN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Certificates of Medical Necessity Information "
        CType(Me.cboCertificationTyoe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCMNFormnumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCertificationDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboOrderingProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSigDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboIns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.sprCmnQuestions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdReferringLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents cboCMNFormnumber As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblCMN As System.Windows.Forms.Label
    Public WithEvents cboCertificationTyoe As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblCertificationType As System.Windows.Forms.Label
    Public WithEvents txtCertificationDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents lblCertificationDate As System.Windows.Forms.Label
    Public WithEvents txtHeight As System.Windows.Forms.TextBox
    Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
    Public WithEvents txtWeight As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MitarexListBox1 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents NgQA As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents txtMaxMonths As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtSigDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cboOrderingProvider As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblDemo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents cboIns As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents optICD9CM As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents NgCmn As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lst3dChart As GalraNo.Epm.Components.ListBox.MITAREXListBoxArray
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents _lblDemo_2 As System.Windows.Forms.Label
    Public WithEvents _lblDemo_1 As System.Windows.Forms.Label
    Friend WithEvents _lblDemo_0 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _lblDemoFixed_0 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents sprCmnQuestions As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents cmdReferringLookup As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdClearForm As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
