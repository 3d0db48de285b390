' Declares the controls and per-instance state of a partial Windows Forms class built on
' NGEPMBaseForm; its event handlers and logic sit in the class's other partial parts, which read
' and write these fields. Fields prefixed "ms", "mb", "mf" and "me" hold String, Boolean, Single
' and enum values. They keep person, payer, employer, policy, encounter, card-image and two
' address sets, plus dirty and loading flags. The Win32 GetTempPath import gives the class a way
' to ask Windows for its temporary folder.
Imports System.Security.Permissions
Imports System.ComponentModel
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.EventSettings.Enums
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.[Shared].ImGear
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc.Enums
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Insurance

#Region " frmAMIns "

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Fields from here to the region end are designer-managed controls; WithEvents lets handlers
	''' in other partial parts attach with Handles clauses.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents txtNote As System.Windows.Forms.TextBox
	Friend WithEvents lblNote As System.Windows.Forms.Label
	Friend WithEvents txtBCBSPlanCode As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Friend WithEvents lblBCBSPlanCode As System.Windows.Forms.Label
	Friend WithEvents txtTPLcode As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Friend WithEvents txtMediGap As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Friend WithEvents lblMediGapID As System.Windows.Forms.Label
	Friend WithEvents lblMaid As System.Windows.Forms.Label
	Friend WithEvents txtMAID As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Friend WithEvents lblTPLCode As System.Windows.Forms.Label
	Friend WithEvents lblMSP As System.Windows.Forms.Label
	''' <summary>
	''' The two ImageGear page views show image pages on the form, one per view.
	''' </summary>
	Friend WithEvents pvInsCard2 As ImageGear.Windows.Forms.ImGearPageView
	Friend WithEvents pvInsCard1 As ImageGear.Windows.Forms.ImGearPageView
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents _vsTab_8 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Friend WithEvents tabBenefits As GalraNo.Epm.Components.UI.MITAREXTabControl
	Friend WithEvents _vsBenefits_0 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Friend WithEvents _vsBenefits_1 As GalraNo.Epm.Components.UI.MITAREXTabPage
	''' <summary>
	''' The tab page array groups the benefit tab pages so code can reach them as one collection.
	''' </summary>
	Friend WithEvents vsBenefits As GalraNo.Epm.Components.UI.MITAREXTabPageArray
	Friend WithEvents lstEligibilityBenefit As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Friend WithEvents lstFinancialInfo As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Friend WithEvents lblEligibilityBenefit As GalraNo.Epm.Components.UI.MITAREXLabel
	Friend WithEvents lblFinancialInfo As GalraNo.Epm.Components.UI.MITAREXLabel
	Friend WithEvents ctlHelpEligibility As GalraNo.Epm.Components.UI.TALBETRAHelp
	Friend WithEvents ctlHelpFinancial As GalraNo.Epm.Components.UI.TALBETRAHelp
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	''' <summary>
	''' These two radio buttons choose between two address sources; with normal Windows Forms
	''' grouping, checking one unchecks the other.
	''' </summary>
	Friend WithEvents opt_RefAddress As System.Windows.Forms.RadioButton
	Friend WithEvents opt_MainAddress As System.Windows.Forms.RadioButton
#End Region

	''' <summary>
	''' Identity fields are kept as strings, so an ID that was never set is Nothing rather than a
	''' sentinel value.
	''' </summary>
	Dim msPersonID As String
	Private msPatientPersonID As String
	Dim msPayerID As String
	Private msPersonPayerID As String
	Private msPayerName As String
	''' <summary>
	''' meMode holds an InsListMode value; as a field it is shared by every method of the partial
	''' class.
	''' </summary>
	Dim meMode As InsListMode
	Dim msEmpID As String
	Dim msEmpName As String
	Dim msStatus As String
	Dim msCOB As String
	Dim msDeductible As String
	Dim msCoPay As String
	Dim msImage1ID As String
	Dim msImage1 As String
	Dim msImage2ID As String
	Dim msImage2 As String
	Dim msImageDesc As String
	''' <summary>
	''' The card size is held as Single width and height, with a separate Boolean flag for a large
	''' card.
	''' </summary>
	Dim mbCardHuge As Boolean
	Dim mfCardWidth As Single
	Dim mfCardHeight As Single
	Dim mbPatientPolicyNbrExists As Boolean
	Dim mbPractLevelInsContract As Boolean
	Dim mbPayerMstrCopayPercentInd As Boolean
	Dim mbReqPolNbr As Boolean
	Dim mbReqPatPolNbr As Boolean
	Dim mbReqGrpNbr As Boolean
	Dim msPolNbrFormatID As String
	Dim msGrpNbrFormatID As String
	Private mbEncounterInd As Boolean
	Dim msEncounterID As String
	Dim msEncounterCopayAmt As String
	Dim mbEncounterCopayExempt As Boolean
	Private mbFormLoading As Boolean 'Used at load to prevent events from marking dirty
	''' <summary>
	''' Column dirty flags are tracked per list, so one list's column layout can change without
	''' marking the others.
	''' </summary>
	Dim mbColumnPreferencesDirty As Boolean
	Dim mbColumnEligibilityBenefitDirty As Boolean
	Dim mbColumnFinancialInfoDirty As Boolean
	Dim msWebSite As String
	Dim msMstrPayerName As String
	Dim msInsType As String
	Dim msClaimType As String
	Dim msSSN As String
	Dim mbMultiCopay As Boolean
	Dim mbPayerMaintReloaded As Boolean
	Dim mbNameAddrPhoneDirty As Boolean
	Private mbPresaveNewIns As Boolean

	Private mbEncounterOpenIns As Boolean

	''' <summary>
	''' Main address parts are held in separate strings, parallel to the reference-address set
	''' below.
	''' </summary>
	Dim msMainAddress1 As String
	Dim msMainAddress2 As String
	Dim msMainCity As String
	Dim msMainState As String
	Dim msMainZip As String
	Dim msMainCountry As String
	Dim msMainCounty As String

	''' <summary>
	''' The reference-address set uses the same seven parts as the main address, in the same order.
	''' </summary>
	Dim msRefAddrAddress1 As String
	Dim msRefAddrAddress2 As String
	Dim msRefAddrCity As String
	Dim msRefAddrState As String
	Dim msRefAddrZip As String
	Dim msRefAddrCountry As String
	Dim msRefAddrCounty As String
	''' <summary>
	''' Unlike the other flags, msIsPayerHidden is a String rather than a Boolean.
	''' </summary>
	Dim msIsPayerHidden As String

	''' <summary>
	''' mbDirty and mbImageDirty are kept apart, so image changes can be tracked separately from
	''' other edits.
	''' </summary>
	Dim mbDirty As Boolean
	Dim mbImageDirty As Boolean

	Dim mbCalledFromEncounterPayer As Boolean
	Dim meOpenTab As RelationsColumns

	''' <summary>
	''' GetTempPathA is the ANSI entry point; the caller must pass a string already sized to
	''' nBufferLength. The return value is the number of characters copied, the size needed if the
	''' buffer is too small, or zero on failure.
	''' </summary>
	Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
End Class
#End Region
