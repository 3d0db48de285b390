' A modeless find dialog that collects a search term and a match-case choice but does no searching
' itself; each button only raises an event for the host to act on. The host reports progress by
' setting SetReportSearchCount, which may come from a worker thread, and ends a search by calling
' OnStopButtonClicked. That call re-enables Next and Previous when matches were counted, or shows
' a no-match message. msSearchKey and msMatchCase keep the last submitted search, so Next and
' Previous reuse it, and a change to either resets the count to zero.
#Region " Imports "

Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc

#End Region

#Region "BaseClass"

Friend Class frmFindReport
    Inherits System.Windows.Forms.Form

#End Region

#Region " Declarations"

#Region " MyInits "

    ''' <summary>
    ''' Used only to post working and ready status messages while the form loads.
    ''' </summary>
    Private mcPlaybook As MITAREXPlayBook

#End Region

#Region "PrivatePrinting"

    ''' <summary>
    ''' Follows the text box on every keystroke, while msSearchKey changes only when Find is
    ''' pressed.
    ''' </summary>
    Private msFindString As String = String.Empty
    Private msCellNumber As Integer
    Private msSearchKey As String
    Private msMatchCase As Boolean = False
    Private Const NoMatchFoundMessage As String = "The specific text was not found"
    ''' <summary>
    ''' Match count supplied by the host; above zero it decides that Stop enables Next and Previous
    ''' instead of showing the no-match message.
    ''' </summary>
    Private searchCount As Integer = 0
    ''' <summary>
    ''' Set by Stop and cleared by Find; while it is set, match-case changes leave the Find button
    ''' alone.
    ''' </summary>
    Private IsStopped As Boolean = False
#End Region

#Region " Events "

    Public Event FindButtonClicked As ButtonClickedEventHandler
    Public Event CancelButtonClicked As ButtonClickedEventHandler
    Public Event CloseButtonClicked As ButtonClickedEventHandler
    Public Event StopButtonClicked As ButtonClickedEventHandler
    Public Event NextButtonClicked As ButtonClickedEventHandler
    Public Event PreviousButtonClicked As ButtonClickedEventHandler

#End Region

#Region " Properties "

    Public Property FindString() As String
        Get
            Return msSearchKey
        End Get
        Set(ByVal Value As String)
            msSearchKey = Value
        End Set
    End Property

    Public ReadOnly Property MatchCase() As Boolean
        Get
            Return chkMatchCase.CheckState = System.Windows.Forms.CheckState.Checked
        End Get
    End Property

#End Region

#Region " Delegates "
    Delegate Sub SetReportCountToLabelDelegate()
#End Region

#End Region
#Region " Private Methods "
    Sub New(ByVal oMisc As MITAREXMisc, ByVal oPlaybook As MITAREXPlayBook)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mcPlaybook = oPlaybook

        msFindString = String.Empty

        'Set the Owner to the 1st form on the stack, this will base it in the Taskbar and Alt-Tab.
        Me.Owner = System.Windows.Forms.Application.OpenForms(0)

    End Sub
    ''' <summary>
    ''' Show rather than ShowDialog, so the host keeps running and can push counts while the dialog
    ''' stays open.
    ''' </summary>
    Public Sub Go()
        Me.Show()

    End Sub

    Private Sub SetTabOrder()

        txtFind.TabIndex = 0
        chkMatchCase.TabIndex = 1
        cmdFind.TabIndex = 2
        cmdCancel.TabIndex = 3
        cmdStop.TabIndex = 4
        cmdNext.TabIndex = 5
        cmdPrevious.TabIndex = 6

    End Sub     'SetTabOrder

    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click

        ' Blank or whitespace-only input does nothing.
        If String.IsNullOrEmpty(Trim(txtFind.Text)) Then Exit Sub

        ' The count restarts for a new term, or for the same term with Match Case flipped; "abc"
        ' searched twice with the same setting keeps its count.
        If txtFind.Text.Trim <> msSearchKey Then
            SetReportSearchCount = 0
        End If
        If txtFind.Text.Trim = msSearchKey And Not MatchCase = msMatchCase Then
            SetReportSearchCount = 0
        End If
        msFindString = Trim(txtFind.Text)
        msSearchKey = Trim(txtFind.Text)

        ' Implicit conversion makes Checked become True and Unchecked become False.
        msMatchCase = chkMatchCase.CheckState
        OnFindButtonClicked(New ButtonClickedEventArgs(True))
        IsStopped = False
        ' These controls stay locked until the host calls OnStopButtonClicked.
        cmdNext.Enabled = False
        cmdPrevious.Enabled = False
        cmdFind.Enabled = False
        chkMatchCase.Enabled = False
        cmdStop.Enabled = True
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        ' Puts back the last submitted term and case setting, so stepping ignores any unsubmitted
        ' edits in the box.
        txtFind.Text = msSearchKey
        chkMatchCase.Checked = msMatchCase
        OnNextButtonClicked(New ButtonClickedEventArgs(True))

    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click

        txtFind.Text = msSearchKey
        OnPreviousButtonClicked(New ButtonClickedEventArgs(True))

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Try
            OnCancelButtonClicked(New ButtonClickedEventArgs(True))

        Catch ex As Exception
            MessageBox.Show(ex.Message, "GalraNo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The form closes even if a Cancel handler throws, after the error is shown.
            Me.Close()
        End Try
    End Sub

    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        cmdFind.Enabled = True
        chkMatchCase.Enabled = True
        OnStopButtonClicked(New ButtonClickedEventArgs(True))
        IsStopped = True
    End Sub

    Private Sub frmFindReport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every way of closing raises this, so Cancel produces CancelButtonClicked followed by
        ' CloseButtonClicked.
        OnCloseButtonClicked(New ButtonClickedEventArgs(True))
    End Sub

    Private Sub txtFind_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind.TextChanged
        msFindString = Trim(txtFind.Text)
        ' Keeps Find usable only while the box holds non-blank text.
        cmdFind.Enabled = msFindString <> String.Empty
    End Sub

    Private Sub chkMatchCase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMatchCase.CheckedChanged
        ' VB treats Nothing as an empty string here, so the check needs a non-empty prior term
        ' with matches. Each toggle flips Find's enabled state, so checking and then unchecking
        ' restores it.
        If msSearchKey <> Nothing And searchCount > 0 Then
            If Not IsStopped Then
                If cmdFind.Enabled Then
                    cmdFind.Enabled = False
                Else
                    cmdFind.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub frmFindReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Not Me Is Nothing Then
            If (e.KeyCode = Keys.Escape) Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub frmFindReport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusWorking, Nothing)

        Call SetTabOrder()

        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
        Cursor.Current = Cursors.Default

    End Sub
    Public Sub SetReportSearchCountToLabel()
        lblSearchCount.Text = searchCount.ToString()
    End Sub

    ''' <summary>
    ''' Stores the count first and then updates the label. From another thread, BeginInvoke followed
    ''' by EndInvoke blocks the caller until the UI thread has written the label. Errors are
    ''' swallowed, so the stored count survives a failed label update.
    ''' </summary>
    Public Property SetReportSearchCount As Integer
        Get
            Return searchCount
        End Get
        Set(value As Integer)
            Try
                searchCount = value
                If Me.InvokeRequired Then
                    Dim setText As New SetReportCountToLabelDelegate(AddressOf SetReportSearchCountToLabel)
                    Me.EndInvoke(Me.BeginInvoke(setText))
                Else
                    lblSearchCount.Text = searchCount.ToString()
                End If
            Catch ex As Exception
            End Try
        End Set
    End Property

    Protected Sub OnFindButtonClicked(ByVal e As ButtonClickedEventArgs)
        If e.ButtonClicked Then
            RaiseEvent FindButtonClicked(Me, e)
        End If
    End Sub

    Protected Sub OnCancelButtonClicked(ByVal e As ButtonClickedEventArgs)
        If e.ButtonClicked Then
            RaiseEvent CancelButtonClicked(Me, e)
        End If
    End Sub

    Protected Sub OnCloseButtonClicked(ByVal e As ButtonClickedEventArgs)
        If e.ButtonClicked Then
            RaiseEvent CloseButtonClicked(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' Public so the host can call it when its search finishes. A null argument skips the event but
    ''' still resets the buttons.
    ''' </summary>
    Public Sub OnStopButtonClicked(ByVal e As ButtonClickedEventArgs)
        If Not e Is Nothing Then
            If e.ButtonClicked Then
                RaiseEvent StopButtonClicked(Me, e)
            End If
        End If
        cmdStop.Enabled = False
        chkMatchCase.Enabled = True
        ' For example, a count of 3 enables Next and Previous, while 0 re-enables Find and reports
        ' no match.
        If searchCount > 0 Then
            cmdNext.Enabled = True
            cmdPrevious.Enabled = True
        Else
            cmdFind.Enabled = True
            chkMatchCase.Enabled = True
            MessageBox.Show(NoMatchFoundMessage, "GalraNo", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub
    Protected Sub OnNextButtonClicked(ByVal e As ButtonClickedEventArgs)
        If e.ButtonClicked Then
            RaiseEvent NextButtonClicked(Me, e)
        End If
    End Sub

    Protected Sub OnPreviousButtonClicked(ByVal e As ButtonClickedEventArgs)
        If e.ButtonClicked Then
            RaiseEvent PreviousButtonClicked(Me, e)
        End If
    End Sub
#End Region

End Class

''' <summary>
''' Carries one flag that every raiser on the form checks; the form always passes True.
''' </summary>
Public Class ButtonClickedEventArgs
    Inherits EventArgs
    Private _isButtonClicked As Boolean = False
    Public ReadOnly Property ButtonClicked() As Boolean
        Get
            Return _isButtonClicked
        End Get
    End Property

    Public Sub New(ByVal buttonPressed As Boolean)
        MyBase.New()
        _isButtonClicked = buttonPressed
    End Sub
End Class
