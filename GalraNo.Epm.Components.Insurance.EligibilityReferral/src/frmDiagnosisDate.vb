' Edits a referral's diagnosis date in a modal dialog and writes the result to the shared
' new-referral form held in modEligRef. The caller sets DiagnosisDate and then calls Go, and Load
' copies that value into the MMDiagnosisDate control. Here mbDirty means "put back the original":
' typing sets it, OK clears it and Cancel sets it. However the dialog ends, FormClosed writes
' either the original string or the control text to mfrmNewReferralEntry, so that form must be set
' before the dialog closes.
#Region "Option Statements"

Option Strict On
Option Explicit On

#End Region

#Region "Imports Statements"

Imports GalraNo.Epm.Base

#End Region

Friend Class frmDiagnosisDate
    Inherits NGEPMBaseForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Properties:"
    ''' <summary>
    ''' Holds the date as passed in and is never changed by the dialog, so Cancel, or closing after
    ''' an edit, can restore it.
    ''' </summary>
    Private msDiagnosisDate As String
    Public Property DiagnosisDate() As String
        Get
            Return msDiagnosisDate
        End Get
        Set(ByVal value As String)
            msDiagnosisDate = value
        End Set
    End Property
    Private mbDirty As Boolean
    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal value As Boolean)
            mbDirty = value
        End Set
    End Property
#End Region
#Region "Events:"
    ''' <summary>
    ''' Setting mbDirty makes FormClosed, which runs after Close, write the original value again
    ''' rather than the edited text.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        modEligRef.mfrmNewReferralEntry.DiagnosisDate = msDiagnosisDate
        mbDirty = True
        Me.Close()
    End Sub
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        modEligRef.mfrmNewReferralEntry.DiagnosisDate = MMDiagnosisDate.CtlText
        mbDirty = False
        Me.Close()
    End Sub
    Private Sub frmDiagnosisDate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        mcMisc.SetFormDefaults(Me, True)

        SetTabOrder()
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' The control is filled before mbDirty is cleared, so any Change raised by this assignment
        ' does not leave the form marked dirty.
        MMDiagnosisDate.CtlText = msDiagnosisDate
        mbDirty = False
    End Sub
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOk)
        SetToTopTabIndex(MMDiagnosisDate)
    End Sub
#End Region
#Region "Public Subs:"
    Public Sub Go()
        Me.ShowDialog()
    End Sub
#End Region
#Region "Other Methods:"
    Private Sub frmDiagnosisDate_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' For example, if the user edits the date and then closes with the window's close box,
        ' Change has set mbDirty, so the original is kept.
        If mbDirty Then
            modEligRef.mfrmNewReferralEntry.DiagnosisDate = msDiagnosisDate
        Else
            modEligRef.mfrmNewReferralEntry.DiagnosisDate = MMDiagnosisDate.CtlText
        End If
    End Sub
#End Region
    Private Sub MMDiagnosisDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MMDiagnosisDate.Change
        mbDirty = True
    End Sub
#Region "Constructors"
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, _
                   ByVal oOdbc As Epm.Components.Odbc.NGEPMCDB, _
                   ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook, _
                   ByVal oSigEvents As Epm.Components.SignificantEvents.MITAREXSigEvents, _
                   ByVal oLicense As [Shared].Licensing.License.ZENREROLicense)
        ' Load relies on mcMisc and mcPlaybook, which only this constructor assigns.
        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        mcSigEvents = oSigEvents
        mcLicense = oLicense

        'Note... The following InitializeComponent() is required by the Windows
        'Form Designer, and should not be modified by hand.
        InitializeComponent()
    End Sub

#End Region

End Class
