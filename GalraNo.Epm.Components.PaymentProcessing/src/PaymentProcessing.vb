' Collects card or bank-check details for one payment against the late-bound transaction in
' CurrentTrans, holds them in an NGEPMCETransaction (CurrentEtran) and posts it through
' MITAREXProcessEtran. Load builds the processor and picks the pay methods the amount allows.
' Checking a pay-method button rebuilds the etran from CurrentTrans, and the text, combo and key
' handlers then copy each entry into it as it is typed, picked or swiped. Process validates the
' screen, posts, and either closes the form or restarts entry. CurrentTrans, GuarName, Address and
' ZipCode must be set before the form loads, because Load and NewETrans read them.
Imports GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI


''' <summary>
''' mcMisc, mcODBC, mcPlaybook and mcSigEvents are used throughout but not declared here; only the
''' five-argument constructor assigns them, and nearly every handler depends on mcMisc and mcODBC.
''' </summary>
Public Class PaymentProcessing

    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Private WebSvcAction As String
    ''' <summary>
    ''' Built in Load. It answers the connection check, the per-amount card and ACH limits and the
    ''' card-type lookup, and it posts. Each post passes CurrentEtran explicitly, so replacing the
    ''' etran later does not require rebuilding the processor.
    ''' </summary>
    Private ProcessEtran As MITAREXProcessEtran
    ''' <summary>
    ''' A VB field initializer runs right after MyBase.New, before the constructor body assigns
    ''' mcMisc, mcODBC and mcSigEvents. It therefore receives whatever those hold at that moment.
    ''' Checking a pay method destroys and replaces this object through NewETrans.
    ''' </summary>
    Private mobjCurrentEtran As New NGEPMCETransaction(mcMisc, mcODBC, mcSigEvents)
    Private mobjCurrentVendorPay As New Vendors.Contracts.VendorPayment
    ''' <summary>
    ''' Keystrokes typed into the card box accumulate here so a swipe can be recognised. It is
    ''' cleared on backspace into an empty box, by VerifyCCNum and at every exit of ParseTrackData.
    ''' </summary>
    Private msLastKey As String
    ''' <summary>
    ''' PayMethodAccess is the only reader; while this is True it unchecks the card and check
    ''' buttons before choosing a default.
    ''' </summary>
    Private mbFormLoading As Boolean
    ''' <summary>
    ''' Becomes True once a card number or routing number passes every check. SetPayMethod and
    ''' failed checks set it back to False, and SetFormFields receives it.
    ''' </summary>
    Private mbEditFields As Boolean
    ''' <summary>
    ''' Read late-bound for DBAmount, Amount, ID and PracticeID. A new etran also keeps it as
    ''' Parent, whose ETransaction property is set to and cleared from that etran.
    ''' </summary>
    Private mobjCurrentTrans As Object
    Private msZipCode As String = String.Empty
    Private msAddress As String = String.Empty
    Private msGuarName As String = String.Empty
    ''' <summary>
    ''' Late-bound; only its UseObject method is called, from the expiry-combo click and down-arrow
    ''' handlers.
    ''' </summary>
    Private gcEventSettings As Object
    ''' <summary>
    ''' Captured in VerifyCCNum so the "authorized" message after a swipe can still name the card
    ''' vendor once a successful close has set CurrentEtran to Nothing.
    ''' </summary>
    Private msVendorName As String = String.Empty

    ''' <summary>
    ''' Must be assigned before the form loads: PayMethodAccess reads DBAmount from it in Load, and
    ''' NewETrans returns without building an etran when it is Nothing.
    ''' </summary>
    Public Property CurrentTrans() As Object
        Get
            CurrentTrans = mobjCurrentTrans
        End Get
        Set(ByVal RHS As Object)
            mobjCurrentTrans = RHS
        End Set
    End Property

    ''' <summary>
    ''' ZipCode and Address are copied into each new etran by NewETrans; changing them afterwards
    ''' does not reach the current etran.
    ''' </summary>
    Public Property ZipCode() As String
        Get
            ZipCode = msZipCode
        End Get
        Set(ByVal value As String)
            msZipCode = value
        End Set
    End Property

    Public Property Address() As String
        Get
            Address = msAddress
        End Get
        Set(ByVal value As String)
            msAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Prefilled as the cardholder or account-holder name each time a pay method is chosen.
    ''' </summary>
    Public Property GuarName() As String
        Get
            GuarName = msGuarName
        End Get
        Set(ByVal value As String)
            msGuarName = value
        End Set
    End Property

    ''' <summary>
    ''' Assigns none of mcMisc, mcODBC, mcSigEvents or gcEventSettings, which Load and the combo
    ''' handlers call into.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlayBook As MITAREXPlayBook, ByVal oEventSettings As Object, ByVal oSigEvents As MITAREXSigEvents)
        MyBase.New()
        Try

            ' PayMethodAccess only clears the pay buttons while this is True, so it is raised for
            ' the whole construction and lowered again in Finally, whether or not
            ' InitializeComponent throws.
            mbFormLoading = True

            ' assign references to passed objects
            mcMisc = oMisc
            mcODBC = oODBC
            mcPlaybook = oPlayBook
            gcEventSettings = oEventSettings
            mcSigEvents = oSigEvents

            InitializeComponent()
        Catch ex As Exception
            ' we do not release the objects here
            ' because the original references will haven't
            ' been set yet if we have errored out
        Finally
            mbFormLoading = False
        End Try

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes, which happens through CloseOutPayProcess after a
    ''' successful post or Cancel.
    ''' </summary>
    Public Sub Go()
        Me.TopLevel = True
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Focus is placed here and not in Load, because controls cannot take focus before the form is
    ''' visible. With no etran yet there is nothing to focus for.
    ''' </summary>
    Private Sub PaymentProcessing_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If CurrentEtran Is Nothing Then
            Exit Sub
        End If

        Select Case CurrentEtran.PayMethod
            Case PayMethods.mmCreditCard, PayMethods.mmDebitCard

                txtCardNbr.Focus()

            Case PayMethods.mmETCheck

                txtBankRtNbr.Focus()

        End Select
    End Sub

    Private Sub PaymentProcessing_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Must come first: PayMethodAccess, the Process-button state and AddHelpText all query the
        ' processor.
        ProcessEtran = New MITAREXProcessEtran(mcMisc, mcODBC, CurrentEtran, mcSigEvents)

        mbFormLoading = True

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        SetTabOrder()

        ' Index 1 (debit) is hidden, so only credit card (0) and check (2) are offered;
        ' SetTabOrder likewise lists only those two buttons.
        optPayMethod.Item(1).Visible = False
        mcMisc.SetFormDefaults(Me, True)

        Me.CenterToScreen()

        ' Checking a button here raises optPayMethod_CheckStateChanged, which builds the first
        ' etran while Load is still running.
        PayMethodAccess()

        If ProcessEtran.IConnectionAvail = True Then
            cmdProcess.Enabled = True
        Else
            cmdProcess.Enabled = False
        End If

        AddHelpText()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        mbFormLoading = False
    End Sub

#Region " Frame Pay Method "

    ''' <summary>
    ''' Checking a button discards the old etran, clears every field and builds a fresh etran from
    ''' CurrentTrans. ClearFields runs after the destroy and before NewETrans: the text-change
    ''' handlers see no etran and write nothing, so cleared values never land in either object. The
    ''' button being unchecked raises this event too and is ignored by the Checked test.
    ''' </summary>
    Private Sub optPayMethod_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPayMethod.CheckedChanged
        Dim Index As Short = optPayMethod.GetIndex(eventSender)

        If optPayMethod.Item(Index).Checked = True Then
            DestroyCurrentETrans()
            ClearFields()
            NewETrans()

            ' LoadCurrentAccountName decides by which button is checked, not by PayMethod, so it
            ' can run before SetPayMethod.
            LoadCurrentAccountName()
            LoadCurrentTranAmount()
            SetPayMethod(Index)
            CurrentEtran.ETranType = ETranTypes.mmETranTypeSale
            ResetLabelColors()
            SetFormFields(mbEditFields)
            ' Focus follows whether the amount allows cards at all, not which button was checked.
            If ProcessEtran.AllowCC(CurrentTrans.DBAmount) = True Then
                txtCardNbr.Focus()
            Else
                txtBankRtNbr.Focus()
            End If

            ShowETranHist()
        End If
    End Sub

    ''' <summary>
    ''' Any key on an unchecked button checks it, which raises the CheckedChanged handler and so
    ''' rebuilds the etran.
    ''' </summary>
    Private Sub optPayMethod_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles optPayMethod.KeyPress
        Dim Index As Short = optPayMethod.GetIndex(eventSender)
        If optPayMethod.Item(Index).Checked = False Then
            optPayMethod.Item(Index).Checked = True
        End If
    End Sub
