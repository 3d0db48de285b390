' Declares the controls and private state of a partial form class that inherits NGEPMBaseForm,
' along with the Dispose override that releases the designer's component container. The Short
' constants give fixed codes for the new or modify choice, four SQL steps and two authorization
' modes, so the mode fields can be compared against named values rather than bare numbers. Other
' parts of the partial class hold the logic that fills and reads these fields.
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI.WebUtilities

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmAuthMaint
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only when Dispose is called explicitly, not from a
        ' finalizer, because finalizing objects must not touch other managed objects.
        If Disposing Then
            ' The container stays Nothing if the designer never created one, so this guard
            ' prevents a null reference during disposal.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed whether or not Disposing is True, so its cleanup runs on both
        ' paths.
        MyBase.Dispose(Disposing)
    End Sub
    ''' <summary>
    ''' Declaring the controls WithEvents lets methods in this class handle their events through
    ''' Handles clauses, and assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Public WithEvents lstEncounters As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstICD9 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstCPT4 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents optUnitsMode As System.Windows.Forms.RadioButton
    Public WithEvents optEncounterMode As System.Windows.Forms.RadioButton
    Public WithEvents fraAuthMode As System.Windows.Forms.GroupBox
    Public WithEvents lblPatientLabel As System.Windows.Forms.Label
    Public WithEvents lblPayerLabel As System.Windows.Forms.Label
    Public WithEvents lblInsuredLabel As System.Windows.Forms.Label
    Public WithEvents lblPatient As System.Windows.Forms.Label
    Public WithEvents lblInsured As System.Windows.Forms.Label
    Public WithEvents lblPayerName As System.Windows.Forms.Label
    Public WithEvents pnlPanel As System.Windows.Forms.Panel
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents txtEffDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtExpDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtDesc As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cmdDrillICD9 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdDrillCPT4 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtNbrCodesUsed As GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx
    Public WithEvents cboProvider As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtNbrEncounters As GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx
    Public WithEvents lblEncAuth As System.Windows.Forms.Label
    Public WithEvents lblNbrEncounters As System.Windows.Forms.Label
    Public WithEvents imgAuth As System.Windows.Forms.PictureBox
    Public WithEvents lblEncountersLeft As System.Windows.Forms.Label
    Public WithEvents lblEffectiveDate As System.Windows.Forms.Label
    Public WithEvents lblExpirationDate As System.Windows.Forms.Label
    Public WithEvents lblRendering As System.Windows.Forms.Label
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblAuthorizationCode As System.Windows.Forms.Label

    ''' <summary>
    ''' These String keys stay Nothing until assigned, so code that reads them before a load must
    ''' allow for Nothing.
    ''' </summary>
    Private msPersonID As String
    Private msInsuredPersonID As String
    Private msPayerID As String
    Private msAuthKey As String
    Private msAuthCode As String
    Private msPersonPayerID As String
    Private myMode As String
    ''' <summary>
    ''' Boolean flags start as False, and Short fields such as miAction start at zero, which matches
    ''' none of the Short constants below.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbVB5Kludge As Boolean
    Private miAction As Short
    ' Contains number of action to be taken when form closes.
    Private mbForceUnload As Boolean
    Private mbReferralFlag As Boolean
    Private miAuthMode As Short
    Private miLineItemAuthFlag As Char
    Private mMode As Boolean ' Entering or editing an auth?
    Private bEncMode As Boolean ' Can't change to unit mode when items auth.
    Private mPayerSetup As String
    '********************************************************
    Private mAuthMode As Short
    ' Used to determine whether we're using encounters or
    ' unit counters for this auth.
    Private msEncounterID As String
    ''' <summary>
    ''' The new and modify codes are 1 and 2, so a zero value means neither has been set.
    ''' </summary>
    Private Const mmNew As Short = 1
    Private Const mmModify As Short = 2

    ''' <summary>
    ''' The four SQL step codes run from 1 to 4 and are distinct, so each step can be chosen by
    ''' comparing against one constant.
    ''' </summary>
    Private Const mmSQLInit As Short = 1
    Private Const mmSQLSelect As Short = 2
    Private Const mmSQLInsert As Short = 3
    Private Const mmSQLUpdate As Short = 4

    ' The first control and value slot that DBTransSingle reads (oTrans(1), Vars(1)).
    Private Const SCreenValue As Short = 1
    ' DBExecManyTS's insert error (9, a duplicate key): the save is tried again under a new key.
    Private Const giDB_COMMIT_FAILED As Short = 9

    ''' <summary>
    ''' The encounter and unit mode codes are 1 and 2, so an unset Short mode field equal to zero
    ''' matches neither.
    ''' </summary>
    Private Const mmEncounterMode As Short = 1
    Private Const mmUnitsMode As Short = 2

    Private Const ngPic As Short = 7

    ''' <summary>
    ''' This field holds one frmAMCodeRange instance and stays Nothing until it is assigned.
    ''' </summary>
    Private mfrmAMCodeRange As frmAMCodeRange

    ''' <summary>
    ''' These column and row positions are Int32, unlike the Short fields above, and they start at
    ''' zero.
    ''' </summary>
    Private mCol As Int32
    Private mRow As Int32
    Private menumAuthMode As enumAuthMode
    ''' <summary>
    ''' These controls are declared Friend rather than Public, so only code in the same assembly can
    ''' reach them.
    ''' </summary>
    Friend WithEvents sprAuthorizationSpread As MITAREXSpread
    Friend WithEvents txtNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents lblAuthAdmin As System.Windows.Forms.Label
    Friend WithEvents MitarexTabPage2 As MITAREXTabPage
    Friend WithEvents imgCheck As PictureBox
End Class
