' Drives a floating progress window that reports caption, detail rows, a record counter and a
' progress bar while a long task runs, and lets the user cancel it. Caption, cancel text, detail
' arrays and the cancel and interaction flags are Shared, so every instance and the form share one
' set of values. Setters store a value first and write it to the form's labels only when
' GlobalIsLoaded is True. The expected order is Go to create and show the window, repeated
' FloatingStatus calls from the task's loop with FloatingUserCancelled polled to stop early, and
' StopFloating at the end.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.FloatingStatus.TalbeTraFloatingStatusForm


Public Class MITAREXFloatingSts

    ''' <summary>
    ''' Shared load flag: this class only resets it to False, and setters push text to labels only
    ''' while it is True.
    ''' </summary>
    Friend Shared GlobalIsLoaded As Boolean = False
    Friend Shared GlobalIsAllowCancel As Boolean = False
    Friend Shared GlobalIsUserCancelled As Boolean = False
    Friend Shared GlobalCaption As String = String.Empty
    Friend Shared GlobalCancelCaption As String = String.Empty

    ''' <summary>
    ''' Detail captions and values are kept by row index so they can be set before the window
    ''' exists.
    ''' </summary>
    Friend Shared GlobalDetailCaptionArray() As String
    Friend Shared GlobalDetailValueArray() As String

    ''' <summary>
    ''' When True and cancelling is allowed, the next FloatingStatus call asks the user whether to
    ''' cancel.
    ''' </summary>
    Friend Shared GlobalIsUserInteraction As Boolean = False

#Region "Public Properties"

    Public WriteOnly Property DetailedVersion() As Boolean
        Set(ByVal Value As Boolean)
            mbDetailedVersion = Value
        End Set
    End Property

    Public WriteOnly Property FloatingAllowCancel() As Boolean
        Set(ByVal Value As Boolean)
            GlobalIsAllowCancel = Value
        End Set
    End Property

    Public WriteOnly Property FloatingCaption() As String
        Set(ByVal Value As String)
            GlobalCaption = Value
            If GlobalIsLoaded Then
                RefreshFloatingCaption()
            End If
        End Set
    End Property

    Public WriteOnly Property FloatingCancelCaption() As String
        Set(ByVal Value As String)
            GlobalCancelCaption = Value
            If GlobalIsLoaded Then
                RefreshFloatingCancelCaption()
            End If
        End Set
    End Property

    Public WriteOnly Property MaxRecValue() As Integer
        Set(ByVal Value As Integer)
            miMaxRec = Value
        End Set
    End Property

    Public ReadOnly Property ProgressObject() As Object
        Get
            ' Exposes the form's progress bar as Object, so Go must have run first or this reads
            ' from Nothing.
            ProgressObject = mfrmFloatingStatus.prgBar
        End Get
    End Property

    Public ReadOnly Property FloatingUserCancelled() As Boolean
        Get
            ' With no loaded window outside report-server mode, this reports a cancel, so a
            ' caller's loop stops once the window is gone.
            If Not GlobalIsLoaded And Not mbIsReportServer Then
                FloatingUserCancelled = True
            Else
                FloatingUserCancelled = GlobalIsUserCancelled
            End If
        End Get
    End Property

    Public WriteOnly Property IsReportServer() As Boolean
        Set(ByVal value As Boolean)
            mbIsReportServer = value
        End Set
    End Property

#End Region

    Sub New()
        GlobalIsLoaded = False
        ' ReDim(6) gives seven slots, indices 0 to 6, in each shared array.
        ReDim GlobalDetailCaptionArray(6)
        ReDim GlobalDetailValueArray(6)
    End Sub

#Region "Private Globals"

    Private mbDetailedVersion As Boolean
    Private miMaxRec As Integer
    Private mfrmFloatingStatus As TalbeTraFloatingStatusForm
    Private mbIsReportServer As Boolean = False

#End Region