#End Region
#Region " Frame Account Type "
    ''' <summary>
    ''' The button index is stored directly as BankAcctType (0, 1 or 2). SetACHDetails also re-reads
    ''' these buttons every time SetFormFields runs.
    ''' </summary>
    Private Sub optAcctType_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAcctType.CheckedChanged
        Dim Index As Short = optAcctType.GetIndex(eventSender)

        With CurrentEtran
            If CurrentEtran Is Nothing Then Return
            If optAcctType.Item(Index).Checked = False Then Return
            Select Case Index
                Case 0
                    CurrentEtran.BankAcctType = 0
                Case 1
                    CurrentEtran.BankAcctType = 1
                Case 2
                    CurrentEtran.BankAcctType = 2
            End Select
        End With
    End Sub
#End Region
#Region " Frame Check Type "
    ''' <summary>
    ''' The button index becomes CheckType, but SetACHDetails sets CheckType back to 0 whenever
    ''' SetFormFields runs for a check.
    ''' </summary>
    Private Sub optCheckType_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCheckType.CheckedChanged
        Dim Index As Short = optCheckType.GetIndex(eventSender)

        With CurrentEtran
            If CurrentEtran Is Nothing Then Return
            If optCheckType.Item(Index).Checked = False Then Return
            Select Case Index
                Case 0
                    CurrentEtran.CheckType = 0
                Case 1
                    CurrentEtran.CheckType = 1
            End Select
        End With
    End Sub
#End Region
    Public Property CurrentEtran() As NGEPMCETransaction
        Get
            Return mobjCurrentEtran
        End Get
        Set(ByVal value As NGEPMCETransaction)
            SetCurrentETran(value)
        End Set
    End Property

    Public Property CurrentVendorPay() As VendorPayment
        Get
            Return mobjCurrentVendorPay
        End Get
        Set(ByVal value As VendorPayment)
            mobjCurrentVendorPay = value
        End Set
    End Property


#Region "Frame Credit Card Info"
    ''' <summary>
    ''' Copies the raw text, including swipe characters still being typed, into CardNbr. Empty text
    ''' leaves CardNbr unchanged; VerifyCCNum clears it when the box is left empty.
    ''' </summary>
    Private Sub txtcardnbr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCardNbr.TextChanged
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub
            If Len(txtCardNbr.Text) > 0 And txtCardNbr.Text <> Nothing Then
                .CardNbr = txtCardNbr.Text
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reached by focus or called directly from the key handler once a swipe has been parsed. Only
    ''' a present swipe (TrackData) whose number verifies triggers an immediate post.
    ''' </summary>
    Private Sub txtcardnbr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCardNbr.Enter

        If Len(CurrentEtran.TrackData) > 0 Then
            If VerifyCCNum = True Then
                ProcessEtrans()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any non-empty CardNbr is re-verified when focus leaves, and the entry method is then set to
    ''' 2 even if the number came from a swipe (0).
    ''' </summary>
    Private Sub txtcardnbr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCardNbr.Leave
        With CurrentEtran
            If Len(CurrentEtran.CardNbr) > 0 Then
                VerifyCCNum()
                CurrentEtran.CardEntryMethod = 2

            End If
        End With
    End Sub

    ''' <summary>
    ''' Recognises a magnetic-stripe swipe arriving as keystrokes: the stripe text starts with "%",
    ''' its second track begins with ";" and each track ends with "?". When the final "?" arrives
    ''' the buffer is parsed, and with a connection the payment is posted at once.
    ''' </summary>
    Private Sub txtcardnbr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCardNbr.KeyPress
        Dim KeyAscii As Char = eventArgs.KeyChar
        Dim sVendorName As String
        Dim sCardNbr As String
        ' Trim drops leading and trailing spaces, so a typed space adds nothing unless more
        ' characters follow it.
        msLastKey = Trim(msLastKey & KeyAscii)
        If Len(msLastKey) <= 0 Then Exit Sub

        ' Clear the '*'s from the screen and reset msLastKey when backup.
        If (AscW(KeyAscii) = 8 Or AscW(KeyAscii) = 127) And (Len(txtCardNbr.Text) - 1 = 0 Or (Len(txtCardNbr.Text) = 0)) Then
            msLastKey = Nothing
            Exit Sub
        End If

        ' Itron uses a % instead of a '^' to read the fields and the vendors supported by Mid-Market
        ' want the password char. for the first field returned.
        If InStr(msLastKey, "%", CompareMethod.Text) And InStr(msLastKey, ";", CompareMethod.Text) = 0 Then
            txtCardNbr.PasswordChar = " "c
        End If

        ' A swipe is complete only when the key is "?", the buffer already holds ";" and ends in
        ' "?". AndAlso keeps ParseTrackData from running unless all the other tests pass.
        If Len(msLastKey) > 0 And KeyAscii = "?" And InStr(msLastKey, ";", CompareMethod.Text) And msLastKey.Substring(Len(msLastKey) - 1, 1) = "?" AndAlso ParseTrackData() = True Then
            ' Swallows the closing "?" so it does not reach the text box.
            eventArgs.KeyChar = Nothing
            ' The last four digits are taken before posting, because a successful post closes the
            ' form and clears CurrentEtran.
            sCardNbr = CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4)

            ' Without a connection the parsed values only fill the screen, and any "?" left in the
            ' box is stripped.
            If Not ProcessEtran.IConnectionAvail Then
                txtCardNbr.PasswordChar = Nothing
                If InStr(txtCardNbr.Text, "?", CompareMethod.Text) Then
                    sCardNbr = Trim(txtCardNbr.Text)
                    sCardNbr = sCardNbr.Replace("?", "")
                    txtCardNbr.Text = sCardNbr
                End If
            Else
                CurrentEtran.CardEntryMethod = 0 'swiped card
                ' Calls the Enter handler directly so the swiped number is verified and, if valid,
                ' posted through ProcessEtrans.
                txtcardnbr_Enter(Me.txtCardNbr, New System.EventArgs())
                txtCardNbr.PasswordChar = Nothing
                ' A Nothing etran after the post means CloseOutPayProcess ran, that is, the sale
                ' succeeded. Status 2 is reported as declined and then cleared, so the same status
                ' is not reported twice.
                If CurrentEtran Is Nothing Then
                    mcMisc.ShowMessageBox("The sale transaction for the " & msVendorName & " card ending in " & sCardNbr & " has been authorized.", MsgBoxStyle.Exclamation, "Payment Processing")
                ElseIf CurrentEtran.Status = 2 Then
                    mcMisc.ShowMessageBox("The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & sCardNbr & " has been declined.", MsgBoxStyle.Exclamation, "Payment Processing")
                    CurrentEtran.Status = Nothing
                End If

            End If
        ElseIf InStr(txtCardNbr.Text, "?", CompareMethod.Text) Then
            sCardNbr = Trim(txtCardNbr.Text)
            sCardNbr = sCardNbr.Replace("?", "")
            txtCardNbr.Text = sCardNbr
            Exit Sub
        End If
    End Sub
#End Region
#Region "Frame Check Info"
    ''' <summary>
    ''' The routing number is normalised (spaces and dashes removed) and then must be numeric, pass
    ''' the checksum, be exactly nine digits and have ACH enabled. Only then is it stored and edit
    ''' mode switched on; any failure keeps focus here and turns edit mode off. An empty box clears
    ''' RoutingNbr.
    ''' </summary>
    Private Sub txtbankrtnbr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBankRtNbr.Leave
        Dim sBankRtNbr As String
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub

            sBankRtNbr = Trim(txtBankRtNbr.Text)
            sBankRtNbr = sBankRtNbr.Replace(" ", "").Replace("-", "")
            ' Writing the cleaned text back raises txtBankRtNbr_TextChanged, which stores any
            ' nine-digit value that passes the checksum.
            txtBankRtNbr.Text = sBankRtNbr

            If Len(sBankRtNbr) > 0 Then
                If IsNumeric(sBankRtNbr) = True Then
                    If ValidateBankRtNbr(sBankRtNbr) = True And Len(sBankRtNbr) = 9 Then
                        If AllowACHUsage() = True Then
                            CurrentEtran.RoutingNbr = sBankRtNbr
                            mbEditFields = True
                            SetFormFields(mbEditFields)
                            If txtAcctNbr.Text = Nothing Then txtAcctNbr.Focus()
                        Else
                            mcMisc.ShowMessageBox("Unable to process ACH(Check) transaction type because either it is not selected in Practice Preferences or there was no default transaction code chosen for this type. ", MsgBoxStyle.Critical, "")
                            txtBankRtNbr.Focus()
                            mbEditFields = False
                            SetFormFields(mbEditFields)
                        End If
                    Else
                        mcMisc.ShowMessageBox("The bank routing number could not be validated.  Please check the number.", MsgBoxStyle.Critical, "")
                        txtBankRtNbr.Focus()
                        mbEditFields = False
                        SetFormFields(mbEditFields)
                    End If
                Else
                    mcMisc.ShowMessageBox("The routing number must be a numeric value.", MsgBoxStyle.Critical, "")
                    txtBankRtNbr.Focus()
                    mbEditFields = False
                    SetFormFields(mbEditFields)
                End If
            Else
                CurrentEtran.RoutingNbr = sBankRtNbr
            End If
        End With
        ResetLabelColors()
    End Sub

    ''' <summary>
    ''' Over 25 characters after removing spaces and dashes leaves the text untouched and refocuses
    ''' it. Otherwise the cleaned text is shown, stored if numeric, and a non-numeric value leaves
    ''' the previous BankAcctNbr in place. Empty clears it.
    ''' </summary>
    Private Sub txtAcctNbr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAcctNbr.Leave
        Dim sAcctNbr As String
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub

            sAcctNbr = Trim(txtAcctNbr.Text)
            sAcctNbr = sAcctNbr.Replace(" ", "").Replace("-", "")

            If Len(sAcctNbr) > 25 Then
                mcMisc.ShowMessageBox("The account number exceeds the 25 digit limit.", MsgBoxStyle.Critical, "")
                txtAcctNbr.Focus()
            Else
                txtAcctNbr.Text = sAcctNbr
                If Len(sAcctNbr) > 0 Then
                    If IsNumeric(sAcctNbr) = True Then
                        CurrentEtran.BankAcctNbr = sAcctNbr
                    Else
                        mcMisc.ShowMessageBox("The account number must be a numeric value.", MsgBoxStyle.Critical, "")
                    End If
                Else
                    CurrentEtran.BankAcctNbr = sAcctNbr
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs on every change. Spaces and dashes are removed only from the stored value, not from the
    ''' text shown, and each change that leaves non-numeric text brings up the message.
    ''' </summary>
    Private Sub txtAcctNbr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAcctNbr.TextChanged
        Dim sAcctNbr As String
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub

            sAcctNbr = Trim(txtAcctNbr.Text)
            txtAcctNbr.Text = sAcctNbr
            sAcctNbr = sAcctNbr.Replace(" ", "").Replace("-", "")
            If Len(sAcctNbr) > 0 Then
                If IsNumeric(sAcctNbr) = True Then
                    CurrentEtran.BankAcctNbr = sAcctNbr
                Else
                    mcMisc.ShowMessageBox("The account number must be a numeric value.", MsgBoxStyle.Critical, "")
                End If
            Else
                CurrentEtran.BankAcctNbr = sAcctNbr
            End If
        End With
    End Sub
