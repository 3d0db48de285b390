' Edits one employer record and, when opened for a person, that person's job details for the
' employer. SQL drives all database work: it fills the shared transaction descriptor mcTrans and
' the control array moTrans, whose slots line up with the column list, then reads, inserts,
' updates or prepares field lengths depending on the activity. The address text boxes and combos
' are shared by two addresses, mtBillAddress and mtSecAddress, and the two option-button handlers
' swap them in and out of the screen. Saving, loading and validating first select the billing
' option, so the screen holds the billing address and mtSecAddress holds the other one. Edit
' handlers set mbDirty, which decides whether UPDATE writes anything.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.App
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAMEmployer
    Inherits Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' The order of these calls sets the resulting tab sequence. Calls run from cmdCancel back to
    ''' txtEmployer, so a new control must have its call placed at the matching spot in this list.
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
    ''' Only LOAD, SELECT, UPDATE and INSERT do anything; any other Activity falls through both
    ''' Select Case blocks untouched. Each run rebuilds mcTrans from scratch, so leftover settings
    ''' from an earlier activity are not carried over.
    ''' </summary>
    Private Sub SQL(ByRef Activity As String)
        Dim Status As Short
        Dim sNewEmployer As String
        sNewEmployer = String.Empty
        Select Case Activity
            Case "LOAD", "SELECT", "UPDATE", "INSERT"
                'Build the Transaction Array
                'NOTE:  moTrans(0) is always reserved for the WHERE value
                mcTrans.Init()
                mcTrans.Table = "employer_mstr"
                ' The 26 names here pair in order with moTrans(1) to moTrans(26) below, so adding
                ' a column means adding a slot at the same position. The employer phone columns
                ' carry the table name because the SELECT join also reads person_employers.phone.
                mcTrans.Columns = "name, " & "address_line_1, " & "address_line_2, " & "city, " & "state, " & "zip, " & "country_id, " & "county_id, " & "external_id, " & "employer_mstr.phone, " & "employer_mstr.phone_ext, " & "type_of_business, " & "note, " & "contact_last_name, " & "contact_first_name, " & "contact_middle_name, " & "contact_phone, " & "contact_phone_ext, " & "fax, " & "email_address, " & "sec_con_last_name, " & "sec_con_first_name, " & "sec_con_middle_name, " & "sec_con_phone, " & "sec_con_phone_ext, " & "delete_ind "
                'NOTE:  Ordering of these must match the table columns.
                '       or at least with all the "vars" listed first and then the "formatCol" next
                ' AUD-3173 Increased length of Employer Name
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
                ' AUD-3181 Increased lenght of extension field on various employer screens
                moTrans(18) = txtContactExt
                moTrans(19) = txtFax
                moTrans(20) = txtEmailAddress
                moTrans(21) = txtSecContactLast
                moTrans(22) = txtSecContactFirst
                moTrans(23) = txtSecContactMiddle
                moTrans(24) = txtSecContactPhone
                ' AUD-3181 Increased lenght of extension field on various employer screens
                moTrans(25) = txtSecContactExt
                ' The hide checkbox fills the last base slot, which pairs with delete_ind. Slots
                ' 27 to 32 are filled only by the SELECT person join, and slots 27 and 28 also by
                ' LOAD.
                moTrans(26) = chkHide

                Select Case Activity
                    Case "INSERT"
                        'AUD-1437 duplicate Employer insert SP-1749 duplicate employer records
                        If msEmployerID <> vbNullString And meMode = EmployerModificationMode.ngUpdateEmployer Then
                            UpdateSQL()
                        Else
                            optBillingAddress.Checked = True  'when save, always default the address to billing addr
                            With mcTrans
                                .Trans = "Insert"
                                ' These eight columns are written from Vars rather than from
                                ' controls. Vars(1) is the new key and Vars(2) to Vars(8) are the
                                ' secondary address.
                                .VarColumns = "employer_id," & "sec_address_line_1," & "sec_address_line_2," & "sec_city," & "sec_state," & "sec_zip," & "sec_country_id," & "sec_county_id"
                                ' The id is assigned before the write so later SELECT and UPDATE
                                ' calls find the new row. If the insert turns out to be a
                                ' duplicate, the id is cleared again below.
                                msEmployerID = mcODBC.CreateGUID()
                                .Vars(1) = msEmployerID
                                .Vars(2) = mtSecAddress.sAddress1
                                .Vars(3) = mtSecAddress.sAddress2
                                .Vars(4) = mtSecAddress.sCity
                                .Vars(5) = mtSecAddress.sState
                                .Vars(6) = mtSecAddress.sZip
                                .Vars(7) = mtSecAddress.sCountry
                                ' VarFormat indexes follow VarColumns, where country and county
                                ' are entries 7 and 8. FormatCol(7) and FormatCol(8) follow
                                ' Columns, where country_id and county_id are also entries 7 and
                                ' 8, so both are treated as text.
                                .VarFormat(7) = TransTypeFormat.mmFormatText
                                .Vars(8) = mtSecAddress.sCounty
                                .VarFormat(8) = TransTypeFormat.mmFormatText
                                .FormatCol(7) = TransTypeFormat.mmFormatText
                                .FormatCol(8) = TransTypeFormat.mmFormatText
                                .Signature = SignatureFormat.ALL
                            End With
                        End If
                        Status = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        ' On a duplicate key, the user is told and mbDupFlag is raised. Clearing
                        ' msEmployerID means the next INSERT takes the Else branch again and
                        ' generates a fresh id instead of updating.
                        If Status = mcODBC.mmErrorDupeKey Then
                            sNewEmployer = txtEmployer.Text
                            ' Status is overwritten here by the message box result, so the
                            ' database status is no longer available after this line.
                            Status = mcMisc.ShowMessageBox(sNewEmployer & " already exists in this list.", MsgBoxStyle.Information, "")
                            msEmployerID = Nothing
                            mbDupFlag = True
                        Else : mbDupFlag = False
                        End If
                    Case "UPDATE"
                        ' Nothing is written and mbDupFlag keeps its previous value when no field
                        ' has changed since the last load.
                        If mbDirty = True Then
                            UpdateSQL()
                            Status = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            If Status = mcODBC.mmErrorDupeKey Then
                                sNewEmployer = txtEmployer.Text
                                Status = mcMisc.ShowMessageBox(sNewEmployer & " already exists in this list.", MsgBoxStyle.Information, "")
                                mbDupFlag = True
                            Else : mbDupFlag = False
                            End If
                        End If
                    Case "SELECT"
                        ' Selecting billing first means the text boxes receive the billing
                        ' columns. InitAddresses can then capture them as the billing address.
                        optBillingAddress.Checked = True  'when loading up screen, always default the address to billing addr
                        mcTrans.Trans = "Select"
                        ' The seven secondary address columns come back in Vars(1) to Vars(7)
                        ' rather than into controls. They are copied into mtSecAddress after the
                        ' fetch.
                        mcTrans.VarColumns = "sec_address_line_1,"
                        mcTrans.VarColumns = mcTrans.VarColumns & "sec_address_line_2,"
                        mcTrans.VarColumns = mcTrans.VarColumns & "sec_city,"
                        mcTrans.VarColumns = mcTrans.VarColumns & "sec_state,"
                        mcTrans.VarColumns = mcTrans.VarColumns & "sec_zip,"
                        mcTrans.VarColumns = mcTrans.VarColumns & "sec_country_id,"
                        mcTrans.VarColumns = mcTrans.VarColumns & "sec_county_id"
                        'NOTE:  moTrans(0) is always reserved for the WHERE value
                        mcTrans.Where = "Where employer_id = '" & msEmployerID & "'"
                        'NOTE:  This is used to translate code ids into actual values
                        mcTrans.CodeListFile(5) = "ct_state"
                        mcTrans.CodeListFile(7) = "ml_country"
                        mcTrans.CodeListFile(8) = "ml_county"
                        'If we're loading guarantor from patient screen
                        If meMode = EmployerModificationMode.ngUpdateEmployer And msPersonID <> vbNullString Then
                            mcTrans.Table = "employer_mstr, person_employers"
                            mcTrans.Columns = mcTrans.Columns & ", person_employers.occupation, person_employers.emp_status, person_employers.phone, person_employers.extension, person_employers.retire_date,primary_ind"
                            ' This replaces the employer-only WHERE set above. It restricts to the
                            ' person and employer and adds the join condition between the two
                            ' tables.
                            mcTrans.Where = "Where person_employers.person_id = '" & msPersonID & "'" & " and person_employers.employer_id = '" & msEmployerID & "'" & " and person_employers.employer_id = employer_mstr.employer_id"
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
                        'Perform the Transaction
                        Status = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

                        'Save address to bill and sec.
                        InitAddresses()
                        mtSecAddress.sAddress1 = mcTrans.Vars(1)
                        mtSecAddress.sAddress2 = mcTrans.Vars(2)
                        mtSecAddress.sCity = mcTrans.Vars(3)
                        mtSecAddress.sState = mcTrans.Vars(4)
                        mtSecAddress.sZip = mcTrans.Vars(5)
                        mtSecAddress.sCountry = mcTrans.Vars(6)
                        mtSecAddress.sCounty = mcTrans.Vars(7)
                        ' Filling the controls fires their change handlers, which set mbDirty.
                        ' Resetting it here makes a freshly loaded record count as unchanged, so
                        ' an immediate UPDATE writes nothing.
                        mbDirty = False

                        LoadExternal()
                    ' LOAD reads no data. It sets up the same slot mapping, including the
                    ' occupation and status combos, so DBSetMaxLengths receives every mapped
                    ' control. It also takes whatever address is on screen as billing.
                    Case "LOAD"
                        mcTrans.CodeListFile(5) = "ct_state"
                        mcTrans.CodeListFile(7) = "ml_country"
                        mcTrans.CodeListFile(8) = "ml_county"
                        moTrans(27) = cboOccupation
                        mcTrans.CodeListFile(27) = "ml_occupation"
                        moTrans(28) = cboEmpStatus
                        mcTrans.CodeListFile(28) = "ct_emp_status"

                        InitAddresses()

                        Status = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Only builds the update on the mcTrans already prepared by SQL (Init, Table, Columns,
    ''' moTrans); it does not run it. The caller executes DBTransSingle afterwards.
    ''' </summary>
    Private Sub UpdateSQL()
        ' Swapping to billing pushes any secondary address still on screen into mtSecAddress
        ' before it is copied into Vars.
        optBillingAddress.Checked = True  'when save, always default the address to billing addr
        With mcTrans
            .Trans = "Update"
            .Where = "Where employer_id = '" & msEmployerID & "'"
            'AUD-4090 added SEC-Billing address variables
            .VarColumns = "sec_address_line_1,"
            .VarColumns = .VarColumns & "sec_address_line_2,"
            .VarColumns = .VarColumns & "sec_city,"
            .VarColumns = .VarColumns & "sec_state,"
            .VarColumns = .VarColumns & "sec_zip,"
            .VarColumns = .VarColumns & "sec_country_id,"
            .VarColumns = .VarColumns & "sec_county_id"
            .Vars(1) = mtSecAddress.sAddress1
            .Vars(2) = mtSecAddress.sAddress2
            .Vars(3) = mtSecAddress.sCity
            .Vars(4) = mtSecAddress.sState
            .Vars(5) = mtSecAddress.sZip
            .Vars(6) = mtSecAddress.sCountry
            .VarFormat(6) = TransTypeFormat.mmFormatText
            .Vars(7) = mtSecAddress.sCounty
            .VarFormat(7) = TransTypeFormat.mmFormatText
            .FormatCol(7) = TransTypeFormat.mmFormatText
            .FormatCol(8) = TransTypeFormat.mmFormatText
            .Signature = SignatureFormat.ALL

        End With
    End Sub
    ''' <summary>
    ''' Switches the screen to the billing address. It first stores the on-screen secondary address
    ''' into mtSecAddress, taking combo values from column 1 of the current row, then loads
    ''' mtBillAddress back onto the screen.
    ''' </summary>
    Private Sub optBillingAddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optBillingAddress.CheckedChanged
        mtSecAddress.sAddress1 = txtAddress1.Text
        mtSecAddress.sAddress2 = txtAddress2.Text
        mtSecAddress.sCity = txtCity.Text
        mtSecAddress.sState = CStr(mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex))
        mtSecAddress.sZip = txtZip.Text
        mtSecAddress.sCounty = CStr(mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex))
        mtSecAddress.sCountry = CStr(mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex))

        'load billing address
        txtAddress1.Text = mtBillAddress.sAddress1
        txtAddress2.Text = mtBillAddress.sAddress2
        txtCity.Text = mtBillAddress.sCity
        ' An empty stored value clears both the combo text and the selection. This keeps the
        ' previous address's choice from staying visible; a non-empty value is looked up in the
        ' list instead.
        If mtBillAddress.sState = vbNullString Then
            cboState.Text = vbNullString
            cboState.ListIndex = -1
        Else : mcMisc.ComboFindString(cboState, mtBillAddress.sState, Nothing)
        End If
        txtZip.Text = mtBillAddress.sZip
        If mtBillAddress.sCounty = vbNullString Then
            cboCounty.Text = vbNullString
            cboCounty.ListIndex = -1
        Else : mcMisc.ComboFindString(cboCounty, mtBillAddress.sCounty, Nothing)
        End If
        If mtBillAddress.sCountry = vbNullString Then
            cboCountry.Text = vbNullString
            cboCountry.ListIndex = -1
        Else : mcMisc.ComboFindString(cboCountry, mtBillAddress.sCountry, Nothing)
        End If
        ' Restores each label color saved when switching to corporate: entries 1 to 4 belong to
        ' lblLabel(1) to lblLabel(4), 5 to lblCountry and 6 to lblCounty. Any label whose restored
        ' color is red is made bold again, since the corporate switch removed the bold.
        lblLabel(1).ForeColor = ColorTranslator.FromOle(mlSaveLabelColor(1))
        If ColorTranslator.ToOle(lblLabel(1).ForeColor) = ColorTranslator.ToOle(Color.Red) Then
            lblLabel(1).Font = VB6.FontChangeBold(lblLabel(1).Font, True)
        End If
        lblLabel(2).ForeColor = ColorTranslator.FromOle(mlSaveLabelColor(2))
        If ColorTranslator.ToOle(lblLabel(2).ForeColor) = ColorTranslator.ToOle(Color.Red) Then
            lblLabel(2).Font = VB6.FontChangeBold(lblLabel(2).Font, True)
        End If
        lblLabel(3).ForeColor = ColorTranslator.FromOle(mlSaveLabelColor(3))
        If ColorTranslator.ToOle(lblLabel(3).ForeColor) = ColorTranslator.ToOle(Color.Red) Then
            lblLabel(3).Font = VB6.FontChangeBold(lblLabel(3).Font, True)
        End If
        lblLabel(4).ForeColor = ColorTranslator.FromOle(mlSaveLabelColor(4))
        If ColorTranslator.ToOle(lblLabel(4).ForeColor) = ColorTranslator.ToOle(Color.Red) Then
            lblLabel(4).Font = VB6.FontChangeBold(lblLabel(4).Font, True)
        End If
        lblCountry.ForeColor = ColorTranslator.FromOle(mlSaveLabelColor(5))
        If ColorTranslator.ToOle(lblCountry.ForeColor) = ColorTranslator.ToOle(Color.Red) Then
            lblCountry.Font = VB6.FontChangeBold(lblCountry.Font, True)
        End If
        lblCounty.ForeColor = ColorTranslator.FromOle(mlSaveLabelColor(6))
        If ColorTranslator.ToOle(lblCounty.ForeColor) = ColorTranslator.ToOle(Color.Red) Then
            lblCounty.Font = VB6.FontChangeBold(lblCounty.Font, True)
        End If
    End Sub
    ''' <summary>
    ''' The mirror of the billing handler. It stores the on-screen address as billing, shows the
    ''' secondary address, and then displays all six address labels in the plain enabled style.
    ''' </summary>
    Private Sub optCorporateAddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCorporateAddress.CheckedChanged
        mtBillAddress.sAddress1 = txtAddress1.Text
        mtBillAddress.sAddress2 = txtAddress2.Text
        mtBillAddress.sCity = txtCity.Text
        mtBillAddress.sState = CStr(mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex))
        mtBillAddress.sZip = txtZip.Text
        mtBillAddress.sCounty = CStr(mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex))
        mtBillAddress.sCountry = CStr(mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex))

        'load sec address
        txtAddress1.Text = mtSecAddress.sAddress1
        txtAddress2.Text = mtSecAddress.sAddress2
        txtCity.Text = mtSecAddress.sCity
        If mtSecAddress.sState = vbNullString Then
            cboState.Text = vbNullString
            cboState.ListIndex = -1
        Else : mcMisc.ComboFindString(cboState, mtSecAddress.sState, Nothing)
        End If
        txtZip.Text = mtSecAddress.sZip
        If mtSecAddress.sCounty = vbNullString Then
            cboCounty.Text = vbNullString
            cboCounty.ListIndex = -1
        Else : mcMisc.ComboFindString(cboCounty, mtSecAddress.sCounty, Nothing)
        End If
        If mtSecAddress.sCountry = vbNullString Then
            cboCountry.Text = vbNullString
            cboCountry.ListIndex = -1
        Else : mcMisc.ComboFindString(cboCountry, mtSecAddress.sCountry, Nothing)
        End If

        ' Colors must be saved before the lines below overwrite them, or the billing switch would
        ' restore the plain style.
        mlSaveLabelColor(1) = ColorTranslator.ToOle(lblLabel(1).ForeColor)
        mlSaveLabelColor(2) = ColorTranslator.ToOle(lblLabel(2).ForeColor)
        mlSaveLabelColor(3) = ColorTranslator.ToOle(lblLabel(3).ForeColor)
        mlSaveLabelColor(4) = ColorTranslator.ToOle(lblLabel(4).ForeColor)
        mlSaveLabelColor(5) = ColorTranslator.ToOle(lblCountry.ForeColor)
        mlSaveLabelColor(6) = ColorTranslator.ToOle(lblCounty.ForeColor)

        lblLabel(1).Font = VB6.FontChangeBold(lblLabel(1).Font, False)
        lblLabel(1).ForeColor = Color.FromName(mcMisc.mmEnabledText)
        lblLabel(2).Font = VB6.FontChangeBold(lblLabel(2).Font, False)
        lblLabel(2).ForeColor = Color.FromName(mcMisc.mmEnabledText)
        lblLabel(3).Font = VB6.FontChangeBold(lblLabel(3).Font, False)
        lblLabel(3).ForeColor = Color.FromName(mcMisc.mmEnabledText)
        lblLabel(4).Font = VB6.FontChangeBold(lblLabel(4).Font, False)
        lblLabel(4).ForeColor = Color.FromName(mcMisc.mmEnabledText)
        lblCountry.Font = VB6.FontChangeBold(lblCountry.Font, False)
        lblCountry.ForeColor = Color.FromName(mcMisc.mmEnabledText)
        lblCounty.Font = VB6.FontChangeBold(lblCounty.Font, False)
        lblCounty.ForeColor = Color.FromName(mcMisc.mmEnabledText)
    End Sub
    ''' <summary>
    ''' Each edited field sets mbDirty, which alone decides whether UPDATE writes. Assignments made
    ''' in code, such as the address swaps and SELECT filling the form, raise these handlers too.
    ''' Name and address fields also get their first character capitalized.
    ''' </summary>
    Private Sub txtAddress1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress1.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtAddress1)
    End Sub
    Private Sub txtAddress2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddress2.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtAddress2)
    End Sub
    Private Sub txtCity_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtCity)
    End Sub
    Private Sub txtContactExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactExt.TextChanged
        mbDirty = True
    End Sub
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        optBillingAddress.Checked = True
        Dim mocontrol() As Object
        Dim mcLabel() As Object
        ReDim mocontrol(1)
        ReDim mcLabel(1)
        If meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Then
            ReDim mocontrol(5)
            ReDim mcLabel(5)
            ' Each control pairs with the label at the same index. The lblLabel numbers match
            ' those restyled by the address swap handlers: 1 is address, 2 is city, 3 is state and
            ' 4 is zip.
            mocontrol(1) = txtEmployer
            mcLabel(1) = lblLabel(0)
            mocontrol(2) = txtAddress1
            mcLabel(2) = lblLabel(1)
            mocontrol(3) = txtZip
            mcLabel(3) = lblLabel(4)
            mocontrol(4) = txtCity
            mcLabel(4) = lblLabel(2)
            mocontrol(5) = cboState
            mcLabel(5) = lblLabel(3)
        Else
            mocontrol(1) = txtEmployer
            mcLabel(1) = lblLabel(0)
        End If

        ValidateData = mcMisc.ValidateForm(mocontrol, mcLabel, bFlag)
    End Function
    ''' <summary>
    ''' Called by SELECT after the fetch and by LOAD. The secondary address fields are set to
    ''' Nothing rather than read from the screen.
    ''' </summary>
    Private Sub InitAddresses()
        ' Init Billing Address and clear Security Address
        mtBillAddress.sAddress1 = txtAddress1.Text
        mtBillAddress.sAddress2 = txtAddress2.Text
        mtBillAddress.sCity = txtCity.Text
        mtBillAddress.sState = CStr(mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex))
        mtBillAddress.sZip = txtZip.Text
        mtBillAddress.sCounty = CStr(mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex))
        mtBillAddress.sCountry = CStr(mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex))

        mtSecAddress.sAddress1 = Nothing
        mtSecAddress.sAddress2 = Nothing
        mtSecAddress.sCity = Nothing
        mtSecAddress.sState = Nothing
        mtSecAddress.sZip = Nothing
        mtSecAddress.sCounty = Nothing
        mtSecAddress.sCountry = Nothing
    End Sub
    Private Sub txtContactFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactFirst.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtContactFirst)
    End Sub
    Private Sub txtContactLast_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactLast.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtContactLast)
    End Sub
    Private Sub txtContactMiddle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactMiddle.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtContactMiddle)
    End Sub
    Private Sub txtEmailAddress_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmailAddress.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtEmployer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmployer.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtEmployer)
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
    Private Sub txtFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.TextChanged
        mcEventSettings.UseObject(txtFax, EventAction.ngEAGotFocusPhone, Nothing)
    End Sub
    Private Sub txtFax_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.Leave
        mcEventSettings.UseObject(txtFax, EventAction.ngEALostFocusPhone, Nothing)
    End Sub
    Private Sub txtNote_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNote.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtNote)
    End Sub
    ''' <summary>
    ''' Registers the form with the playbook only while it is open. ShowDialog blocks until the form
    ''' closes, so the unregister call runs after the user is done.
    ''' </summary>
    Public Function Go() As Integer
        mcPlaybook.MMRegObject(Me)
        If modInsurance.FormLoaded("frmEmployerLookup") Then
        End If
        Me.ShowDialog()
        mcPlaybook.MMUnRegObject(Me)
    End Function
    ''' <summary>
    ''' The retire date control raises Change rather than TextChanged, but it still marks the record
    ''' dirty like the text boxes.
    ''' </summary>
    Private Sub txtRetiredDt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRetiredDt.Change
        mbDirty = True
    End Sub
    Private Sub txtSecContactExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactExt.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtSecContactFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactFirst.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtSecContactFirst)
    End Sub
    Private Sub txtSecContactLast_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactLast.TextChanged
        mbDirty = True
        mcEventSettings.CapitalizeFirstCharacter(txtSecContactLast)
    End Sub
End Class
