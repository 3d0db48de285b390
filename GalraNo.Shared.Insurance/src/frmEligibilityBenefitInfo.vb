' Declares the designer half of a Windows Forms dialog built on the product's base form, holding
' its controls and the private state fields the rest of the class works with. Both constructors
' run InitializeComponent before SetControlArrays, so the controls exist before that second step
' touches them. The parameterized constructor also hands the shared service objects to the base
' form and wires the temporary-table list box to the same misc and database objects. Dispose
' releases the designer's component container before passing to the base class.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.SignificantEvents

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Friend Partial Class frmEligibilityBenefitInfo
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtUdqn1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Public WithEvents _lstTempTable_0 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents txtUdqn2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtEncounterNbr As System.Windows.Forms.TextBox
    Friend WithEvents lblEncounterNbr As System.Windows.Forms.Label
    Friend WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Friend WithEvents grpEncBenefitInfo As System.Windows.Forms.GroupBox

    Private mlViewModeChargesColor As Integer

    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Declared without a size, so it stays Nothing until the class redimensions it.
    ''' </summary>
    Private macTransTS() As MITAREXTransTSType
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 16 slots, indexes 0 through 15.
    ''' </summary>
    Private moTrans(15) As Object
    Private mbDirty As Boolean
    Private msPersonID As String
    Private msPatientPersonID As String
    Private msPayerID As String
    Private msPersonPayerID As String
    Private msBenefitInfoID As String
    Private msPayerName As String
    Private mclstTempTable0 As MITAREXListBox

    Private meMode As InsListMode
    Private mbDirtyProcCode As Boolean
    Private mCol As Integer
    Private mRow As Integer
    Private msEncounterID As String
    Private msBenefitInfo As String
    Private mbEncounterMode As Boolean
    Private mbPatResponsibiltyEnabled As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetControlArrays()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is disposed only when Disposing is True; the finalizer path passes False
        ' and must not touch other managed objects.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

	Public Sub New(ByVal mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal mcEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal mcPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal mcLicense As GalraNo.Shared.Licensing.License.ZENREROLicense, ByVal mcSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, ByVal mcSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)
        ' The base call takes the services in a different order than this constructor receives
        ' them: playbook before event settings, license last, and Nothing in the third slot.
        MyBase.New(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, mcSigEvents, mcLicense)

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' Must come after InitializeComponent, which creates this list box; before that call the
		' field is Nothing.
		_lstTempTable_0.Init(mcMisc, mcODBC)

		SetControlArrays()

	End Sub
End Class
