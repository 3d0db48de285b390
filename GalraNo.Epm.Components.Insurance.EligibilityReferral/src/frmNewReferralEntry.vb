' Declares the referral entry form's controls, its constructor and Dispose override, and the
' form-level state and constants used to build eligibility and referral requests. Controls and
' plain fields live on the same instance, so event handlers that read the list boxes, combos and
' date picker also read and write the string, flag and array fields declared below. With Option
' Strict Off, assignments among these String, Short and Boolean fields convert implicitly at run
' time instead of being rejected at compile time.
#Region "Imports"
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Base.modGeneral
Imports System.Threading
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Base

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmNewReferralEntry
    Inherits NGEPMBaseForm

#Region "Windows Form Designer generated code "
	''' <summary>
	''' InitializeComponent has to run right after MyBase.New so that every WithEvents control field
	''' is assigned before any handler touches it; until then those fields are Nothing.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is False when the call comes from the finalizer, and in that case managed
		' objects such as the components container must not be touched, though MyBase.Dispose
		' below still runs either way.
		If Disposing Then
			' components can stay Nothing when the form holds no container-owned components, so
			' the guard prevents a NullReferenceException during disposal.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents lstReqDiags As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstCPT4 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
	''' <summary>
	''' The two date-range options are told apart only by their numeric suffix, so code that reads
	''' them must check each one by name.
	''' </summary>
	Public WithEvents _optDateRange_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optDateRange_0 As System.Windows.Forms.RadioButton
    Public WithEvents cboTypeOfService As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents dcbDateOfService As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cboPOSOverride As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboEntityType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtRefIDCode As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboRefCodeQualifier As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboCodeQualifier As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents pbProgress As System.Windows.Forms.ProgressBar
	Public WithEvents tmrSearch As System.Windows.Forms.Timer
	Public WithEvents txtNotes As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdReferringTo As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Friend WithEvents chkDeactivateInsurance As System.Windows.Forms.CheckBox
	Friend WithEvents grpBenefitOptions As System.Windows.Forms.GroupBox
	Friend WithEvents _optBenefitCPT4 As System.Windows.Forms.RadioButton
	Friend WithEvents _optBenefitService As System.Windows.Forms.RadioButton
#End Region

    Private mcReferringToSearch As GalraNo.Epm.Components.Search.Search.MITAREXSearch

#Region "*************************Constants*******************************"

    ''' <summary>
    ''' A Const declared without an access modifier inside a class is Private, so this message is
    ''' visible only to this form.
    ''' </summary>
    Const mmErrorContactMsg As String = "Please contact technical support."

#End Region

#Region "*************************Member Variables************************"
    Private msCertIssueDate As String
    Private msCertExpireDate As String
    Private msActionCode As String
    Private msCertificationNbr As String
    Private msQuantityQualifier As String
    Private msNbrVisits As String
    Private msProcedureCodes As String
    Private msFailed As String
    Private msNoteID As String
    Private msFolder As String
    Private msDiagnosisDate As String
    Private msTypeInquiry As String
    Private mbDemoMode As Boolean
    Private mbShowForm As Boolean
    Private msDatabaseID As String
    Private msReferenceID As String
    Private msImageId As String
    Private msTransactionID As String
    Private msSubscriberPersonID As String
    Private moXMLDoc As Xml.XmlDocument
    ''' <summary>
    ''' These are separate instances from the lstReqDiags and lstCPT4 controls above, built when the
    ''' form is constructed; code has to choose deliberately between the visible control and this
    ''' field.
    ''' </summary>
    Private mclsReqDiags As New ListBox.MITAREXListBox
    Private mclsCPT4 As New ListBox.MITAREXListBox
    ''' <summary>
    ''' mclsEligRef and mcRTCTransaction start as Nothing, unlike mcRules, which is created with the
    ''' form, so they must be assigned before use.
    ''' </summary>
    Private mclsEligRef As MITAREXEligRef
    Private mcRules As New MITAREXRules
    Private mcRTCTransaction As RT.Client.Transaction
    Private msPersonID As String
    Private msPatienName As String
    Private msLocationID As String
    Private meNewReferralMode As EligRefSearchType
    Private msNewReferralMode As String
    Private msPayer As String
    Private msPayerID As String
    Private msNetworkPayerID As String
    Private msRelationPersonID As String
    Private msPriorTransID As String
    Private msLocalDirectory As String
    Private msTempDirectory As String
    Private msFormType As String
    Private mfRulesWizard As frmRulesWizard
    Private mbWizardComplete As Boolean
    Private mbSendDependentInfo As Boolean
    ''' <summary>
    ''' Booleans default to False, so every one of these skip flags starts off letting its rule be
    ''' checked until something sets it to True.
    ''' </summary>
    Private mbSkip2100B_PER_All As Boolean 'Seek rules for 2100B
    Private mbSkip2100C_NM108 As Boolean ' Seek Rules for 2100C NM108
    Private mbSkip2100C_NM109 As Boolean ' Seek rules for 2100C NM109
    Private mbSkip2100C_REF01 As Boolean ' Seek Rules for 2100C REF01
    Private mbSkip2100C_REF02 As Boolean ' Seek Rules for 2100C REF02
    Private mbSkip2100C_REF_All As Boolean 'Seek rules for 2100C REF Segments
    Private mbSkip2100C_INS_All As Boolean 'Seek rules for 2100C INS Segments
    Private mbSkip2000D_All As Boolean 'Seek rules for 2000D
    Private mbSkip2100D_NM108 As Boolean ' Seek Rules for 2100D NM108
    Private mbSkip2100D_NM109 As Boolean ' Seek rules for 2100D NM109
    Private mbSkip2100D_REF01 As Boolean ' Seek Rules for 2100D REF01
    Private mbSkip2100D_REF02 As Boolean ' Seek Rules for 2100D REF02
    Private mbSkip2100D_REF_All As Boolean 'Seek rules for 2100D REF Segments
    Private mbSkip2100D_INS_All As Boolean 'Seek rules for 2100D INS Segments
    Private mbSkip2100C_NM103 As Boolean
    Private mbSkip2100C_NM104 As Boolean
    Private mbSkip2100C_NM105 As Boolean
    Private mbSkip2100C_DMG02 As Boolean
    Private mbDisableMIDOptions As Boolean
    Private mbDisableDOBOptions As Boolean
    Private mbDisableLastNameOptions As Boolean
    Private msPayerName As String
    Private mbBatchMode As Boolean
    Private msTransactionType As String
    ''' <summary>
    ''' Short holds values from -32768 to 32767, and VB raises an OverflowException rather than
    ''' wrapping if this counter passes that range.
    ''' </summary>
    Private miCount As Short
    Private msAppointmentID As String
    Private mbAutoFlow As Boolean
    ''' <summary>
    ''' Only this string starts as String.Empty; the others start as Nothing, which VB's = operator
    ''' treats as equal to "", but calling a member such as Length on them would throw.
    ''' </summary>
    Private msButtonType As String = String.Empty
    Private miNextFlow As Short
    Private msEncounterID As String
    Private mbCreateReferral As Boolean
    Private msAuthCode As String
    Private msVersion As String
    Private mbIs5010Transaction As Boolean
    Private mbMultiLocation As Boolean
    Private msCurrentRenderingID As String
    Private msCurrentSpecialtyID As String
    Private msRSProviderId As String
    Private msRSBeneCvgCd As String
    Private msRSPhysRcvngRefNm As String
    Private msRSLocationSrvcCd As String
    Private msRSPhysRcvngReferralIdNbr As String
    Private msRSPhysRcvngReferralId As String
    Private msRSProviderNbr As String
    Private msEventQualifier As String
    Private msRSOverrideProvNm As String
    ''' <summary>
    ''' VB array bounds are upper indexes, so (3) gives four slots, 0 to 3, and (10) below gives
    ''' eleven slots, 0 to 10.
    ''' </summary>
    Private msRSDiagnosisCd(3) As String
    Private msRSDiagnosisDesc(3) As String
    Private msRSDiagnosisDate(3) As String
    Private msRSProcedureCd(10) As String
    Private msRSProcedureDesc(10) As String
    Private msPayerType As String
    ''' <summary>
    ''' mcolBatchInfo starts as Nothing and must be created before use; a VB Collection indexes from
    ''' 1, not 0.
    ''' </summary>
    Private mcolBatchInfo As Collection


    Private msRAccidentDate As String
    Private msRFacilityCodeQualifier As String
    Private msRFacilityCode As String
    Private msRCertTypeCode As String

    Private msRRelatedCausesCode As String
    Private msRReleaseOfInfoCode As String
    Private msRQuantityQualifierCode As String
    Private msRQuantity As String

    Private msDemoRules As String
    ''' <summary>
    ''' The three demo rule strings are identical apart from their root element name. Each loop tag
    ''' ends in -R or -O, with HL23 being the only -O one, each element holds R, and some elements
    ''' carry a VALUE child that fixes the expected value.
    ''' </summary>
    Private Const ngDemoEligibilityRulesXML As String = "<ELIGIBILITY><HL20-R><NM102>R</NM102><NM108>R</NM108><NM109>R</NM109></HL20-R><HL21-R><NM101>R<VALUE>1P</VALUE></NM101><NM102>R<VALUE>2</VALUE></NM102><NM108>R<VALUE>SV</VALUE></NM108><NM109>R</NM109></HL21-R><HL22-R><NM103>R</NM103><NM104>R</NM104><NM109>R</NM109><DTP03>R</DTP03><EQ01>R</EQ01><EQ01>R</EQ01></HL22-R><HL23-O><NM103>R</NM103><NM104>R</NM104><DMG02>R</DMG02><INS02>R</INS02></HL23-O></ELIGIBILITY>"
    Private Const ngDemoNewReferralRulesXML As String = "<NEW_REFERRAL><HL20-R><NM102>R</NM102><NM108>R</NM108><NM109>R</NM109></HL20-R><HL21-R><NM101>R<VALUE>1P</VALUE></NM101><NM102>R<VALUE>2</VALUE></NM102><NM108>R<VALUE>SV</VALUE></NM108><NM109>R</NM109></HL21-R><HL22-R><NM103>R</NM103><NM104>R</NM104><NM109>R</NM109><DTP03>R</DTP03><EQ01>R</EQ01><EQ01>R</EQ01></HL22-R><HL23-O><NM103>R</NM103><NM104>R</NM104><DMG02>R</DMG02><INS02>R</INS02></HL23-O></NEW_REFERRAL>"
    Private Const ngDemoViewReferralRulesXML As String = "<VIEW_REFERRAL><HL20-R><NM102>R</NM102><NM108>R</NM108><NM109>R</NM109></HL20-R><HL21-R><NM101>R<VALUE>1P</VALUE></NM101><NM102>R<VALUE>2</VALUE></NM102><NM108>R<VALUE>SV</VALUE></NM108><NM109>R</NM109></HL21-R><HL22-R><NM103>R</NM103><NM104>R</NM104><NM109>R</NM109><DTP03>R</DTP03><EQ01>R</EQ01><EQ01>R</EQ01></HL22-R><HL23-O><NM103>R</NM103><NM104>R</NM104><DMG02>R</DMG02><INS02>R</INS02></HL23-O></VIEW_REFERRAL>"
    Private Const ngEntityTypePerson As String = "1"
    Private Const ngEntityTypeNonPerson As String = "2"
    Private Const ngOtherAdult As String = "34"
    Private Const ngMutuallyDefined As String = "ZZ"

    'Date format: D8=YYYYMMDD
    Private Const ngSingleDateFormat As String = "D8"
    ''' <summary>
    ''' RD8 is the X12 range format, two D8 dates joined by a hyphen, used where a date range
    ''' applies instead of a single date.
    ''' </summary>
    Private Const ngRangeDateFormat As String = "RD8"
    Private Const ngProvID_Qualifier As String = "PXC"

    'Date Qualifier: 291=Plan
    Private Const ngPlanDate As String = "291"
    'Date Qualifier: 472=Service
    Private Const ngServiceDate As String = "472"

    ''' <summary>
    ''' The version identifiers are kept as strings, so comparisons against them are text
    ''' comparisons.
    ''' </summary>
    Private Const ng5010 As String = "5010"
    Private Const ng4010 As String = "4010"
    Private Const ngNPI As String = "XX" ' NPI ID
    Private Const ngProvider As String = "1P" ' Provider ID
    ''' <summary>
    ''' This field is mutable despite sitting just after the constants, so its value can change at
    ''' run time.
    ''' </summary>
    Private msTagVarToFind As String
#End Region

End Class
