' Modal dialog that asks for a search string and a match-case choice. A caller runs Go, which
' clears the previous string, presumes cancellation and blocks in ShowDialog; after it returns,
' the caller reads FindString, IsCanceled and MatchCase. Only the Find button clears the cancel
' flag, so closing the window any other way counts as canceled.
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images

Friend Class frmFindSpread
    Inherits System.Windows.Forms.Form

    Private mcMisc As MITAREXMisc
    Private mcPlaybook As MITAREXPlayBook
    ''' <summary>
    ''' Stays True unless cmdFind_Click runs during the current Go call.
    ''' </summary>
    Private mbIsCanceled As Boolean = False
    Private msFindString As String = String.Empty

    Public ReadOnly Property FindString() As String
        Get
            FindString = msFindString
        End Get
    End Property

    Public ReadOnly Property IsCanceled() As String
        Get
            IsCanceled = mbIsCanceled
        End Get
    End Property

    Public ReadOnly Property MatchCase() As Boolean
        Get
            MatchCase = chkMatchCase.CheckState = System.Windows.Forms.CheckState.Checked
        End Get
    End Property

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oPlaybook As MITAREXPlayBook)
        MyBase.New()
        InitializeComponent()
        mcMisc = oMisc
        mcPlaybook = oPlaybook
    End Sub

    ''' <summary>
    ''' Resetting both fields before ShowDialog means a dialog closed from the title bar reports
    ''' canceled with an empty string.
    ''' </summary>
    Public Sub Go()
        msFindString = String.Empty
        mbIsCanceled = True
        ShowDialog()
    End Sub

    Private Sub SetTabOrder()
        txtFind.TabIndex = 0
        chkMatchCase.TabIndex = 1
        cmdFind.TabIndex = 2
        cmdCancel.TabIndex = 3
    End Sub

    Private Sub FormUseObjects()
        mcMisc.SetFormDefaults(Me, True)
        MITAREXImages.SetupCommandButton(cmdFind, "")
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        ' Go has already emptied msFindString, so Find starts disabled until text is typed.
        cmdFind.Enabled = msFindString <> vbNullString
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        mbIsCanceled = True
        Close()
    End Sub

    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        msFindString = Trim(txtFind.Text)
        mbIsCanceled = False
        Close()
    End Sub

    Private Sub frmFindSpread_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The wait cursor and the loading status bracket the setup, and the status returns to
        ' ready once the form defaults are applied.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusLoading, Nothing)
        SetTabOrder()
        FormUseObjects()
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub txtFind_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind.TextChanged
        ' Trimming here means input of only spaces, such as "   ", leaves Find disabled.
        msFindString = Trim(txtFind.Text)
        cmdFind.Enabled = msFindString <> String.Empty
    End Sub

End Class
