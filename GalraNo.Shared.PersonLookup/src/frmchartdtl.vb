' Declares the controls and per-instance state of a form derived from NGEPMBaseForm: list boxes,
' text and masked boxes, buttons, check boxes, a combo box, a picture box and two timers, each
' declared WithEvents so Handles clauses can bind to them. It also declares private fields for
' IDs, search objects, flags and arrays, and overrides Dispose to release the designer's component
' container before the base form's own cleanup.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Base.Misc.Manage
Imports GalraNo.Epm.Components.Tasks.Action

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmChartDtl
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Public WithEvents lstSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents lstSearchUDS As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents _txtUD_5 As System.Windows.Forms.TextBox
	Public WithEvents _txtUD_6 As System.Windows.Forms.TextBox
	Public WithEvents _txtUD_8 As System.Windows.Forms.TextBox
	Public WithEvents _txtUD_7 As System.Windows.Forms.TextBox
	Public WithEvents txtCoManage As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents cmdLookup As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtMarketData As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtUD_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtUD_4 As System.Windows.Forms.TextBox
	Public WithEvents _txtUD_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtUD_1 As System.Windows.Forms.TextBox
	Public WithEvents cmdReferring As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtReferring As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtMarketDetails As System.Windows.Forms.TextBox
	Public WithEvents tmrSearchUDS As System.Windows.Forms.Timer
	Public WithEvents chkExemptOutsource As System.Windows.Forms.CheckBox
	Public WithEvents picConvert As System.Windows.Forms.PictureBox
	Public WithEvents txtNoticeNotes As System.Windows.Forms.TextBox
	Public WithEvents cboRendering As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents tmrSearch As System.Windows.Forms.Timer
	Public WithEvents chkCoManage As System.Windows.Forms.CheckBox
	Public WithEvents chkPrintStmt As System.Windows.Forms.CheckBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	''' <summary>
	''' Unlike the other controls, this button is Friend, so it is reachable only from within its
	''' own assembly.
	''' </summary>
	Friend WithEvents cmdCoManage As GalraNo.Epm.Components.UI.MITAREXFpBtn

	''' <summary>
	''' Class-level Dim fields are Private in VB, so this state is reachable only from inside
	''' frmChartDtl's partial class parts.
	''' </summary>
	Dim msPersonID As String
	Dim miStatus As Short
	Dim msApptID As String
	''' <summary>
	''' Byte fields hold 0 to 255 and start at 0 until assigned.
	''' </summary>
	Dim mySearchMode As Byte
	Dim msCoPhysID As String
	Dim myPlanType As Byte
	Dim msPlanID As String
	Dim msPlanSourceID As String
	Dim mcSearch As MITAREXSearch
	Dim mcSearch2 As MITAREXSearch
	Dim mcReferringSearch As MITAREXSearch


	Dim msReferringID As String


	Dim mbPrintStmtInd As Boolean
	Dim mbSQLOnly As Boolean
	''' <summary>
	''' Declared without bounds, this array is Nothing until ReDim'd, so any code reading it first
	''' must test for Nothing.
	''' </summary>
	Dim mobjSQL() As MITAREXTransTSType
	Dim mbChartCreate As Boolean

	''' <summary>
	''' Also unsized here, so it stays Nothing until it is ReDim'd.
	''' </summary>
	Dim masChartUDOriginalValues() As String
	Dim mbOrigPHIValuesSaved As Boolean



	Dim mbDirty As Boolean 'Modified boolean to determine if a change has occurred
	Dim mbLoading As Boolean 'Loading boolean to determine Reset()
	Dim mbAutoFlow As Boolean 'Passed automatic flow variable


	Dim miNextFlow As Short
	Dim msButtonType As String

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call; the Nothing check covers a container
		' that was never created.
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' Runs in both the disposing and non-disposing paths, after components, so the base form
		' always releases its own resources.
		MyBase.Dispose(Disposing)
	End Sub
End Class
