<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents lstRelations As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstPayers As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents picConvert As System.Windows.Forms.PictureBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmdLoadLast As System.Windows.Forms.Button
    Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdAdd As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdRemove As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdArrow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdFlow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lblWarning As System.Windows.Forms.Label
    Public WithEvents lblSelIns As System.Windows.Forms.Label
    Public WithEvents lblAvailIns As System.Windows.Forms.Label
    Public WithEvents lblPatName As System.Windows.Forms.Label
    Public WithEvents imgIns As System.Windows.Forms.PictureBox
    Public WithEvents lblPatientName As System.Windows.Forms.Label
    Friend WithEvents cboInsVerified As System.Windows.Forms.ComboBox
    Friend WithEvents ctlHelpLab As GalraNo.Epm.Components.UI.TALBETRAHelp

    Private msPatName As String = String.Empty
    Private msCOB1PersonID As String = String.Empty
    Private msCOB1PayerID As String = String.Empty
    Private msCOB1PersonPayerID As String = String.Empty
    Private mtTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType()
    Private moTrans(1) As Object
    Private masSQLData(,) As String
    Private masEncData(,) As String
    Private masPayerData(,) As String
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private msEncounterID As String = String.Empty
    Private msPersonID As String = String.Empty
    Private mbDirty As Boolean
    Private myMode As Byte
    Private msStatus As String = String.Empty
    Private mbPreList As Boolean
    Private mbFirstEncounter As Boolean
    Private mbAutoFlow As Boolean
    Private miNextFlow As Short
    Private masEncounterCopay(,) As String
    Private msButtonType As String = String.Empty
    Private masInsArray(,) As String
    Private mbViewOnly As Boolean
    Private mbCaseMode As Boolean
    Private miNotesSortCol As Short
    Private mbLoadingPayerMaint As Boolean
    Private msInsWithTrans As String
    Private mbCalledFromAppt As Boolean
    Private msLocationId As String = Nothing
    Private mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType()
    Private bCheckCharge As Boolean
    Private mbGotCharge As Boolean
    Private pLeaf As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mbColumnPreferencesDirty As Boolean
    Private msOrginalPayerlist(3) As String
    Private mclsEncounterPayers As GalraNo.Epm.Components.BusinessModel.MITAREXEncounterPayers = New GalraNo.Epm.Components.BusinessModel.MITAREXEncounterPayers()
    Private pFolder As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pExpired As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pPerson As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pDrag As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pFactory As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mclstPayers As GalraNo.Epm.Components.ListBox.MITAREXListBox = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Private mclstRelations As GalraNo.Epm.Components.ListBox.MITAREXListBox = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Private mclstSigEvents As GalraNo.Epm.Components.ListBox.MITAREXListBox = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
    Private pSortAsc As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pSortDesc As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mbCalledFromCheckOut As Boolean
    Private mbCalledFromCheckIn As Boolean
    Private mbCalledFromCase As Boolean
    Private mbPreventAddRemove As Boolean
    Private mbCalledFromEncounterChanges As Boolean
    Private msPrimPersonPayerId As String
    Private msPrimPayerId As String
    Private msSecPersonPayerId As String
    Private msSecPayerId As String
    Private msTerPersonPayerId As String
    Private msTerPayerId As String
    Private msPrevPrimPersonPayerId As String
    Private msPrevPrimPayerId As String
    Private mbPrimaryPayerModified As Boolean
    Private msPrimInsPersonPayerId As String
    Private msSecInsPersonPayerId As String
    Private msTerInsPersonPayerId As String
    Private msEncPriCopayAmt As String
    Private msEncSecCopayAmt As String
    Private msEncTerCopayAmt As String
    Private msRemoveInsurance As Boolean
    Private miLastParent As Integer = 0

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
