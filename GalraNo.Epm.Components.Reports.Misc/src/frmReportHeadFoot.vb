' Declares the fields and controls of a Windows Forms dialog, derived from NGEPMBaseForm, that
' holds report header, footer and addendum settings. It keeps one header object, one footer object
' and an array of addendum objects, along with Boolean flags for changes and options. Groups of
' named Short constants give fixed indices, each group counting up from zero. The controls are
' footer check boxes, sets of left, center and right alignment buttons, addendum line selectors
' with a text box, and OK and Cancel buttons.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Base.CoreEnumerations

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmReportHeadFoot
	Inherits NGEPMBaseForm
	'---------------------------------------------------------------------------------------
	' Module      : frmReportHeadFoot
	' Description : form for printing header & footer on HTML & Print
	'---------------------------------------------------------------------------------------

    Private mcReportFunctions As MITAREXReportFunctions
    ''' <summary>
    ''' The two line states are the values 0 and 1, so code can compare against names instead of
    ''' bare numbers.
    ''' </summary>
    Const mmEnableLine As Short = 0
    Const mmDisableLine As Short = 1
    ''' <summary>
    ''' The combo indices 0, 1 and 2 are separate values from the line states above, even where the
    ''' numbers are the same.
    ''' </summary>
    Const mmDateCombo As Short = 0
    Const mmPageCombo As Short = 1
    Const mmDateTimeCombo As Short = 2
    Const mmDefaultDate As String = "01/31/96"
    Const mmDefaultTime As String = "01:00 PM"

    ''' <summary>
    ''' The eight header item indices run from 0 to 7 with no gaps, so they can serve as positions
    ''' in a zero-based list of eight entries.
    ''' </summary>
    Const mmMainName As Short = 0
    Const mmReportName As Short = 1
    Const mmSubTitle As Short = 2
    Const mmDatePrep As Short = 3
    Const mmPageNum As Short = 4
    Const mmPractTitle As Short = 5
    Const mmPractLogo As Short = 6
    Const mmPrintOpt As Short = 7

    ''' <summary>
    ''' The five footer item indices run from 0 to 4. They are a separate numbering from the header
    ''' indices, so mmFootDate and mmReportName are both 1.
    ''' </summary>
    Const mmFootFree As Short = 0
    Const mmFootDate As Short = 1
    Const mmFootPage As Short = 2
    Const mmFootOpt As Short = 3
    Const mmFootDateTime As Short = 4

    ''' <summary>
    ''' These flags start out False, as all VB Boolean fields do, until code on the form sets them.
    ''' </summary>
    Dim mbDirty As Boolean
    Dim mbDirtyAddend As Boolean
    Dim mbLoading As Boolean
    Dim mcHeader As MITAREXReportHeader
    Dim mcFooter As MITAREXReportFooter
    ''' <summary>
    ''' The array is declared without bounds, so it stays Nothing until it is given a size or
    ''' assigned. Reading its length before then would fail.
    ''' </summary>
    Dim macAddendum() As MITAREXRptAddendum

    ''' <summary>
    ''' These three flags are kept apart from mbDirty, so a change to each header title part can be
    ''' tracked on its own.
    ''' </summary>
    Dim mbMainHdrDirty As Boolean
    Dim mbRptTitleDirty As Boolean
    Dim mbSubTitleDirty As Boolean

	Dim mbForceUnload As Boolean

    Dim mbPrintRptDefinitions As Boolean
    Dim mbAlwaysPrintHdr As Boolean
    Dim mbAlwaysPrintFoot As Boolean
    Dim mbCancelled As Boolean

#Region "Windows Form Designer generated code "
	''' <summary>
	''' This is the standard Windows Forms dispose pattern. The components container is released
	''' only when Disposing is True, then the base form always cleans up its own resources.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			' components stays Nothing when the designer added no components that need it, so this
			' check stops a null reference error.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Declaring controls WithEvents lets handler methods bind to their events through Handles
	''' clauses.
	''' </summary>
	Public WithEvents chkMisc As System.Windows.Forms.CheckBox
	Public WithEvents fraMisc As System.Windows.Forms.GroupBox
	Public WithEvents txtAddendum As System.Windows.Forms.TextBox
	''' <summary>
	''' The five addendum line buttons share one text box and one left, center and right alignment
	''' set.
	''' </summary>
	Public WithEvents optAddendumLine5 As System.Windows.Forms.RadioButton
	Public WithEvents optAddendumLine4 As System.Windows.Forms.RadioButton
	Public WithEvents optAddendumLine3 As System.Windows.Forms.RadioButton
	Public WithEvents optAddendumLine2 As System.Windows.Forms.RadioButton
	Public WithEvents optAddendumLine1 As System.Windows.Forms.RadioButton
	Public WithEvents optAlignAddendumLeft As System.Windows.Forms.RadioButton
	Public WithEvents optAlignAddendumCenter As System.Windows.Forms.RadioButton
	Public WithEvents optAlignAddendumRight As System.Windows.Forms.RadioButton
	'UPGRADE_NOTE: Assignment to _pnlFooterOptions_3.BorderStyle has been removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents _pnlFooterOptions_3 As System.Windows.Forms.Panel
	Public WithEvents fraAddendum As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	''' <summary>
	''' The footer check boxes are numbered 0 to 3 by their suffix.
	''' </summary>
	Public WithEvents _chkFooter_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkFooter_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkFooter_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkFooter_0 As System.Windows.Forms.CheckBox
	''' <summary>
	''' Each suffix from 0 to 2 marks one left, center and right alignment set. Only radio buttons
	''' in the same container clear each other when checked.
	''' </summary>
	Public WithEvents _optFooterLeft_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optFooterCenter_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optFooterRight_0 As System.Windows.Forms.RadioButton
	'UPGRADE_NOTE: Assignment to _pnlFooterOptions_0.BorderStyle has been removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents _pnlFooterOptions_0 As System.Windows.Forms.Panel
	Public WithEvents _optFooterRight_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optFooterCenter_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optFooterLeft_1 As System.Windows.Forms.RadioButton
	'UPGRADE_NOTE: Assignment to _pnlFooterOptions_1.BorderStyle has been removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents _pnlFooterOptions_1 As System.Windows.Forms.Panel
	Public WithEvents _optFooterRight_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optFooterCenter_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optFooterLeft_2 As System.Windows.Forms.RadioButton
	'UPGRADE_NOTE: Assignment to _pnlFooterOptions_2.BorderStyle has been removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
	Public WithEvents _pnlFooterOptions_2 As System.Windows.Forms.Panel
#End Region
End Class
