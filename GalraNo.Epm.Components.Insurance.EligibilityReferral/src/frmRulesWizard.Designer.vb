Partial Class frmRulesWizard
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fMain = New System.Windows.Forms.GroupBox()
        Me._dcBox2_2 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_4 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_2 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_4 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._cbBox_4 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_2 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._dcBox2_8 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_7 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_6 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_5 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_3 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_1 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_8 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_7 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_6 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_5 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._cbBox_17 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_16 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_15 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_14 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_13 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_12 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_11 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_10 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_9 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_8 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_7 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_6 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_5 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._txtBox_17 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_16 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_15 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_14 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_13 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_12 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_11 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_10 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_9 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_8 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_7 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_6 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_5 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._dcBox1_3 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_1 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_0 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._txtBox_4 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cbBox_3 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._cbBox_0 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me._txtBox_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtBox_3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._dcBox2_17 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_16 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_15 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_14 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_13 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_12 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_11 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_10 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox2_9 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_17 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_16 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_15 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_14 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_13 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_12 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_11 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_10 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._dcBox1_9 = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._lbl_17 = New System.Windows.Forms.Label()
        Me._lbl_16 = New System.Windows.Forms.Label()
        Me._lbl_15 = New System.Windows.Forms.Label()
        Me._lbl_14 = New System.Windows.Forms.Label()
        Me._lbl_13 = New System.Windows.Forms.Label()
        Me._lbl_12 = New System.Windows.Forms.Label()
        Me._lbl_11 = New System.Windows.Forms.Label()
        Me._lbl_10 = New System.Windows.Forms.Label()
        Me._lbl_9 = New System.Windows.Forms.Label()
        Me._lbl_8 = New System.Windows.Forms.Label()
        Me._lbl_7 = New System.Windows.Forms.Label()
        Me._lbl_6 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me._lbl_5 = New System.Windows.Forms.Label()
        Me._lbl_4 = New System.Windows.Forms.Label()
        Me._lbl_3 = New System.Windows.Forms.Label()
        Me._lbl_2 = New System.Windows.Forms.Label()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.cbBox = New GalraNo.Epm.Components.UI.MITAREXComboExArray()
        Me.dcBox1 = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
        Me.dcBox2 = New GalraNo.Epm.Components.UI.MITAREXDateComboArray()
        Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.txtBox = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.pnlButtons = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.spacerPanel4 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.spacerPanel3 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.spacerPanel2 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.spacerPanel1 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.pnlText = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.pnlMain = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.mainSpacerPanel2 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.mainSpacerPanel1 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.mainSpacerPanel3 = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.fMain.SuspendLayout()
        CType(Me._dcBox2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cbBox_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtBox_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox2_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._dcBox1_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dcBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dcBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        CType(Me.spacerPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spacerPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spacerPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spacerPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlText.SuspendLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        CType(Me.mainSpacerPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mainSpacerPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mainSpacerPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fMain
        '
        Me.fMain.BackColor = System.Drawing.SystemColors.Control
        Me.fMain.Controls.Add(Me._dcBox2_2)
        Me.fMain.Controls.Add(Me._dcBox2_4)
        Me.fMain.Controls.Add(Me._dcBox1_2)
        Me.fMain.Controls.Add(Me._dcBox1_4)
        Me.fMain.Controls.Add(Me._cbBox_4)
        Me.fMain.Controls.Add(Me._cbBox_2)
        Me.fMain.Controls.Add(Me._dcBox2_8)
        Me.fMain.Controls.Add(Me._dcBox2_7)
        Me.fMain.Controls.Add(Me._dcBox2_6)
        Me.fMain.Controls.Add(Me._dcBox2_5)
        Me.fMain.Controls.Add(Me._dcBox2_3)
        Me.fMain.Controls.Add(Me._dcBox2_1)
        Me.fMain.Controls.Add(Me._dcBox2_0)
        Me.fMain.Controls.Add(Me._dcBox1_8)
        Me.fMain.Controls.Add(Me._dcBox1_7)
        Me.fMain.Controls.Add(Me._dcBox1_6)
        Me.fMain.Controls.Add(Me._dcBox1_5)
        Me.fMain.Controls.Add(Me._cbBox_17)
        Me.fMain.Controls.Add(Me._cbBox_16)
        Me.fMain.Controls.Add(Me._cbBox_15)
        Me.fMain.Controls.Add(Me._cbBox_14)
        Me.fMain.Controls.Add(Me._cbBox_13)
        Me.fMain.Controls.Add(Me._cbBox_12)
        Me.fMain.Controls.Add(Me._cbBox_11)
        Me.fMain.Controls.Add(Me._cbBox_10)
        Me.fMain.Controls.Add(Me._cbBox_9)
        Me.fMain.Controls.Add(Me._cbBox_8)
        Me.fMain.Controls.Add(Me._cbBox_7)
        Me.fMain.Controls.Add(Me._cbBox_6)
        Me.fMain.Controls.Add(Me._cbBox_5)
        Me.fMain.Controls.Add(Me._txtBox_17)
        Me.fMain.Controls.Add(Me._txtBox_16)
        Me.fMain.Controls.Add(Me._txtBox_15)
        Me.fMain.Controls.Add(Me._txtBox_14)
        Me.fMain.Controls.Add(Me._txtBox_13)
        Me.fMain.Controls.Add(Me._txtBox_12)
        Me.fMain.Controls.Add(Me._txtBox_11)
        Me.fMain.Controls.Add(Me._txtBox_10)
        Me.fMain.Controls.Add(Me._txtBox_9)
        Me.fMain.Controls.Add(Me._txtBox_8)
        Me.fMain.Controls.Add(Me._txtBox_7)
        Me.fMain.Controls.Add(Me._txtBox_6)
        Me.fMain.Controls.Add(Me._txtBox_5)
        Me.fMain.Controls.Add(Me._dcBox1_3)
        Me.fMain.Controls.Add(Me._dcBox1_1)
        Me.fMain.Controls.Add(Me._dcBox1_0)
        Me.fMain.Controls.Add(Me._txtBox_4)
        Me.fMain.Controls.Add(Me._cbBox_3)
        Me.fMain.Controls.Add(Me._cbBox_1)
        Me.fMain.Controls.Add(Me._cbBox_0)
        Me.fMain.Controls.Add(Me._txtBox_0)
        Me.fMain.Controls.Add(Me._txtBox_1)
        Me.fMain.Controls.Add(Me._txtBox_2)
        Me.fMain.Controls.Add(Me._txtBox_3)
        Me.fMain.Controls.Add(Me._dcBox2_17)
        Me.fMain.Controls.Add(Me._dcBox2_16)
        Me.fMain.Controls.Add(Me._dcBox2_15)
        Me.fMain.Controls.Add(Me._dcBox2_14)
        Me.fMain.Controls.Add(Me._dcBox2_13)
        Me.fMain.Controls.Add(Me._dcBox2_12)
        Me.fMain.Controls.Add(Me._dcBox2_11)
        Me.fMain.Controls.Add(Me._dcBox2_10)
        Me.fMain.Controls.Add(Me._dcBox2_9)
        Me.fMain.Controls.Add(Me._dcBox1_17)
        Me.fMain.Controls.Add(Me._dcBox1_16)
        Me.fMain.Controls.Add(Me._dcBox1_15)
        Me.fMain.Controls.Add(Me._dcBox1_14)
        Me.fMain.Controls.Add(Me._dcBox1_13)
        Me.fMain.Controls.Add(Me._dcBox1_12)
        Me.fMain.Controls.Add(Me._dcBox1_11)
        Me.fMain.Controls.Add(Me._dcBox1_10)
        Me.fMain.Controls.Add(Me._dcBox1_9)
        Me.fMain.Controls.Add(Me._lbl_17)
        Me.fMain.Controls.Add(Me._lbl_16)
        Me.fMain.Controls.Add(Me._lbl_15)
        Me.fMain.Controls.Add(Me._lbl_14)
        Me.fMain.Controls.Add(Me._lbl_13)
        Me.fMain.Controls.Add(Me._lbl_12)
        Me.fMain.Controls.Add(Me._lbl_11)
        Me.fMain.Controls.Add(Me._lbl_10)
        Me.fMain.Controls.Add(Me._lbl_9)
        Me.fMain.Controls.Add(Me._lbl_8)
        Me.fMain.Controls.Add(Me._lbl_7)
        Me.fMain.Controls.Add(Me._lbl_6)
        Me.fMain.Controls.Add(Me.Line2)
        Me.fMain.Controls.Add(Me.Line1)
        Me.fMain.Controls.Add(Me._lbl_5)
        Me.fMain.Controls.Add(Me._lbl_4)
        Me.fMain.Controls.Add(Me._lbl_3)
        Me.fMain.Controls.Add(Me._lbl_2)
        Me.fMain.Controls.Add(Me._lbl_1)
        Me.fMain.Controls.Add(Me._lbl_0)
        Me.fMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fMain.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fMain.Location = New System.Drawing.Point(0, 0)
        Me.fMain.Name = "fMain"
        Me.fMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fMain.Size = New System.Drawing.Size(670, 418)
        Me.fMain.TabIndex = 63
        Me.fMain.TabStop = False
        Me.fMain.Text = "Required Fields"
        '
        '_dcBox2_2
        '
        Me._dcBox2_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_2.IsValid = True
        Me._dcBox2_2.Location = New System.Drawing.Point(234, 114)
        Me._dcBox2_2.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_2.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_2.MinDate = New Date(CType(0, Long))
        Me._dcBox2_2.Name = "_dcBox2_2"
        Me._dcBox2_2.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_2.TabIndex = 70
        '
        '_dcBox2_4
        '
        Me._dcBox2_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_4.IsValid = True
        Me._dcBox2_4.Location = New System.Drawing.Point(234, 194)
        Me._dcBox2_4.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_4.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_4.MinDate = New Date(CType(0, Long))
        Me._dcBox2_4.Name = "_dcBox2_4"
        Me._dcBox2_4.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_4.TabIndex = 72
        '
        '_dcBox1_2
        '
        Me._dcBox1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_2.IsValid = True
        Me._dcBox1_2.Location = New System.Drawing.Point(204, 114)
        Me._dcBox1_2.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_2.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_2.MinDate = New Date(CType(0, Long))
        Me._dcBox1_2.Name = "_dcBox1_2"
        Me._dcBox1_2.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_2.TabIndex = 22
        '
        '_dcBox1_4
        '
        Me._dcBox1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_4.IsValid = True
        Me._dcBox1_4.Location = New System.Drawing.Point(204, 194)
        Me._dcBox1_4.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_4.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_4.MinDate = New Date(CType(0, Long))
        Me._dcBox1_4.Name = "_dcBox1_4"
        Me._dcBox1_4.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_4.TabIndex = 24
        '
        '_cbBox_4
        '
        Me._cbBox_4.AddSelectedItemTextToCombo = True
        Me._cbBox_4.AutoKeySearch = True
        Me._cbBox_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_4.BulkUpdate = False
        Me._cbBox_4.CalledFromTasking = False
        Me._cbBox_4.CheckList = False
        Me._cbBox_4.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_4.GrandeItemList = False
        Me._cbBox_4.Indented = False
        Me._cbBox_4.Location = New System.Drawing.Point(56, 194)
        Me._cbBox_4.MaxDropDownLines = 8
        Me._cbBox_4.MaxListItems = 2147483647
        Me._cbBox_4.MultiSelect = False
        Me._cbBox_4.Name = "_cbBox_4"
        Me._cbBox_4.Separator = ";"
        Me._cbBox_4.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_4.TabIndex = 16
        '
        '_cbBox_2
        '
        Me._cbBox_2.AddSelectedItemTextToCombo = True
        Me._cbBox_2.AutoKeySearch = True
        Me._cbBox_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_2.BulkUpdate = False
        Me._cbBox_2.CalledFromTasking = False
        Me._cbBox_2.CheckList = False
        Me._cbBox_2.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_2.GrandeItemList = False
        Me._cbBox_2.Indented = False
        Me._cbBox_2.Location = New System.Drawing.Point(56, 114)
        Me._cbBox_2.MaxDropDownLines = 8
        Me._cbBox_2.MaxListItems = 2147483647
        Me._cbBox_2.MultiSelect = False
        Me._cbBox_2.Name = "_cbBox_2"
        Me._cbBox_2.Separator = ";"
        Me._cbBox_2.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_2.TabIndex = 14
        '
        '_dcBox2_8
        '
        Me._dcBox2_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_8.IsValid = True
        Me._dcBox2_8.Location = New System.Drawing.Point(234, 354)
        Me._dcBox2_8.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_8.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_8.MinDate = New Date(CType(0, Long))
        Me._dcBox2_8.Name = "_dcBox2_8"
        Me._dcBox2_8.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_8.TabIndex = 76
        '
        '_dcBox2_7
        '
        Me._dcBox2_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_7.IsValid = True
        Me._dcBox2_7.Location = New System.Drawing.Point(234, 314)
        Me._dcBox2_7.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_7.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_7.MinDate = New Date(CType(0, Long))
        Me._dcBox2_7.Name = "_dcBox2_7"
        Me._dcBox2_7.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_7.TabIndex = 75
        '
        '_dcBox2_6
        '
        Me._dcBox2_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_6.IsValid = True
        Me._dcBox2_6.Location = New System.Drawing.Point(234, 274)
        Me._dcBox2_6.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_6.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_6.MinDate = New Date(CType(0, Long))
        Me._dcBox2_6.Name = "_dcBox2_6"
        Me._dcBox2_6.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_6.TabIndex = 74
        '
        '_dcBox2_5
        '
        Me._dcBox2_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_5.IsValid = True
        Me._dcBox2_5.Location = New System.Drawing.Point(234, 234)
        Me._dcBox2_5.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_5.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_5.MinDate = New Date(CType(0, Long))
        Me._dcBox2_5.Name = "_dcBox2_5"
        Me._dcBox2_5.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_5.TabIndex = 73
        '
        '_dcBox2_3
        '
        Me._dcBox2_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_3.IsValid = True
        Me._dcBox2_3.Location = New System.Drawing.Point(234, 154)
        Me._dcBox2_3.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_3.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_3.MinDate = New Date(CType(0, Long))
        Me._dcBox2_3.Name = "_dcBox2_3"
        Me._dcBox2_3.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_3.TabIndex = 71
        '
        '_dcBox2_1
        '
        Me._dcBox2_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_1.IsValid = True
        Me._dcBox2_1.Location = New System.Drawing.Point(234, 74)
        Me._dcBox2_1.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_1.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_1.MinDate = New Date(CType(0, Long))
        Me._dcBox2_1.Name = "_dcBox2_1"
        Me._dcBox2_1.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_1.TabIndex = 69
        '
        '_dcBox2_0
        '
        Me._dcBox2_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_0.IsValid = True
        Me._dcBox2_0.Location = New System.Drawing.Point(234, 34)
        Me._dcBox2_0.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_0.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_0.MinDate = New Date(CType(0, Long))
        Me._dcBox2_0.Name = "_dcBox2_0"
        Me._dcBox2_0.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_0.TabIndex = 68
        '
        '_dcBox1_8
        '
        Me._dcBox1_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_8.IsValid = True
        Me._dcBox1_8.Location = New System.Drawing.Point(204, 354)
        Me._dcBox1_8.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_8.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_8.MinDate = New Date(CType(0, Long))
        Me._dcBox1_8.Name = "_dcBox1_8"
        Me._dcBox1_8.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_8.TabIndex = 67
        '
        '_dcBox1_7
        '
        Me._dcBox1_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_7.IsValid = True
        Me._dcBox1_7.Location = New System.Drawing.Point(204, 314)
        Me._dcBox1_7.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_7.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_7.MinDate = New Date(CType(0, Long))
        Me._dcBox1_7.Name = "_dcBox1_7"
        Me._dcBox1_7.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_7.TabIndex = 66
        '
        '_dcBox1_6
        '
        Me._dcBox1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_6.IsValid = True
        Me._dcBox1_6.Location = New System.Drawing.Point(204, 274)
        Me._dcBox1_6.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_6.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_6.MinDate = New Date(CType(0, Long))
        Me._dcBox1_6.Name = "_dcBox1_6"
        Me._dcBox1_6.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_6.TabIndex = 65
        '
        '_dcBox1_5
        '
        Me._dcBox1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_5.IsValid = True
        Me._dcBox1_5.Location = New System.Drawing.Point(204, 234)
        Me._dcBox1_5.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_5.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_5.MinDate = New Date(CType(0, Long))
        Me._dcBox1_5.Name = "_dcBox1_5"
        Me._dcBox1_5.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_5.TabIndex = 64
        '
        '_cbBox_17
        '
        Me._cbBox_17.AddSelectedItemTextToCombo = True
        Me._cbBox_17.AutoKeySearch = True
        Me._cbBox_17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_17.BulkUpdate = False
        Me._cbBox_17.CalledFromTasking = False
        Me._cbBox_17.CheckList = False
        Me._cbBox_17.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_17.GrandeItemList = False
        Me._cbBox_17.Indented = False
        Me._cbBox_17.Location = New System.Drawing.Point(380, 354)
        Me._cbBox_17.MaxDropDownLines = 8
        Me._cbBox_17.MaxListItems = 2147483647
        Me._cbBox_17.MultiSelect = False
        Me._cbBox_17.Name = "_cbBox_17"
        Me._cbBox_17.Separator = ";"
        Me._cbBox_17.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_17.TabIndex = 63
        '
        '_cbBox_16
        '
        Me._cbBox_16.AddSelectedItemTextToCombo = True
        Me._cbBox_16.AutoKeySearch = True
        Me._cbBox_16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_16.BulkUpdate = False
        Me._cbBox_16.CalledFromTasking = False
        Me._cbBox_16.CheckList = False
        Me._cbBox_16.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_16.GrandeItemList = False
        Me._cbBox_16.Indented = False
        Me._cbBox_16.Location = New System.Drawing.Point(380, 314)
        Me._cbBox_16.MaxDropDownLines = 8
        Me._cbBox_16.MaxListItems = 2147483647
        Me._cbBox_16.MultiSelect = False
        Me._cbBox_16.Name = "_cbBox_16"
        Me._cbBox_16.Separator = ";"
        Me._cbBox_16.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_16.TabIndex = 62
        '
        '_cbBox_15
        '
        Me._cbBox_15.AddSelectedItemTextToCombo = True
        Me._cbBox_15.AutoKeySearch = True
        Me._cbBox_15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_15.BulkUpdate = False
        Me._cbBox_15.CalledFromTasking = False
        Me._cbBox_15.CheckList = False
        Me._cbBox_15.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_15.GrandeItemList = False
        Me._cbBox_15.Indented = False
        Me._cbBox_15.Location = New System.Drawing.Point(380, 274)
        Me._cbBox_15.MaxDropDownLines = 8
        Me._cbBox_15.MaxListItems = 2147483647
        Me._cbBox_15.MultiSelect = False
        Me._cbBox_15.Name = "_cbBox_15"
        Me._cbBox_15.Separator = ";"
        Me._cbBox_15.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_15.TabIndex = 61
        '
        '_cbBox_14
        '
        Me._cbBox_14.AddSelectedItemTextToCombo = True
        Me._cbBox_14.AutoKeySearch = True
        Me._cbBox_14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_14.BulkUpdate = False
        Me._cbBox_14.CalledFromTasking = False
        Me._cbBox_14.CheckList = False
        Me._cbBox_14.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_14.GrandeItemList = False
        Me._cbBox_14.Indented = False
        Me._cbBox_14.Location = New System.Drawing.Point(380, 234)
        Me._cbBox_14.MaxDropDownLines = 8
        Me._cbBox_14.MaxListItems = 2147483647
        Me._cbBox_14.MultiSelect = False
        Me._cbBox_14.Name = "_cbBox_14"
        Me._cbBox_14.Separator = ";"
        Me._cbBox_14.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_14.TabIndex = 60
        '
        '_cbBox_13
        '
        Me._cbBox_13.AddSelectedItemTextToCombo = True
        Me._cbBox_13.AutoKeySearch = True
        Me._cbBox_13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_13.BulkUpdate = False
        Me._cbBox_13.CalledFromTasking = False
        Me._cbBox_13.CheckList = False
        Me._cbBox_13.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_13.GrandeItemList = False
        Me._cbBox_13.Indented = False
        Me._cbBox_13.Location = New System.Drawing.Point(380, 194)
        Me._cbBox_13.MaxDropDownLines = 8
        Me._cbBox_13.MaxListItems = 2147483647
        Me._cbBox_13.MultiSelect = False
        Me._cbBox_13.Name = "_cbBox_13"
        Me._cbBox_13.Separator = ";"
        Me._cbBox_13.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_13.TabIndex = 59
        '
        '_cbBox_12
        '
        Me._cbBox_12.AddSelectedItemTextToCombo = True
        Me._cbBox_12.AutoKeySearch = True
        Me._cbBox_12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_12.BulkUpdate = False
        Me._cbBox_12.CalledFromTasking = False
        Me._cbBox_12.CheckList = False
        Me._cbBox_12.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_12.GrandeItemList = False
        Me._cbBox_12.Indented = False
        Me._cbBox_12.Location = New System.Drawing.Point(380, 154)
        Me._cbBox_12.MaxDropDownLines = 8
        Me._cbBox_12.MaxListItems = 2147483647
        Me._cbBox_12.MultiSelect = False
        Me._cbBox_12.Name = "_cbBox_12"
        Me._cbBox_12.Separator = ";"
        Me._cbBox_12.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_12.TabIndex = 58
        '
        '_cbBox_11
        '
        Me._cbBox_11.AddSelectedItemTextToCombo = True
        Me._cbBox_11.AutoKeySearch = True
        Me._cbBox_11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_11.BulkUpdate = False
        Me._cbBox_11.CalledFromTasking = False
        Me._cbBox_11.CheckList = False
        Me._cbBox_11.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_11.GrandeItemList = False
        Me._cbBox_11.Indented = False
        Me._cbBox_11.Location = New System.Drawing.Point(380, 114)
        Me._cbBox_11.MaxDropDownLines = 8
        Me._cbBox_11.MaxListItems = 2147483647
        Me._cbBox_11.MultiSelect = False
        Me._cbBox_11.Name = "_cbBox_11"
        Me._cbBox_11.Separator = ";"
        Me._cbBox_11.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_11.TabIndex = 57
        '
        '_cbBox_10
        '
        Me._cbBox_10.AddSelectedItemTextToCombo = True
        Me._cbBox_10.AutoKeySearch = True
        Me._cbBox_10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_10.BulkUpdate = False
        Me._cbBox_10.CalledFromTasking = False
        Me._cbBox_10.CheckList = False
        Me._cbBox_10.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_10.GrandeItemList = False
        Me._cbBox_10.Indented = False
        Me._cbBox_10.Location = New System.Drawing.Point(380, 74)
        Me._cbBox_10.MaxDropDownLines = 8
        Me._cbBox_10.MaxListItems = 2147483647
        Me._cbBox_10.MultiSelect = False
        Me._cbBox_10.Name = "_cbBox_10"
        Me._cbBox_10.Separator = ";"
        Me._cbBox_10.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_10.TabIndex = 56
        '
        '_cbBox_9
        '
        Me._cbBox_9.AddSelectedItemTextToCombo = True
        Me._cbBox_9.AutoKeySearch = True
        Me._cbBox_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_9.BulkUpdate = False
        Me._cbBox_9.CalledFromTasking = False
        Me._cbBox_9.CheckList = False
        Me._cbBox_9.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_9.GrandeItemList = False
        Me._cbBox_9.Indented = False
        Me._cbBox_9.Location = New System.Drawing.Point(380, 34)
        Me._cbBox_9.MaxDropDownLines = 8
        Me._cbBox_9.MaxListItems = 2147483647
        Me._cbBox_9.MultiSelect = False
        Me._cbBox_9.Name = "_cbBox_9"
        Me._cbBox_9.Separator = ";"
        Me._cbBox_9.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_9.TabIndex = 55
        '
        '_cbBox_8
        '
        Me._cbBox_8.AddSelectedItemTextToCombo = True
        Me._cbBox_8.AutoKeySearch = True
        Me._cbBox_8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_8.BulkUpdate = False
        Me._cbBox_8.CalledFromTasking = False
        Me._cbBox_8.CheckList = False
        Me._cbBox_8.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_8.GrandeItemList = False
        Me._cbBox_8.Indented = False
        Me._cbBox_8.Location = New System.Drawing.Point(56, 354)
        Me._cbBox_8.MaxDropDownLines = 8
        Me._cbBox_8.MaxListItems = 2147483647
        Me._cbBox_8.MultiSelect = False
        Me._cbBox_8.Name = "_cbBox_8"
        Me._cbBox_8.Separator = ";"
        Me._cbBox_8.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_8.TabIndex = 54
        '
        '_cbBox_7
        '
        Me._cbBox_7.AddSelectedItemTextToCombo = True
        Me._cbBox_7.AutoKeySearch = True
        Me._cbBox_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_7.BulkUpdate = False
        Me._cbBox_7.CalledFromTasking = False
        Me._cbBox_7.CheckList = False
        Me._cbBox_7.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_7.GrandeItemList = False
        Me._cbBox_7.Indented = False
        Me._cbBox_7.Location = New System.Drawing.Point(56, 314)
        Me._cbBox_7.MaxDropDownLines = 8
        Me._cbBox_7.MaxListItems = 2147483647
        Me._cbBox_7.MultiSelect = False
        Me._cbBox_7.Name = "_cbBox_7"
        Me._cbBox_7.Separator = ";"
        Me._cbBox_7.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_7.TabIndex = 53
        '
        '_cbBox_6
        '
        Me._cbBox_6.AddSelectedItemTextToCombo = True
        Me._cbBox_6.AutoKeySearch = True
        Me._cbBox_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_6.BulkUpdate = False
        Me._cbBox_6.CalledFromTasking = False
        Me._cbBox_6.CheckList = False
        Me._cbBox_6.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_6.GrandeItemList = False
        Me._cbBox_6.Indented = False
        Me._cbBox_6.Location = New System.Drawing.Point(56, 274)
        Me._cbBox_6.MaxDropDownLines = 8
        Me._cbBox_6.MaxListItems = 2147483647
        Me._cbBox_6.MultiSelect = False
        Me._cbBox_6.Name = "_cbBox_6"
        Me._cbBox_6.Separator = ";"
        Me._cbBox_6.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_6.TabIndex = 52
        '
        '_cbBox_5
        '
        Me._cbBox_5.AddSelectedItemTextToCombo = True
        Me._cbBox_5.AutoKeySearch = True
        Me._cbBox_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_5.BulkUpdate = False
        Me._cbBox_5.CalledFromTasking = False
        Me._cbBox_5.CheckList = False
        Me._cbBox_5.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_5.GrandeItemList = False
        Me._cbBox_5.Indented = False
        Me._cbBox_5.Location = New System.Drawing.Point(56, 234)
        Me._cbBox_5.MaxDropDownLines = 8
        Me._cbBox_5.MaxListItems = 2147483647
        Me._cbBox_5.MultiSelect = False
        Me._cbBox_5.Name = "_cbBox_5"
        Me._cbBox_5.Separator = ";"
        Me._cbBox_5.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_5.TabIndex = 51
        '
        '_txtBox_17
        '
        Me._txtBox_17.AcceptsReturn = True
        Me._txtBox_17.AllowCharacterTableCharacters = False
        Me._txtBox_17.AllowSpaces = False
        Me._txtBox_17.AnyCharacter = False
        Me._txtBox_17.CapitalizeFirsCharacterofWords = True
        Me._txtBox_17.HidePromptOnLeave = True
        Me._txtBox_17.Location = New System.Drawing.Point(352, 354)
        Me._txtBox_17.LowerCaseathruz = False
        Me._txtBox_17.Name = "_txtBox_17"
        Me._txtBox_17.Numeric0thru9 = False
        Me._txtBox_17.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_17.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_17.TabIndex = 50
        Me._txtBox_17.UpperCaseAthruZ = False
        '
        '_txtBox_16
        '
        Me._txtBox_16.AcceptsReturn = True
        Me._txtBox_16.AllowCharacterTableCharacters = False
        Me._txtBox_16.AllowSpaces = False
        Me._txtBox_16.AnyCharacter = False
        Me._txtBox_16.CapitalizeFirsCharacterofWords = True
        Me._txtBox_16.HidePromptOnLeave = True
        Me._txtBox_16.Location = New System.Drawing.Point(352, 314)
        Me._txtBox_16.LowerCaseathruz = False
        Me._txtBox_16.Name = "_txtBox_16"
        Me._txtBox_16.Numeric0thru9 = False
        Me._txtBox_16.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_16.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_16.TabIndex = 49
        Me._txtBox_16.UpperCaseAthruZ = False
        '
        '_txtBox_15
        '
        Me._txtBox_15.AcceptsReturn = True
        Me._txtBox_15.AllowCharacterTableCharacters = False
        Me._txtBox_15.AllowSpaces = False
        Me._txtBox_15.AnyCharacter = False
        Me._txtBox_15.CapitalizeFirsCharacterofWords = True
        Me._txtBox_15.HidePromptOnLeave = True
        Me._txtBox_15.Location = New System.Drawing.Point(352, 274)
        Me._txtBox_15.LowerCaseathruz = False
        Me._txtBox_15.Name = "_txtBox_15"
        Me._txtBox_15.Numeric0thru9 = False
        Me._txtBox_15.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_15.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_15.TabIndex = 48
        Me._txtBox_15.UpperCaseAthruZ = False
        '
        '_txtBox_14
        '
        Me._txtBox_14.AcceptsReturn = True
        Me._txtBox_14.AllowCharacterTableCharacters = False
        Me._txtBox_14.AllowSpaces = False
        Me._txtBox_14.AnyCharacter = False
        Me._txtBox_14.CapitalizeFirsCharacterofWords = True
        Me._txtBox_14.HidePromptOnLeave = True
        Me._txtBox_14.Location = New System.Drawing.Point(352, 234)
        Me._txtBox_14.LowerCaseathruz = False
        Me._txtBox_14.Name = "_txtBox_14"
        Me._txtBox_14.Numeric0thru9 = False
        Me._txtBox_14.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_14.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_14.TabIndex = 47
        Me._txtBox_14.UpperCaseAthruZ = False
        '
        '_txtBox_13
        '
        Me._txtBox_13.AcceptsReturn = True
        Me._txtBox_13.AllowCharacterTableCharacters = False
        Me._txtBox_13.AllowSpaces = False
        Me._txtBox_13.AnyCharacter = False
        Me._txtBox_13.CapitalizeFirsCharacterofWords = True
        Me._txtBox_13.HidePromptOnLeave = True
        Me._txtBox_13.Location = New System.Drawing.Point(352, 194)
        Me._txtBox_13.LowerCaseathruz = False
        Me._txtBox_13.Name = "_txtBox_13"
        Me._txtBox_13.Numeric0thru9 = False
        Me._txtBox_13.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_13.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_13.TabIndex = 46
        Me._txtBox_13.UpperCaseAthruZ = False
        '
        '_txtBox_12
        '
        Me._txtBox_12.AcceptsReturn = True
        Me._txtBox_12.AllowCharacterTableCharacters = False
        Me._txtBox_12.AllowSpaces = False
        Me._txtBox_12.AnyCharacter = False
        Me._txtBox_12.CapitalizeFirsCharacterofWords = True
        Me._txtBox_12.HidePromptOnLeave = True
        Me._txtBox_12.Location = New System.Drawing.Point(352, 154)
        Me._txtBox_12.LowerCaseathruz = False
        Me._txtBox_12.Name = "_txtBox_12"
        Me._txtBox_12.Numeric0thru9 = False
        Me._txtBox_12.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_12.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_12.TabIndex = 45
        Me._txtBox_12.UpperCaseAthruZ = False
        '
        '_txtBox_11
        '
        Me._txtBox_11.AcceptsReturn = True
        Me._txtBox_11.AllowCharacterTableCharacters = False
        Me._txtBox_11.AllowSpaces = False
        Me._txtBox_11.AnyCharacter = False
        Me._txtBox_11.CapitalizeFirsCharacterofWords = True
        Me._txtBox_11.HidePromptOnLeave = True
        Me._txtBox_11.Location = New System.Drawing.Point(352, 114)
        Me._txtBox_11.LowerCaseathruz = False
        Me._txtBox_11.Name = "_txtBox_11"
        Me._txtBox_11.Numeric0thru9 = False
        Me._txtBox_11.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_11.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_11.TabIndex = 44
        Me._txtBox_11.UpperCaseAthruZ = False
        '
        '_txtBox_10
        '
        Me._txtBox_10.AcceptsReturn = True
        Me._txtBox_10.AllowCharacterTableCharacters = False
        Me._txtBox_10.AllowSpaces = False
        Me._txtBox_10.AnyCharacter = False
        Me._txtBox_10.CapitalizeFirsCharacterofWords = True
        Me._txtBox_10.HidePromptOnLeave = True
        Me._txtBox_10.Location = New System.Drawing.Point(352, 74)
        Me._txtBox_10.LowerCaseathruz = False
        Me._txtBox_10.Name = "_txtBox_10"
        Me._txtBox_10.Numeric0thru9 = False
        Me._txtBox_10.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_10.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_10.TabIndex = 43
        Me._txtBox_10.UpperCaseAthruZ = False
        '
        '_txtBox_9
        '
        Me._txtBox_9.AcceptsReturn = True
        Me._txtBox_9.AllowCharacterTableCharacters = False
        Me._txtBox_9.AllowSpaces = False
        Me._txtBox_9.AnyCharacter = False
        Me._txtBox_9.CapitalizeFirsCharacterofWords = True
        Me._txtBox_9.HidePromptOnLeave = True
        Me._txtBox_9.Location = New System.Drawing.Point(352, 34)
        Me._txtBox_9.LowerCaseathruz = False
        Me._txtBox_9.Name = "_txtBox_9"
        Me._txtBox_9.Numeric0thru9 = False
        Me._txtBox_9.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_9.Size = New System.Drawing.Size(145, 20)
        Me._txtBox_9.TabIndex = 42
        Me._txtBox_9.UpperCaseAthruZ = False
        '
        '_txtBox_8
        '
        Me._txtBox_8.AcceptsReturn = True
        Me._txtBox_8.AllowCharacterTableCharacters = False
        Me._txtBox_8.AllowSpaces = False
        Me._txtBox_8.AnyCharacter = False
        Me._txtBox_8.CapitalizeFirsCharacterofWords = True
        Me._txtBox_8.HidePromptOnLeave = True
        Me._txtBox_8.Location = New System.Drawing.Point(8, 354)
        Me._txtBox_8.LowerCaseathruz = False
        Me._txtBox_8.Name = "_txtBox_8"
        Me._txtBox_8.Numeric0thru9 = False
        Me._txtBox_8.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_8.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_8.TabIndex = 41
        Me._txtBox_8.UpperCaseAthruZ = False
        '
        '_txtBox_7
        '
        Me._txtBox_7.AcceptsReturn = True
        Me._txtBox_7.AllowCharacterTableCharacters = False
        Me._txtBox_7.AllowSpaces = False
        Me._txtBox_7.AnyCharacter = False
        Me._txtBox_7.CapitalizeFirsCharacterofWords = True
        Me._txtBox_7.HidePromptOnLeave = True
        Me._txtBox_7.Location = New System.Drawing.Point(8, 314)
        Me._txtBox_7.LowerCaseathruz = False
        Me._txtBox_7.Name = "_txtBox_7"
        Me._txtBox_7.Numeric0thru9 = False
        Me._txtBox_7.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_7.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_7.TabIndex = 40
        Me._txtBox_7.UpperCaseAthruZ = False
        '
        '_txtBox_6
        '
        Me._txtBox_6.AcceptsReturn = True
        Me._txtBox_6.AllowCharacterTableCharacters = False
        Me._txtBox_6.AllowSpaces = False
        Me._txtBox_6.AnyCharacter = False
        Me._txtBox_6.CapitalizeFirsCharacterofWords = True
        Me._txtBox_6.HidePromptOnLeave = True
        Me._txtBox_6.Location = New System.Drawing.Point(8, 274)
        Me._txtBox_6.LowerCaseathruz = False
        Me._txtBox_6.Name = "_txtBox_6"
        Me._txtBox_6.Numeric0thru9 = False
        Me._txtBox_6.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_6.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_6.TabIndex = 39
        Me._txtBox_6.UpperCaseAthruZ = False
        '
        '_txtBox_5
        '
        Me._txtBox_5.AcceptsReturn = True
        Me._txtBox_5.AllowCharacterTableCharacters = False
        Me._txtBox_5.AllowSpaces = False
        Me._txtBox_5.AnyCharacter = False
        Me._txtBox_5.CapitalizeFirsCharacterofWords = True
        Me._txtBox_5.HidePromptOnLeave = True
        Me._txtBox_5.Location = New System.Drawing.Point(8, 234)
        Me._txtBox_5.LowerCaseathruz = False
        Me._txtBox_5.Name = "_txtBox_5"
        Me._txtBox_5.Numeric0thru9 = False
        Me._txtBox_5.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_5.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_5.TabIndex = 38
        Me._txtBox_5.UpperCaseAthruZ = False
        '
        '_dcBox1_3
        '
        Me._dcBox1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_3.IsValid = True
        Me._dcBox1_3.Location = New System.Drawing.Point(204, 154)
        Me._dcBox1_3.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_3.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_3.MinDate = New Date(CType(0, Long))
        Me._dcBox1_3.Name = "_dcBox1_3"
        Me._dcBox1_3.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_3.TabIndex = 23
        '
        '_dcBox1_1
        '
        Me._dcBox1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_1.IsValid = True
        Me._dcBox1_1.Location = New System.Drawing.Point(204, 74)
        Me._dcBox1_1.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_1.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_1.MinDate = New Date(CType(0, Long))
        Me._dcBox1_1.Name = "_dcBox1_1"
        Me._dcBox1_1.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_1.TabIndex = 21
        '
        '_dcBox1_0
        '
        Me._dcBox1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_0.IsValid = True
        Me._dcBox1_0.Location = New System.Drawing.Point(204, 34)
        Me._dcBox1_0.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_0.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_0.MinDate = New Date(CType(0, Long))
        Me._dcBox1_0.Name = "_dcBox1_0"
        Me._dcBox1_0.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_0.TabIndex = 20
        '
        '_txtBox_4
        '
        Me._txtBox_4.AcceptsReturn = True
        Me._txtBox_4.AllowCharacterTableCharacters = False
        Me._txtBox_4.AllowSpaces = False
        Me._txtBox_4.AnyCharacter = False
        Me._txtBox_4.CapitalizeFirsCharacterofWords = True
        Me._txtBox_4.HidePromptOnLeave = True
        Me._txtBox_4.Location = New System.Drawing.Point(8, 194)
        Me._txtBox_4.LowerCaseathruz = False
        Me._txtBox_4.Name = "_txtBox_4"
        Me._txtBox_4.Numeric0thru9 = False
        Me._txtBox_4.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_4.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_4.TabIndex = 19
        Me._txtBox_4.UpperCaseAthruZ = False
        '
        '_cbBox_3
        '
        Me._cbBox_3.AddSelectedItemTextToCombo = True
        Me._cbBox_3.AutoKeySearch = True
        Me._cbBox_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_3.BulkUpdate = False
        Me._cbBox_3.CalledFromTasking = False
        Me._cbBox_3.CheckList = False
        Me._cbBox_3.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_3.GrandeItemList = False
        Me._cbBox_3.Indented = False
        Me._cbBox_3.Location = New System.Drawing.Point(56, 154)
        Me._cbBox_3.MaxDropDownLines = 8
        Me._cbBox_3.MaxListItems = 2147483647
        Me._cbBox_3.MultiSelect = False
        Me._cbBox_3.Name = "_cbBox_3"
        Me._cbBox_3.Separator = ";"
        Me._cbBox_3.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_3.TabIndex = 15
        '
        '_cbBox_1
        '
        Me._cbBox_1.AddSelectedItemTextToCombo = True
        Me._cbBox_1.AutoKeySearch = True
        Me._cbBox_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_1.BulkUpdate = False
        Me._cbBox_1.CalledFromTasking = False
        Me._cbBox_1.CheckList = False
        Me._cbBox_1.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_1.GrandeItemList = False
        Me._cbBox_1.Indented = False
        Me._cbBox_1.Location = New System.Drawing.Point(56, 74)
        Me._cbBox_1.MaxDropDownLines = 8
        Me._cbBox_1.MaxListItems = 2147483647
        Me._cbBox_1.MultiSelect = False
        Me._cbBox_1.Name = "_cbBox_1"
        Me._cbBox_1.Separator = ";"
        Me._cbBox_1.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_1.TabIndex = 13
        '
        '_cbBox_0
        '
        Me._cbBox_0.AddSelectedItemTextToCombo = True
        Me._cbBox_0.AutoKeySearch = True
        Me._cbBox_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cbBox_0.BulkUpdate = False
        Me._cbBox_0.CalledFromTasking = False
        Me._cbBox_0.CheckList = False
        Me._cbBox_0.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me._cbBox_0.GrandeItemList = False
        Me._cbBox_0.Indented = False
        Me._cbBox_0.Location = New System.Drawing.Point(56, 34)
        Me._cbBox_0.MaxDropDownLines = 8
        Me._cbBox_0.MaxListItems = 2147483647
        Me._cbBox_0.MultiSelect = False
        Me._cbBox_0.Name = "_cbBox_0"
        Me._cbBox_0.Separator = ";"
        Me._cbBox_0.Size = New System.Drawing.Size(133, 21)
        Me._cbBox_0.TabIndex = 12
        '
        '_txtBox_0
        '
        Me._txtBox_0.AcceptsReturn = True
        Me._txtBox_0.AllowCharacterTableCharacters = False
        Me._txtBox_0.AllowSpaces = False
        Me._txtBox_0.AnyCharacter = False
        Me._txtBox_0.CapitalizeFirsCharacterofWords = True
        Me._txtBox_0.HidePromptOnLeave = True
        Me._txtBox_0.Location = New System.Drawing.Point(8, 34)
        Me._txtBox_0.LowerCaseathruz = False
        Me._txtBox_0.Name = "_txtBox_0"
        Me._txtBox_0.Numeric0thru9 = False
        Me._txtBox_0.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_0.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_0.TabIndex = 6
        Me._txtBox_0.UpperCaseAthruZ = False
        '
        '_txtBox_1
        '
        Me._txtBox_1.AcceptsReturn = True
        Me._txtBox_1.AllowCharacterTableCharacters = False
        Me._txtBox_1.AllowSpaces = False
        Me._txtBox_1.AnyCharacter = False
        Me._txtBox_1.CapitalizeFirsCharacterofWords = True
        Me._txtBox_1.HidePromptOnLeave = True
        Me._txtBox_1.Location = New System.Drawing.Point(8, 74)
        Me._txtBox_1.LowerCaseathruz = False
        Me._txtBox_1.Name = "_txtBox_1"
        Me._txtBox_1.Numeric0thru9 = False
        Me._txtBox_1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_1.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_1.TabIndex = 8
        Me._txtBox_1.UpperCaseAthruZ = False
        '
        '_txtBox_2
        '
        Me._txtBox_2.AcceptsReturn = True
        Me._txtBox_2.AllowCharacterTableCharacters = False
        Me._txtBox_2.AllowSpaces = False
        Me._txtBox_2.AnyCharacter = False
        Me._txtBox_2.CapitalizeFirsCharacterofWords = True
        Me._txtBox_2.HidePromptOnLeave = True
        Me._txtBox_2.Location = New System.Drawing.Point(8, 114)
        Me._txtBox_2.LowerCaseathruz = False
        Me._txtBox_2.Name = "_txtBox_2"
        Me._txtBox_2.Numeric0thru9 = False
        Me._txtBox_2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_2.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_2.TabIndex = 17
        Me._txtBox_2.UpperCaseAthruZ = False
        '
        '_txtBox_3
        '
        Me._txtBox_3.AcceptsReturn = True
        Me._txtBox_3.AllowCharacterTableCharacters = False
        Me._txtBox_3.AllowSpaces = False
        Me._txtBox_3.AnyCharacter = False
        Me._txtBox_3.CapitalizeFirsCharacterofWords = True
        Me._txtBox_3.HidePromptOnLeave = True
        Me._txtBox_3.Location = New System.Drawing.Point(8, 154)
        Me._txtBox_3.LowerCaseathruz = False
        Me._txtBox_3.Name = "_txtBox_3"
        Me._txtBox_3.Numeric0thru9 = False
        Me._txtBox_3.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me._txtBox_3.Size = New System.Drawing.Size(134, 20)
        Me._txtBox_3.TabIndex = 18
        Me._txtBox_3.UpperCaseAthruZ = False
        '
        '_dcBox2_17
        '
        Me._dcBox2_17.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_17.IsValid = True
        Me._dcBox2_17.Location = New System.Drawing.Point(556, 354)
        Me._dcBox2_17.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_17.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_17.MinDate = New Date(CType(0, Long))
        Me._dcBox2_17.Name = "_dcBox2_17"
        Me._dcBox2_17.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_17.TabIndex = 78
        '
        '_dcBox2_16
        '
        Me._dcBox2_16.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_16.IsValid = True
        Me._dcBox2_16.Location = New System.Drawing.Point(556, 314)
        Me._dcBox2_16.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_16.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_16.MinDate = New Date(CType(0, Long))
        Me._dcBox2_16.Name = "_dcBox2_16"
        Me._dcBox2_16.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_16.TabIndex = 79
        '
        '_dcBox2_15
        '
        Me._dcBox2_15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_15.IsValid = True
        Me._dcBox2_15.Location = New System.Drawing.Point(556, 274)
        Me._dcBox2_15.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_15.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_15.MinDate = New Date(CType(0, Long))
        Me._dcBox2_15.Name = "_dcBox2_15"
        Me._dcBox2_15.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_15.TabIndex = 80
        '
        '_dcBox2_14
        '
        Me._dcBox2_14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_14.IsValid = True
        Me._dcBox2_14.Location = New System.Drawing.Point(556, 234)
        Me._dcBox2_14.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_14.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_14.MinDate = New Date(CType(0, Long))
        Me._dcBox2_14.Name = "_dcBox2_14"
        Me._dcBox2_14.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_14.TabIndex = 81
        '
        '_dcBox2_13
        '
        Me._dcBox2_13.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_13.IsValid = True
        Me._dcBox2_13.Location = New System.Drawing.Point(556, 194)
        Me._dcBox2_13.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_13.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_13.MinDate = New Date(CType(0, Long))
        Me._dcBox2_13.Name = "_dcBox2_13"
        Me._dcBox2_13.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_13.TabIndex = 82
        '
        '_dcBox2_12
        '
        Me._dcBox2_12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_12.IsValid = True
        Me._dcBox2_12.Location = New System.Drawing.Point(556, 154)
        Me._dcBox2_12.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_12.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_12.MinDate = New Date(CType(0, Long))
        Me._dcBox2_12.Name = "_dcBox2_12"
        Me._dcBox2_12.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_12.TabIndex = 83
        '
        '_dcBox2_11
        '
        Me._dcBox2_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_11.IsValid = True
        Me._dcBox2_11.Location = New System.Drawing.Point(556, 114)
        Me._dcBox2_11.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_11.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_11.MinDate = New Date(CType(0, Long))
        Me._dcBox2_11.Name = "_dcBox2_11"
        Me._dcBox2_11.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_11.TabIndex = 84
        '
        '_dcBox2_10
        '
        Me._dcBox2_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_10.IsValid = True
        Me._dcBox2_10.Location = New System.Drawing.Point(556, 74)
        Me._dcBox2_10.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_10.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_10.MinDate = New Date(CType(0, Long))
        Me._dcBox2_10.Name = "_dcBox2_10"
        Me._dcBox2_10.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_10.TabIndex = 85
        '
        '_dcBox2_9
        '
        Me._dcBox2_9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox2_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox2_9.IsValid = True
        Me._dcBox2_9.Location = New System.Drawing.Point(556, 34)
        Me._dcBox2_9.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox2_9.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox2_9.MinDate = New Date(CType(0, Long))
        Me._dcBox2_9.Name = "_dcBox2_9"
        Me._dcBox2_9.Size = New System.Drawing.Size(83, 20)
        Me._dcBox2_9.TabIndex = 86
        '
        '_dcBox1_17
        '
        Me._dcBox1_17.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_17.IsValid = True
        Me._dcBox1_17.Location = New System.Drawing.Point(520, 354)
        Me._dcBox1_17.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_17.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_17.MinDate = New Date(CType(0, Long))
        Me._dcBox1_17.Name = "_dcBox1_17"
        Me._dcBox1_17.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_17.TabIndex = 87
        '
        '_dcBox1_16
        '
        Me._dcBox1_16.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_16.IsValid = True
        Me._dcBox1_16.Location = New System.Drawing.Point(520, 314)
        Me._dcBox1_16.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_16.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_16.MinDate = New Date(CType(0, Long))
        Me._dcBox1_16.Name = "_dcBox1_16"
        Me._dcBox1_16.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_16.TabIndex = 88
        '
        '_dcBox1_15
        '
        Me._dcBox1_15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_15.IsValid = True
        Me._dcBox1_15.Location = New System.Drawing.Point(520, 274)
        Me._dcBox1_15.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_15.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_15.MinDate = New Date(CType(0, Long))
        Me._dcBox1_15.Name = "_dcBox1_15"
        Me._dcBox1_15.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_15.TabIndex = 89
        '
        '_dcBox1_14
        '
        Me._dcBox1_14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_14.IsValid = True
        Me._dcBox1_14.Location = New System.Drawing.Point(520, 234)
        Me._dcBox1_14.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_14.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_14.MinDate = New Date(CType(0, Long))
        Me._dcBox1_14.Name = "_dcBox1_14"
        Me._dcBox1_14.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_14.TabIndex = 90
        '
        '_dcBox1_13
        '
        Me._dcBox1_13.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_13.IsValid = True
        Me._dcBox1_13.Location = New System.Drawing.Point(520, 194)
        Me._dcBox1_13.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_13.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_13.MinDate = New Date(CType(0, Long))
        Me._dcBox1_13.Name = "_dcBox1_13"
        Me._dcBox1_13.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_13.TabIndex = 91
        '
        '_dcBox1_12
        '
        Me._dcBox1_12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_12.IsValid = True
        Me._dcBox1_12.Location = New System.Drawing.Point(520, 154)
        Me._dcBox1_12.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_12.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_12.MinDate = New Date(CType(0, Long))
        Me._dcBox1_12.Name = "_dcBox1_12"
        Me._dcBox1_12.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_12.TabIndex = 92
        '
        '_dcBox1_11
        '
        Me._dcBox1_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_11.IsValid = True
        Me._dcBox1_11.Location = New System.Drawing.Point(520, 114)
        Me._dcBox1_11.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_11.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_11.MinDate = New Date(CType(0, Long))
        Me._dcBox1_11.Name = "_dcBox1_11"
        Me._dcBox1_11.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_11.TabIndex = 93
        '
        '_dcBox1_10
        '
        Me._dcBox1_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_10.IsValid = True
        Me._dcBox1_10.Location = New System.Drawing.Point(520, 74)
        Me._dcBox1_10.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_10.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_10.MinDate = New Date(CType(0, Long))
        Me._dcBox1_10.Name = "_dcBox1_10"
        Me._dcBox1_10.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_10.TabIndex = 94
        '
        '_dcBox1_9
        '
        Me._dcBox1_9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._dcBox1_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._dcBox1_9.IsValid = True
        Me._dcBox1_9.Location = New System.Drawing.Point(520, 34)
        Me._dcBox1_9.Margin = New System.Windows.Forms.Padding(0)
        Me._dcBox1_9.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me._dcBox1_9.MinDate = New Date(CType(0, Long))
        Me._dcBox1_9.Name = "_dcBox1_9"
        Me._dcBox1_9.Size = New System.Drawing.Size(83, 20)
        Me._dcBox1_9.TabIndex = 95
        '
        '_lbl_17
        '
        Me._lbl_17.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_17, CType(17, Short))
        Me._lbl_17.Location = New System.Drawing.Point(352, 340)
        Me._lbl_17.Name = "_lbl_17"
        Me._lbl_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_17.Size = New System.Drawing.Size(273, 17)
        Me._lbl_17.TabIndex = 37
        Me._lbl_17.Text = "lbl17"
        '
        '_lbl_16
        '
        Me._lbl_16.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_16, CType(16, Short))
        Me._lbl_16.Location = New System.Drawing.Point(352, 300)
        Me._lbl_16.Name = "_lbl_16"
        Me._lbl_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_16.Size = New System.Drawing.Size(273, 17)
        Me._lbl_16.TabIndex = 36
        Me._lbl_16.Text = "lbl16"
        '
        '_lbl_15
        '
        Me._lbl_15.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_15, CType(15, Short))
        Me._lbl_15.Location = New System.Drawing.Point(352, 260)
        Me._lbl_15.Name = "_lbl_15"
        Me._lbl_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_15.Size = New System.Drawing.Size(273, 17)
        Me._lbl_15.TabIndex = 35
        Me._lbl_15.Text = "lbl15"
        '
        '_lbl_14
        '
        Me._lbl_14.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_14, CType(14, Short))
        Me._lbl_14.Location = New System.Drawing.Point(352, 220)
        Me._lbl_14.Name = "_lbl_14"
        Me._lbl_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_14.Size = New System.Drawing.Size(273, 17)
        Me._lbl_14.TabIndex = 34
        Me._lbl_14.Text = "lbl14"
        '
        '_lbl_13
        '
        Me._lbl_13.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_13, CType(13, Short))
        Me._lbl_13.Location = New System.Drawing.Point(352, 180)
        Me._lbl_13.Name = "_lbl_13"
        Me._lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_13.Size = New System.Drawing.Size(273, 17)
        Me._lbl_13.TabIndex = 33
        Me._lbl_13.Text = "lbl13"
        '
        '_lbl_12
        '
        Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_12, CType(12, Short))
        Me._lbl_12.Location = New System.Drawing.Point(352, 140)
        Me._lbl_12.Name = "_lbl_12"
        Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_12.Size = New System.Drawing.Size(273, 17)
        Me._lbl_12.TabIndex = 32
        Me._lbl_12.Text = "lbl12"
        '
        '_lbl_11
        '
        Me._lbl_11.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_11, CType(11, Short))
        Me._lbl_11.Location = New System.Drawing.Point(352, 100)
        Me._lbl_11.Name = "_lbl_11"
        Me._lbl_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_11.Size = New System.Drawing.Size(273, 17)
        Me._lbl_11.TabIndex = 31
        Me._lbl_11.Text = "lbl11"
        '
        '_lbl_10
        '
        Me._lbl_10.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_10, CType(10, Short))
        Me._lbl_10.Location = New System.Drawing.Point(352, 60)
        Me._lbl_10.Name = "_lbl_10"
        Me._lbl_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_10.Size = New System.Drawing.Size(273, 17)
        Me._lbl_10.TabIndex = 30
        Me._lbl_10.Text = "lbl10"
        '
        '_lbl_9
        '
        Me._lbl_9.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_9, CType(9, Short))
        Me._lbl_9.Location = New System.Drawing.Point(352, 20)
        Me._lbl_9.Name = "_lbl_9"
        Me._lbl_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_9.Size = New System.Drawing.Size(273, 17)
        Me._lbl_9.TabIndex = 29
        Me._lbl_9.Text = "lbl9"
        '
        '_lbl_8
        '
        Me._lbl_8.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_8, CType(8, Short))
        Me._lbl_8.Location = New System.Drawing.Point(8, 340)
        Me._lbl_8.Name = "_lbl_8"
        Me._lbl_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_8.Size = New System.Drawing.Size(273, 17)
        Me._lbl_8.TabIndex = 28
        Me._lbl_8.Text = "lbl8"
        '
        '_lbl_7
        '
        Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_7, CType(7, Short))
        Me._lbl_7.Location = New System.Drawing.Point(8, 300)
        Me._lbl_7.Name = "_lbl_7"
        Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_7.Size = New System.Drawing.Size(273, 17)
        Me._lbl_7.TabIndex = 27
        Me._lbl_7.Text = "lbl7"
        '
        '_lbl_6
        '
        Me._lbl_6.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_6, CType(6, Short))
        Me._lbl_6.Location = New System.Drawing.Point(8, 260)
        Me._lbl_6.Name = "_lbl_6"
        Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_6.Size = New System.Drawing.Size(273, 17)
        Me._lbl_6.TabIndex = 26
        Me._lbl_6.Text = "lbl6"
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.Window
        Me.Line2.Location = New System.Drawing.Point(328, 8)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(1, 368)
        Me.Line2.TabIndex = 96
        Me.Line2.Visible = False
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(328, 8)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(1, 360)
        Me.Line1.TabIndex = 97
        Me.Line1.Visible = False
        '
        '_lbl_5
        '
        Me._lbl_5.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_5, CType(5, Short))
        Me._lbl_5.Location = New System.Drawing.Point(8, 220)
        Me._lbl_5.Name = "_lbl_5"
        Me._lbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_5.Size = New System.Drawing.Size(273, 17)
        Me._lbl_5.TabIndex = 25
        Me._lbl_5.Text = "lbl5"
        '
        '_lbl_4
        '
        Me._lbl_4.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_4, CType(4, Short))
        Me._lbl_4.Location = New System.Drawing.Point(8, 180)
        Me._lbl_4.Name = "_lbl_4"
        Me._lbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_4.Size = New System.Drawing.Size(273, 17)
        Me._lbl_4.TabIndex = 11
        Me._lbl_4.Text = "lbl4"
        '
        '_lbl_3
        '
        Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_3, CType(3, Short))
        Me._lbl_3.Location = New System.Drawing.Point(8, 140)
        Me._lbl_3.Name = "_lbl_3"
        Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_3.Size = New System.Drawing.Size(273, 17)
        Me._lbl_3.TabIndex = 10
        Me._lbl_3.Text = "lbl3"
        '
        '_lbl_2
        '
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_2, CType(2, Short))
        Me._lbl_2.Location = New System.Drawing.Point(8, 100)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(273, 17)
        Me._lbl_2.TabIndex = 9
        Me._lbl_2.Text = "lbl2"
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_1, CType(1, Short))
        Me._lbl_1.Location = New System.Drawing.Point(8, 60)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(273, 17)
        Me._lbl_1.TabIndex = 7
        Me._lbl_1.Text = "lbl1"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_0, CType(0, Short))
        Me._lbl_0.Location = New System.Drawing.Point(8, 20)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(273, 17)
        Me._lbl_0.TabIndex = 5
        Me._lbl_0.Text = "lbl0"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(500, 0)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 28)
        Me.cmdOK.TabIndex = 62
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(585, 0)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 28)
        Me.cmdClose.TabIndex = 63
        Me.cmdClose.Text = "Cancel"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(415, 0)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(75, 28)
        Me.cmdNext.TabIndex = 61
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cmdPrevious
        '
        Me.cmdPrevious.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevious.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevious.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdPrevious.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrevious.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevious.Location = New System.Drawing.Point(330, 0)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevious.Size = New System.Drawing.Size(75, 28)
        Me.cmdPrevious.TabIndex = 60
        Me.cmdPrevious.Text = "Previous"
        Me.cmdPrevious.UseVisualStyleBackColor = False
        '
        'cbBox
        '
        Me.cbBox.Capacity = 32
        Me.cbBox.Name = Nothing
        '
        'dcBox1
        '
        Me.dcBox1.Capacity = 32
        Me.dcBox1.Name = Nothing
        '
        'dcBox2
        '
        Me.dcBox2.Capacity = 32
        Me.dcBox2.Name = Nothing
        '
        'txtBox
        '
        Me.txtBox.Capacity = 32
        Me.txtBox.Name = Nothing
        '
        'txtLabel
        '
        Me.txtLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.Location = New System.Drawing.Point(0, 0)
        Me.txtLabel.Multiline = True
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.ReadOnly = True
        Me.txtLabel.Size = New System.Drawing.Size(670, 54)
        Me.txtLabel.TabIndex = 1
        Me.txtLabel.TabStop = False
        Me.txtLabel.Text = "More information is needed in order to complete the request.  Please fill out the" & _
            " following required fields to send a successful transaction."
        '
        'pnlButtons
        '
        Me.pnlButtons.Alignment = 0
        Me.pnlButtons.AnimatedImage = Nothing
        Me.pnlButtons.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlButtons.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlButtons.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlButtons.BorderWidth = 0
        Me.pnlButtons.Caption = " "
        Me.pnlButtons.Controls.Add(Me.cmdPrevious)
        Me.pnlButtons.Controls.Add(Me.spacerPanel4)
        Me.pnlButtons.Controls.Add(Me.cmdNext)
        Me.pnlButtons.Controls.Add(Me.spacerPanel3)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Controls.Add(Me.spacerPanel2)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Controls.Add(Me.spacerPanel1)
        Me.pnlButtons.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.FloodType = 0
        Me.pnlButtons.Index = 0
        Me.pnlButtons.Location = New System.Drawing.Point(0, 500)
        Me.pnlButtons.Margin = New System.Windows.Forms.Padding(3, 0, 3, 10)
        Me.pnlButtons.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Picture = Nothing
        Me.pnlButtons.PictureAnimationEnabled = False
        Me.pnlButtons.PictureBackgroundStyle = 0
        Me.pnlButtons.PictureFrames = 1
        Me.pnlButtons.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlButtons.PictureUseMask = False
        Me.pnlButtons.RotateAngle = 0
        Me.pnlButtons.RoundedCorners = False
        Me.pnlButtons.ShowBackground = True
        Me.pnlButtons.Size = New System.Drawing.Size(670, 28)
        Me.pnlButtons.TabIndex = 5
        Me.pnlButtons.TagVariant = Nothing
        '
        'spacerPanel4
        '
        Me.spacerPanel4.Alignment = 0
        Me.spacerPanel4.AnimatedImage = Nothing
        Me.spacerPanel4.AutoSize = True
        Me.spacerPanel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.spacerPanel4.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel4.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel4.BorderWidth = 0
        Me.spacerPanel4.Caption = " "
        Me.spacerPanel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.spacerPanel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.spacerPanel4.FloodType = 0
        Me.spacerPanel4.Index = 0
        Me.spacerPanel4.Location = New System.Drawing.Point(405, 0)
        Me.spacerPanel4.MousePointer = System.Windows.Forms.Cursors.Default
        Me.spacerPanel4.Name = "spacerPanel4"
        Me.spacerPanel4.Picture = Nothing
        Me.spacerPanel4.PictureAnimationEnabled = False
        Me.spacerPanel4.PictureBackgroundStyle = 0
        Me.spacerPanel4.PictureFrames = 1
        Me.spacerPanel4.PictureMaskColor = System.Drawing.Color.Empty
        Me.spacerPanel4.PictureUseMask = False
        Me.spacerPanel4.RotateAngle = 0
        Me.spacerPanel4.RoundedCorners = False
        Me.spacerPanel4.ShowBackground = True
        Me.spacerPanel4.Size = New System.Drawing.Size(10, 14)
        Me.spacerPanel4.TabIndex = 65
        Me.spacerPanel4.TagVariant = Nothing
        Me.spacerPanel4.Text = " "
        '
        'spacerPanel3
        '
        Me.spacerPanel3.Alignment = 0
        Me.spacerPanel3.AnimatedImage = Nothing
        Me.spacerPanel3.AutoSize = True
        Me.spacerPanel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.spacerPanel3.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel3.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel3.BorderWidth = 0
        Me.spacerPanel3.Caption = " "
        Me.spacerPanel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.spacerPanel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.spacerPanel3.FloodType = 0
        Me.spacerPanel3.Index = 0
        Me.spacerPanel3.Location = New System.Drawing.Point(490, 0)
        Me.spacerPanel3.MousePointer = System.Windows.Forms.Cursors.Default
        Me.spacerPanel3.Name = "spacerPanel3"
        Me.spacerPanel3.Picture = Nothing
        Me.spacerPanel3.PictureAnimationEnabled = False
        Me.spacerPanel3.PictureBackgroundStyle = 0
        Me.spacerPanel3.PictureFrames = 1
        Me.spacerPanel3.PictureMaskColor = System.Drawing.Color.Empty
        Me.spacerPanel3.PictureUseMask = False
        Me.spacerPanel3.RotateAngle = 0
        Me.spacerPanel3.RoundedCorners = False
        Me.spacerPanel3.ShowBackground = True
        Me.spacerPanel3.Size = New System.Drawing.Size(10, 14)
        Me.spacerPanel3.TabIndex = 64
        Me.spacerPanel3.TagVariant = Nothing
        Me.spacerPanel3.Text = " "
        '
        'spacerPanel2
        '
        Me.spacerPanel2.Alignment = 0
        Me.spacerPanel2.AnimatedImage = Nothing
        Me.spacerPanel2.AutoSize = True
        Me.spacerPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.spacerPanel2.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel2.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel2.BorderWidth = 0
        Me.spacerPanel2.Caption = " "
        Me.spacerPanel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spacerPanel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.spacerPanel2.FloodType = 0
        Me.spacerPanel2.Index = 0
        Me.spacerPanel2.Location = New System.Drawing.Point(575, 0)
        Me.spacerPanel2.MousePointer = System.Windows.Forms.Cursors.Default
        Me.spacerPanel2.Name = "spacerPanel2"
        Me.spacerPanel2.Picture = Nothing
        Me.spacerPanel2.PictureAnimationEnabled = False
        Me.spacerPanel2.PictureBackgroundStyle = 0
        Me.spacerPanel2.PictureFrames = 1
        Me.spacerPanel2.PictureMaskColor = System.Drawing.Color.Empty
        Me.spacerPanel2.PictureUseMask = False
        Me.spacerPanel2.RotateAngle = 0
        Me.spacerPanel2.RoundedCorners = False
        Me.spacerPanel2.ShowBackground = True
        Me.spacerPanel2.Size = New System.Drawing.Size(10, 14)
        Me.spacerPanel2.TabIndex = 63
        Me.spacerPanel2.TagVariant = Nothing
        Me.spacerPanel2.Text = " "
        '
        'spacerPanel1
        '
        Me.spacerPanel1.Alignment = 0
        Me.spacerPanel1.AnimatedImage = Nothing
        Me.spacerPanel1.AutoSize = True
        Me.spacerPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.spacerPanel1.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel1.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.spacerPanel1.BorderWidth = 0
        Me.spacerPanel1.Caption = " "
        Me.spacerPanel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.spacerPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.spacerPanel1.FloodType = 0
        Me.spacerPanel1.Index = 0
        Me.spacerPanel1.Location = New System.Drawing.Point(660, 0)
        Me.spacerPanel1.MousePointer = System.Windows.Forms.Cursors.Default
        Me.spacerPanel1.Name = "spacerPanel1"
        Me.spacerPanel1.Picture = Nothing
        Me.spacerPanel1.PictureAnimationEnabled = False
        Me.spacerPanel1.PictureBackgroundStyle = 0
        Me.spacerPanel1.PictureFrames = 1
        Me.spacerPanel1.PictureMaskColor = System.Drawing.Color.Empty
        Me.spacerPanel1.PictureUseMask = False
        Me.spacerPanel1.RotateAngle = 0
        Me.spacerPanel1.RoundedCorners = False
        Me.spacerPanel1.ShowBackground = True
        Me.spacerPanel1.Size = New System.Drawing.Size(10, 14)
        Me.spacerPanel1.TabIndex = 64
        Me.spacerPanel1.TagVariant = Nothing
        Me.spacerPanel1.Text = " "
        '
        'pnlText
        '
        Me.pnlText.Alignment = 0
        Me.pnlText.AnimatedImage = Nothing
        Me.pnlText.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlText.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlText.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlText.BorderWidth = 0
        Me.pnlText.Caption = " "
        Me.pnlText.Controls.Add(Me.txtLabel)
        Me.pnlText.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlText.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlText.FloodType = 0
        Me.pnlText.Index = 0
        Me.pnlText.Location = New System.Drawing.Point(0, 0)
        Me.pnlText.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Picture = Nothing
        Me.pnlText.PictureAnimationEnabled = False
        Me.pnlText.PictureBackgroundStyle = 0
        Me.pnlText.PictureFrames = 1
        Me.pnlText.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlText.PictureUseMask = False
        Me.pnlText.RotateAngle = 0
        Me.pnlText.RoundedCorners = False
        Me.pnlText.ShowBackground = False
        Me.pnlText.Size = New System.Drawing.Size(670, 54)
        Me.pnlText.TabIndex = 1
        Me.pnlText.TagVariant = Nothing
        '
        'pnlMain
        '
        Me.pnlMain.Alignment = 0
        Me.pnlMain.AnimatedImage = Nothing
        Me.pnlMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlMain.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlMain.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlMain.BorderWidth = 0
        Me.pnlMain.Caption = " "
        Me.pnlMain.Controls.Add(Me.fMain)
        Me.pnlMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.FloodType = 0
        Me.pnlMain.Index = 0
        Me.pnlMain.Location = New System.Drawing.Point(0, 68)
        Me.pnlMain.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Picture = Nothing
        Me.pnlMain.PictureAnimationEnabled = False
        Me.pnlMain.PictureBackgroundStyle = 0
        Me.pnlMain.PictureFrames = 1
        Me.pnlMain.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlMain.PictureUseMask = False
        Me.pnlMain.RotateAngle = 0
        Me.pnlMain.RoundedCorners = False
        Me.pnlMain.ShowBackground = True
        Me.pnlMain.Size = New System.Drawing.Size(670, 418)
        Me.pnlMain.TabIndex = 3
        Me.pnlMain.TagVariant = Nothing
        '
        'mainSpacerPanel2
        '
        Me.mainSpacerPanel2.Alignment = 0
        Me.mainSpacerPanel2.AnimatedImage = Nothing
        Me.mainSpacerPanel2.AutoSize = True
        Me.mainSpacerPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.mainSpacerPanel2.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.mainSpacerPanel2.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.mainSpacerPanel2.BorderWidth = 0
        Me.mainSpacerPanel2.Caption = " "
        Me.mainSpacerPanel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.mainSpacerPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.mainSpacerPanel2.FloodType = 0
        Me.mainSpacerPanel2.Index = 0
        Me.mainSpacerPanel2.Location = New System.Drawing.Point(0, 486)
        Me.mainSpacerPanel2.MousePointer = System.Windows.Forms.Cursors.Default
        Me.mainSpacerPanel2.Name = "mainSpacerPanel2"
        Me.mainSpacerPanel2.Picture = Nothing
        Me.mainSpacerPanel2.PictureAnimationEnabled = False
        Me.mainSpacerPanel2.PictureBackgroundStyle = 0
        Me.mainSpacerPanel2.PictureFrames = 1
        Me.mainSpacerPanel2.PictureMaskColor = System.Drawing.Color.Empty
        Me.mainSpacerPanel2.PictureUseMask = False
        Me.mainSpacerPanel2.RotateAngle = 0
        Me.mainSpacerPanel2.RoundedCorners = False
        Me.mainSpacerPanel2.ShowBackground = True
        Me.mainSpacerPanel2.Size = New System.Drawing.Size(10, 14)
        Me.mainSpacerPanel2.TabIndex = 4
        Me.mainSpacerPanel2.TagVariant = Nothing
        Me.mainSpacerPanel2.Text = " "
        '
        'mainSpacerPanel1
        '
        Me.mainSpacerPanel1.Alignment = 0
        Me.mainSpacerPanel1.AnimatedImage = Nothing
        Me.mainSpacerPanel1.AutoSize = True
        Me.mainSpacerPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.mainSpacerPanel1.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.mainSpacerPanel1.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.mainSpacerPanel1.BorderWidth = 0
        Me.mainSpacerPanel1.Caption = " "
        Me.mainSpacerPanel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.mainSpacerPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.mainSpacerPanel1.FloodType = 0
        Me.mainSpacerPanel1.Index = 0
        Me.mainSpacerPanel1.Location = New System.Drawing.Point(0, 54)
        Me.mainSpacerPanel1.MousePointer = System.Windows.Forms.Cursors.Default
        Me.mainSpacerPanel1.Name = "mainSpacerPanel1"
        Me.mainSpacerPanel1.Picture = Nothing
        Me.mainSpacerPanel1.PictureAnimationEnabled = False
        Me.mainSpacerPanel1.PictureBackgroundStyle = 0
        Me.mainSpacerPanel1.PictureFrames = 1
        Me.mainSpacerPanel1.PictureMaskColor = System.Drawing.Color.Empty
        Me.mainSpacerPanel1.PictureUseMask = False
        Me.mainSpacerPanel1.RotateAngle = 0
        Me.mainSpacerPanel1.RoundedCorners = False
        Me.mainSpacerPanel1.ShowBackground = True
        Me.mainSpacerPanel1.Size = New System.Drawing.Size(400, 14)
        Me.mainSpacerPanel1.TabIndex = 2
        Me.mainSpacerPanel1.TagVariant = Nothing
        Me.mainSpacerPanel1.Text = "                                                                " & _
            "                                                                     "
        '
        'mainSpacerPanel3
        '
        Me.mainSpacerPanel3.Alignment = 0
        Me.mainSpacerPanel3.AnimatedImage = Nothing
        Me.mainSpacerPanel3.AutoSize = True
        Me.mainSpacerPanel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.mainSpacerPanel3.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.mainSpacerPanel3.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.mainSpacerPanel3.BorderWidth = 0
        Me.mainSpacerPanel3.Caption = " "
        Me.mainSpacerPanel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.mainSpacerPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.mainSpacerPanel3.FloodType = 0
        Me.mainSpacerPanel3.Index = 0
        Me.mainSpacerPanel3.Location = New System.Drawing.Point(0, 528)
        Me.mainSpacerPanel3.MousePointer = System.Windows.Forms.Cursors.Default
        Me.mainSpacerPanel3.Name = "mainSpacerPanel3"
        Me.mainSpacerPanel3.Picture = Nothing
        Me.mainSpacerPanel3.PictureAnimationEnabled = False
        Me.mainSpacerPanel3.PictureBackgroundStyle = 0
        Me.mainSpacerPanel3.PictureFrames = 1
        Me.mainSpacerPanel3.PictureMaskColor = System.Drawing.Color.Empty
        Me.mainSpacerPanel3.PictureUseMask = False
        Me.mainSpacerPanel3.RotateAngle = 0
        Me.mainSpacerPanel3.RoundedCorners = False
        Me.mainSpacerPanel3.ShowBackground = True
        Me.mainSpacerPanel3.Size = New System.Drawing.Size(10, 14)
        Me.mainSpacerPanel3.TabIndex = 6
        Me.mainSpacerPanel3.TagVariant = Nothing
        Me.mainSpacerPanel3.Text = " "
        '
        'frmRulesWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(670, 542)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.mainSpacerPanel2)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.mainSpacerPanel3)
        Me.Controls.Add(Me.mainSpacerPanel1)
        Me.Controls.Add(Me.pnlText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(137, 158)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRulesWizard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Validation Wizard"
        Me.fMain.ResumeLayout(False)
        Me.fMain.PerformLayout()
        CType(Me._dcBox2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._cbBox_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._txtBox_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox2_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._dcBox1_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dcBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dcBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        CType(Me.spacerPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spacerPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spacerPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spacerPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        CType(Me.mainSpacerPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mainSpacerPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mainSpacerPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
