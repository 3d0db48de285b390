' Designer-generated part of a form derived from NGEPMBaseForm, declaring its tooltip, one tab
' page and one text box, together with the private constants and form-level fields (strings,
' flags, counters and arrays) that make up the class's state.
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EpmWinMisc
Imports GalraNo.Epm.Components.EpmUtils
Imports GalraNo.Epm.Components.SystemLookups
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc.Contracts
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmUserPrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents _vseUserPrefs_10 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Friend WithEvents txtRptMainTitle As System.Windows.Forms.TextBox

	''' <summary>
	''' Eleven consecutive values from 0 through 10, so each can act as a zero-based index.
	''' </summary>
	Const mmAcctLimit As Short = 0
	Const mmApptLimit As Short = 1
	Const mmClmLimit As Short = 2
	Const mmEligLimit As Short = 3
	Const mmPayerLimit As Short = 4
	Const mmPeopLimit As Short = 5
	Const mmEncounterLimit As Short = 6
	Const mmLettersLimit As Short = 7
	Const mmWorklogLimit As Short = 8
	Const mmWaitlistLimit As Short = 9
	Const mmBatchesLimit As Short = 10

	''' <summary>
	''' The values run from 1 through 9 with 5 left unused.
	''' </summary>
	Const mmGetData As Short = 1
	Const mmUpdateData As Short = 2
	Const mmInsertData As Short = 3
	Const mmLoadDefaults As Short = 4
	Const mmSaveAdvisorTableDisplay As Short = 6
	Const mmLoadICS As Short = 7
	Const mmDeleteCustomChart As Short = 8
	Const mmSaveCustomCharts As Short = 9
	''' <summary>
	''' These two reuse the values 1 and 2 of the constants above but form a separate set.
	''' </summary>
	Const ngWLColumnDesc As Short = 1
	Const ngWLDisplayInd As Short = 2

	Const mmMessageGroupNum As Short = 8
	Const mmDefaultUserPrefID As Short = - 97

	Dim msSaveTSUser As String
	Dim msSaveTSUserAccess As String
	Dim mlNumRows As Integer
	Dim miNumCols As Short

	''' <summary>
	''' Fields declared with Dim at class level are private and start as False, Nothing or zero.
	''' </summary>
	Dim mbNewRecord As Boolean
	Dim mbDirty As Boolean
	Dim mbToolbarPrefs As Boolean
	Dim mbDefaultUserPrefMode As Boolean
	Dim msKeyID As String

	''' <summary>
	''' Arrays declared without bounds stay Nothing until they are dimensioned with ReDim.
	''' </summary>
	Dim masAutoFlowLocations(,) As String
	Dim masAutoFlowSequences(,) As String
	Dim mabTabLoaded() As Boolean
	Dim mabTabDirty() As Boolean

	''' <summary>
	''' These tab indices are not contiguous: 1, 3, 5 and 6 have no constant.
	''' </summary>
	Const mmTabGeneral As Short = 0
	Const mmTabPrinting As Short = 2
	Const mmTabAdvisor As Short = 4
	Const mmTabICS As Short = 7
	Const mmTabAutoFlow As Short = 8
	Const mmTabPayProcess As Short = 9
	Const mmTabAnesPrinting As Short = 10
	Dim msSelectedUser As String
	Dim msSelectedGroup As String
	Dim mbForceUnload As Boolean
	Dim mbCustomChartsDirty As Boolean
	Dim mbAdvisorDirty As Boolean
End Class
