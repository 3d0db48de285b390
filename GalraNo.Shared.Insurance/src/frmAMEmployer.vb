' Designer-side half of the employer maintenance form: it declares the public WithEvents controls
' and the private state fields that the form's code shares. It also releases the designer
' component container on disposal. The state fields include business objects,
' dirty/loading/duplicate flags, two address records, row and column counts, and two edit-mode
' values.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAMEmployer
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' The components container is released only when Disposing is True, meaning an explicit
	''' Dispose call rather than finalization, so managed objects are not touched from the finalizer
	''' thread.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			' components stays Nothing when the designer created no non-visual components, so the
			' check avoids a null reference.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base call runs on both paths so the base form always releases its own resources.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' WithEvents lets handlers declared with Handles bind to these controls; assigning a new
	''' control to a field moves those handlers to it.
	''' </summary>
	Public WithEvents chkHide As System.Windows.Forms.CheckBox
	Public WithEvents picConvert As System.Windows.Forms.PictureBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdChange As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdAccount As System.Windows.Forms.Button
	Public WithEvents cmdIns As System.Windows.Forms.Button
	Public WithEvents lstExternal As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents vseExternal As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents txtAddress1 As System.Windows.Forms.TextBox
	Public WithEvents txtAddress2 As System.Windows.Forms.TextBox
	Public WithEvents txtCity As System.Windows.Forms.TextBox
	Public WithEvents txtExternalID As System.Windows.Forms.TextBox
	Public WithEvents txtContactFirst As System.Windows.Forms.TextBox
	Public WithEvents txtEmailAddress As System.Windows.Forms.TextBox
	Public WithEvents txtContactMiddle As System.Windows.Forms.TextBox
	Public WithEvents txtContactLast As System.Windows.Forms.TextBox
	Public WithEvents txtTypeOfBusiness As System.Windows.Forms.TextBox
	Public WithEvents txtNote As System.Windows.Forms.TextBox
	Public WithEvents txtSecContactLast As System.Windows.Forms.TextBox
	Public WithEvents txtSecContactMiddle As System.Windows.Forms.TextBox
	Public WithEvents txtSecContactFirst As System.Windows.Forms.TextBox
	Public WithEvents optBillingAddress As System.Windows.Forms.RadioButton
	Public WithEvents txtContactExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx

	'Business classes
    Private mcTransMisc As GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc
	Private mcInsuranceMaint As ZENREROInsurance
	
	'Constants focused on display
	Private Const ngNormHeight As Short = 7845 'Changing height based off of font size
    Private mlListhWnd As Integer

	''' <summary>
	''' Boolean fields start False until code sets them.
	''' </summary>
	Private mbHideDirtyFlag As Boolean
	Private mbDupFlag As Boolean
    Private mbLoading As Boolean
	
	Private mtBillAddress As AddressTYPE
	Private mtSecAddress As AddressTYPE
	
	Private mbDirty As Boolean
	''' <summary>
	''' Declared without bounds, so the array is Nothing until sized with ReDim; reading it before
	''' then fails.
	''' </summary>
	Private macTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
	Private miNumCols As Short
	Private mlNumRows As Integer
    Private mcZip As GalraNo.Epm.Components.ZipCode.MITAREXZipCode
	Private mbSecure As Boolean
	Private meMode As EmployerModificationMode
	Private meMode2 As EmployerModificationMode

	Private miStatus As Short
	
End Class