#End Region
#Region "Account Holder Name"
    ''' <summary>
    ''' Len of the trimmed name is the test, so a blank name keeps the previously stored holder
    ''' name.
    ''' </summary>
    Private Sub txtCardholderName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCardholderName.Leave
        With CurrentEtran
            Dim sCrdHldr As String
            If CurrentEtran Is Nothing Then Exit Sub
            sCrdHldr = Trim(txtCardholderName.Text)
            If Len(sCrdHldr) Then
                CurrentEtran.CardholderName = sCrdHldr
            End If
        End With
    End Sub

    ''' <summary>
    ''' As for the cardholder name: blank input leaves AcctholderName unchanged.
    ''' </summary>
    Private Sub txtAcctName_leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAcctName.Leave
        Dim sAcctHldr As String
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub
            sAcctHldr = Trim(txtAcctName.Text)
            If Len(sAcctHldr) Then
                CurrentEtran.AcctholderName = sAcctHldr
            End If
        End With
    End Sub
#End Region
#Region "Combo Card on Files"
    Private Sub cboCCOnFile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCCOnFile.Leave
        txtCardNbr.Focus()
    End Sub

    Private Sub cboCCOnfile_dropdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCCOnFile.DropDown

    End Sub

    ''' <summary>
    ''' Items carry either an etran from the card history or the ODBC deselect text in TagVariant.
    ''' No selection is treated like the deselect entry, and it wipes the card fields and CardNbr. A
    ''' stored etran fills number, expiry and holder name and is verified like a typed number.
    ''' </summary>
    Private Sub cboCCOnFile_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCCOnFile.ClickEvent
        Dim vObjEtran As Object

        'If selecting from list, then search for NGEPMCETransaction object
        If cboCCOnFile.SelectedIndex >= 0 Then
            vObjEtran = cboCCOnFile.Items(cboCCOnFile.SelectedIndex).TagVariant

        Else
            'If selecting from txt, then search according to the message 
            vObjEtran = mcODBC.mmComboDeselectText
        End If
        'Either way if the deselect text is found, reset the fields to allow a fresh entry
        If vObjEtran.ToString = mcODBC.mmComboDeselectText Then
            cboCCOnFile.ListIndex = -1
            cboCCOnFile.CtlText = Nothing
            txtCardNbr.Text = Nothing
            cboExpMM.ListIndex = -1
            cboExpMM.CtlText = Nothing
            cboExpYY.ListIndex = -1
            cboExpYY.CtlText = Nothing
            'update the transaction with the new information
            txtcardnbr_TextChanged(txtCardNbr, New System.EventArgs())
            If Not CurrentEtran Is Nothing Then CurrentEtran.CardNbr = Nothing

        ElseIf Not vObjEtran Is Nothing And TypeOf vObjEtran Is NGEPMCETransaction Then
            'Add necessary information from the selected etran object
            txtCardNbr.Text = vObjEtran.CardNbr
            ' Months are listed "01" to "12" at index month - 1, so a stored month of "03" selects
            ' index 2.
            cboExpMM.ListIndex = Val(vObjEtran.ExpMonth) - 1
            cboExpYY.ListIndex = GetExpYearIndex(vObjEtran.ExpYear)
            txtCardholderName.Text = vObjEtran.CardholderName
            'Verify the card number
            VerifyCCNum()
        End If
        ' Both expiry handlers run in every branch, so ExpMonth and ExpYear always match what the
        ' combos now show, including blanks after a deselect.
        cboExpMM_ClickEvent(cboExpMM, New System.EventArgs())
        cboExpYY_ClickEvent(cboExpYY, New System.EventArgs())
    End Sub

#End Region
#Region "Combo Electronic Checks On File"
    Private Sub cboElectChkOnFile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboElectChkOnFile.Leave
        txtBankRtNbr.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern as the card combo, for checks: the deselect entry clears routing and account
    ''' number; a stored etran fills routing, account number and holder name, and the text-change
    ''' handlers store them.
    ''' </summary>
    Private Sub cboElectChkOnFile_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboElectChkOnFile.ClickEvent
        Dim vObjEtran As Object

        'If selecting from list, then search for NGEPMCETransaction object
        If cboElectChkOnFile.SelectedIndex >= 0 Then
            vObjEtran = cboElectChkOnFile.Items(cboElectChkOnFile.SelectedIndex).TagVariant
        Else
            'If selecting from txt, then search according to the message 
            vObjEtran = mcODBC.mmComboDeselectText
        End If
        'Either way if the deselect text is found, reset the fields to allow a fresh entry
        If vObjEtran.ToString = mcODBC.mmComboDeselectText Then
            cboElectChkOnFile.ListIndex = -1
            cboElectChkOnFile.CtlText = Nothing
            txtBankRtNbr.Text = Nothing
            txtAcctNbr.Text = Nothing
        ElseIf Not vObjEtran Is Nothing And TypeOf vObjEtran Is NGEPMCETransaction Then
            'Add necessary information from the selected etran object
            txtBankRtNbr.Text = vObjEtran.RoutingNbr
            txtAcctNbr.Text = vObjEtran.BankAcctNbr
            txtAcctName.Text = vObjEtran.AcctholderName
        End If
    End Sub
#End Region
#Region "Combo Expiration Date"
    ''' <summary>
    ''' Month entries are "01" to "12" at index month - 1; ParseTrackData and the card-on-file combo
    ''' both select a month by that index.
    ''' </summary>
    Private Sub cboExpMM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExpMM.Load
        Dim i As Integer
        For i = 1 To 12
            Dim sMonth As String
            sMonth = CStr(i)
            cboExpMM.AddItem(sMonth.PadLeft(2, "0"c), i - 1)
        Next i
        'Set to blank value
        cboExpMM.ListIndex = -1
        cboExpMM.CtlText = Nothing

    End Sub

    Private Sub cboExpMM_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExpMM.Change
        ' Change and CloseUp both route to the click handler, so every way of picking a month ends
        ' in UpdateExpDate.
        cboExpMM_ClickEvent(cboExpMM, New System.EventArgs())
    End Sub

    Private Sub cboExpMM_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboExpMM.ClickEvent
        ' The action is reported to the event-settings object before the month is stored in the
        ' etran.
        gcEventSettings.UseObject(Me.cboExpMM, EventAction.ngEAClickCombo)

        Dim sProg As String

        sProg = "MM"
        UpdateExpDate(sProg)

    End Sub

    Private Sub cboExpMM_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExpMM.CloseUp
        cboExpMM_ClickEvent(cboExpMM, New System.EventArgs())
    End Sub

    Private Sub cboExpMM_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExpMM.Leave
    End Sub

    Private Sub cboExpMM_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboExpMM.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(Me.cboExpMM, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    ''' <summary>
    ''' Lists eleven two-digit years starting at the current year from the database, so index n
    ''' means n years after the current year; ParseTrackData selects the year by that difference.
    ''' The combo is left blank afterwards.
    ''' </summary>
    Private Sub cboExpYY_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExpYY.Load
        Dim lListIndex As Integer
        Dim i As Integer
        Dim j As Integer
        Dim sYY As String
        Dim sCurrYY As String
        Dim iNextYY As Integer

        lListIndex = 0

        sCurrYY = mcODBC.DBGetDateTime("YY")
        iNextYY = CInt(sCurrYY)

        j = iNextYY + 10
        For i = iNextYY To j
            sYY = i
            ' A year count past 99 keeps its last two digits: 100 becomes "00" and 105 becomes
            ' "05", so a list started at 95 runs 95 to 99 and then 00 to 05.
            If CInt(sYY) > 99 Then
                sYY = sYY.Substring(1, 2)
            End If
            cboExpYY.AddItem(sYY.PadLeft(2, "0"c), lListIndex)
            cboExpYY.ListIndex = lListIndex
            lListIndex = lListIndex + 1
        Next i
        'Set to blank value
        cboExpYY.ListIndex = -1
        cboExpYY.CtlText = Nothing

    End Sub

    Private Sub cboExpYY_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExpYY.Change
        cboExpYY_ClickEvent(cboExpYY, New System.EventArgs())
    End Sub

    Private Sub cboExpYY_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboExpYY.ClickEvent
        gcEventSettings.UseObject(Me.cboExpYY, EventAction.ngEAClickCombo)

        Dim sProg As String
        sProg = "YY"
        UpdateExpDate(sProg)

    End Sub

    Private Sub cboExpYY_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExpYY.CloseUp
        cboExpYY_ClickEvent(cboExpYY, New System.EventArgs())
    End Sub

    Private Sub cboExpYY_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExpYY.Leave
    End Sub
