' Declares the controls and per-form state of a financial-information form that inherits
' NGEPMBaseForm, and builds it through either of two constructors. Each constructor calls the base
' constructor, then InitializeComponent, then SetControlArrays, in that fixed order. Dispose
' releases the designer container before handing off to the base form.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmFinancialInfo
    Inherits NGEPMBaseForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents lblEncounterNbr As System.Windows.Forms.Label
    Friend WithEvents txtEncounterNbr As System.Windows.Forms.TextBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Friend WithEvents grpEncNumber As System.Windows.Forms.GroupBox

    Private mlViewModeChargesColor As Integer

    ''' <summary>
    ''' The field initializer runs right after MyBase.New, so mcTrans already exists when
    ''' InitializeComponent and SetControlArrays run.
    ''' </summary>
    Private mcTrans As MITAREXTransType = New MITAREXTransType
    ''' <summary>
    ''' Declared without bounds, so it stays Nothing until an array is assigned.
    ''' </summary>
    Private macTransTS() As MITAREXTransTSType
    ''' <summary>
    ''' Sixteen slots, indexed 0 to 15.
    ''' </summary>
    Private moTrans(0 To 16 - 1) As Object
    Private mbDirty As Boolean

    Private msPersonID As String 'the patients person key
    Private msPatientPersonID As String
    Private msPayerID As String 'the insurance key
    Private msPersonPayerID As String
    Private msPayerName As String

    Private meMode As InsListMode

    Private mCol As Integer
    Private mRow As Integer
    Private msFinancialInfoID As String

    Private mbTabPress As Boolean = False
    Private mbMouseDown As Boolean = False

    Private msEncounterID As String
    Private returnFlag As Boolean

    Private msMode As String


    'A string which will hold mbrID and grpNbr to display on frame
    Private msBenefitInfo As String

    Private mbEncounterMode As Boolean

    Private mbPatResponsibiltyEnabled As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetControlArrays()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are disposed only on Dispose(True); the finalizer path (Disposing
        ' False) skips them but still calls the base.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Public Sub New(ByVal mcMisc As MITAREXMisc, ByVal mcODBC As NGEPMCDB, ByVal mcEventSettings As MITAREXEventSettings, ByVal mcPlaybook As MITAREXPlayBook, ByVal mcLicense As ZENREROLicense, ByVal mcSecurity As MITAREXSecurity, ByVal mcSigEvents As MITAREXSigEvents)
        ' Nothing fills the base's third argument, and the license moves to last, so the argument
        ' order differs from this constructor's parameter order.
        MyBase.New(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, mcSigEvents, mcLicense)
        InitializeComponent()
        SetControlArrays()
    End Sub
End Class
