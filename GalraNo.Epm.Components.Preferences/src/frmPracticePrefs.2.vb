' Declares the controls of the practice preferences form as public WithEvents fields in one part
' of a partial class. These include check boxes, labels, line controls, group boxes, tab pages,
' combo boxes, a masked text box and a list box. Declaring them WithEvents lets handlers with
' Handles clauses in any part of the class bind to them. These lines only fix each control's name
' and type, and every field stays Nothing until it is assigned.
Imports GalraNo.Shared.MedNecAPI
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Base

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new instance moves every Handles-clause
    ''' subscription to that instance, and assigning Nothing detaches them.
    ''' </summary>
    Public WithEvents _Line1_22 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _lblAlerts_2 As System.Windows.Forms.Label
    Public WithEvents _Line1_21 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _Line1_20 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _fraAlerts_1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The alert check boxes are separate fields rather than an array. Their suffixes skip values
    ''' (10 to 18 and 20 to 22 are absent) and are declared out of order, so code must name each box
    ''' rather than loop over a range of numbers.
    ''' </summary>
    Public WithEvents _chkAlerts_25 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_24 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_23 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_19 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_9 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_8 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAlerts_2 As System.Windows.Forms.CheckBox
    Public WithEvents _Line1_13 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _Line1_12 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _lblAlerts_1 As System.Windows.Forms.Label
    Public WithEvents _Line1_9 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _Line1_8 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _lblAlerts_0 As System.Windows.Forms.Label
    Public WithEvents _fraAlerts_0 As System.Windows.Forms.GroupBox
    Public WithEvents _vsePracPref_12 As GalraNo.Epm.Components.UI.MITAREXTabPage
    ''' <summary>
    ''' Types are written fully qualified, so these declarations do not depend on the Imports at the
    ''' top.
    ''' </summary>
    Public WithEvents lstPrinting As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _vsePracPref_19 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _txtClaims_0 As System.Windows.Forms.TextBox
    Public WithEvents chkSpecialtyBillingEMR As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Specialty billing suffixes run 1 to 7 and then 10, and chkSpecialtyBillingEMR carries no
    ''' suffix at all.
    ''' </summary>
    Public WithEvents _chkSpecialtyBilling_10 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSpecialtyBilling_6 As System.Windows.Forms.CheckBox
    Public WithEvents _fraGeneral_4 As System.Windows.Forms.GroupBox
    Public WithEvents txtBillFrequency As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboFacilityType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboBillClassification As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboSourceAdmission As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblLabel_6 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_4 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_5 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_11 As System.Windows.Forms.Label
    Public WithEvents _fraGeneral_5 As System.Windows.Forms.GroupBox
    Public WithEvents _lblLabel_90 As System.Windows.Forms.Label
    Public WithEvents _vsePracPref_20 As GalraNo.Epm.Components.UI.MITAREXTabPage
    ''' <summary>
    ''' These two fields are public like the rest, so code outside the form can read them or replace
    ''' them.
    ''' </summary>
    Public WithEvents cboHardDeletePath As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboArchivePath As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region
End Class