#End Region

    ''' <summary>
    ''' Stores the untrimmed text as typed; leaving the box stores the trimmed version.
    ''' </summary>
    Private Sub txtcardholdername_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCardholderName.TextChanged
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub
            If Len(txtCardholderName.Text) > 0 And txtCardholderName.Text <> Nothing Then
                .CardholderName = txtCardholderName.Text
            End If
        End With
    End Sub

    Private Sub txtAcctName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAcctName.TextChanged
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub
            If Len(txtAcctName.Text) > 0 And txtAcctName.Text <> Nothing Then
                .AcctholderName = txtAcctName.Text
            End If
        End With
    End Sub

    Private Sub txtBankRtNbr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBankRtNbr.TextChanged
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Sub
            ' Only exactly nine digits that pass the checksum are stored as typed; anything else
            ' waits for the Leave handler's checks.
            If txtBankRtNbr.Text Like "#########" AndAlso ValidateBankRtNbr(txtBankRtNbr.Text) = True Then
                .RoutingNbr = txtBankRtNbr.Text
            End If
        End With
    End Sub


    Private Sub cboExpYY_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboExpYY.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventSettings.UseObject(Me.cboExpYY, EventAction.ngEADownArrowCombo)
        End If
    End Sub


    ''' <summary>
    ''' Finds the list index whose text equals the given year by selecting each entry in turn and
    ''' reading CtlText. It returns -1 when none matches. As a side effect the combo stays on the
    ''' match or on the last entry, and the caller then sets ListIndex from the result.
    ''' </summary>
    Private Function GetExpYearIndex(ByVal sExpY As String) As Integer
        Dim lItemCount As Integer
        Dim i As Integer

        GetExpYearIndex = -1
        With cboExpYY
            For i = 0 To .ListCount - 1
                .ListIndex = i
                If sExpY = .CtlText Then
                    GetExpYearIndex = i
                    Exit Function
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' "MM" copies the month combo's value and "YY" the year combo's, right-trimmed, into the
    ''' etran; any other argument changes nothing. It returns early when there is no etran, which
    ''' keeps combo resets from writing into a discarded transaction.
    ''' </summary>
    Private Sub UpdateExpDate(ByVal sExpValue As String)
        On Error GoTo Err_Update
        Dim sObjVal As String
        If mobjCurrentEtran Is Nothing Then Exit Sub
        Select Case sExpValue
            Case "MM"
                sObjVal = cboExpMM.Value
                CurrentEtran.ExpMonth = RTrim(sObjVal)
            Case "YY"
                sObjVal = cboExpYY.Value
                CurrentEtran.ExpYear = RTrim(sObjVal)
        End Select

        Exit Sub
Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateExpDate")
    End Sub

    ''' <summary>
    ''' Without track data, txtcardnbr_Enter no longer posts automatically, so manual entry must go
    ''' through the Process button.
    ''' </summary>
    Private Sub ClearTrackData()
        CurrentEtran.TrackData = Nothing
    End Sub

    ''' <summary>
    ''' ACH is allowed only when the practice can receive check payments and a default check
    ''' transaction code is set. If the preference read throws, the message is shown and the
    ''' function returns False, its default.
    ''' </summary>
    Private Function AllowACHUsage() As Boolean
        Try
            Dim bAllowACHUsage As Boolean
            Dim vCheckPref As Object

            bAllowACHUsage = False
            If (mcODBC.GetPracticePref(PreferenceKeyID.PREF_CAN_RCV_CHECK_PMT, False) And mcODBC.GetPracticePref(PreferenceKeyID.PREF_DTC_DEF_CHECK_PMT, False) <> Nothing) Then
                bAllowACHUsage = True
            End If
            AllowACHUsage = bAllowACHUsage


        Catch ex As Exception
            mcMisc.ShowMessageBox("Error in AllowACHUsage", MsgBoxStyle.Critical, "")
        End Try
    End Function
    ''' <summary>
    ''' Receives the vendor code from GetCardType and requires, for Visa, MasterCard, Amex or
    ''' Discover, both the can-receive preference and a default transaction code. Any other vendor,
    ''' or an error, yields False.
    ''' </summary>
    Private Function AllowCardTypeUsage(ByVal sCardType As String) As Boolean
        On Error GoTo Err_Update
        Dim bAllowCardType As Boolean
        Dim vCardTypePref As Object
        Dim vCardCodePref As Object

        bAllowCardType = False


        Select Case sCardType
            Case ETVendors.mmETVendorVISA
                If mcODBC.GetPracticePref(PreferenceKeyID.PREF_CAN_RCV_VISA_PMT, False) And mcODBC.GetPracticePref(PreferenceKeyID.PREF_DTC_DEF_VISA_PMT, False) <> Nothing Then
                    bAllowCardType = True
                End If
            Case ETVendors.mmETVendorMC
                If mcODBC.GetPracticePref(PreferenceKeyID.PREF_CAN_RCV_MC_PMT, False) And mcODBC.GetPracticePref(PreferenceKeyID.PREF_DTC_DEF_MC_PMT, False) <> Nothing Then
                    bAllowCardType = True
                End If
            Case ETVendors.mmETVendorAMEX
                If mcODBC.GetPracticePref(PreferenceKeyID.PREF_CAN_RCV_AMEX_PMT, False) And mcODBC.GetPracticePref(PreferenceKeyID.PREF_DTC_DEF_AMEX_PMT, False) <> Nothing Then
                    bAllowCardType = True
                End If
            Case ETVendors.mmETVendorDISCOVER
                If mcODBC.GetPracticePref(PreferenceKeyID.PREF_CAN_RCV_DISC_PMT, False) And mcODBC.GetPracticePref(PreferenceKeyID.PREF_DTC_DEF_DISC_PMT, False) <> Nothing Then
                    bAllowCardType = True
                End If
        End Select
        AllowCardTypeUsage = bAllowCardType

        Exit Function
Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AllowCardTypeUsage")
    End Function
    'TFS#8965 Changes to implement new payment processing and recalc screens for OLBs.
    Private Sub PayMethodAccess()

        ' During load both buttons start unchecked, so the Checked = True set below is a real
        ' change and raises the handler that builds the etran.
        If mbFormLoading = True Then
            optPayMethod.Item(0).Checked = False
            optPayMethod.Item(2).Checked = False
        End If
        ' An amount outside the card limit disables and unchecks both card buttons and the card
        ' panel. Otherwise credit is checked by default unless the check panel is already showing.
        If ProcessEtran.AllowCC(CurrentTrans.DBAmount) = False Then
            optPayMethod.Item(0).Checked = False
            optPayMethod.Item(1).Checked = False
            optPayMethod.Item(0).Enabled = False
            optPayMethod.Item(1).Enabled = False
            pnlCardPanel.Enabled = False
        Else
            If pnlCheckPanel.Visible = False Then
                optPayMethod.Item(0).Checked = True
            End If
            optPayMethod.Item(0).Enabled = True
        End If
        ' The same rule applies to ACH. When the amount allows ACH but not cards, the check button
        ' is chosen automatically. ProcessEtrans calls this again afterwards to restore the
        ' buttons that DisablePayProc turned off.
        If ProcessEtran.AllowACH(CurrentTrans.DBAmount) = False Then
            optPayMethod.Item(2).Checked = False
            optPayMethod.Item(2).Enabled = False
            pnlCheckPanel.Enabled = False
        Else
            optPayMethod.Item(2).Enabled = True
            If ProcessEtran.AllowCC(CurrentTrans.DBAmount) = False Then
                optPayMethod.Item(2).Checked = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The on-file combo is shown only when the history preference is on and the combo has more
    ''' than one entry. Otherwise the panel shrinks by the combo and label heights: a 21-high combo
    ''' and a 13-high label leave 161 - 21 - 13 = 127. The buttons then sit 8 below the panel and
    ''' the form ends 35 below Cancel.
    ''' </summary>
    Private Sub ShowETranHist()
        Try
            If CBool(mcODBC.GetPracticePref(PreferenceKeyID.PREF_ETRAN_CARD_SHOWONFILE, False)) = True Then
                Select Case CurrentEtran.PayMethod
                    Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
                        With cboCCOnFile
                            If .ListCount > 1 Then
                                lblCCOnFile.Visible = True
                                .Visible = True
                                .Enabled = True
                                pnlCardPanel.Height = 161
                            Else
                                lblCCOnFile.Visible = False
                                .Visible = False
                                pnlCardPanel.Height = 161 - (cboCCOnFile.Height) - (lblCCOnFile.Height)
                            End If
                        End With
                        cmdProcess.Top = (pnlCardPanel.Top + pnlCardPanel.Height) + 8
                        cmdCancel.Top = cmdProcess.Top

                    Case PayMethods.mmETCheck
                        With cboElectChkOnFile
                            If .ListCount > 1 Then
                                lblElectChkOnFile.Visible = True
                                .Visible = True
                                .Enabled = True
                                pnlCheckPanel.Height = 161
                            Else
                                lblElectChkOnFile.Visible = False
                                .Visible = False
                                pnlCheckPanel.Height = 161 - (cboElectChkOnFile.Height) - (lblElectChkOnFile.Height)
                            End If
                        End With
                        cmdProcess.Top = (pnlCheckPanel.Top + pnlCheckPanel.Height) + 8
                        cmdCancel.Top = cmdProcess.Top

                End Select
            Else
                Select Case CurrentEtran.PayMethod
                    Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
                        pnlCardPanel.Height = 161 - (cboCCOnFile.Height) - (lblCCOnFile.Height)
                        cmdProcess.Top = (pnlCardPanel.Top + pnlCardPanel.Height) + 8
                        cmdCancel.Top = cmdProcess.Top
                        lblCCOnFile.Visible = False
                        cboCCOnFile.Visible = False
                    Case PayMethods.mmETCheck
                        pnlCheckPanel.Height = 161 - (cboElectChkOnFile.Height) - (lblElectChkOnFile.Height)
                        cmdProcess.Top = (pnlCheckPanel.Top + pnlCheckPanel.Height) + 8
                        cmdCancel.Top = cmdProcess.Top
                        lblElectChkOnFile.Visible = False
                        cboElectChkOnFile.Visible = False
                End Select
            End If
            Me.Height = cmdCancel.Top + cmdCancel.Height + 35

        Catch ex As Exception
            mcMisc.MMErrorMsg(Err, TypeName(Me), "ShowETranHist")
        End Try
    End Sub

    ''' <summary>
    ''' The amount shown is the string copied from CurrentTrans.Amount when the etran was built.
    ''' </summary>
    Private Sub LoadCurrentTranAmount()
        On Error GoTo Err_Update
        lblAmt2.Text = CurrentEtran.Amount
        Exit Sub
Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCurrentTranAmount")
    End Sub

    ''' <summary>
    ''' Prefills GuarName into the holder field of whichever pay button is checked and into the
    ''' matching etran property.
    ''' </summary>
    Private Sub LoadCurrentAccountName()
        On Error GoTo Err_Update
        With CurrentEtran
            If optPayMethod.Item(0).Checked = True Or optPayMethod.Item(1).Checked = True Then
                CurrentEtran.CardholderName = GuarName
                txtCardholderName.Text = GuarName
            ElseIf optPayMethod.Item(2).Checked = True Then
                CurrentEtran.AcctholderName = GuarName
                txtAcctName.Text = GuarName
            End If
        End With
        Exit Sub
Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCurrentTranAmount")
    End Sub

    ''' <summary>
    ''' Cleans the typed number (removes "?", spaces and dashes), checks its Luhn digit and asks the
    ''' processor for its vendor. It then stores Vendor and CardNbr only if the practice accepts
    ''' that card type. It returns True only on full success; every failure turns edit mode off. An
    ''' empty box clears CardNbr and the swipe data instead.
    ''' </summary>
    Public Function VerifyCCNum() As Boolean
        Dim lIndex As Integer
        Dim sCardNbr As String

        Dim bCardNbrValid As Boolean
        'Start Dev PI# 2338
        bCardNbrValid = False
        With CurrentEtran
            If CurrentEtran Is Nothing Then Exit Function
            sCardNbr = Trim(txtCardNbr.Text)

            If InStr(sCardNbr, "?") Then
                sCardNbr = sCardNbr.Replace("?", Nothing)
                txtCardNbr.Text = sCardNbr
            End If
            sCardNbr = sCardNbr.Replace(" ", "").Replace("-", "")
            txtCardNbr.Text = sCardNbr
            If Len(sCardNbr) > 0 Then
                If ValidateCardNbr(sCardNbr) = True Then
                    lIndex = ProcessEtran.GetCardType(sCardNbr, CurrentEtran)
                    msVendorName = CurrentEtran.VendorName
                    ' lIndex is an Integer, so comparing with Nothing means comparing with 0; a
                    ' vendor code of 0 is treated as an unknown card type.
                    If lIndex <> Nothing Then
                        If AllowCardTypeUsage(lIndex) = True Then
                            CurrentEtran.Vendor = lIndex
                            CurrentEtran.CardNbr = sCardNbr
                            mbEditFields = True
                            SetFormFields(mbEditFields)
                            If cboExpMM.CtlText = Nothing Then cboExpMM.Focus()
                            bCardNbrValid = True
                        Else
                            mcMisc.ShowMessageBox("This type of card (" & CurrentEtran.VendorName & ") cannot be used because either it is not selected in Practice Preferences or there was no default transaction code chosen for this card type. ", MsgBoxStyle.Critical, "")
                            mbEditFields = False
                            SetFormFields(mbEditFields)
                        End If
                    Else
                        mcMisc.ShowMessageBox("Unable to retrieve card type.  It appears this type of card cannot be used.", MsgBoxStyle.Critical, "")
                        mbEditFields = False
                        SetFormFields(mbEditFields)
                    End If
                Else
                    mcMisc.ShowMessageBox("The card number could not be validated.  Please check the card number.", MsgBoxStyle.Critical, "")
                    mbEditFields = False
                    SetFormFields(mbEditFields)
                    ' This early return skips the buffer reset and the label reset below.
                    Return bCardNbrValid
                End If
            Else
                CurrentEtran.CardNbr = sCardNbr

                'Start TFS#5775
                ClearTrackData()
                'End TFS#5775
            End If
            ' Resetting the buffer makes the next keystrokes start a fresh swipe check.
            msLastKey = Nothing
            ResetLabelColors()
        End With
        Return bCardNbrValid
    End Function
