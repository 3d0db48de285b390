Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings

Partial Friend Class frmAMEmployer
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Private Methods"
    ''' <summary>
    ''' Sets the keyboard order of the dialog's controls. The calls run from the last stop to the
    ''' first: buttons and list come first in the code, then the fields bottom-up, ending with
    ''' txtEmployer. Moving a line changes that control's place relative to every call after it.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdDelete)
        SetToTopTabIndex(cmdChange)
        SetToTopTabIndex(cmdAccount)
        SetToTopTabIndex(cmdIns)
        SetToTopTabIndex(chkHide)
        SetToTopTabIndex(lstExternal)
        SetToTopTabIndex(cmdMenu)

        SetToTopTabIndex(txtRetiredDt)
        SetToTopTabIndex(txtWorkPhoneExt)
        SetToTopTabIndex(txtWorkPhone)
        SetToTopTabIndex(cboEmpStatus)
        SetToTopTabIndex(cboOccupation)
        SetToTopTabIndex(txtSecContactExt)
        SetToTopTabIndex(txtSecContactPhone)
        SetToTopTabIndex(txtSecContactMiddle)
        SetToTopTabIndex(txtSecContactFirst)
        SetToTopTabIndex(txtSecContactLast)
        SetToTopTabIndex(txtEmailAddress)
        SetToTopTabIndex(txtFax)
        SetToTopTabIndex(txtContactExt)
        SetToTopTabIndex(txtContactPhone)
        SetToTopTabIndex(txtContactMiddle)
        SetToTopTabIndex(txtContactFirst)
        SetToTopTabIndex(txtContactLast)
        SetToTopTabIndex(txtNote)
        SetToTopTabIndex(txtTypeOfBusiness)
        SetToTopTabIndex(txtEmpPhoneExt)
        SetToTopTabIndex(txtEmpPhone)
        SetToTopTabIndex(txtExternalID)
        SetToTopTabIndex(cboCounty)
        SetToTopTabIndex(cboCountry)
        SetToTopTabIndex(cboState)
        SetToTopTabIndex(txtCity)
        SetToTopTabIndex(txtZip)
        SetToTopTabIndex(txtAddress2)
        SetToTopTabIndex(txtAddress1)
        SetToTopTabIndex(optCorporateAddress)
        SetToTopTabIndex(optBillingAddress)
        SetToTopTabIndex(txtEmployer)

    End Sub
    ''' <summary>
    ''' Builds and runs one database step on mcTrans for Activity "LOAD", "SELECT", "UPDATE" or
    ''' "INSERT"; any other value does nothing.
    ''' </summary>
    Private Sub SQL(ByRef Activity As String)

        Dim lErrorCode As Short
        Dim sName As String
        Dim bUpdate As Boolean

        Select Case Activity
            Case "LOAD", "SELECT", "UPDATE", "INSERT"
                'UPGRADE_WARNING: Couldn't resolve default property of object moTrans(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mcTrans.Init()
                ' Table and Columns are set again on every call because SELECT may widen them to
                ' the employer_mstr and person_employers join, and a later INSERT or UPDATE must
                ' not carry that join.
                mcTrans.Table = "employer_mstr"
                mcTrans.Columns = "name, address_line_1, address_line_2, city, state, zip, country_id, county_id, external_id, employer_mstr.phone, employer_mstr.phone_ext, type_of_business, note, contact_last_name, contact_first_name, contact_middle_name, contact_phone, contact_phone_ext, fax, email_address, sec_con_last_name, sec_con_first_name, sec_con_middle_name, sec_con_phone, sec_con_phone_ext, delete_ind "
                ' moTrans slots pair by position with the names in Columns: slot 1 is name, slot
                ' 26 (chkHide) is delete_ind. Adding or removing a column shifts every slot after
                ' it. The CodeListFile and FormatCol indexes below use the same numbering (5
                ' state, 7 country_id, 8 county_id).
                moTrans(1) = txtEmployer
                moTrans(2) = txtAddress1
                moTrans(3) = txtAddress2
                moTrans(4) = txtCity
                moTrans(5) = cboState
                moTrans(6) = txtZip
                moTrans(7) = cboCountry
                moTrans(8) = cboCounty
                moTrans(9) = txtExternalID
                moTrans(10) = txtEmpPhone
                moTrans(11) = txtEmpPhoneExt
                moTrans(12) = txtTypeOfBusiness
                moTrans(13) = txtNote
                moTrans(14) = txtContactLast
                moTrans(15) = txtContactFirst
                moTrans(16) = txtContactMiddle
                moTrans(17) = txtContactPhone
                moTrans(18) = txtContactExt
                moTrans(19) = txtFax
                moTrans(20) = txtEmailAddress
                moTrans(21) = txtSecContactLast
                moTrans(22) = txtSecContactFirst
                moTrans(23) = txtSecContactMiddle
                moTrans(24) = txtSecContactPhone
                moTrans(25) = txtSecContactExt
                moTrans(26) = chkHide

                Select Case Activity
                    Case "INSERT"
                        ' An employer that already has an ID in update mode is rewritten, not
                        ' inserted. On every other path a new row with a fresh GUID is created.
                        If msEmployerID <> vbNullString And meMode = EmployerModificationMode.ngUpdateEmployer Then
                            bUpdate = True
                            UpdateSQL()
                        Else
                            ' Checking billing first swaps the billing address back into the
                            ' shared address controls if the secondary was on show, and saves the
                            ' shown secondary in mtSecAddress. moTrans then sends the billing
                            ' address and Vars the secondary. If the option is already checked, no
                            ' swap happens.
                            optBillingAddress.Checked = True
                            With mcTrans
                                .Trans = "Insert"
                                ' Vars and VarFormat are numbered by position in VarColumns. Slot
                                ' 1 is employer_id and slots 2 to 8 are the secondary address, so
                                ' sec_country_id and sec_county_id are 7 and 8 here but 6 and 7 in
                                ' UpdateSQL, which has no employer_id.
                                .VarColumns = "employer_id,sec_address_line_1,sec_address_line_2,sec_city,sec_state,sec_zip,sec_country_id,sec_county_id"
                                'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.CreateGUID(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                msEmployerID = gcODBC.CreateGUID
                                'UPGRADE_WARNING: Couldn't resolve default property of object mEmployerID. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                .Vars(1) = msEmployerID
                                .Vars(2) = mtSecAddress.sAddress1
                                .Vars(3) = mtSecAddress.sAddress2
                                .Vars(4) = mtSecAddress.sCity
                                .Vars(5) = mtSecAddress.sState
                                .Vars(6) = mtSecAddress.sZip
                                .Vars(7) = mtSecAddress.sCountry
                                .VarFormat(7) = TransTypeFormat.mmFormatText
                                .Vars(8) = mtSecAddress.sCounty
                                .VarFormat(8) = TransTypeFormat.mmFormatText
                                ' FormatCol 7 and 8 are country_id and county_id in Columns, sent
                                ' as strings.
                                .FormatCol(7) = TransTypeFormat.mmFormatText
                                .FormatCol(8) = TransTypeFormat.mmFormatText
                                .Signature = SignatureFormat.ngWithFormats
                            End With
                        End If
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBTransSingle(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object moTrans(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object mcTrans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lErrorCode = gcODBC.DBTransSingle((moTrans), mcTrans, Nothing)
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.mmErrorDupeKey. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lErrorCode = gcMisc.Process(lErrorCode)
                        ' After a duplicate key on an insert the ID is cleared, so the next attempt takes the
                        ' insert path with a new GUID rather than updating a row that was never
                        ' written. mbDupFlag records whether this save hit a duplicate.
                        If lErrorCode = gcODBC.mmErrorDupeKey Then
                            sName = txtEmployer.Text
                            lErrorCode = gcMisc.ShowMessageBox(sName & " already exists in this list.", MsgBoxStyle.Information, "")
                            'UPGRADE_WARNING: Couldn't resolve default property of object mEmployerID. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Not bUpdate Then msEmployerID = vbNullString
                            mbDupFlag = True
                        Else
                            mbDupFlag = False
                        End If

                    Case "UPDATE"
                        'mbDirty only created if something has been filled in and then removed.
                        If mbDirty Then
                            ' UpdateSQL runs only when something changed. With mbDirty False
                            ' nothing is written and mbDupFlag keeps its earlier value.
                            UpdateSQL()

                            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBTransSingle(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object mcTrans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            lErrorCode = gcODBC.DBTransSingle((moTrans), mcTrans, Nothing)
                            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.mmErrorDupeKey. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            lErrorCode = gcMisc.Process(lErrorCode)
                            If lErrorCode = gcODBC.mmErrorDupeKey Then
                                sName = txtEmployer.Text
                                lErrorCode = gcMisc.ShowMessageBox(sName & " already exists in this list.", MsgBoxStyle.Information, "")
                                mbDupFlag = True
                            Else
                                mbDupFlag = False
                            End If
                        End If

                    Case "SELECT"
                        optBillingAddress.Checked = True
                        With mcTrans
                            .Trans = "Select"
                            ' The secondary address columns are read into mcTrans.Vars 1 to 7 in
                            ' this order, and the copy into mtSecAddress below relies on that
                            ' order.
                            .VarColumns = "sec_address_line_1,"
                            .VarColumns = .VarColumns & "sec_address_line_2,"
                            .VarColumns = .VarColumns & "sec_city,"
                            .VarColumns = .VarColumns & "sec_state,"
                            .VarColumns = .VarColumns & "sec_zip,"
                            .VarColumns = .VarColumns & "sec_country_id,"
                            .VarColumns = .VarColumns & "sec_county_id"
                            ' Quotes in the ID are doubled so the value stays one SQL string
                            ' literal, e.g. ab'c is sent as 'ab''c'.
                            .Where = "Where employer_id = '" & Replace(msEmployerID, "'", "''") & "'"
                            .CodeListFile(5) = "ct_state"
                            .CodeListFile(7) = "ml_country"
                            .CodeListFile(8) = "ml_county"
                        End With
                        ' The person_employers columns are joined in only when a person's employer
                        ' link is edited. Otherwise the job fields are not read.
                        If meMode = EmployerModificationMode.ngUpdateEmployer And msPersonID <> vbNullString Then
                            With mcTrans
                                .Table = "employer_mstr, person_employers"
                                ' The six appended columns become slots 27 to 32 below, in the
                                ' same order. retire_date at slot 31 is formatted as a short date.
                                .Columns = .Columns & ", person_employers.occupation, person_employers.emp_status, person_employers.phone, person_employers.extension, person_employers.retire_date,primary_ind"
                                .Where = "Where person_employers.person_id = '" & Replace(msPersonID, "'", "''") & "' and person_employers.employer_id = '" & Replace(msEmployerID, "'", "''") & "' and person_employers.employer_id = employer_mstr.employer_id"
                            End With

                            moTrans(27) = cboOccupation
                            mcTrans.CodeListFile(27) = "ml_occupation"
                            moTrans(28) = cboEmpStatus
                            mcTrans.CodeListFile(28) = "ct_emp_status"
                            moTrans(29) = txtWorkPhone
                            moTrans(30) = txtWorkPhoneExt
                            moTrans(31) = txtRetiredDt
                            mcTrans.FormatCol(31) = TransTypeFormat.mmFormatDate
                            moTrans(32) = chkPrimaryInd

                        End If
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBTransSingle(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object mcTrans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lErrorCode = gcODBC.DBTransSingle((moTrans), mcTrans, Nothing)
                        lErrorCode = gcMisc.Process(lErrorCode)
                        'initialize mt SecAddress
                        InitAddresses()
                        mtSecAddress.sAddress1 = mcTrans.Vars(1)
                        mtSecAddress.sAddress2 = mcTrans.Vars(2)
                        mtSecAddress.sCity = mcTrans.Vars(3)
                        mtSecAddress.sState = mcTrans.Vars(4)
                        mtSecAddress.sZip = mcTrans.Vars(5)
                        mtSecAddress.sCountry = mcTrans.Vars(6)
                        mtSecAddress.sCounty = mcTrans.Vars(7)
                        'changes made on previous form have caused this form to go dirty - you want to start this form's save process fresh
                        mbDirty = False
                        LoadExternal()
                    Case "LOAD"
                        ' LOAD reads no record. It registers code lists for the combos, including
                        ' slots 27 and 28, and calls DBSetMaxLengths over moTrans.
                        mcTrans.CodeListFile(5) = "ct_state"
                        mcTrans.CodeListFile(7) = "ml_country"
                        mcTrans.CodeListFile(8) = "ml_county"
                        moTrans(27) = cboOccupation
                        mcTrans.CodeListFile(27) = "ml_occupation"
                        moTrans(28) = cboEmpStatus
                        mcTrans.CodeListFile(28) = "ct_emp_status"
                        ' Run before any address swap, so mtBillAddress starts from the controls
                        ' and mtSecAddress starts blank.
                        InitAddresses()
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBSetMaxLengths. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object moTrans(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        'UPGRADE_WARNING: Couldn't resolve default property of object mcTrans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lErrorCode = gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing)
                        lErrorCode = gcMisc.Process(lErrorCode)
                End Select
        End Select

    End Sub
    ''' <summary>
    ''' Prepares an update of the employer row: the billing address and other fields come from
    ''' moTrans, the secondary address from mtSecAddress. Billing is forced on first for the same
    ''' reason as in INSERT.
    ''' </summary>
    Private Sub UpdateSQL()
        optBillingAddress.Checked = True
        With mcTrans
            .Trans = "Update"
            .Where = "Where employer_id = '" & Replace(msEmployerID, "'", "''") & "'"
            .VarColumns = "sec_address_line_1,"
            .VarColumns = .VarColumns & "sec_address_line_2,"
            .VarColumns = .VarColumns & "sec_city,"
            .VarColumns = .VarColumns & "sec_state,"
            .VarColumns = .VarColumns & "sec_zip,"
            .VarColumns = .VarColumns & "sec_country_id,"
            .VarColumns = .VarColumns & "sec_county_id"
            ' Vars 1 to 7 match the seven VarColumns. Slots 6 and 7 (sec_country_id,
            ' sec_county_id) are sent as strings.
            .Vars(1) = mtSecAddress.sAddress1
            .Vars(2) = mtSecAddress.sAddress2
            .Vars(3) = mtSecAddress.sCity
            .Vars(4) = mtSecAddress.sState
            .Vars(5) = mtSecAddress.sZip
            .Vars(6) = mtSecAddress.sCountry
            .VarFormat(6) = TransTypeFormat.mmFormatText
            .Vars(7) = mtSecAddress.sCounty
            .VarFormat(7) = TransTypeFormat.mmFormatText
            ' FormatCol 7 and 8 are country_id and county_id in Columns, not the Vars.
            .FormatCol(7) = TransTypeFormat.mmFormatText
            .FormatCol(8) = TransTypeFormat.mmFormatText
            .Signature = SignatureFormat.ngWithFormats
        End With
    End Sub
    ''' <summary>
    ''' The billing and secondary addresses share one set of controls, and this handler swaps them.
    ''' When billing becomes checked, the controls hold the secondary, which is saved to
    ''' mtSecAddress before the billing values are put back. When billing is cleared, the reverse
    ''' happens. Each side must be saved before the controls are overwritten.
    ''' </summary>
    Private Sub optBillingAddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBillingAddress.CheckedChanged
        If optBillingAddress.Checked Then
            mtSecAddress.sAddress1 = txtAddress1.Text
            mtSecAddress.sAddress2 = txtAddress2.Text
            mtSecAddress.sCity = txtCity.Text
            'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mtSecAddress.sState = gcMisc.MMGetCurrentComboValue(cboState, 1, (cboState.ListIndex))
            mtSecAddress.sZip = txtZip.Text
            'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mtSecAddress.sCounty = gcMisc.MMGetCurrentComboValue(cboCounty, 1, (cboCounty.ListIndex))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mtSecAddress.sCountry = gcMisc.MMGetCurrentComboValue(cboCountry, 1, (cboCountry.ListIndex))
            'set to other address
            txtAddress1.Text = mtBillAddress.sAddress1
            txtAddress2.Text = mtBillAddress.sAddress2
            txtCity.Text = mtBillAddress.sCity
            ' An empty stored value clears both the text and the selection (ListIndex -1), so no
            ' earlier choice stays selected. Otherwise the combo is searched for the stored value.
            If mtBillAddress.sState = vbNullString Then
                cboState.Text = vbNullString
                cboState.ListIndex = -1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ComboFindString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.ComboFindString(cboState, mtBillAddress.sState, Nothing)
            End If
            txtZip.Text = mtBillAddress.sZip
            If mtBillAddress.sCounty = vbNullString Then
                cboCounty.Text = vbNullString
                cboCounty.ListIndex = -1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ComboFindString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.ComboFindString(cboCounty, mtBillAddress.sCounty, Nothing)
            End If
            If mtBillAddress.sCountry = vbNullString Then
                cboCountry.Text = vbNullString
                cboCountry.ListIndex = -1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ComboFindString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.ComboFindString(cboCountry, mtBillAddress.sCountry, Nothing)
            End If
            ' Restores the label colours saved when the secondary address was shown, and a label
            ' that was red is made bold again. Saved slots 1 to 4 are lblLabel(1) to lblLabel(4),
            ' slot 5 is lblCountry and slot 6 is lblCounty.
            lblLabel(1).ForeColor = System.Drawing.Color.FromArgb(mlSaveLabelColor(1))
            If lblLabel(1).ForeColor.ToArgb = System.Drawing.Color.Red.ToArgb Then
                lblLabel(1).Font = VB6.FontChangeBold(lblLabel(1).Font, True)
            End If
            lblLabel(2).ForeColor = System.Drawing.Color.FromArgb(mlSaveLabelColor(2))
            If lblLabel(2).ForeColor.ToArgb = System.Drawing.Color.Red.ToArgb Then
                lblLabel(2).Font = VB6.FontChangeBold(lblLabel(2).Font, True)
            End If
            lblLabel(3).ForeColor = System.Drawing.Color.FromArgb(mlSaveLabelColor(3))
            If lblLabel(3).ForeColor.ToArgb = System.Drawing.Color.Red.ToArgb Then
                lblLabel(3).Font = VB6.FontChangeBold(lblLabel(3).Font, True)
            End If
            lblLabel(4).ForeColor = System.Drawing.Color.FromArgb(mlSaveLabelColor(4))
            If lblLabel(4).ForeColor.ToArgb = System.Drawing.Color.Red.ToArgb Then
                lblLabel(4).Font = VB6.FontChangeBold(lblLabel(4).Font, True)
            End If
            lblCountry.ForeColor = System.Drawing.Color.FromArgb(mlSaveLabelColor(5))
            If lblCountry.ForeColor.ToArgb = System.Drawing.Color.Red.ToArgb Then
                lblCountry.Font = VB6.FontChangeBold(lblCountry.Font, True)
            End If
            lblCounty.ForeColor = System.Drawing.Color.FromArgb(mlSaveLabelColor(6))
            If lblCounty.ForeColor.ToArgb = System.Drawing.Color.Red.ToArgb Then
                lblCounty.Font = VB6.FontChangeBold(lblCounty.Font, True)
            End If
        Else
            'this is quite a nutty way of doing this. The part of the object equal to the billing address
            'is in essence turned into a separate variable, the secondary address. Reasons or logic behind
            'this action are nearly non-existant and is merely a way of functioning within the smoke screen
            mtBillAddress.sAddress1 = txtAddress1.Text
            mtBillAddress.sAddress2 = txtAddress2.Text
            mtBillAddress.sCity = txtCity.Text
            'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mtBillAddress.sState = gcMisc.MMGetCurrentComboValue(cboState, 1, (cboState.ListIndex))
            mtBillAddress.sZip = txtZip.Text
            'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mtBillAddress.sCounty = gcMisc.MMGetCurrentComboValue(cboCounty, 1, (cboCounty.ListIndex))
            'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mtBillAddress.sCountry = gcMisc.MMGetCurrentComboValue(cboCountry, 1, (cboCountry.ListIndex))
            'set to other address
            txtAddress1.Text = mtSecAddress.sAddress1
            txtAddress2.Text = mtSecAddress.sAddress2
            txtCity.Text = mtSecAddress.sCity
            If mtSecAddress.sState = vbNullString Then
                cboState.Text = vbNullString
                cboState.ListIndex = -1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ComboFindString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.ComboFindString(cboState, mtSecAddress.sState, Nothing)
            End If
            txtZip.Text = mtSecAddress.sZip
            If mtSecAddress.sCounty = vbNullString Then
                cboCounty.Text = vbNullString
                cboCounty.ListIndex = -1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ComboFindString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.ComboFindString(cboCounty, mtSecAddress.sCounty, Nothing)
            End If
            If mtSecAddress.sCountry = vbNullString Then
                cboCountry.Text = vbNullString
                cboCountry.ListIndex = -1
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ComboFindString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                gcMisc.ComboFindString(cboCountry, mtSecAddress.sCountry, Nothing)
            End If
            ' The colours are saved before being reset so the billing view can restore them. In
            ' the secondary view all six labels show the plain enabled colour, not bold, so any
            ' highlighting applies only to the billing address.
            mlSaveLabelColor(1) = lblLabel(1).ForeColor.ToArgb
            mlSaveLabelColor(2) = lblLabel(2).ForeColor.ToArgb
            mlSaveLabelColor(3) = lblLabel(3).ForeColor.ToArgb
            mlSaveLabelColor(4) = lblLabel(4).ForeColor.ToArgb
            mlSaveLabelColor(5) = lblCountry.ForeColor.ToArgb
            mlSaveLabelColor(6) = lblCounty.ForeColor.ToArgb
            'This will change the color when switching the address radio buttons
            lblLabel(1).Font = VB6.FontChangeBold(lblLabel(1).Font, False)
            lblLabel(1).ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            lblLabel(2).Font = VB6.FontChangeBold(lblLabel(2).Font, False)
            lblLabel(2).ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            lblLabel(3).Font = VB6.FontChangeBold(lblLabel(3).Font, False)
            lblLabel(3).ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            lblLabel(4).Font = VB6.FontChangeBold(lblLabel(4).Font, False)
            lblLabel(4).ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            lblCountry.Font = VB6.FontChangeBold(lblCountry.Font, False)
            lblCountry.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            lblCounty.Font = VB6.FontChangeBold(lblCounty.Font, False)
            lblCounty.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
        End If

    End Sub
    ''' <summary>
    ''' Left empty. Both directions of the swap run in optBillingAddress_CheckedChanged.
    ''' </summary>
    Private Sub optCorporateAddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCorporateAddress.CheckedChanged
    End Sub
    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress1.TextChanged
        ' mbDirty gates the UPDATE branch of SQL. Every edit handler sets it, including for text
        ' set by code such as the address swap.
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtAddress1)
    End Sub
    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress2.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtAddress2)
    End Sub
    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtCity)
    End Sub
    Private Sub txtContactExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactExt.TextChanged
        mbDirty = True
    End Sub
    ''' <summary>
    ''' Returns gcMisc.ValidateForm's result over the required controls and their labels. Billing is
    ''' forced on first so the address controls hold the billing address and the labels carry their
    ''' saved colours.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        optBillingAddress.Checked = True

        'VB.NET version (array lower bound off by 1!)
        Dim vValArray(1) As Object
        Dim vLabelArray(1) As Object

        If meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Then
            ReDim vValArray(5)
            ReDim vLabelArray(5)
            vValArray(1) = txtEmployer
            vLabelArray(1) = lblLabel(0)
            vValArray(2) = txtAddress1
            vLabelArray(2) = lblLabel(1)
            vValArray(3) = txtZip
            vLabelArray(3) = lblLabel(4)
            vValArray(4) = txtCity
            vLabelArray(4) = lblLabel(2)
            vValArray(5) = cboState
            vLabelArray(5) = lblLabel(3)
        Else
            vValArray(1) = txtEmployer
            vLabelArray(1) = lblLabel(0)
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ValidateForm(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ValidateData = gcMisc.ValidateForm((vValArray), (vLabelArray), bFlag)
    End Function
    ''' <summary>
    ''' Takes the billing address from the controls and clears the secondary. Call it only while the
    ''' controls show the billing address, or a secondary address would be stored as billing.
    ''' </summary>
    Private Sub InitAddresses()
        mtBillAddress.sAddress1 = txtAddress1.Text
        mtBillAddress.sAddress2 = txtAddress2.Text
        mtBillAddress.sCity = txtCity.Text
        'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mtBillAddress.sState = gcMisc.MMGetCurrentComboValue(cboState, 1, (cboState.ListIndex))
        mtBillAddress.sZip = txtZip.Text
        'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mtBillAddress.sCounty = gcMisc.MMGetCurrentComboValue(cboCounty, 1, (cboCounty.ListIndex))
        'UPGRADE_WARNING: Couldn't resolve default property of object MMGetCurrentComboValue(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mtBillAddress.sCountry = gcMisc.MMGetCurrentComboValue(cboCountry, 1, (cboCountry.ListIndex))
        mtSecAddress.sAddress1 = vbNullString
        mtSecAddress.sAddress2 = vbNullString
        mtSecAddress.sCity = vbNullString
        mtSecAddress.sState = vbNullString
        mtSecAddress.sZip = vbNullString
        mtSecAddress.sCounty = vbNullString
        mtSecAddress.sCountry = vbNullString
    End Sub
    Private Sub txtContactFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactFirst.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtContactFirst)
    End Sub
    Private Sub txtContactLast_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactLast.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtContactLast)
    End Sub
    Private Sub txtContactMiddle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactMiddle.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtContactMiddle)
    End Sub
    Private Sub txtEmailAddress_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmailAddress.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtEmployer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmployer.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtEmployer)
    End Sub
    Private Sub txtEmpPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmpPhone.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtEmpPhoneExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmpPhoneExt.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtExternalID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExternalID.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtFax_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.Enter
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.UseObject(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.UseObject(txtFax, EventAction.gceaOnEnter, Nothing)
    End Sub
    Private Sub txtFax_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.Leave
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.UseObject(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.UseObject(txtFax, EventAction.gceaOnLeave, Nothing)
    End Sub
    Private Sub txtNote_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNote.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtNote)
    End Sub
    ''' <summary>
    ''' Shows the dialog modally and keeps it registered with gcPlaybook while it is open.
    ''' Unregistration follows the return from ShowDialog.
    ''' </summary>
    Public Function Go() As Integer
        'UPGRADE_WARNING: Couldn't resolve default property of object gcPlaybook.MMRegObject(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcPlaybook.MMRegObject(Me)
        'UPGRADE_WARNING: Couldn't resolve default property of object PersonLookup.FormLoaded(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If FormLoaded("frmEmployerLookup") Then
            '2004 not sure if this is the issue or not but eliminating having two instances open of list box
        End If
        Me.ShowDialog()
        'UPGRADE_WARNING: Couldn't resolve default property of object gcPlaybook.MMUnRegObject(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcPlaybook.MMUnRegObject(Me)
    End Function
    ''' <summary>
    ''' The retire date control raises Change rather than TextChanged, and it marks the form dirty
    ''' the same way.
    ''' </summary>
    Private Sub txtRetiredDt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRetiredDt.Change
        mbDirty = True
    End Sub
    Private Sub txtSecContactExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactExt.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtSecContactFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactFirst.TextChanged
        mbDirty = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcEventsSettings.CapitalizeFirstCharacter(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcEventsSettings.CapitalizeFirstCharacter(txtSecContactFirst)
    End Sub
#End Region

End Class
