Imports System.ComponentModel
Imports GalraNo.Epm.Base
Partial Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMIns))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picConvert = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlDisplay = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me._lblLabel_19 = New System.Windows.Forms.Label()
        Me._lblLabel_25 = New System.Windows.Forms.Label()
        Me.lblPatSSN = New System.Windows.Forms.Label()
        Me._lblLabel_31 = New System.Windows.Forms.Label()
        Me._lblPayer_6 = New System.Windows.Forms.Label()
        Me._lblPayer_5 = New System.Windows.Forms.Label()
        Me._lblLabel_27 = New System.Windows.Forms.Label()
        Me.imgBCBS = New System.Windows.Forms.PictureBox()
        Me._lblPayer_4 = New System.Windows.Forms.Label()
        Me._lblLabel_22 = New System.Windows.Forms.Label()
        Me.lblPatName = New System.Windows.Forms.Label()
        Me._lblLabel_0 = New System.Windows.Forms.Label()
        Me._lblPayer_3 = New System.Windows.Forms.Label()
        Me._lblPayer_2 = New System.Windows.Forms.Label()
        Me._lblPayer_1 = New System.Windows.Forms.Label()
        Me._lblPayer_0 = New System.Windows.Forms.Label()
        Me._lblLabel_21 = New System.Windows.Forms.Label()
        Me._lblLabel_16 = New System.Windows.Forms.Label()
        Me._lblLabel_18 = New System.Windows.Forms.Label()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.tabIns = New GalraNo.Epm.Components.UI.MITAREXTabControl()
        Me._vsTab_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtAddress1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtAddress2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtCity = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboCountry = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboCounty = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboState = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtZip = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._lblLabel_29 = New System.Windows.Forms.Label()
        Me._lblLabel_28 = New System.Windows.Forms.Label()
        Me._lblLabel_9 = New System.Windows.Forms.Label()
        Me._lblLabel_8 = New System.Windows.Forms.Label()
        Me._lblLabel_7 = New System.Windows.Forms.Label()
        Me.chkReferral = New System.Windows.Forms.CheckBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.lstCoPays = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.chkCopayExempt = New System.Windows.Forms.CheckBox()
        Me.txtEncounterCopayAmt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtOverridePatCopay = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._optCopayType_1 = New System.Windows.Forms.RadioButton()
        Me._optCopayType_0 = New System.Windows.Forms.RadioButton()
        Me.fraActivation = New System.Windows.Forms.GroupBox()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.chkPrimary = New System.Windows.Forms.CheckBox()
        Me.txtActivateDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtExpDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtEffDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me._lblLabel_15 = New System.Windows.Forms.Label()
        Me._lblLabel_14 = New System.Windows.Forms.Label()
        Me.chkEmployer = New System.Windows.Forms.CheckBox()
        Me.chkNotify = New System.Windows.Forms.CheckBox()
        Me.chkPrecert = New System.Windows.Forms.CheckBox()
        Me.chkVerify = New System.Windows.Forms.CheckBox()
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtPolicyNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtGroupName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtContact_Last = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtGroupNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtPlanName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtPlanNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtContactPhone = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtContactExt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtContactFax = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtEmail = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cboSigSource = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtCopayPercent = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx()
        Me.txtCoPay = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
        Me.txtDeductible = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
        Me.txtOverridePolNbr = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.txtContact_Middle = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._cmdMenu_4 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cboOverridePatCopay = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboEncounterCopayAmt = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboCopay = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.lblHotkey = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblOverridePolNbr = New System.Windows.Forms.Label()
        Me.lblDeductible = New System.Windows.Forms.Label()
        Me.lblOverridePatCopay = New System.Windows.Forms.Label()
        Me.lblCopayType = New System.Windows.Forms.Label()
        Me.lblEncounterCopayAmt = New System.Windows.Forms.Label()
        Me.lblEmployer = New System.Windows.Forms.Label()
        Me._lblLabel_3 = New System.Windows.Forms.Label()
        Me._lblLabel_13 = New System.Windows.Forms.Label()
        Me._lblLabel_5 = New System.Windows.Forms.Label()
        Me._lblLabel_11 = New System.Windows.Forms.Label()
        Me._lblLabel_10 = New System.Windows.Forms.Label()
        Me._lblLabel_4 = New System.Windows.Forms.Label()
        Me._lblLabel_1 = New System.Windows.Forms.Label()
        Me._lblLabel_2 = New System.Windows.Forms.Label()
        Me._lblLabel_20 = New System.Windows.Forms.Label()
        Me._lblLabel_12 = New System.Windows.Forms.Label()
        Me._lblLabel_33 = New System.Windows.Forms.Label()
        Me.txtContact_First = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.fraPracticeLevel = New System.Windows.Forms.GroupBox()
        Me.chkPracReferral = New System.Windows.Forms.CheckBox()
        Me.txtPracCoPay = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
        Me.cboPracCopayAmt = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.chkPracNotify = New System.Windows.Forms.CheckBox()
        Me.chkPracPrecert = New System.Windows.Forms.CheckBox()
        Me.chkPracVerify = New System.Windows.Forms.CheckBox()
        Me._optPracCopayType_1 = New System.Windows.Forms.RadioButton()
        Me._optPracCopayType_0 = New System.Windows.Forms.RadioButton()
        Me.txtPracDeductible = New GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx()
        Me.txtPracCopayPercent = New GalraNo.Epm.Components.UI.MITAREXMaskedLongBoxEx()
        Me._lblLabel_34 = New System.Windows.Forms.Label()
        Me._lblLabel_35 = New System.Windows.Forms.Label()
        Me._lblLabel_36 = New System.Windows.Forms.Label()
        Me._vsTab_6 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.cboCoverage = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.frmClaims = New System.Windows.Forms.GroupBox()
        Me.lblMSP = New System.Windows.Forms.Label()
        Me.cboMSP = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtMediGap = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.lblMediGapID = New System.Windows.Forms.Label()
        Me.lblMaid = New System.Windows.Forms.Label()
        Me.txtMAID = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.lblTPLCode = New System.Windows.Forms.Label()
        Me.txtTPLcode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.lblBCBSPlanCode = New System.Windows.Forms.Label()
        Me.txtBCBSPlanCode = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._lblLabel_32 = New System.Windows.Forms.Label()
        Me._txtInsCardName_0 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtInsCardName_1 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtInsCardName_2 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me._txtInsCardName_3 = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.DateOfBirthOverride = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.chkRTSOverride = New System.Windows.Forms.CheckBox()
        Me._lblLabel_30 = New System.Windows.Forms.Label()
        Me._lblLabel_37 = New System.Windows.Forms.Label()
        Me._lblLabel_39 = New System.Windows.Forms.Label()
        Me._lblLabel_40 = New System.Windows.Forms.Label()
        Me._lblLabel_26 = New System.Windows.Forms.Label()
        Me._lblLabel_24 = New System.Windows.Forms.Label()
        Me._vsTab_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.pvInsCard2 = New ImageGear.Windows.Forms.ImGearPageView()
        Me.pvInsCard1 = New ImageGear.Windows.Forms.ImGearPageView()
        Me.pnlCard = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me.fraImgCards = New System.Windows.Forms.GroupBox()
        Me.lstInsCards = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdPromote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdDemote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdDemote_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdPromote_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._cmdMenu_3 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._lblLabel_38 = New System.Windows.Forms.Label()
        Me._vsTab_8 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.tabBenefits = New GalraNo.Epm.Components.UI.MITAREXTabControl()
        Me._vsBenefits_0 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.ctlHelpEligibility = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me.lblEligibilityBenefit = New GalraNo.Epm.Components.UI.MITAREXLabel()
        Me._cmdMenu_6 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lstEligibilityBenefit = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._vsBenefits_1 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.ctlHelpFinancial = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me.lblFinancialInfo = New GalraNo.Epm.Components.UI.MITAREXLabel()
        Me._cmdMenu_7 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lstFinancialInfo = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._vsTab_2 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstAuths = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._vsTab_7 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstRefs = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_5 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._vsTab_3 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstEligibility = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_2 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me._vsTab_4 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.brwPayer = New System.Windows.Forms.WebBrowser()
        Me._vsTab_5 = New GalraNo.Epm.Components.UI.MITAREXTabPage()
        Me.lstExternal = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._cmdMenu_0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtInsCardName = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray()
        Me.cmdDemote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
        Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
        Me.cmdPromote = New GalraNo.Epm.Components.UI.MITAREXFpBtnArray()
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblPayer = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.optCopayType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optPracCopayType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.vsTab = New GalraNo.Epm.Components.UI.MITAREXTabPageArray()
        Me.vsBenefits = New GalraNo.Epm.Components.UI.MITAREXTabPageArray()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.opt_RefAddress = New System.Windows.Forms.RadioButton()
        Me.opt_MainAddress = New System.Windows.Forms.RadioButton()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDisplay.SuspendLayout()
        CType(Me.imgBCBS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabIns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabIns.SuspendLayout()
        CType(Me._vsTab_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_0.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCounty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZip, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstCoPays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEncounterCopayAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOverridePatCopay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraActivation.SuspendLayout()
        CType(Me.txtActivateDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEffDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPolicyNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGroupName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContact_Last, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGroupNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPlanName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPlanNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactExt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContactFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSigSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCopayPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCoPay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeductible, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOverridePolNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContact_Middle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboOverridePatCopay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboEncounterCopayAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCopay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtContact_First, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPracticeLevel.SuspendLayout()
        CType(Me.txtPracCoPay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPracCopayAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPracDeductible, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPracCopayPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_6.SuspendLayout()
        CType(Me.cboCoverage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmClaims.SuspendLayout()
        CType(Me.cboMSP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMediGap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMAID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTPLcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBCBSPlanCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me._txtInsCardName_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtInsCardName_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtInsCardName_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._txtInsCardName_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateOfBirthOverride, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_1.SuspendLayout()
        CType(Me.pnlCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImgCards.SuspendLayout()
        CType(Me.lstInsCards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdDemote_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdPromote_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_8.SuspendLayout()
        CType(Me.tabBenefits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsBenefits_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsBenefits_0.SuspendLayout()
        CType(Me.lblEligibilityBenefit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstEligibilityBenefit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsBenefits_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsBenefits_1.SuspendLayout()
        CType(Me.lblFinancialInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstFinancialInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_2.SuspendLayout()
        CType(Me.lstAuths, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_7.SuspendLayout()
        CType(Me.lstRefs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_3.SuspendLayout()
        CType(Me.lstEligibility, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._vsTab_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_4.SuspendLayout()
        CType(Me._vsTab_5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._vsTab_5.SuspendLayout()
        CType(Me.lstExternal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._cmdMenu_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsCardName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDemote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdPromote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optCopayType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optPracCopayType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsTab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsBenefits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Window
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(112, 556)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(19, 16)
        Me.picConvert.TabIndex = 22
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(581, 544)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(501, 544)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 25)
        Me.cmdOK.TabIndex = 17
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'pnlDisplay
        '
        Me.pnlDisplay.Alignment = 0
        Me.pnlDisplay.AnimatedImage = Nothing
        Me.pnlDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDisplay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlDisplay.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlDisplay.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.None
        Me.pnlDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDisplay.BorderWidth = 0
        Me.pnlDisplay.Caption = " "
        Me.pnlDisplay.Controls.Add(Me._lblLabel_19)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_25)
        Me.pnlDisplay.Controls.Add(Me.lblPatSSN)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_31)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_6)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_5)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_27)
        Me.pnlDisplay.Controls.Add(Me.imgBCBS)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_4)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_22)
        Me.pnlDisplay.Controls.Add(Me.lblPatName)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_0)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_3)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_2)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_1)
        Me.pnlDisplay.Controls.Add(Me._lblPayer_0)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_21)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_16)
        Me.pnlDisplay.Controls.Add(Me._lblLabel_18)
        Me.pnlDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pnlDisplay.FloodType = 0
        Me.pnlDisplay.Index = 0
        Me.pnlDisplay.Location = New System.Drawing.Point(8, 8)
        Me.pnlDisplay.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlDisplay.Name = "pnlDisplay"
        Me.pnlDisplay.Picture = Nothing
        Me.pnlDisplay.PictureAnimationEnabled = False
        Me.pnlDisplay.PictureBackgroundStyle = 0
        Me.pnlDisplay.PictureFrames = 1
        Me.pnlDisplay.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlDisplay.PictureUseMask = False
        Me.pnlDisplay.RotateAngle = 0
        Me.pnlDisplay.RoundedCorners = False
        Me.pnlDisplay.ShowBackground = True
        Me.pnlDisplay.Size = New System.Drawing.Size(617, 59)
        Me.pnlDisplay.TabIndex = 0
        Me.pnlDisplay.TagVariant = Nothing
        '
        '_lblLabel_19
        '
        Me._lblLabel_19.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_19.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_19, CType(19, Short))
        Me._lblLabel_19.Location = New System.Drawing.Point(188, 24)
        Me._lblLabel_19.Name = "_lblLabel_19"
        Me._lblLabel_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_19.Size = New System.Drawing.Size(90, 12)
        Me._lblLabel_19.TabIndex = 2
        Me._lblLabel_19.Text = "Financial Class:"
        Me._lblLabel_19.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_19.UseMnemonic = False
        '
        '_lblLabel_25
        '
        Me._lblLabel_25.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_25.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_25, CType(25, Short))
        Me._lblLabel_25.Location = New System.Drawing.Point(-1, 40)
        Me._lblLabel_25.Name = "_lblLabel_25"
        Me._lblLabel_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_25.Size = New System.Drawing.Size(72, 13)
        Me._lblLabel_25.TabIndex = 21
        Me._lblLabel_25.Text = "Insured SSN:"
        Me._lblLabel_25.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_25.UseMnemonic = False
        '
        'lblPatSSN
        '
        Me.lblPatSSN.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatSSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatSSN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatSSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatSSN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPatSSN.Location = New System.Drawing.Point(71, 40)
        Me.lblPatSSN.Name = "lblPatSSN"
        Me.lblPatSSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatSSN.Size = New System.Drawing.Size(88, 12)
        Me.lblPatSSN.TabIndex = 20
        Me.lblPatSSN.UseMnemonic = False
        '
        '_lblLabel_31
        '
        Me._lblLabel_31.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_31.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_31.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_31, CType(31, Short))
        Me._lblLabel_31.Location = New System.Drawing.Point(380, 40)
        Me._lblLabel_31.Name = "_lblLabel_31"
        Me._lblLabel_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_31.Size = New System.Drawing.Size(88, 12)
        Me._lblLabel_31.TabIndex = 16
        Me._lblLabel_31.Text = "User Defined 1: "
        Me._lblLabel_31.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_31.UseMnemonic = False
        '
        '_lblPayer_6
        '
        Me._lblPayer_6.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_6.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_6.ForeColor = System.Drawing.Color.Black
        Me.lblPayer.SetIndex(Me._lblPayer_6, CType(6, Short))
        Me._lblPayer_6.Location = New System.Drawing.Point(466, 40)
        Me._lblPayer_6.Name = "_lblPayer_6"
        Me._lblPayer_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_6.Size = New System.Drawing.Size(149, 12)
        Me._lblPayer_6.TabIndex = 15
        Me._lblPayer_6.UseMnemonic = False
        '
        '_lblPayer_5
        '
        Me._lblPayer_5.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPayer.SetIndex(Me._lblPayer_5, CType(5, Short))
        Me._lblPayer_5.Location = New System.Drawing.Point(278, 40)
        Me._lblPayer_5.Name = "_lblPayer_5"
        Me._lblPayer_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_5.Size = New System.Drawing.Size(109, 12)
        Me._lblPayer_5.TabIndex = 14
        Me._lblPayer_5.UseMnemonic = False
        '
        '_lblLabel_27
        '
        Me._lblLabel_27.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_27.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_27, CType(27, Short))
        Me._lblLabel_27.Location = New System.Drawing.Point(166, 40)
        Me._lblLabel_27.Name = "_lblLabel_27"
        Me._lblLabel_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_27.Size = New System.Drawing.Size(112, 12)
        Me._lblLabel_27.TabIndex = 13
        Me._lblLabel_27.Text = "Managed Care Plan:"
        Me._lblLabel_27.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_27.UseMnemonic = False
        '
        'imgBCBS
        '
        Me.imgBCBS.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBCBS.Location = New System.Drawing.Point(580, 2)
        Me.imgBCBS.Name = "imgBCBS"
        Me.imgBCBS.Size = New System.Drawing.Size(32, 32)
        Me.imgBCBS.TabIndex = 22
        Me.imgBCBS.TabStop = False
        '
        '_lblPayer_4
        '
        Me._lblPayer_4.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_4.ForeColor = System.Drawing.Color.Black
        Me.lblPayer.SetIndex(Me._lblPayer_4, CType(4, Short))
        Me._lblPayer_4.Location = New System.Drawing.Point(466, 24)
        Me._lblPayer_4.Name = "_lblPayer_4"
        Me._lblPayer_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_4.Size = New System.Drawing.Size(114, 12)
        Me._lblPayer_4.TabIndex = 12
        Me._lblPayer_4.UseMnemonic = False
        '
        '_lblLabel_22
        '
        Me._lblLabel_22.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_22.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_22, CType(22, Short))
        Me._lblLabel_22.Location = New System.Drawing.Point(388, 24)
        Me._lblLabel_22.Name = "_lblLabel_22"
        Me._lblLabel_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_22.Size = New System.Drawing.Size(80, 12)
        Me._lblLabel_22.TabIndex = 11
        Me._lblLabel_22.Text = "Claim Type: "
        Me._lblLabel_22.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_22.UseMnemonic = False
        '
        'lblPatName
        '
        Me.lblPatName.BackColor = System.Drawing.SystemColors.Control
        Me.lblPatName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPatName.Location = New System.Drawing.Point(71, 8)
        Me.lblPatName.Name = "lblPatName"
        Me.lblPatName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatName.Size = New System.Drawing.Size(108, 12)
        Me.lblPatName.TabIndex = 10
        Me.lblPatName.UseMnemonic = False
        '
        '_lblLabel_0
        '
        Me._lblLabel_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_0, CType(0, Short))
        Me._lblLabel_0.Location = New System.Drawing.Point(25, 8)
        Me._lblLabel_0.Name = "_lblLabel_0"
        Me._lblLabel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_0.Size = New System.Drawing.Size(46, 12)
        Me._lblLabel_0.TabIndex = 9
        Me._lblLabel_0.Text = "Insured:"
        Me._lblLabel_0.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_0.UseMnemonic = False
        '
        '_lblPayer_3
        '
        Me._lblPayer_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_3.ForeColor = System.Drawing.Color.Black
        Me.lblPayer.SetIndex(Me._lblPayer_3, CType(3, Short))
        Me._lblPayer_3.Location = New System.Drawing.Point(278, 24)
        Me._lblPayer_3.Name = "_lblPayer_3"
        Me._lblPayer_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_3.Size = New System.Drawing.Size(109, 12)
        Me._lblPayer_3.TabIndex = 8
        Me._lblPayer_3.UseMnemonic = False
        '
        '_lblPayer_2
        '
        Me._lblPayer_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblPayer.SetIndex(Me._lblPayer_2, CType(2, Short))
        Me._lblPayer_2.Location = New System.Drawing.Point(278, 8)
        Me._lblPayer_2.Name = "_lblPayer_2"
        Me._lblPayer_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_2.Size = New System.Drawing.Size(109, 12)
        Me._lblPayer_2.TabIndex = 7
        Me._lblPayer_2.UseMnemonic = False
        '
        '_lblPayer_1
        '
        Me._lblPayer_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_1.ForeColor = System.Drawing.Color.Black
        Me.lblPayer.SetIndex(Me._lblPayer_1, CType(1, Short))
        Me._lblPayer_1.Location = New System.Drawing.Point(466, 8)
        Me._lblPayer_1.Name = "_lblPayer_1"
        Me._lblPayer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_1.Size = New System.Drawing.Size(114, 12)
        Me._lblPayer_1.TabIndex = 6
        Me._lblPayer_1.UseMnemonic = False
        '
        '_lblPayer_0
        '
        Me._lblPayer_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPayer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPayer_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblPayer_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPayer_0.ForeColor = System.Drawing.Color.Black
        Me.lblPayer.SetIndex(Me._lblPayer_0, CType(0, Short))
        Me._lblPayer_0.Location = New System.Drawing.Point(71, 24)
        Me._lblPayer_0.Name = "_lblPayer_0"
        Me._lblPayer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPayer_0.Size = New System.Drawing.Size(125, 12)
        Me._lblPayer_0.TabIndex = 5
        Me._lblPayer_0.UseMnemonic = False
        '
        '_lblLabel_21
        '
        Me._lblLabel_21.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_21.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_21, CType(21, Short))
        Me._lblLabel_21.Location = New System.Drawing.Point(31, 24)
        Me._lblLabel_21.Name = "_lblLabel_21"
        Me._lblLabel_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_21.Size = New System.Drawing.Size(40, 12)
        Me._lblLabel_21.TabIndex = 4
        Me._lblLabel_21.Text = "Payer:"
        Me._lblLabel_21.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_21.UseMnemonic = False
        '
        '_lblLabel_16
        '
        Me._lblLabel_16.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_16.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_16, CType(16, Short))
        Me._lblLabel_16.Location = New System.Drawing.Point(184, 8)
        Me._lblLabel_16.Name = "_lblLabel_16"
        Me._lblLabel_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_16.Size = New System.Drawing.Size(94, 12)
        Me._lblLabel_16.TabIndex = 3
        Me._lblLabel_16.Text = "Insurance Type:"
        Me._lblLabel_16.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_16.UseMnemonic = False
        '
        '_lblLabel_18
        '
        Me._lblLabel_18.BackColor = System.Drawing.SystemColors.Control
        Me._lblLabel_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_18.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._lblLabel_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblLabel.SetIndex(Me._lblLabel_18, CType(18, Short))
        Me._lblLabel_18.Location = New System.Drawing.Point(378, 8)
        Me._lblLabel_18.Name = "_lblLabel_18"
        Me._lblLabel_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_18.Size = New System.Drawing.Size(90, 12)
        Me._lblLabel_18.TabIndex = 1
        Me._lblLabel_18.Text = "NEIC Number: "
        Me._lblLabel_18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._lblLabel_18.UseMnemonic = False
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
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 544)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.ShortcutKeyEnable = False
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 25)
        Me.cmdWhoWhen.TabIndex = 19
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'tabIns
        '
        Me.tabIns.Alignment = System.Windows.Forms.TabAlignment.Top
        Me.tabIns.CurrTab = 0
        Me.tabIns.FlatMode = False
        Me.tabIns.Location = New System.Drawing.Point(8, 72)
        Me.tabIns.MinTabWidth = 60
        Me.tabIns.MultiRow = False
        Me.tabIns.Name = "tabIns"
        Me.tabIns.Processing = False
        Me.tabIns.Size = New System.Drawing.Size(649, 463)
        Me.tabIns.TabIndex = 23
        Me.tabIns.TabPages.Add(Me._vsTab_0)
        Me.tabIns.TabPages.Add(Me._vsTab_6)
        Me.tabIns.TabPages.Add(Me._vsTab_1)
        Me.tabIns.TabPages.Add(Me._vsTab_8)
        Me.tabIns.TabPages.Add(Me._vsTab_2)
        Me.tabIns.TabPages.Add(Me._vsTab_7)
        Me.tabIns.TabPages.Add(Me._vsTab_3)
        Me.tabIns.TabPages.Add(Me._vsTab_4)
        Me.tabIns.TabPages.Add(Me._vsTab_5)
        Me.tabIns.TabsPerPage = 3
        '
        '_vsTab_0
        '
        Me._vsTab_0.Caption = "&Detail"
        Me._vsTab_0.Controls.Add(Me.GroupBox2)
        Me._vsTab_0.Controls.Add(Me.GroupBox1)
        Me._vsTab_0.Controls.Add(Me.chkCopayExempt)
        Me._vsTab_0.Controls.Add(Me.chkReferral)
        Me._vsTab_0.Controls.Add(Me.lblNote)
        Me._vsTab_0.Controls.Add(Me.txtNote)
        Me._vsTab_0.Controls.Add(Me.lstCoPays)
        Me._vsTab_0.Controls.Add(Me.txtEncounterCopayAmt)
        Me._vsTab_0.Controls.Add(Me.txtOverridePatCopay)
        Me._vsTab_0.Controls.Add(Me._optCopayType_1)
        Me._vsTab_0.Controls.Add(Me._optCopayType_0)
        Me._vsTab_0.Controls.Add(Me.fraActivation)
        Me._vsTab_0.Controls.Add(Me.chkEmployer)
        Me._vsTab_0.Controls.Add(Me.chkNotify)
        Me._vsTab_0.Controls.Add(Me.chkPrecert)
        Me._vsTab_0.Controls.Add(Me.chkVerify)
        Me._vsTab_0.Controls.Add(Me.cmdDrill)
        Me._vsTab_0.Controls.Add(Me.txtPolicyNbr)
        Me._vsTab_0.Controls.Add(Me.txtGroupName)
        Me._vsTab_0.Controls.Add(Me.txtContact_Last)
        Me._vsTab_0.Controls.Add(Me.txtGroupNbr)
        Me._vsTab_0.Controls.Add(Me.txtPlanName)
        Me._vsTab_0.Controls.Add(Me.txtPlanNbr)
        Me._vsTab_0.Controls.Add(Me.txtContactPhone)
        Me._vsTab_0.Controls.Add(Me.txtContactExt)
        Me._vsTab_0.Controls.Add(Me.txtContactFax)
        Me._vsTab_0.Controls.Add(Me.txtEmail)
        Me._vsTab_0.Controls.Add(Me.cboSigSource)
        Me._vsTab_0.Controls.Add(Me.txtCopayPercent)
        Me._vsTab_0.Controls.Add(Me.txtCoPay)
        Me._vsTab_0.Controls.Add(Me.txtDeductible)
        Me._vsTab_0.Controls.Add(Me.txtOverridePolNbr)
        Me._vsTab_0.Controls.Add(Me.txtContact_Middle)
        Me._vsTab_0.Controls.Add(Me._cmdMenu_4)
        Me._vsTab_0.Controls.Add(Me.cboOverridePatCopay)
        Me._vsTab_0.Controls.Add(Me.cboEncounterCopayAmt)
        Me._vsTab_0.Controls.Add(Me.cboCopay)
        Me._vsTab_0.Controls.Add(Me.lblHotkey)
        Me._vsTab_0.Controls.Add(Me.Label2)
        Me._vsTab_0.Controls.Add(Me.Label1)
        Me._vsTab_0.Controls.Add(Me.lblOverridePolNbr)
        Me._vsTab_0.Controls.Add(Me.lblDeductible)
        Me._vsTab_0.Controls.Add(Me.lblOverridePatCopay)
        Me._vsTab_0.Controls.Add(Me.lblCopayType)
        Me._vsTab_0.Controls.Add(Me.lblEncounterCopayAmt)
        Me._vsTab_0.Controls.Add(Me.lblEmployer)
        Me._vsTab_0.Controls.Add(Me._lblLabel_3)
        Me._vsTab_0.Controls.Add(Me._lblLabel_13)
        Me._vsTab_0.Controls.Add(Me._lblLabel_5)
        Me._vsTab_0.Controls.Add(Me._lblLabel_11)
        Me._vsTab_0.Controls.Add(Me._lblLabel_10)
        Me._vsTab_0.Controls.Add(Me._lblLabel_4)
        Me._vsTab_0.Controls.Add(Me._lblLabel_1)
        Me._vsTab_0.Controls.Add(Me._lblLabel_2)
        Me._vsTab_0.Controls.Add(Me._lblLabel_20)
        Me._vsTab_0.Controls.Add(Me._lblLabel_12)
        Me._vsTab_0.Controls.Add(Me._lblLabel_33)
        Me._vsTab_0.Controls.Add(Me.txtContact_First)
        Me._vsTab_0.Controls.Add(Me.fraPracticeLevel)
        Me._vsTab_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vsTab_0.Location = New System.Drawing.Point(0, 0)
        Me._vsTab_0.Name = "_vsTab_0"
        Me._vsTab_0.Size = New System.Drawing.Size(645, 439)
        Me._vsTab_0.TabIndex = 26
        Me._vsTab_0.Text = "&Detail"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtAddress1)
        Me.GroupBox1.Controls.Add(Me.txtAddress2)
        Me.GroupBox1.Controls.Add(Me.txtCity)
        Me.GroupBox1.Controls.Add(Me.cboCountry)
        Me.GroupBox1.Controls.Add(Me.cboCounty)
        Me.GroupBox1.Controls.Add(Me.cboState)
        Me.GroupBox1.Controls.Add(Me.txtZip)
        Me.GroupBox1.Controls.Add(Me._lblLabel_29)
        Me.GroupBox1.Controls.Add(Me._lblLabel_28)
        Me.GroupBox1.Controls.Add(Me._lblLabel_9)
        Me.GroupBox1.Controls.Add(Me._lblLabel_8)
        Me.GroupBox1.Controls.Add(Me._lblLabel_7)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 142)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(313, 104)
        Me.GroupBox1.TabIndex = 152
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Main Address"
        '
        'txtAddress1
        '
        Me.txtAddress1.AcceptsReturn = True
        Me.txtAddress1.AllowCharacterTableCharacters = False
        Me.txtAddress1.AllowSpaces = False
        Me.txtAddress1.AnyCharacter = False
        Me.txtAddress1.CapitalizeFirsCharacterofWords = True
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