#Region "Add Help Text"
    ''' <summary>
    ''' The enabled or disabled line reflects the connection state when Load ran; it is not
    ''' refreshed afterwards.
    ''' </summary>
    Public Sub AddHelpText()
        Dim sHelpText As String
        Dim sCardProc As String
        Dim sCheckProc As String
        ctlHelp.Mode = TALBETRAHelp.HelpMode.ngTitleDisabled
        sCardProc = "Card Processing: "
        sCheckProc = "Check Processing: "
        sHelpText = sCardProc
        sHelpText = sHelpText & vbCrLf
        sHelpText = sHelpText & "Select 'Credit Card' and swipe card if available.  If the card is not available, then manually complete the screen and click the process button."
        sHelpText = sHelpText & vbCrLf
        sHelpText = sHelpText & vbCrLf
        sHelpText = sHelpText & sCheckProc
        sHelpText = sHelpText & vbCrLf
        sHelpText = sHelpText & "Select 'Check' complete the fields on the screen and click process."
        sHelpText = sHelpText & vbCrLf
        sHelpText = sHelpText & vbCrLf
        If ProcessEtran.IConnectionAvail = True Then
            sHelpText = sHelpText & "Processing is currently ENABLED"
        Else
            sHelpText = sHelpText & "Processing is currently DISABLED"
        End If
        ctlHelp.HelpText = sHelpText
        ctlHelp.BackColor = Color.FromArgb(255, 255, 192)
        ctlHelp.Go()
    End Sub

