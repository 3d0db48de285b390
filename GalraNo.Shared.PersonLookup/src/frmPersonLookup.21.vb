' Drives the person-lookup form's external MPI search path using the shared gcEMPI object. When
' the form is in external-MPI mode, SetupEMPIMode copies gcEMPI's stored criteria into the search
' boxes, hides the New and Self buttons, and then runs FindItems. Before a search, ValidateData
' picks which boxes must be filled, based on gcEMPI.UseQrfInd. ListExternalMPIResults turns each
' match held in gcEMPI into a lstListing row, with combined display columns plus one column per
' raw field. The remaining handlers pass user-defined-search box events to mcUDPersonSearch and
' rerun search validation as the zip code changes.
Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmPersonLookup
    Inherits NGEPMBaseForm
    Implements System.Windows.Forms.IMessageFilter

    'Ticket #12329 List box is moved with addremove data

    Private Sub EnableExtMPIUnsupportedFields()
        'Enables fields that are not currently visible/available in the database.
        'Displayed field colors based on DisplayOptions.
        On Error GoTo ErrHandler

        ' The two colours are looked up once by name from gcMisc settings and kept as ARGB
        ' integers, so every box below gets the same pair.
        Dim lTextColor As Integer
        Dim lBackColor As Integer
        Dim hWnd As Integer

        ' LockWindowUpdate on the form's handle stops repainting while many boxes change, so the
        ' form is not redrawn after each property set. ValidateData later calls
        ' LockWindowUpdate(0), which releases the lock.
        hWnd = Me.Handle.ToInt32()
        LockWindowUpdate(hWnd)

        'Determine Field Color Legend
        lTextColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText).ToArgb()
        lBackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground).ToArgb()

        'Show EMPI frame
        fraEMPI.Visible = True
        ' Each box gets the same four settings. TabStop is switched on so that keyboard tabbing
        ' reaches boxes that are otherwise skipped.
        With Me.txtApptDate
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With txtDocNbr
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtEncounterNbr
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtIcsSearch
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtOrdEndDate
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtOrderNbr
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtOrdStartDate
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtPolicyNbr
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtPrev
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtMaidenName
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtProvider
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
        With Me.txtRoom
            .Enabled = True
            .ForeColor = System.Drawing.Color.FromArgb(lTextColor)
            .BackColor = System.Drawing.Color.FromArgb(lBackColor)
            .TabStop = True
        End With
ExitProc:
        Exit Sub
