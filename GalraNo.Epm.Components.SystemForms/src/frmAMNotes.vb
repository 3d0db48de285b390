' Declares the controls and module-level state of a note-editing form built on NGEPMBaseForm.
' Dispose releases the designer component container before handing off to the base form's own
' disposal. Two message constants hold the text for a note that cannot be opened or created. A run
' of Short constants, numbered 1 through 22 without gaps or repeats, gives each open, insert,
' update, create or maximum-length operation for encounter, chart, alert, account, document, page
' and ICS notes its own code. Fields hold whether the note is new or dirty, a return value, the
' note mode, a sealed flag per note kind, and a set of significant-event strings.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Utilities
Imports GalraNo.Core
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Shared.ProviderLookup

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAMNotes
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Managed components are released only when Disposing is True; on the finalizer path only the
    ''' base disposal runs, and it runs last so the form is still intact while its components are
    ''' disposed.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' The container may be Nothing, and the check avoids a NullReferenceException in that
            ' case.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public tipToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Declaring controls WithEvents lets handlers bind with Handles clauses, and assigning a new
    ''' control to one of these fields moves those handlers to it.
    ''' </summary>
    Public WithEvents txtNoteEntry As System.Windows.Forms.TextBox
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents mmdtExpirationDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents lblInfo0 As System.Windows.Forms.Label
    Public WithEvents lblInfo5 As System.Windows.Forms.Label
    Public WithEvents lblInfo4 As System.Windows.Forms.Label
    Public WithEvents lblInfo3 As System.Windows.Forms.Label
    Public WithEvents lblInfo1 As System.Windows.Forms.Label
    Public WithEvents lblInfo2 As System.Windows.Forms.Label
    Public WithEvents fraCreated As System.Windows.Forms.GroupBox
    Public WithEvents lblInfo8 As System.Windows.Forms.Label
    Public WithEvents lblInfo7 As System.Windows.Forms.Label
    Public WithEvents lblInfo9 As System.Windows.Forms.Label
    Public WithEvents lblInfo10 As System.Windows.Forms.Label
    Public WithEvents lblInfo11 As System.Windows.Forms.Label
    Public WithEvents lblInfo6 As System.Windows.Forms.Label
    Public WithEvents fraModified As System.Windows.Forms.GroupBox
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtSubjectBox As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents vsPrinter As GalraNo.Epm.Components.Printer.MITAREXPrintControl
    Public WithEvents cboPractices As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboUserNote As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdPutTextHere0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdPutTextHere1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lblInfo13 As System.Windows.Forms.Label
    Public WithEvents lblInfo16 As System.Windows.Forms.Label
    Public WithEvents lblInfo15 As System.Windows.Forms.Label
    Public WithEvents lblInfo14 As System.Windows.Forms.Label
    Public WithEvents imgChart As System.Windows.Forms.PictureBox
    Public WithEvents lblInfo12 As System.Windows.Forms.Label
    Friend WithEvents NgepmHelpUserNote As GalraNo.Epm.Components.UI.TALBETRAHelp
    Friend WithEvents chkNonPrintableNote As System.Windows.Forms.CheckBox
#End Region

#Region "  Variable Declarations "
    Private meSource As Components.Misc.SourceApplication

    ''' <summary>
    ''' vbCrLf puts the support instruction on its own line beneath the failure sentence.
    ''' </summary>
    Private Const mmMsgInvalidParamsOpen As String = "Cannot display note.  Invalid parameters were received." & vbCrLf & "Please contact technical support."
    Private Const mmMsgInvalidParamsNew As String = "Cannot create new note.  Invalid parameters were received." & vbCrLf & "Please contact technical support."

    ''' <summary>
    ''' Each operation code is unique, so a single Short is enough to pick which action to perform.
    ''' </summary>
    Private Const mmSetMaxLengths As Short = 1
    Private Const mmOpenEncounterNote As Short = 2
    Private Const mmOpenChartNote As Short = 3
    Private Const mmInsertEncounterNote As Short = 4
    Private Const mmInsertChartNote As Short = 5
    Private Const mmUpdateEncounterNote As Short = 6
    Private Const mmUpdateChartNote As Short = 7
    Private Const mmCreateNewNote As Short = 8
    Private Const mmOpenAlert As Short = 9
    Private Const mmInsertAlert As Short = 10
    Private Const mmUpdateAlert As Short = 11
    Private Const mmCreateNewAlert As Short = 12
    Private Const mmSetAlertMaxLengths As Short = 13
    Private Const mmOpenAccountNote As Short = 14
    Private Const mmInsertAccountNote As Short = 15
    Private Const mmUpdateAccountNote As Short = 16
    Private Const mmSetAccountNoteMaxLengths As Short = 17
    Private Const mmCreateNewDocNote As Short = 18
    Private Const mmCreateNewPageNote As Short = 19
    Private Const mmUpdateDocNote As Short = 20
    Private Const mmUpdatePageNote As Short = 21
    Private Const mmOpenICSNote As Short = 22

    ''' <summary>
    ''' Zero is kept apart from the operation codes, which start at 1.
    ''' </summary>
    Private Const ngUserDefaultPrinter As Short = 0

    ''' <summary>
    ''' Like every field below, mbNew starts as False, zero or Nothing until it is assigned.
    ''' </summary>
    Private mbNew As Boolean
    Private miReturn As Short
    Private mbDirty As Boolean
    ''' <summary>
    ''' Because this field is typed Object, any members used on it are resolved at run time rather
    ''' than checked at compile time.
    ''' </summary>
    Private mclstHistory As Object
    Private meMode As SystemFormsNoteMode
    Private miNumCols As Short
    Private mlNumRows As Integer

    ''' <summary>
    ''' There is one sealed flag per note kind (encounter, quick, account, ICS), so each kind is
    ''' tracked on its own.
    ''' </summary>
    Private mbEncounterNoteSealed As Boolean
    Private mbQuickNoteSealed As Boolean
    Private mbAccountNoteSealed As Boolean
    Private mbICSNoteSealed As Boolean
    Private mbICSDocTypePrintable As Boolean

    ''' <summary>
    ''' These significant-event strings start as Nothing rather than empty strings.
    ''' </summary>
    Private msSigEvent As String
    Private msSigEventID As String
    Private msSigEventPostMod As String
    Private msSigEventPreMod As String
    Private msSigEventMsg As String
    Private msSigEventCreatedBy As String
    Private msSigEventCreateDate As String
    Private msSigEventCreateTime As String
#End Region

End Class