#Region "Methods"

    Public Sub Go(ByVal formOwner As Form)

        ' A window already marked as loaded is left in place rather than replaced.
        If GlobalIsLoaded Then Exit Sub

        ' Dispose of the current form.
        If Not (mfrmFloatingStatus Is Nothing) Then
          ' Before a second run replaces the old form, its background image, form font and each
          ' label font are released, then the form itself.
          mfrmFloatingStatus.BackgroundImage.Dispose() 
          mfrmFloatingStatus.Font.Dispose()
          mfrmFloatingStatus._lblDetail_0.Font.Dispose()
          mfrmFloatingStatus._lblDetail_1.Font.Dispose()
          mfrmFloatingStatus._lblDetail_2.Font.Dispose()
          mfrmFloatingStatus._lblDetail_3.Font.Dispose()
          mfrmFloatingStatus._lblDetail_4.Font.Dispose()
          mfrmFloatingStatus._lblDetail_5.Font.Dispose()

          mfrmFloatingStatus._lblDetailValue_0.Font.Dispose()
          mfrmFloatingStatus._lblDetailValue_1.Font.Dispose()
          mfrmFloatingStatus._lblDetailValue_2.Font.Dispose()
          mfrmFloatingStatus._lblDetailValue_3.Font.Dispose()
          mfrmFloatingStatus._lblDetailValue_4.Font.Dispose()
          mfrmFloatingStatus._lblDetailValue_5.Font.Dispose()

          mfrmFloatingStatus.lblCancel.Font.Dispose()
          mfrmFloatingStatus.lblSub.Font.Dispose()
          mfrmFloatingStatus.lblPanel.Font.Dispose()
          mfrmFloatingStatus.Dispose()
        End If

        ' DetailedVersion must be set before Go, since it picks the form layout at creation.
        If mbDetailedVersion Then
            mfrmFloatingStatus = New TalbeTraFloatingStatusForm(TalbeTraFloatingStatusForm.FormModeType.Detail)
        Else
            mfrmFloatingStatus = New TalbeTraFloatingStatusForm(TalbeTraFloatingStatusForm.FormModeType.Regular)
        End If

        With mfrmFloatingStatus
            If (formOwner Is Nothing) Then
                .Show()
            Else
                ' Showing with an owner keeps the window above that form; Refresh paints it at
                ' once even if the caller then blocks the UI thread.
                .Show(formOwner)
            End If
            .Refresh()
        End With

    End Sub

    Public Sub Go()
        Go(Nothing)
    End Sub

    Public Sub StopFloating()

        ' Resets cancel state and the record total so the next run starts clean.
        GlobalIsUserInteraction = False
        GlobalIsUserCancelled = False
        miMaxRec = 0

        If Not (mfrmFloatingStatus Is Nothing) Then
            mfrmFloatingStatus.Close()
            mfrmFloatingStatus.Dispose()
        End If

    End Sub

    Public Sub FloatingDetailCaption(ByVal sValue As String, ByVal iIndex As Integer)

        ' Ignored in the regular layout, which has no detail rows.
        If Not mbDetailedVersion Then Exit Sub
        GlobalDetailCaptionArray(iIndex) = sValue
        If GlobalIsLoaded Then
            RefreshFloatingDetailCaption(iIndex)
        End If

    End Sub

    Public Sub FloatingDetailValue(ByVal sValue As String, ByVal iIndex As Integer)
        If Not mbDetailedVersion Then Exit Sub
        GlobalDetailValueArray(iIndex) = sValue
        If GlobalIsLoaded Then
            RefreshFloatingDetailValue(iIndex)
        End If

    End Sub

    Private Sub RefreshFloatingCaption()
        mfrmFloatingStatus.lblPanel.Text = GlobalCaption
    End Sub

    Private Sub RefreshFloatingCancelCaption()
        mfrmFloatingStatus.lblCancel.Text = GlobalCancelCaption
    End Sub

    Private Sub RefreshFloatingDetailCaption(ByVal iIndex As Integer)
        mfrmFloatingStatus.lblDetail(CShort(iIndex)).Text = GlobalDetailCaptionArray(iIndex)
    End Sub

    Private Sub RefreshFloatingDetailValue(ByVal iIndex As Integer)
        mfrmFloatingStatus.lblDetailValue(CShort(iIndex)).Text = GlobalDetailValueArray(iIndex)
    End Sub

    Public Sub FloatingStatus(ByVal iValue As Integer, Optional ByVal iRecord As Integer = 0, Optional ByVal sMsg As String = "", Optional ByVal bCheckForKey As Boolean = False)

        If mfrmFloatingStatus Is Nothing Then Exit Sub

        ' The cancel prompt runs only when both flags are set; answering No clears the interaction
        ' flag so the question is not repeated on the next call.
        If GlobalIsAllowCancel Then
            If GlobalIsUserInteraction Then
                Dim Result As System.Windows.Forms.DialogResult
                Result = MessageBox.Show("Do you want to cancel the current request?", "GalraNo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If Result = System.Windows.Forms.DialogResult.Yes Then
                    GlobalIsUserCancelled = True
                Else
                    GlobalIsUserInteraction = False
                End If
            End If
        End If

        ' A blank or whitespace-only message keeps the current caption.
        If sMsg.Trim.Length > 0 Then
            mfrmFloatingStatus.lblPanel.Text = sMsg
        End If

        If bCheckForKey Then
            ' Pumping pending window messages lets clicks on the window be handled during a long
            ' loop that would otherwise block them.
            System.Windows.Forms.Application.DoEvents()
        End If

        ' The counter shows only when both a total and a record number are positive, for example
        ' record 3 with MaxRecValue 10 shows "3 of 10"; otherwise the text is cleared.
        If miMaxRec > 0 AndAlso iRecord > 0 Then

            With mfrmFloatingStatus.lblSub
                .Text = iRecord & " of " & miMaxRec
                .Visible = True
                .Refresh()
            End With
        Else
            mfrmFloatingStatus.lblSub.Text = String.Empty
        End If

        With mfrmFloatingStatus.prgBar
            ' Values above the bar's Maximum are capped, so with Maximum 100 a value of 150 sets
            ' 100.
            If iValue <= .Maximum Then
                .Value = iValue
            Else
                .Value = .Maximum
            End If
        End With

    End Sub

#End Region

End Class
