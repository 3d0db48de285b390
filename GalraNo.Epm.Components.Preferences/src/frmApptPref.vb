Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.MemClean
Imports System.Collections.Generic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmApptPref
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Windows Form Designer generated code "
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            ' Runs outside the Disposing check, so it runs on every call, including
            ' Dispose(False). Only the component container is limited to the Disposing path.
            Statics.Clean(GetType(MITAREXPreferences), Me)
            If Disposing Then
                ' components stays Nothing when no container was created, so calling Dispose on it
                ' without this check would throw.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            ' In Finally so the base form is always disposed, even if the statics clean-up or the
            ' component disposal throws.
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents chkSuspApptSearchfromWaitlist As System.Windows.Forms.CheckBox
    Public WithEvents spnNearestFacility As UI.MITAREXSpinner
    Public WithEvents chkDistance As System.Windows.Forms.CheckBox
    Public WithEvents chkResourceClass As System.Windows.Forms.CheckBox
    Public WithEvents _chkSearchDayOfWeek_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSearchDayOfWeek_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSearchDayOfWeek_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSearchDayOfWeek_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSearchDayOfWeek_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSearchDayOfWeek_2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkRefreshApptLookup As System.Windows.Forms.CheckBox
#End Region

    'Constants used for ApptStatus list
    Private Const mmStatusNone As Short = 1
    Private Const mmStatusCancel As Short = 2
    Private Const mmStatusNoShow As Short = 3
    Private Const mmStatusKept As Short = 4
    Private Const mmStatusPending As Short = 5
    Private Const mmStatusExpected As Short = 6

    'Constants used for MicroMC.SQL
    Private Const mmSQLGetPrefs As Short = 1
    Private Const mmSQLUpdate As Short = 2
    Private Const mmSQLInsert As Short = 3
    ''' <summary>
    ''' One-letter codes that tell a resource item from a class item. Code comparing item types must
    ''' use exactly these strings.
    ''' </summary>
    Private Const mmResourceItem As String = "R"
    Private Const mmClassItem As String = "C"

    ''' <summary>
    ''' Equals the highest day-of-week checkbox index (_chkSearchDayOfWeek_7). The declared boxes
    ''' run from 0 through 7, eight in all.
    ''' </summary>
    Private Const mmNoPrefDay As Short = 7

    Private miNumCols As Short
    Private mlNumRows As Integer
    Private masSQLData(,) As String
    Private mbDirty As Boolean 'denotes preferences dirty
    Private mbGroupsDirty As Boolean 'denotes preferences resource(multigroups) dirty
    Private mbDailyDirty As Boolean 'denotes preferences daily dirty
    Private mbPrefEventsDirty As Boolean 'denotes preferences PrefEvents dirty
    Private mbPrefEventChainsDirty As Boolean 'denotes preferences PrefEventChains dirty
    Private mbCustomToolTipsDirty As Boolean 'denotes preferences Custom ToolTips dirty
    Private mbNewRecord As Boolean
    Private mbMultiView As Boolean
    Private msDefMultiviewID As String
    Private mbLoading As Boolean 'used to denote when a db retrieval is being made
    Private msCurrMultiGroup As String 'used to denote currently shown multi group
    Private mbSearchAheadResDirty As Boolean 'used to tell if search ahead resources have changed
    Private msKeyID As String 'Hold on to ID of currently selected Preference
    Private mbDefaultUserPrefMode As Boolean 'True if in default user preference mode
    Private msDefApptStatus As String 'this value holds sPrefDefApptStatus in case it is not currently available from the list
    ''' <summary>
    ''' A Byte defaults to 0, which matches neither mmNew (1) nor mmOpen (2), so the mode is unset
    ''' until one of them is assigned.
    ''' </summary>
    Private myMode As Byte 'This variable sets the action mode of the screen for New/Existing user prefs
    Private Const mmNew As Short = 1
    Private Const mmOpen As Short = 2
    Private Const ngDefaultSingleUserGuid As String = "15602041-9227-4DDE-9C77-131DF2489581"
    'All of the below objects are used for their properties only

End Class