#End Region
    ''' <summary>
    ''' Shows only the panel for the current pay method. bEdit False restarts entry: focus the first
    ''' field, reset the on-file combo and drop swipe data so nothing posts automatically. bEdit
    ''' True enables the detail fields. SetACHDetails then brings the check-only etran fields into
    ''' line with the method.
    ''' </summary>
    Public Sub SetFormFields(ByVal bEdit As Boolean)
        Select Case CurrentEtran.PayMethod
            Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
                pnlCardPanel.Visible = True
                pnlCardPanel.Enabled = True
                pnlCheckPanel.Visible = False
                pnlCheckPanel.Enabled = False
                If bEdit = False Then
                    txtCardNbr.Focus()
                    With cboCCOnFile
                        .Enabled = True
                        .ListIndex = -1
                        .CtlText = Nothing
                    End With
                    ClearTrackData()
                Else
                    txtCardholderName.Enabled = True
                    cboExpMM.Enabled = True
                    cboExpYY.Enabled = True
                    txtAcctName.Enabled = True
                    txtAcctNbr.Enabled = True
                    txtBankRtNbr.Enabled = True
                End If
            Case PayMethods.mmETCheck
                pnlCardPanel.Visible = False
                pnlCardPanel.Enabled = False
                pnlCheckPanel.Visible = True
                pnlCheckPanel.Enabled = True
                If bEdit = False Then
                    txtAcctName.Enabled = True
                    txtAcctNbr.Enabled = True
                    txtBankRtNbr.Enabled = True
                    txtBankRtNbr.Focus()
                    With cboElectChkOnFile
                        .Enabled = True
                        .ListIndex = -1
                        .CtlText = Nothing
                    End With
                    ClearTrackData()
                Else
                    txtAcctName.Enabled = True
                    txtAcctNbr.Enabled = True
                    txtCardholderName.Enabled = True
                    cboExpMM.Enabled = True
                    cboExpYY.Enabled = True
                    txtBankRtNbr.Enabled = True
                End If
        End Select
        SetACHDetails()
    End Sub

    Public Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdProcess)
        SetToTopTabIndex(cboCCOnFile)
        SetToTopTabIndex(txtCardholderName)
        SetToTopTabIndex(cboExpYY)
        SetToTopTabIndex(cboExpMM)
        SetToTopTabIndex(txtCardNbr)
        SetToTopTabIndex(cboElectChkOnFile)
        SetToTopTabIndex(txtAcctName)
        SetToTopTabIndex(txtAcctNbr)
        SetToTopTabIndex(txtBankRtNbr)
        SetToTopTabIndex(_optPayMethod_2)
        SetToTopTabIndex(_optPayMethod_0)

    End Sub

    ''' <summary>
    ''' The button and a completed swipe both lead to ProcessEtrans.
    ''' </summary>
    Private Sub cmdProcess_click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcess.Click
        ProcessEtrans()
    End Sub

    ''' <summary>
    ''' Validates the screen, locks every control and posts. A card with Status 1 or a check with
    ''' Success 1 closes the form; any other outcome restarts entry with SetFormFields(False). The
    ''' block after Exit_Sub then re-enables the controls.
    ''' </summary>
    Public Sub ProcessEtrans()
        On Error GoTo Err_Update
        Dim lRetCode As ETReturnCodeConstants
        ResetLabelColors()
        ' Called without parentheses; a failure has already turned the missing fields red and
        ' shown the message.
        lRetCode = ValidateETransScreen
        If lRetCode = ETReturnCodeConstants.mmReturnCodeSuccess Then
            DisablePayProc()
            'ONE ETRANSACTION
            'Note: there is a problem with our idea that sucessful processing implies CheckPoint = True because of the
            'postprocess log that is executed after the user writes the check to access the bank account.  If we are processing to TH
            'and the bank account then we are not fully done until the check is written.  We may want to lock the process until they enter the
            'the check number.
            ProcessEtran.WebSvcPost(CurrentEtran)

            If Not CurrentEtran Is Nothing Then
                ' A Status of Nothing after the post leaves only Cancel enabled here.
                If CurrentEtran.Status = Nothing Then
                    DisablePayProc()
                    cmdCancel.Enabled = True
                End If

                If Not CurrentEtran Is Nothing Then
                    Select Case CurrentEtran.PayMethod
                        Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
                            If CurrentEtran.Status = 1 Then
                                CloseOutPayProcess()
                            Else
                                SetFormFields(bEdit:=False)
                            End If
                        Case PayMethods.mmETCheck
                            If CDbl(CurrentEtran.Success) <> 1 Then
                                SetFormFields(bEdit:=False)
                            Else
                                CloseOutPayProcess()
                            End If
                    End Select
                End If
            End If
        End If