' Any error in the colour lookup or a control update is reported through MMErrorMsg with the
' form's type name and procedure name. The procedure then leaves through ExitProc, so boxes after
' the failing line keep their previous state.
ErrHandler:
        gcMisc.MMErrorMsg(Err, VB.TypeName(Me), "EnableExtMPIUnsupportedFields")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Appends one lstListing row per match held in gcEMPI. Text columns take formatted values,
    ''' such as the combined name in column 4 and the combined address in column 8. Columns 45 to 74
    ''' take the raw single values.
    ''' </summary>
    Private Sub ListExternalMPIResults()
        On Error GoTo ErrHandler

        Dim liCtr As Short
        Dim liListIndex As Integer

        ' Only mclstListing is cleared here. lstListing is not, so each new row index comes from
        ' the current ListCount and rows are added after any already present.
        mclstListing.Clear()

        With gcEMPI
            ' Matches in gcEMPI are read with 1-based indexes, and a Count of zero adds no rows.
            ' liCtr is a Short, so a count above 32767 overflows and goes to the error handler.
            For liCtr = 1 To .Count
                ' If the list already holds 3 rows, the new row gets index 3 and the tree item key
                ' "3". Every column write below uses that index.
                liListIndex = lstListing.ListCount
                lstListing.AddTreeItem(CStr(liListIndex), 0, 0)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 4).Text = .ReturnLastName(liCtr) & ", " & .ReturnFirstName(liCtr) & " " & .ReturnMiddleName(liCtr)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 7).Text = .ReturnMothersMaidenName(liCtr)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 8).Text = .ReturnAddress1(liCtr) & " " & .ReturnAddress2(liCtr) & " " & .ReturnCity(liCtr) & ", " & .ReturnState(liCtr) & " " & .ReturnZip(liCtr)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 9).Text = .ReturnGender(liCtr)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 10).Text = gcODBC.DBFormat(.ReturnDOB(liCtr), TransTypeFormat.DBDate, True)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 12).Text = .ReturnSSN(liCtr)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 13).Text = .ReturnHomePhone(liCtr)
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 42).Text = .ReturnMRN(liCtr) 'MRN
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 38).Text = .ReturnExternalID(liCtr) 'External ID
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 37).Text = liCtr 'Match sequence
                'UPGRADE_WARNING: Couldn't resolve default property of object lstListing.List. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lstListing.List(liListIndex, 39).Text = .ReturnConfidence(liCtr) 'Confidence
                ' Column 37 gets liCtr, the match's position in gcEMPI, which links the row back
                ' to that match. The raw columns from here keep name and address parts apart; for
                ' example, column 4 shows "Smith, John A" while columns 46, 45 and 47 hold each
                ' part.
                lstListing.List(liListIndex, 45) = .ReturnFirstName(liCtr)
                lstListing.List(liListIndex, 46) = .ReturnLastName(liCtr)
                lstListing.List(liListIndex, 47) = .ReturnMiddleName(liCtr)
                lstListing.List(liListIndex, 48) = .ReturnAddress1(liCtr)
                lstListing.List(liListIndex, 49) = .ReturnAddress2(liCtr)
                lstListing.List(liListIndex, 50) = .ReturnCity(liCtr)
                lstListing.List(liListIndex, 51) = .ReturnState(liCtr)
                lstListing.List(liListIndex, 52) = .ReturnZip(liCtr)
                lstListing.List(liListIndex, 53) = .ReturnWorkPhoneExt(liCtr)
                lstListing.List(liListIndex, 54) = .ReturnExternalID(liCtr)
                lstListing.List(liListIndex, 55) = .ReturnHomePhone(liCtr)
                'Ticket #9049: Map WorkPhone to Col 00053, which in turn is mapped to Cell/Work Phone #1
                lstListing.List(liListIndex, 53) = .ReturnWorkPhone(liCtr)
                lstListing.List(liListIndex, 56) = .ReturnWorkPhoneExt(liCtr)
                lstListing.List(liListIndex, 57) = .ReturnEthnicity(liCtr)
                lstListing.List(liListIndex, 58) = .ReturnLanguage(liCtr)
                lstListing.List(liListIndex, 59) = .ReturnRace(liCtr)
                lstListing.List(liListIndex, 60) = .ReturnMaritalStatus(liCtr)
                lstListing.List(liListIndex, 61) = .ReturnReligion(liCtr)
                lstListing.List(liListIndex, 62) = .ReturnChurch(liCtr)
                lstListing.List(liListIndex, 63) = .ReturnCountry(liCtr)
                lstListing.List(liListIndex, 64) = .ReturnCounty(liCtr)
                lstListing.List(liListIndex, 65) = .ReturnHomePhoneComment(liCtr)
                lstListing.List(liListIndex, 66) = .ReturnSecondHomePhone(liCtr)
                lstListing.List(liListIndex, 67) = .ReturnSecondHomePhoneComment(liCtr)
                lstListing.List(liListIndex, 68) = .ReturnMobilePhone(liCtr)
                lstListing.List(liListIndex, 69) = .ReturnMobilePhoneComment(liCtr)
                lstListing.List(liListIndex, 70) = .ReturnWorkPhoneComment(liCtr)
                lstListing.List(liListIndex, 71) = .ReturnEmail(liCtr)
                lstListing.List(liListIndex, 72) = .ReturnAddressTypeDesc(liCtr)
                lstListing.List(liListIndex, 73) = .ReturnPrefix(liCtr)
                lstListing.List(liListIndex, 74) = .ReturnSuffix(liCtr)
            Next liCtr
        End With

ExitProc:
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, VB.TypeName(Me), "ListExternalMPIResults")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Copies the criteria held in gcEMPI into the search boxes, with the date of birth passed
    ''' through DBFormat as a DB date. There is no error handler, so an error here goes up to the
    ''' caller.
    ''' </summary>
    Private Sub PopulateEMPISearchFields()
        With gcEMPI
            txtBirthDate.Text = gcODBC.DBFormat(.DOB, TransTypeFormat.DBDate, True)
            txtCity.Text = .City
            txtFirst.Text = .FirstName
            txtHomePhone.Text = .HomePhone
            txtLast.Text = .LastName
            txtMiddle.Text = .MiddleName
            txtSSN.Text = .SSN

            ' The sex combo is searched only when gcEMPI has a gender, so an empty gender leaves
            ' the combo's current selection as it is.
            If .Gender <> vbNullString Then
                gcMisc.ComboFindString(cboSex, .Gender, Nothing)
            End If

            txtAddr1.Text = .Address1
            txtAddr2.Text = .Address2
            txtState.Text = .State
            txtZip.Text = .Zip
            txtMaritalStatus.Text = .MaritalStatus
            txtWorkPhone.Text = .WorkPhone
            txtCountry.Text = .Country
            txtCounty.Text = .County

        End With

    End Sub

    ''' <summary>
    ''' The mode switch comes before FindItems, so the search runs with MPI search mode already set.
    ''' </summary>
    Private Sub AutoSearchExternalMPI()
        EnableMPISearchMode()
        FindItems()
    End Sub

    ''' <summary>
    ''' Returns whether the required search boxes are filled, and passes bFlag by reference on to
    ''' gcMisc.ValidateForm. Outside external-MPI mode it returns True without checking anything.
    ''' The arrays have slots 0 to 3; slot 0 is never set, and unused slots stay Nothing.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim vaControl(3) As Object
        Dim vLabel(3) As Object

        'Need to get MPI information
        If meSearchMode = SearchMode.ngSearchExternalMPI Then
            ' If UseQrfInd is not "Y", a filled SSN is the only requirement; without an SSN, first
            ' name, last name and sex are all required. If UseQrfInd is "Y", last and first name
            ' are required and SSN is ignored.
            If gcEMPI.UseQrfInd <> "Y" Then
                If txtSSN.Text <> vbNullString Then
                    vaControl(1) = txtSSN
                    vLabel(1) = lblLabel.Item(4)
                Else
                    vaControl(1) = txtFirst
                    vLabel(1) = lblLabel.Item(1)
                    vaControl(2) = txtLast
                    vLabel(2) = lblLabel.Item(0)
                    vaControl(3) = cboSex
                    vLabel(3) = lblLabel.Item(6)
                End If

            ElseIf gcEMPI.UseQrfInd = "Y" Then
                vaControl(1) = txtLast
                vLabel(1) = lblLabel.Item(0)
                vaControl(2) = txtFirst
                vLabel(2) = lblLabel.Item(1)
            End If

            ' Any repaint lock is released and pending messages are processed before ValidateForm
            ' runs, so the form is drawn in its current state during validation.
            Call LockWindowUpdate(0)
            Application.DoEvents()

            ValidateData = gcMisc.ValidateForm(vaControl, vLabel, bFlag)
        Else
            ValidateData = True
        End If
        ' Both arrays are emptied after use so they no longer hold references to the form's
        ' controls.
        Array.Clear(vaControl, 0, vaControl.Length)
        Array.Clear(vLabel, 0, vLabel.Length)
    End Function

    ''' <summary>
    ''' Does nothing outside external-MPI mode. With a valid external setup, it switches modes,
    ''' prefills the criteria and hides the New and Self buttons. FindItems runs in either case once
    ''' the mode check has passed.
    ''' </summary>
    Private Sub SetupEMPIMode()
        If meSearchMode <> SearchMode.ngSearchExternalMPI Then Exit Sub

        'Enables gcMisc.MPI Variables if installed and rosetta setup contains CB and SRC values.
        If gcEMPI.ValidExternalSetup Then
            EnableMPISearchMode()
            PopulateEMPISearchFields()

            cmdNew.Visible = False
            cmdNew.Enabled = False
            cmdSelf.Visible = False
            cmdSelf.Enabled = False
        End If

        'Force automatic EMPI search.
        FindItems()
    End Sub

    ''' <summary>
    ''' Sets the flag marking that a fast-path search has started and disables Find.
    ''' </summary>
    Private Sub SetupFastPathMode()
        mbFastPathSearchInitiated = True
        'Need to disable find button to prevent double click scenarios.
        cmdFind.Enabled = False

    End Sub

    ''' <summary>
    ''' Changes made while mbLoading is True are ignored, so filling the form does not trigger
    ''' validation.
    ''' </summary>
    Private Sub txtUDSearch_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDSearch.TextChanged
        If mbLoading = True Then Exit Sub
        Call ValidateSearch()
    End Sub

    Private Sub txtUDSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDSearch.Enter
        mcUDPersonSearch.TextBoxGotFocus()
    End Sub

    Private Sub txtUDSearch_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtUDSearch.KeyDown
        ' Integer division by &H10000 keeps only the modifier bits of KeyData. Shift gives 1, Ctrl
        ' gives 2 and Alt gives 4; for example, Ctrl+F (&H20046) yields 2.
        Dim KeyCode As Short = eventArgs.KeyData \ &H10000
        'UPGRADE_WARNING: Event txtUDSearch.KeyDown may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
        mcUDPersonSearch.TextBoxKeyDown(eventArgs, KeyCode)
    End Sub

    ''' <summary>
    ''' Passes the key event on to mcUDPersonSearch unchanged.
    ''' </summary>
    Private Sub txtUDSearch_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtUDSearch.KeyPressEvent
        mcUDPersonSearch.TextBoxKeyPress(eventArgs)
    End Sub

    ''' <summary>
    ''' mcUDPersonSearch is told the box lost focus before SetUDPersonSearch runs, so the search
    ''' object has finished its focus handling first.
    ''' </summary>
    Private Sub txtUDSearch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDSearch.Leave
        mcUDPersonSearch.TextBoxLostFocus()
        SetUDPersonSearch()
    End Sub

    Private Sub txtZipCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZipCode.TextChanged

        ' Search validation runs again only while the zip code text is shorter than two characters.
        If Len(txtZipCode.Text) < 2 Then
            Call ValidateSearch()
        End If

        ' The first-character capitalisation and the change flag apply on every change, whatever
        ' the text length. When typing "123", validation runs only after "1" (and again if the box
        ' is emptied), but the flag is set each time.
        gcEventsSettings.CapitalizeFirstCharacter(txtZipCode)

        mbTextValueChanged = True
    End Sub

    Private Sub txtZipCode_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtZipCode.KeyPress
        ' Asc gives the character code, and Keys.Enter is 13, the same value as a carriage return.
        ' So pressing Enter in this box calls the Find click handler directly.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter runs the same find as clicking the Find button.
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Call cmdFind_Click(cmdFind, New System.EventArgs())
        End If
        ' The character is written back unchanged. Handled is set only when the code is 0, so only
        ' a null character is suppressed.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