' Reached after success, failure or error, so the controls are always re-enabled, the Process
' button only with a connection. After a successful close CurrentEtran is Nothing and focus is skipped.
Exit_Sub:
        PayMethodAccess()
        txtCardholderName.Enabled = True
        txtCardNbr.Enabled = True
        cboExpMM.Enabled = True
        cboExpYY.Enabled = True
        cboCCOnFile.Enabled = True
        cmdProcess.Enabled = ProcessEtran.IConnectionAvail
        cmdCancel.Enabled = True
        If Not CurrentEtran Is Nothing Then txtCardNbr.Focus()
        Exit Sub
Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessEtranError")
        GoTo Exit_Sub
    End Sub
    ''' <summary>
    ''' Undoes the red marking that ValidateETransScreen applies to every label.
    ''' </summary>
    Private Sub ResetLabelColors()
        If lblCardHolder.ForeColor <> Color.Black Then
            lblCardHolder.ForeColor = Color.Black
        End If
        If lblCardNbr.ForeColor <> Color.Black Then
            lblCardNbr.ForeColor = Color.Black
        End If
        If lblExpDate.ForeColor <> Color.Black Then
            lblExpDate.ForeColor = Color.Black
        End If
        If lblAcctName.ForeColor <> Color.Black Then
            lblAcctName.ForeColor = Color.Black
        End If
        If lblBankRtNbr.ForeColor <> Color.Black Then
            lblBankRtNbr.ForeColor = Color.Black
        End If
        If lblAcctNbr.ForeColor <> Color.Black Then
            lblAcctNbr.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Locks all entry controls and both buttons while a post is in progress.
    ''' </summary>
    Private Sub DisablePayProc()
        Dim lEntryMethod As Short

        ' Disabling the focused card box can move focus and raise txtcardnbr_Leave, which sets
        ' CardEntryMethod to 2; the value is saved first and restored at the end so a swipe stays
        ' recorded as 0.
        lEntryMethod = CurrentEtran.CardEntryMethod
        optPayMethod.Item(0).Enabled = False
        optPayMethod.Item(1).Enabled = False
        optPayMethod.Item(2).Enabled = False
        txtCardholderName.Enabled = False
        txtCardNbr.Enabled = False
        cboExpMM.Enabled = False
        cboExpYY.Enabled = False
        cboCCOnFile.Enabled = False
        cmdProcess.Enabled = False
        cmdCancel.Enabled = False
        txtAcctName.Enabled = False
        txtBankRtNbr.Enabled = False
        txtAcctNbr.Enabled = False

        'CASE 0110.
        'subtle problem.  when disabling the card processing, we lose the card entry method.  Since it will be everynecessary
        'to know whether the card was swiped or entered for tracking, may as well reset now so that there's no problem with agrounded
        'etran object later.
        CurrentEtran.CardEntryMethod = lEntryMethod
    End Sub

    ''' <summary>
    ''' Resets the text and selections of both panels. The pay-method handler calls it while no
    ''' etran exists, so the text-change handlers store nothing.
    ''' </summary>
    Private Sub ClearFields()
        txtCardholderName.Text = Nothing
        txtCardNbr.Text = Nothing
        cboExpMM.CtlText = Nothing
        cboExpMM.ListIndex = -1
        cboExpYY.CtlText = Nothing
        cboExpYY.ListIndex = -1
        cboCCOnFile.ListIndex = -1
        txtAcctName.Text = Nothing
        txtBankRtNbr.Text = Nothing
        txtAcctNbr.Text = Nothing
        cboElectChkOnFile.ListIndex = -1
    End Sub

    ''' <summary>
    ''' Luhn check: doubling every second digit from the right, subtracting 9 from any product over
    ''' 9, and accepting a total divisible by 10. For "18", 8 is added as is and 1 doubles to 2,
    ''' giving 10, which is valid. A non-digit character returns False.
    ''' </summary>
    Private Function ValidateCardNbr(ByVal sCardNbr As String) As Boolean
        Dim iIndex As Integer
        Dim iDigit As Integer
        Dim iSum As Integer
        ' The upper bound is length - 1, so an empty string gives an empty array, a total of 0 and
        ' a True result; VerifyCCNum only calls this for non-empty numbers.
        Dim arrCard(Len(sCardNbr) - 1) As Integer
        Dim bAddEm As Boolean
        Dim bReturn As Boolean = False

        iIndex = 0
        iSum = 0
        bAddEm = False


        Try
            iIndex = 0
            While iIndex < Len(sCardNbr)
                If Not IsNumeric(sCardNbr.Substring(iIndex, 1)) Then
                    GoTo End_Sub
                End If
                arrCard(iIndex) = Int32.Parse(sCardNbr.Substring(iIndex, 1))
                iIndex += 1
            End While

            For iDigit = arrCard.Length - 1 To 0 Step -1
                Dim iNbr As Integer = arrCard(iDigit)
                If bAddEm Then
                    iNbr *= 2
                    If iNbr > 9 Then iNbr -= 9
                End If
                iSum += iNbr
                bAddEm = Not bAddEm
            Next

            If (iSum Mod 10) = 0 Then
                bReturn = True
            Else
                bReturn = False
            End If
        Catch ex As Exception

        End Try
End_Sub:

        Return bReturn

    End Function

    ''' <summary>
    ''' Routing checksum with weights 3, 7, 1 repeated over nine digits; the total must be non-zero
    ''' and divisible by 10. For "100000007", 1x3 + 7x1 = 10 is valid. More than nine characters
    ''' returns False, and fewer are summed as far as they go, so callers also check the length. A
    ''' non-digit raises inside the Try, shows the message and returns False.
    ''' </summary>
    Private Function ValidateBankRtNbr(ByVal sBankRtNbr As String) As Boolean
        Dim iCount As Integer
        Dim lRtNbr As Long
        Dim bValid As Boolean

        Try
            bValid = False
            For iCount = 1 To Len(sBankRtNbr)
                Select Case iCount
                    Case 1
                        lRtNbr = CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 3
                    Case 2
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 7
                    Case 3
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 1
                    Case 4
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 3
                    Case 5
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 7
                    Case 6
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 1
                    Case 7
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 3
                    Case 8
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 7
                    Case 9
                        lRtNbr = lRtNbr + CDbl(sBankRtNbr.Substring(iCount - 1, 1)) * 1
                    Case Else
                        bValid = False
                        GoTo Exit_Sub
                End Select
            Next iCount

            If lRtNbr <> 0 And lRtNbr Mod 10 = 0 Then
                bValid = True
            End If
        Catch ex As Exception
            mcMisc.ShowMessageBox("Error in bank routing nbr", MsgBoxStyle.Critical, "")
        End Try

Exit_Sub:
        ValidateBankRtNbr = bValid
    End Function

    ''' <summary>
    ''' Also points the parent transaction's ETransaction back at the new etran, so both sides refer
    ''' to each other. Passing Nothing clears only the form's reference and leaves any old parent
    ''' link alone. The function's own return value is always Nothing.
    ''' </summary>
    Private Function SetCurrentETran(ByVal objValue As NGEPMCETransaction)
        SetCurrentETran = Nothing
        mobjCurrentEtran = Nothing

        If Not objValue Is Nothing Then
            With objValue
                If Not .Parent Is Nothing Then
                    .Parent.ETransaction = objValue
                End If
                mobjCurrentEtran = objValue
            End With

        End If

    End Function


    ''' <summary>
    ''' Replaces the form's vendor-payment object; Nothing simply clears it.
    ''' </summary>
    Private Function SetCurrentVendorPay(ByVal objValue As VendorPayment)
        SetCurrentVendorPay = Nothing

        mobjCurrentVendorPay = Nothing
        If Not objValue Is Nothing Then
            mobjCurrentVendorPay = objValue
        End If
    End Function


    ''' <summary>
    ''' Builds a new etran from CurrentTrans: practice, parent link, transaction ID, the amount as a
    ''' string, and the address and ZIP from the form's properties. It then makes it current. When
    ''' CurrentTrans is Nothing no etran is created and CurrentEtran stays Nothing, so the handlers
    ''' that check for Nothing do nothing.
    ''' </summary>
    Private Sub NewETrans()
        On Error GoTo Err_NewTrans

        Dim objEtran As New NGEPMCETransaction(mcMisc, mcODBC, mcSigEvents)
        Dim objTranObj As Object
        Dim objVendorPay As New VendorPayment

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If CurrentTrans Is Nothing Then GoTo Exit_Sub

        objTranObj = CurrentTrans
        If objTranObj Is Nothing Then
            GoTo Exit_Sub
        End If

        With objEtran
            .NewETransaction = True
            .PracticeID = objTranObj.PracticeID
            .Parent = objTranObj
            .TransactionID = objTranObj.ID
            .Amount = CStr(objTranObj.Amount)

            .Address = Address
            .ZipCode = ZipCode

            'TFS#16147
            .SetCheckPoint(Nothing, "", False)
            'end TFS#16147

        End With
        SetCurrentETran(objEtran)
        SetCurrentVendorPay(objVendorPay)

Exit_Sub:
        ' Only the local variable is released; the etran stays reachable through mobjCurrentEtran
        ' and its parent.
        objEtran = Nothing
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

Err_NewTrans:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "NewTrans")
        GoTo Exit_Sub
    End Sub
    ''' <summary>
    ''' PayMethod is set only if the matching button really is checked. Each method restarts in
    ''' non-edit mode, and the card methods start with entry method 2 until a swipe sets 0.
    ''' </summary>
    Private Sub SetPayMethod(ByVal lIndex As Short)
        'Need Ds for CASEs 2 and 3

        If CurrentEtran Is Nothing Then Exit Sub
        Select Case lIndex
            Case 0
                If optPayMethod.Item(0).Checked = True Then
                    CurrentEtran.PayMethod = PayMethods.mmCreditCard
                End If
                mbEditFields = False
                CurrentEtran.CardEntryMethod = 2
            Case 1
                If optPayMethod.Item(1).Checked = True Then
                    CurrentEtran.PayMethod = PayMethods.mmDebitCard
                End If
                mbEditFields = False
                CurrentEtran.CardEntryMethod = 2
            Case 2
                If optPayMethod.Item(2).Checked = True Then
                    CurrentEtran.PayMethod = PayMethods.mmETCheck
                End If
                mbEditFields = False
        End Select
    End Sub

    ''' <summary>
    ''' For cards, clears the check-only fields (account type, check type, process date) so they are
    ''' not sent with a card payment.
    ''' </summary>
    Private Sub SetACHDetails()
        If CurrentEtran Is Nothing Then Exit Sub
        Select Case CurrentEtran.PayMethod
            Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
                If Not CurrentEtran.BankAcctType Is Nothing Then
                    CurrentEtran.BankAcctType = Nothing
                End If
                If Not CurrentEtran.CheckType Is Nothing Then
                    CurrentEtran.CheckType = Nothing
                End If
                If Not CurrentEtran.ETProcessDate Is Nothing Then
                    CurrentEtran.ETProcessDate = Nothing
                End If
            Case PayMethods.mmETCheck
                ' Checks default to check type 0 each time the form fields are set, and take the
                ' account type shown by the buttons.
                If optAcctType.Item(1).Checked = True Then
                    CurrentEtran.BankAcctType = 1
                ElseIf optAcctType.Item(2).Checked = True Then
                    CurrentEtran.BankAcctType = 2
                Else
                    CurrentEtran.BankAcctType = 0
                End If
                CurrentEtran.CheckType = 0
                Dim sDate As String
                ' The code expects a value beginning "YYYY/MM/DD": after the split the year part
                ' loses its first two digits and the pieces are rejoined month, day, year, so
                ' "YYYY/MM/DD" becomes "MMDDYY".
                sDate = mcODBC.DBGetDateTime("MMDDYY")
                sDate = sDate.Substring(0, 10)
                Dim aDate() As String
                aDate = sDate.Split("/"c)
                aDate(0) = aDate(0).Substring(2, 2)
                sDate = aDate(1) & aDate(2) & aDate(0)
                CurrentEtran.ETProcessDate = sDate
        End Select
    End Sub

    ''' <summary>
    ''' Before destroying the etran, it is unlinked from its parent unless it completed: a card with
    ''' Status 1 or a check with Success 1 keeps the parent link. An etran with no status is always
    ''' unlinked. Errors are reported, and the reference may then stay set.
    ''' </summary>
    Private Sub DestroyCurrentETrans()
        Dim vParent As Object
        On Error GoTo ErrHandler
        'Clears all reverence to the current etran from the screen of a payment processing object

        If Not mobjCurrentEtran Is Nothing Then
            If Not (CurrentEtran.Parent Is Nothing) Then
                If Len(CurrentEtran.Status) > 0 Then
                    Select Case CurrentEtran.PayMethod
                        'possible call to postprocess
                        Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
                            If CurrentEtran.Status <> 1 Then
                                CurrentEtran.Parent.ETransaction = Nothing
                            End If

                        Case PayMethods.mmETCheck
                            If CDbl(CurrentEtran.Success) <> 1 Then
                                CurrentEtran.Parent.ETransaction = Nothing
                            End If
                    End Select
                Else
                    CurrentEtran.Parent.ETransaction = Nothing
                End If
            End If
            mobjCurrentEtran.Destroy()
            mobjCurrentEtran = Nothing
        End If
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DestroyCurrentETrans")
    End Sub

    ''' <summary>
    ''' Returns Success at once when every required property reports Dirty and every field is
    ''' filled. Otherwise each field that is not Dirty, or is empty, gets a red label, and Failure
    ''' is returned.
    ''' </summary>
    Private Function ValidateETransScreen() As ETReturnCodeConstants
        ' The Dirty flags come from the etran, so a field that shows text but never reached the
        ' etran still fails. In the card branch, focus ends on the last failing field checked.
        On Error GoTo Err_Update

        ValidateETransScreen = ETReturnCodeConstants.mmReturnCodeSuccess

        If pnlCardPanel.Visible Then
            'Start TFS#5777
            If (CurrentEtran.Dirty("CardholderName")) And (CurrentEtran.Dirty("CardNbr")) And (CurrentEtran.Dirty("ExpMonth")) And (CurrentEtran.Dirty("ExpYear")) And Len(txtCardholderName.Text) > 0 And Len(txtCardNbr.Text) > 0 And Not (cboExpMM.Value = Nothing) And Not (cboExpYY.Value = Nothing) Then Return ETReturnCodeConstants.mmReturnCodeSuccess
            If (Not CurrentEtran.Dirty("CardholderName")) Or Len(txtCardholderName.Text) = 0 Then
                lblCardHolder.ForeColor = Color.Red
                txtCardholderName.Focus()
            End If
            If (Not CurrentEtran.Dirty("CardNbr")) Or Len(txtCardNbr.Text) = 0 Then
                lblCardNbr.ForeColor = Color.Red
                txtCardNbr.Focus()
            End If
            If Not CurrentEtran.Dirty("ExpMonth") Or cboExpMM.Value = Nothing Then lblExpDate.ForeColor = Color.Red
            If Not CurrentEtran.Dirty("ExpYear") Or cboExpYY.Value = Nothing Then lblExpDate.ForeColor = Color.Red

            mcMisc.ShowMessageBox("Not enough information collected.  All fields with red labels require an entry.", MsgBoxStyle.Exclamation, "")
            ValidateETransScreen = ETReturnCodeConstants.mmReturnCodeFailure
        Else
            If (CurrentEtran.Dirty("AcctholderName")) And (CurrentEtran.Dirty("RoutingNbr")) And (CurrentEtran.Dirty("BankAcctNbr")) And Len(txtAcctName.Text) > 0 And Len(txtBankRtNbr.Text) > 0 And Len(txtAcctNbr.Text) > 0 Then Return ETReturnCodeConstants.mmReturnCodeSuccess

            If (Not CurrentEtran.Dirty("AcctholderName")) Or Len(txtAcctName.Text) = 0 Then
                lblAcctName.ForeColor = Color.Red
                lblAcctName.Focus()
            End If
            If (Not CurrentEtran.Dirty("RoutingNbr")) Or Len(txtBankRtNbr.Text) = 0 Then
                ' In the check branch the labels receive focus in turn, and focus finally moves to
                ' the account-name box after the message.
                lblBankRtNbr.ForeColor = Color.Red
                lblBankRtNbr.Focus()
            End If
            If (Not CurrentEtran.Dirty("BankAcctNbr")) Or Len(txtAcctNbr.Text) = 0 Then
                lblAcctNbr.ForeColor = Color.Red
                lblAcctNbr.Focus()
            End If

            mcMisc.ShowMessageBox("Not enough information collected.  All fields with red labels require an entry.", MsgBoxStyle.Exclamation, "")
            txtAcctName.Focus()
            ValidateETransScreen = ETReturnCodeConstants.mmReturnCodeFailure
        End If
        'End TFS#5777

        Exit Function

Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateETransScreen")
    End Function
    'TFS#5777
    Private Function ParseTrackData() As Boolean
        Dim lExpDate As Integer
        Dim lCardNbr As Integer
        Dim aName() As String
        Dim sLastName As String
        Dim sFirstName As String
        Dim sFullName As String
        Dim sExpMM As String
        Dim sExpDD As String
        Dim sExpDate As String
        Dim sCardNbr As String
        Dim sExpYY As String
        Dim sCurrYY As String
        Dim aTrackData() As String
        Dim sTrackData As String
        Dim iDiff As Integer
        Dim aSign() As String

        ' Splits the swipe buffer on "^" and expects exactly three parts: marker plus card number,
        ' holder name as "LAST/FIRST", then the expiry as YYMM. Any other shape or an expired year
        ' shows a message and returns False. Every exit clears the buffer.
        On Error GoTo Err_Update

        ParseTrackData = True
        msLastKey = msLastKey.Replace(vbCr, Nothing).Replace(vbBack, Nothing)
        sCurrYY = mcODBC.DBGetDateTime("YY")

        aTrackData = Split(Trim(msLastKey), "^")
        If UBound(aTrackData) <> 2 Then
            mcMisc.ShowMessageBox("There was an error reading the swiped card.  Please swipe card again.", MsgBoxStyle.Critical, "")
            ' SetFormFields receives the inverse of the current edit flag.
            SetFormFields(Not mbEditFields)
            ParseTrackData = False
            GoTo End_Sub
        End If
        'The first element of the array has the cardnbr and it needs to have the first two digits removed.  Those first two digits are a flag to the EDC 
        sCardNbr = aTrackData(LBound(aTrackData))
        ' The first two characters of the first part (the track's start marker and format code)
        ' are dropped, leaving the card number.
        sCardNbr = Trim(sCardNbr.Substring(2, Len(sCardNbr) - 2))
        txtCardNbr.Clear()
        txtCardNbr.Text = sCardNbr

        'The second element of the array has the name of the cardholder.  This card is a little Goofy in that the first and 
        'last names are swapped in respect to normal so the first name also contains the last name and visa versa.
        sFullName = aTrackData(LBound(aTrackData) + 1)
        aName = Split(Trim(sFullName), "/")
        sLastName = aName(LBound(aName))
        sFirstName = aName(UBound(aName))
        ' "LAST/FIRST" is shown as "LAST,FIRST"; a name with no "/" yields that single word twice.
        sFullName = sLastName & "," & sFirstName
        txtCardholderName.Text = sFullName

        sExpYY = aTrackData(UBound(aTrackData)).Substring(0, 2)
        sExpMM = aTrackData(UBound(aTrackData)).Substring(2, 2)


        cboExpMM.ListIndex = CInt(sExpMM) - 1
        UpdateExpDate("MM")

        ' The year list starts at the current year, so the difference is the list index: a card
        ' expiring three years ahead selects index 3. A negative difference is treated as expired
        ' or misread.
        iDiff = CInt(sExpYY) - CInt(sCurrYY)
        If iDiff >= 0 Then
            cboExpYY.ListIndex = iDiff
            UpdateExpDate("YY")

        Else
            mcMisc.ShowMessageBox("The swiped card is either expired or was not read properly during the swipe.  Please check the expiration date and swipe again.", MsgBoxStyle.Critical, "")
            SetFormFields(Not mbEditFields)
            ParseTrackData = False
            GoTo End_Sub
        End If

        ' Everything before the first ";" (the first track) is kept as TrackData, which later lets
        ' txtcardnbr_Enter post automatically.
        aSign = Split(msLastKey, ";")
        CurrentEtran.TrackData = aSign(0)
End_Sub:
        msLastKey = Nothing
        Exit Function
Err_Update:
        ParseTrackData = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ParseTrackData")
        GoTo End_Sub
    End Function


    ''' <summary>
    ''' Clear removes the items of all four combos, not just their selections, so this is used only
    ''' on the way to closing the form.
    ''' </summary>
    Private Sub ClearPayProcessScreen()
        On Error GoTo Err_Update
        cboExpMM.Clear()
        cboExpMM.CtlText = Nothing
        cboExpMM.ListIndex = -1
        cboExpYY.Clear()
        cboExpYY.CtlText = Nothing
        cboExpYY.ListIndex = -1
        txtCardholderName.Clear()
        txtCardNbr.Clear()
        cboCCOnFile.Clear()
        cboCCOnFile.ListIndex = -1
        cboCCOnFile.CtlText = Nothing
        cboElectChkOnFile.Clear()
        cboElectChkOnFile.ListIndex = -1
        cboElectChkOnFile.CtlText = Nothing
        txtAcctName.Clear()
        txtBankRtNbr.Clear()
        txtAcctNbr.Clear()

        Exit Sub
Err_Update:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ClearPayProcessScreen")
    End Sub

    ''' <summary>
    ''' Cancel uses the same close path as a successful post, so an etran that never completed is
    ''' detached from its parent.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        CloseOutPayProcess()
    End Sub
    ''' <summary>
    ''' The screen is wiped while the etran still exists, then the etran is destroyed and the form
    ''' closes, which ends Go's ShowDialog. A Nothing CurrentEtran afterwards is what the swipe
    ''' handler and ProcessEtrans read as a completed payment.
    ''' </summary>
    Private Sub CloseOutPayProcess()
        ClearPayProcessScreen()
        DestroyCurrentETrans()
        Me.Close()
    End Sub


End Class
