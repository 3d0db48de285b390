#Region "Imports..."

Imports System.Collections.Generic
Imports System.Windows
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.Licensing.License
Imports ngLicense = GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.InclusionExclusionList
Imports System.Drawing
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.NextMD.UI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmPersonLookup
    Inherits NGEPMBaseForm
    Implements IMessageFilter
    ' Set when <CTRL/M> has cleared the user-defined fields; the next search clears it.
    Private mbUDFieldsCleared As Boolean
    ' sys_info.scoping_level as the other person searches read it (082 modPersonPayer): 1 limits
    ' persons to the enterprise, 2 to the practice.
    Private Enum ngeScopeLevel
        ngeEnterprise = 1
        ngePractice = 2
    End Enum

    Private Sub FindItems()

        Dim sQuery As String
        Dim sTemp As String
        Dim vArray() As String
        Dim tParse As New MITAREXSearchParse
        Dim sFrom As String
        Dim bSSNSearched As Boolean
        Dim iRetVal As Int16
        Dim imgDone As Image
        Dim cSearchString As String = String.Empty
        Dim sColumns As String
        Dim sTopLimit As String
        Dim sValue2Display As String
        Dim iLoop As Int16
        Dim tNGComboExItem As MITAREXComboEx.NGComboExItem
        Dim sEnrollStatus As String
        imgDone = New System.Drawing.Bitmap(1, 1)
        Const csSPACE As Char = " "c
        Const csZERO As Char = "0"c

        sEnrollStatus = Nothing

        On Error GoTo ErrorHandler

        'Checking if <CTRL/M> is pressed then clear all UD fields
        If mbUDFieldsCleared Then
            mbUDFieldsCleared = False
        End If
        vArray = Nothing
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        If (meSearchMode <> SearchMode.ngSearchExternalMPI) And _
       ((Me.cmdFind.Text <> "EAD &Find") And (Me.cmdFind.Text <> "EMPI &Find")) Then

            'Make the search grid invisible...
            mclstListing.Clear()
            mbL4Lookup = False
            mbDOBSecureLookup = False
            sFrom = vbNullString
            If (txtLast.Text <> vbNullString) Then
                '-- If searching on phonetics or search all last names used when first name is entered to get all First Initial or 1st 3 letters.
                If chkPhoneticSearch.CheckState = CheckState.Checked Then
                    sQuery = "soundex_last_name = soundex('" & gcODBC.DBCheckSingleQuotes(txtLast.Text) & "')"
                Else
                    sQuery = tParse.MMParse(txtLast.Text, "per.last_name")
                End If

                If (sQuery <> vbNullString) Then
                    sFrom = "and " & sQuery & " "
                End If
            End If

            If (txtFirst.Text <> vbNullString) Then
                '-- If searching on phonetics or search all last names used when first name is entered to get all First Initial or 1st 3 letters.
                If chkPhoneticSearch.CheckState = CheckState.Checked Then
                    '- Evaluate soundex against phonetic and nickname in parentheses separated by or clause                
                    sQuery = "Soundex_first_name = soundex('" & gcODBC.DBCheckSingleQuotes(txtFirst.Text) & "')"
                    If (sQuery <> vbNullString) Then
                        sFrom = sFrom & "and " & "(" & sQuery & " "
                    End If
                    sQuery = "soundex(per.nickname) = soundex('" & gcODBC.DBCheckSingleQuotes(txtFirst.Text) & "')"
                    If (sQuery <> vbNullString) Then
                        sFrom = sFrom & "or " & sQuery & ") "
                    End If
                Else
                    sQuery = tParse.MMParse(txtFirst.Text, "per.first_name")
                    If (sQuery <> vbNullString) Then
                        sFrom = sFrom & "and " & "(" & sQuery & " "
                    End If

                    sQuery = tParse.MMParse(txtFirst.Text, "per.nickname")
                    If (sQuery <> vbNullString) Then
                        sFrom = sFrom & "or " & sQuery & ") "
                    End If
                End If
            End If

            If (txtMiddle.Text <> vbNullString) Then
                sQuery = tParse.MMParse(txtMiddle.Text, "per.middle_name")
                If (sQuery <> vbNullString) Then
                    sFrom = sFrom & "and " & sQuery & " "
                End If
            End If

            If (txtPrev.Text <> vbNullString) Then
                sQuery = tParse.MMParse(txtPrev.Text, "per.prior_last_name")
                If (sQuery <> vbNullString) Then
                    sFrom = sFrom & "and " & sQuery & " "
                End If
            End If

            If (txtMaidenName.Text <> vbNullString) Then
                sQuery = tParse.MMParse(txtMaidenName.Text, "per.mothers_maiden_name")
                If (sQuery <> vbNullString) Then
                    sFrom = sFrom & "and " & sQuery & " "
                End If
            End If

            If vbNullString <> txtCity.Text Then
                sQuery = tParse.MMParse(txtCity.Text, "per.city")
                If vbNullString <> sQuery Then
                    sFrom = sFrom & "and " & sQuery & " "
                End If
            End If

            If (txtEncounterNbr.Text <> vbNullString) Then
                If IsNumeric(txtEncounterNbr.Text) = False Then
                    LockWindowUpdate(0)
                    System.Windows.Forms.Application.DoEvents()
                    gcMisc.ShowMessageBox("The encounter number must be numeric.  Please enter a valid encounter number.", MsgBoxStyle.Information, vbNullString)
                    GoTo ExitSub
                Else
                    sFrom = sFrom & " and pe.practice_id = '" & gcMisc.PracticeID & "' and pe.enc_nbr = " & gcODBC.DBCheckSingleQuotes(Trim(txtEncounterNbr.Text)) & ""
                    If geSource = SourceApplication.ngSourceBillingLink Then
                        sFrom = sFrom & " and pe.billable_ind = 'Y' "
                    End If

                    bSSNSearched = True
                End If
            End If

            If vbNullString <> txtZipCode.Text Then
                sQuery = tParse.MMParse(txtZipCode.Text, "per.zip")
                If vbNullString <> sQuery Then
                    sFrom = sFrom & " and " & sQuery & " "
                End If
            End If

            If vbNullString <> txtAddress1.Text Then
                sQuery = "per.address_line_1 LIKE '%" & gcODBC.DBCheckSingleQuotes(txtAddress1.Text) & "%' "
                If vbNullString <> sQuery Then
                    sFrom = sFrom & " and " & sQuery & " "
                End If
            End If

            If IsDate(txtBirthDate.Text) Then
                sFrom = sFrom & " and per.date_of_birth = '" & gcODBC.DBFormat(txtBirthDate.Text, TransTypeFormat.FormatD2, False) & "' "
            End If

            If cboSex.ListIndex <> -1 Then
                sFrom = sFrom & " and per.sex = '" & gcMisc.MMGetCurrentComboValue(cboSex, 1, cboSex.ListIndex) & "' "
            End If

            If txtSSN.Text <> vbNullString Then
                If Len(txtSSN.Text) = 9 Then
                    sFrom = sFrom & " and per.ssn = '" & gcODBC.DBCheckSingleQuotes(txtSSN.Text) & "'"
                Else
                    sQuery = tParse.MMParse(txtSSN.Text, "per.ssn")
                    If vbNullString <> sQuery Then
                        sFrom = sFrom & " and " & sQuery & " "
                    End If
                End If
                bSSNSearched = True
            End If

            If (txtHomePhone.Text <> vbNullString) Then
                sFrom = sFrom & " and per.home_phone = '" & gcODBC.DBCheckSingleQuotes(Trim(txtHomePhone.Text)) & "'"
                bSSNSearched = True
            End If

            '-- View By stuff
            If Not gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(1)) Then
                cSearchString = GetViewByCondition()
                If Len(cSearchString) > 0 Then
                    sFrom = sFrom & cSearchString
                End If
            End If


            '-- Enrollment Status Searching..
            If cboEnrollStatus.Text <> vbNullString Then
                sEnrollStatus = GetEnrollStatus()
                sFrom = sFrom & " and (nxe.enrollment_status in " & sEnrollStatus & " "

                If sEnrollStatus.IndexOf("0") > 0 Then
                    sFrom = sFrom & " or nxe.enrollment_status is null) "
                Else
                    sFrom = sFrom & " ) "
                End If

            End If

            If Len(Trim(txtSiteID.Text)) > 0 Then
                sFrom = sFrom & " and pe.site_id = '" & gcODBC.DBCheckSingleQuotes(txtSiteID.Text) & "' "
            End If

            Select Case msPatientShareType
                Case "E"
                    sFrom = sFrom & " AND per.person_id NOT IN " _
                    & "(SELECT person_id " _
                    & "FROM user_person_filter " _
                    & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " " _
                    & "WHERE practice_id = '" & gcMisc.PracticeID & "' " _
                    & "AND user_id = '" & gcMisc.User & "' AND excl_ind = 'Y') "
            End Select

            If chkExpired.CheckState = CheckState.Checked Then
                sFrom = sFrom & " and expired_ind = 'N' "
            End If

            If (txtPolicyNbr.Text <> vbNullString) Then
                sQuery = tParse.MMParse(txtPolicyNbr.Text, "pp.policy_nbr")
                If (sQuery <> vbNullString) Then
                    sFrom = sFrom & "and " & sQuery & " "
                End If
            End If

            If Len(Trim(txtL4DSSN.Text)) > 0 Then
                mbL4Lookup = True
            Else
                mbL4Lookup = False
            End If

            If Len(Trim(txtDOBSecure.RawData)) > 0 Then
                mbDOBSecureLookup = True
            Else
                mbDOBSecureLookup = False
            End If

            With mcTrans
                .Init()


                .Trans = "SELECT DISTINCT"

                If mbReturnPatientsOnly Then
                    sTemp = "person per " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                    & " INNER JOIN patient pt " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                    & " ON per.person_id = pt.person_id and pt.practice_id = '" & gcMisc.PracticeID & "' "
                Else
                    sTemp = " (person per " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                    & " LEFT OUTER JOIN patient pt " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                    & " ON per.person_id = pt.person_id and pt.practice_id = '" & gcMisc.PracticeID & "' ) "
                End If
                .Table = sTemp

                If msPatientShareType = "I" Or msPatientShareType = "B" Then
                    sTemp = " INNER "
                    If mbAdd2Incl Then sTemp = " LEFT OUTER "
                    .Table = .Table & sTemp & " JOIN user_person_filter upf " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                        & " ON per.person_id = upf.person_id " _
                        & " AND upf.user_id = " & gcMisc.User _
                        & " AND upf.enterprise_id = '" & gcMisc.EnterpriseID & "' " _
                        & " AND upf.practice_id = '" & gcMisc.PracticeID & "' "

                End If

                '--- Search on Medrec if medrec is provided
                If gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(1)) AndAlso txtMedRec.Text <> vbNullString Then
                    sTemp = " and per.person_nbr = '" & gcODBC.DBCheckSingleQuotes(Strings.Right(gcMisc.PadString(txtMedRec.Text, " ", 12), 12)) & "' "
                    sFrom = sFrom & sTemp
                    bSSNSearched = True
                End If

                '--- Search on Other Id if Other Id is provided
                If gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(2)) AndAlso txtMedRec.Text <> vbNullString Then
                    sTemp = " and per.other_id_number = '" & gcODBC.DBCheckSingleQuotes(txtMedRec.Text) & "' "
                    sFrom = sFrom & sTemp
                    bSSNSearched = True
                End If

                '-- if searching on both an account type and an EXT_ID, search on account_type and EXT_ID
                '-- else, search on med_rec_nbr only
                If gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(0)) And Len(Trim(txtExternalID.Text)) = 0 Then
                    If txtMedRec.Text <> vbNullString Then

                        ''' pad med_rec_nbr prior to searching.
                        sQuery = sFrom & " and ( right('000000000000'+ltrim(rtrim(med_rec_nbr)),12) = right('000000000000' + '" & _
                                         gcODBC.DBCheckSingleQuotes(RTrim(txtMedRec.Text)) & "', 12)) and med_rec_nbr like '%" & gcODBC.DBCheckSingleQuotes(Trim(txtMedRec.Text)) & "%'"
                        sFrom = sQuery
                        bSSNSearched = True

                        '--pex joined to per in table build when criteria is blank
                        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True Then
                            sTemp = " LEFT OUTER JOIN person_external_xref pex " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                                & " ON per.person_id = pex.person_id " _
                                & "and pex.external_system_id = " & gcEMPI.ExtSysId & " "
                            .Table = .Table & sTemp
                        End If
                    Else
                        '--pex joined to per in table build when criteria is blank
                        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True Then
                            sTemp = " LEFT OUTER JOIN person_external_xref pex " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                                & " ON per.person_id = pex.person_id " _
                                & "and pex.external_system_id = " & gcEMPI.ExtSysId & " "
                            .Table = .Table & sTemp
                        End If
                    End If
                Else
                    If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True And Len(Trim(txtExternalID.Text)) = 0 Then
                        '--pex joined to per in table build when criteria is blank
                        sTemp = " LEFT OUTER JOIN person_external_xref pex " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                                & " ON per.person_id = pex.person_id " _
                                & "and pex.external_system_id = " & gcEMPI.ExtSysId & " "
                        .Table = .Table & sTemp
                    End If
                End If


                '-- Search on EXT ID and Account Type (IF it's not the EMPI method.)
                If Len(Trim(txtExternalID.Text)) > 0 And gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True Then
                    '--pex added when 'View all by' is blank
                    .Table = .Table & " INNER JOIN person_external_xref pex " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " ON per.person_id = pex.person_id AND right('0000000000000000000000000000000000000000' " & gcODBC.GetDBConcat & " ltrim(rtrim(pex.external_id)),40) = '" & gcODBC.DBCheckSingleQuotes(Strings.Right(gcMisc.PadString(txtExternalID.Text, "0", 40), 40)) & "'"
                    .Table = .Table & "   AND pex.external_system_id = '" & gcMisc.MMGetCurrentComboValue(cboExtType, 1, cboExtType.ListIndex) & "'"

                    '-- Search on external id and external type id.
                ElseIf cboExtType.ListIndex <> -1 And Len(Trim(txtExternalID.Text)) > 0 And gcEMPI.MPIMode <> NGCEMPI.ngMPIMode.ngMPIModeExternal Then
                    '--pex added when 'View all by' is not blank
                    .Table = .Table & " INNER JOIN person_external_xref pex " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " ON per.person_id = pex.person_id "
                    .Table = .Table & "   AND right('0000000000000000000000000000000000000000' " & gcODBC.GetDBConcat & " ltrim(rtrim(pex.external_id)),40) = '" & gcODBC.DBCheckSingleQuotes(Strings.Right(gcMisc.PadString(txtExternalID.Text, "0", 40), 40)) & "' and pex.external_system_id = '" & gcMisc.MMGetCurrentComboValue(cboExtType, 1, cboExtType.ListIndex) & "'"

                    '-- Search on external id.
                ElseIf Len(Trim(txtExternalID.Text)) > 0 And gcEMPI.MPIMode <> NGCEMPI.ngMPIMode.ngMPIModeExternal Then
                    '--pex added when 'View all by' is not blank
                    .Table = .Table & " INNER JOIN person_external_xref pex " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " ON per.person_id = pex.person_id "
                    .Table = .Table & "   AND right('0000000000000000000000000000000000000000' " & gcODBC.GetDBConcat & " ltrim(rtrim(pex.external_id)),40) = '" & gcODBC.DBCheckSingleQuotes(Strings.Right(gcMisc.PadString(txtExternalID.Text, "0", 40), 40)) & "'"

                End If

                If (txtEncounterNbr.Text <> vbNullString) Then
                    .Table = .Table & " INNER JOIN patient_encounter pe " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " ON per.person_id = pe.person_id "
                End If

                If (txtPolicyNbr.Text <> vbNullString) Then
                    .Table = .Table & " INNER JOIN person_payer pp " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " ON per.person_id = pp.person_id "
                End If

                ''''Start UD Search
                If Len(msUDPersonSearch) > 0 And Len(txtUDSearch.Text) > 0 Then
                    .Table = .Table & " INNER JOIN person_ud pud " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) _
                            & " ON (per.person_id = pud.person_id and " & gcAppHelper.GetUDSearchFieldCriteria & "_id" & " = '" & msUDPersonSearch & "') "
                End If
                ''''End UD Search

                If mbEntChartInd = True AndAlso geSource <> SourceApplication.ngSourceNDC Then
                    'populates enterprise_chart_ind for the selected enterprise from the patient_enterprise_chart table
                    sTemp = " " _
                        & "LEFT OUTER JOIN patient_enterprise_chart ec " _
                        & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock) ", vbNullString) _
                        & "ON ec.enterprise_id = '" & gcMisc.EnterpriseID & "' " _
                        & "AND per.person_id = ec.person_id "

                    .Table = .Table & sTemp
                End If

                '-- MDoffice Enrollment status is in.
                If mbNextMDEnabled = True Then
                    If cboEnrollStatus.Text = vbNullString And msEnrollStatus = vbNullString Then
                        .Table = .Table & " LEFT OUTER JOIN (select ne1.person_id, ne1.account_locked, ne1.enrollment_status, ne1.delete_ind from ngweb_enrollments ne1 Inner JOIN brilelix_practices np ON ne1.nx_practice_id = np.nx_practice_id and np.practice_id = '" & gcMisc.PracticeID & "') nxe on per.person_id = nxe.person_id and nxe.account_locked <> 'Y' AND nxe.delete_ind <> 'Y'"
                    Else
                        .Table = .Table & " LEFT OUTER JOIN ngweb_enrollments nxe " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " on per.person_id = nxe.person_id and nxe.account_locked <> 'Y' "
                        .Table = .Table & " LEFT OUTER JOIN brilelix_practices nxp " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " on nxe.nx_practice_id = nxp.nx_practice_id and nxp.practice_id = '" & gcMisc.PracticeID & "' "
                        sFrom = sFrom & " and nxp.practice_id = '" & gcMisc.PracticeID & "' AND nxe.delete_ind <> 'Y'"
                    End If
                End If
                ' End enrollment status

                If Len(cSearchString) > 0 And (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(5)) _
                    Or gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(7)) _
                    Or gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(6))) Then
                    If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ViewByInappropriateProvisibPref, False)) Then
                        .Table = .Table & ", appointments ap " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                    Else
                        .Table = .Table & ", pat_apt_hist ap " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                    End If
                End If

                If Len(cSearchString) > 0 And (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(4)) _
                    Or gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(2)) _
                    Or gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(3)) _
                    Or gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(8)) _
                    Or gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(9))) Then
                    .Table = .Table & ", provider_mstr pm " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                ElseIf Len(cSearchString) > 0 And gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(10)) Then
                    .Table = .Table & ", location_mstr lm " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                End If

                If Len(cSearchString) > 0 And gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(6)) Then
                    .Table = .Table & ", provider_mstr pm " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                End If

                If msPatientShareType = "I" Or msPatientShareType = "B" Then
                    sTemp = ", upf.person_id "
                Else
                    sTemp = ", '' "
                End If

                If geSource <> SourceApplication.ngSourceNDC Then
                    sTopLimit = gcODBC.GetDBTopLimit(PreferenceKeyID.PersonLookupMaxRecsRetrievedPref)
                ElseIf gcODBC.DBMS = DBMSList.ngSQLServer Then
                    sTopLimit = "top " & CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngeEnterpriseMDISearchPersonMaxRows, False))
                Else
                    sTopLimit = "ROWNUM <= " & CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngeEnterpriseMDISearchPersonMaxRows, False))
                End If

                If gcODBC.DBMS = DBMSList.ngSQLServer Then
                    .Trans = .Trans & " " & sTopLimit
                End If

                '-- whether mdoffice is enabled or not get the enrollment status based on this information.
                If mbNextMDEnabled = True Then
                    .Columns = " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, " _
                                & "CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END,per.nickname ," _
                                & "per.mothers_maiden_name , per.address_line_1, per.address_line_2, per.city, " _
                                & "per.state, per.zip, per.country, per.sex, per.date_of_birth, per.date_of_birth, " _
                                & "per.ssn, per.home_phone, null, null, pt.person_id, '', '', per.person_nbr, per.other_id_number, " _
                                & "CASE WHEN nxe.enrollment_status is null THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' " _
                                & "WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' " _
                                & "WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END "
                Else
                    .Columns = " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, " _
                                & "'N',per.nickname, " _
                                & "per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, " _
                                & "per.state, per.zip, per.country, per.sex, per.date_of_birth, per.date_of_birth, " _
                                & "per.ssn, per.home_phone, null, null, pt.person_id, '', '', per.person_nbr, per.other_id_number, " _
                                & "null "
                End If

                If Len(cSearchString) > 0 Then
                    sColumns = ProcessViewByColumns(True)
                Else
                    sColumns = ProcessViewByColumns(False)
                    If Len(sColumns) > 0 Then .Columns = sColumns
                End If

                If msPatientShareType <> "I" Then
                    If miScopeLevel = ngeScopeLevel.ngeEnterprise Then
                        If mbL4Lookup = True And mbDOBSecureLookup = True Then
                            .Where = "WHERE (substring(per.ssn,6,4) = '" & gcODBC.DBCheckSingleQuotes(txtL4DSSN.Text) & "' and per.date_of_birth = '" & gcODBC.DBFormat(txtDOBSecure.Text, TransTypeFormat.FormatD2, False) & "' and per.enterprise_id = '" & gcMisc.EnterpriseID & "') "
                        ElseIf mbL4Lookup = True Then
                            .Where = "WHERE (substring(per.ssn,6,4) = '" & gcODBC.DBCheckSingleQuotes(txtL4DSSN.Text) & "' and per.enterprise_id = '" & gcMisc.EnterpriseID & "') "
                        ElseIf mbDOBSecureLookup = True Then
                            .Where = "WHERE (per.date_of_birth = '" & gcODBC.DBFormat(txtDOBSecure.Text, TransTypeFormat.FormatD2, False) & "' and per.enterprise_id = '" & gcMisc.EnterpriseID & "') "
                        Else
                            If gcMisc.AssociationID = vbNullString Then
                                .Where = "WHERE per.enterprise_id = '" & gcMisc.EnterpriseID & "' "
                            Else
                                .Table = .Table & ", person_association_xref peax " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                                .Where = " WHERE per.person_id = peax.person_id " & " AND peax.association_id = '" & gcMisc.AssociationID & "' and per.enterprise_id = '" & gcMisc.EnterpriseID & "' "
                            End If
                        End If

                    ElseIf miScopeLevel = ngeScopeLevel.ngePractice Then
                        If mbL4Lookup = True And mbDOBSecureLookup = True Then
                            .Where = "WHERE (substring(per.ssn,6,4) = '" & gcODBC.DBCheckSingleQuotes(txtL4DSSN.Text) & "' and per.date_of_birth = '" & gcODBC.DBFormat(txtDOBSecure.Text, TransTypeFormat.FormatD2, False) & "' and per.practice_id = '" & gcMisc.PracticeID & "') "
                        ElseIf mbL4Lookup = True Then
                            .Where = "WHERE (substring(per.ssn,6,4) = '" & gcODBC.DBCheckSingleQuotes(txtL4DSSN.Text) & "' and per.practice_id = '" & gcMisc.PracticeID & "') "
                        ElseIf mbDOBSecureLookup = True Then
                            .Where = "WHERE (per.date_of_birth = '" & gcODBC.DBFormat(txtDOBSecure.Text, TransTypeFormat.FormatD2, False) & "' and per.practice_id = '" & gcMisc.PracticeID & "') "
                        Else
                            .Where = "WHERE per.practice_id = '" & gcMisc.PracticeID & "' "
                        End If
                    Else
                        If mbL4Lookup = True And mbDOBSecureLookup = True Then
                            .Where = " WHERE substring(per.ssn,6,4) = '" & gcODBC.DBCheckSingleQuotes(txtL4DSSN.Text) & "' and per.date_of_birth = '" & gcODBC.DBFormat(txtDOBSecure.Text, TransTypeFormat.FormatD2, False) & "' "
                        ElseIf mbL4Lookup = True Then
                            .Where = " WHERE substring(per.ssn,6,4) = '" & gcODBC.DBCheckSingleQuotes(txtL4DSSN.Text) & "' "
                        ElseIf mbDOBSecureLookup = True Then
                            .Where = " WHERE per.date_of_birth = '" & gcODBC.DBFormat(txtDOBSecure.Text, TransTypeFormat.FormatD2, False) & "' "
                        Else
                            If gcMisc.AssociationID <> vbNullString Then
                                .Table = .Table & ", person_association_xref peax " & IIf(gcODBC.DBMS = DBMSList.ngSQLServer, "(nolock)", vbNullString) & " "
                                .Where = " WHERE per.person_id = peax.person_id " _
                                & " AND peax.association_id = " & "'" & gcMisc.AssociationID & "' "
                            End If
                        End If
                    End If
                End If

                If gbUseActivePatientFilter = True And gsCustomChartPersonID <> String.Empty Then
                    .Where = .Where + " and per.person_id='" + gsCustomChartPersonID + "'"
                End If

                If Me.fraOrders.Visible = True Then
                    ProcessOptikSearches()
                Else
                    .Columns = .Columns & ", null, null, null "
                End If


                mbfraICS = fraICS.Visible

                If fraICS.Visible = True Or gbCustomChartSilentMode = True Then
                    ' Added 1 to the max_records preference just so the program can check to see if there is more then
                    ' the max amount records the user defined in the icsicwhere clause. It will not look any further then the 
                    ' max amount + 1. It is set back to the preference value after the icsicwhere clause is evaluated.
                    .MaxRecords = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngeEnterpriseMDISearchPersonMaxRows, False) + 1

                    ' check icsic doc criteria for numeric value
                    If txtDocNbr.Text <> vbNullString Then
                        If IsNumeric(txtDocNbr.Text) = True Then
                            bSSNSearched = True
                            mbDocNbr = True
                        Else
                            mbDocNbr = False
                            LockWindowUpdate(0)
                            System.Windows.Forms.Application.DoEvents()
                            gcMisc.ShowMessageBox("You must enter a numeric document number!", MsgBoxStyle.Exclamation, "")
                            ClearCriteria()
                            GoTo ExitSub
                        End If
                    Else
                        mbDocNbr = False
                    End If

                    ' Custom ICS - Use XML To Store ICS Search Criteria
                    If gbUseCustomChartXML = False Then
                        ProcessICSSearches()
                    Else
                        ProcessICSSearches()
                        StoreSearchSettings()
                    End If
                Else
                    .Columns = .Columns & ", null, null, null, null, null, null, null, null, null, null, null "
                End If


                .Columns = .Columns & sTemp

                '-- (COLUMN 24) if the external MPI is active then get the EXTERNAL_ID.
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.ValidExternalSetup = True Then
                    If mbSearchNonPersonImages = False Then
                        .Columns = .Columns & ", null, pex.external_id, null "
                    Else
                        .Columns = .Columns & ", null, null, null "
                    End If
                Else
                    .Columns = .Columns & ", null, null, null "
                End If

                .Columns = .Columns & ", NULL AS enrollment_status"

                If mbEntChartInd = True AndAlso geSource <> SourceApplication.ngSourceNDC Then
                    .Columns = .Columns + ", ec.enterprise_chart_ind"
                Else
                    .Columns = .Columns + ", null"

                End If

                If mbSearchNonPersonImages = False Then
                    .Columns = .Columns & ", med_rec_nbr,  "
                    If Len(.Where) = 0 Then
                        .Where = "WHERE "
                    Else
                        .Where = .Where & "AND "
                    End If
                    .Where = .Where & "(pt.privacy_level <= " & mlPrivacyLevel & " OR pt.privacy_level IS NULL) "
                    .Where = .Where & sFrom
                Else
                    .Columns = .Columns & ", null as med_rec_nbr,  "
                End If


                If mbSearchNonPersonImages = False Then
                    If gcODBC.DBMS = DBMSList.ngOracle Then
                        .Columns = .Columns & "LPAD(to_char(to_number(person_nbr)), 12, '0'), LPAD(to_char(med_rec_nbr), 12, '0')"
                    Else
                        .Columns = .Columns & "right('00000000000' + rtrim(convert(varchar(12), convert(bigint, per.person_nbr))), 12), right('00000000000' + med_rec_nbr, 12) "
                    End If
                Else
                    .Columns = .Columns & "NULL,NULL"
                End If


                'Orderby Last name, if results are both by last name starting with entered text and others
                If (txtLast.Text <> vbNullString) Then
                    If chkPhoneticSearch.CheckState = CheckState.Checked Then
                        .Columns = .Columns & ",case when per.last_name like '" & gcODBC.DBCheckSingleQuotes(txtLast.Text) & "%' then 0 else 1 end as orderby "
                    End If
                End If

                .FormatCol(4) = TransTypeFormat.FormatN0
                .FormatCol(8) = TransTypeFormat.FormatB
                .CodeListFile(9) = "ct_sex"
                .FormatCol(10) = TransTypeFormat.FormatD2
                .FormatCol(14) = TransTypeFormat.FormatD4
                If CBool(gcODBC.GetPracticePref("1,2,0,54", False)) Then
                    .FormatCol(12) = TransTypeFormat.FormatB1
                Else
                    .FormatCol(12) = TransTypeFormat.FormatB3
                End If
                .FormatCol(13) = TransTypeFormat.FormatB5
                .FormatCol(19) = TransTypeFormat.FormatB4
                If (gcODBC.GetPracticePref(PreferenceKeyID.UseBillingLinkAsBillingPref, False) = "C") Or (gcODBC.GetPracticePref(PreferenceKeyID.UseBillingLinkAsBillingPref, False) = "D") Then
                    'removed last_visit_date from Select
                Else
                    .FormatCol(42) = TransTypeFormat.FormatB4

                End If
                If gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(4)) Then
                    .CodeListFile(18) = "mf_specialty_mstr, description, specialty_code"
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(6)) Then
                    If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ViewByInappropriateProvisibPref, False)) Then
                        .FormatCol(18) = TransTypeFormat.FormatD2
                    Else
                        .FormatCol(18) = TransTypeFormat.FormatD6
                    End If

                End If

                If geSource <> SourceApplication.ngSourceNDC Then
                    .MaxRecords = gcODBC.GetUserPref(PreferenceKeyID.PersonLookupMaxRecsRetrievedPref, False)
                End If

                .BlankCol = 1

            End With

            If msPatientShareType = "I" Or msPatientShareType = "B" Then
                '-- if adding items to the inclusion list, order by piu.person_id Like before. 
                If mbAdd2Incl Then
                    If mcTrans.OrderBy = vbNullString Then
                        mcTrans.OrderBy = mcTrans.OrderBy + " ORDER BY upf.person_id DESC, per.last_name"
                    Else
                        mcTrans.OrderBy = mcTrans.OrderBy + ", upf.person_id DESC"
                    End If
                End If

                If mcTrans.Where = vbNullString Then
                    mcTrans.Where = mcTrans.Where + " WHERE "
                Else
                    mcTrans.Where = mcTrans.Where + " AND "
                End If
                mcTrans.Where = mcTrans.Where + " ((upf.incl_ind = 'Y' OR upf.incl_ind IS NULL)  AND (upf.excl_ind = 'N' OR upf.excl_ind IS NULL)) "
            End If

            If mcTrans.OrderBy = vbNullString Then
                If Me.chkPhoneticSearch.CheckState = CheckState.Checked And txtLast.Text <> vbNullString Then
                    mcTrans.OrderBy = "order by orderby,per.last_name,per.first_name,per.middle_name"
                Else
                    mcTrans.OrderBy = "order by per.last_name,per.first_name,per.middle_name"
                End If
            End If

            If gcODBC.DBMS = DBMSList.ngOracle Then mcTrans.Where = mcTrans.Where & " and " & sTopLimit
            iRetVal = gcMisc.Process(gcODBC.DBTransMulti(lstListing, mcTrans, miNumCols, mlNumRows))

        Else

            gcEMPI.LogEvent(TypeName(Me), "FindItems", "Find button clicked - External MPI search.")

            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgDone, "CURSORELIGREFER")

            Windows.Forms.Cursor.Current = Cursors.Default
            Me.Enabled = False

            If Not ValidateData(True) Then
                Me.Enabled = True
                txtFirst.Enabled = True
                txtLast.Enabled = True
                txtFirst.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
                txtFirst.ReadOnly = False
                txtFirst.TabStop = True
                txtLast.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
                txtLast.ReadOnly = False
                txtLast.TabStop = True

                If gcEMPI.UseQrfInd <> "Y" Then
                    cboSex.Enabled = True
                    cboSex.TabStop = True
                    cboSex.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
                End If

                If mbFastPathSearchInitiated Then
                    'Enable the Find button after failing validation.
                    cmdFind.Enabled = True
                    mbFastPathSearchInitiated = False
                End If

                txtLast.Focus()
                GoTo ExitSub
            End If

            SetExtMPIPatientData()

            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.Refresh()

            'Use the external MPI
            'Perform the MPI Search

            If gcEMPI.TrustedLinkInd <> "P" Then
                gcEMPI.FindPerson(vArray)
            End If

            'Return and parse the data.
            mlNumRows = gcEMPI.Count

            If gcEMPI.Count > 0 Then
                gcEMPI.LogEvent(TypeName(Me), "FindItems", "FindPerson returned " & gcEMPI.Count & " results.")

                ListExternalMPIResults()
            Else
                gcEMPI.LogEvent(TypeName(Me), "FindItems", "FindPerson returned zero results.")
            End If

            If gcSecurity.CheckModuleAddAccess(PermPosModule.ngePersByGPI) = True Then
                gcEMPI.LogEvent(TypeName(Me), "FindItems", "Enable the new button.")

                Me.cmdNew.Enabled = True And Not mbSearchOnly

                Me.cmdNew.Visible = True
            Else
                Me.cmdNew.Enabled = False
                Me.cmdNew.Visible = False
            End If


            Windows.Forms.Cursor.Current = Cursors.Default
            Me.Enabled = True

        End If


        If gcEMPI.UseQrfInd <> "Y" Then
            If chkPhoneticSearch.CheckState = CheckState.Unchecked Then
                SortListing()
            End If
        End If

        mclstListing.RecalcHorizontalExtent()
        Me.lblNumRecs.Text = CStr(mlNumRows)

        If mlNumRows < 1 Then
            If Me.cmdOpen.Visible Then
                cmdOpen.Enabled = False
            End If
            If gcEMPI.ValidEMPIURL = False And gcEMPI.UseQrfInd = "Y" Then
                gcMisc.ShowMessageBox("HIE service URL is required in System Administrator if external system connectivity is enabled.", MsgBoxStyle.OkOnly, "")
                gcEMPI.LogEvent(TypeName(Me), "FindItems", "HIE service URL missing.")
                GoTo ExitSub
            End If

            If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And _
                (((meSearchMode = SearchMode.ngSearchPersons Or meSearchMode = SearchMode.ngSearchPatients _
                Or meSearchMode = SearchMode.ngSearchChartDetails Or meSearchMode = SearchMode.ngSearchNewPatient Or meSearchMode = SearchMode.ngSearchExternalMPI _
                Or meSearchMode = SearchMode.ngSearchRelationship Or meSearchMode = SearchMode.ngSearchContact Or meSearchMode = SearchMode.ngSearchHOH _
                Or meSearchMode = SearchMode.ngSearchGuarantor Or meSearchMode = SearchMode.ngSearchEncGuarantor Or meSearchMode = SearchMode.ngSearchApptSched))) _
                      And Not ((geSource = SourceApplication.ngSourceNDC) Or (IsSourceApplicationICS)) _
                      And gcEMPI.ValidExternalSetup = True Then
                '-- Make a second search to the EMPI if no records are found.
                '-- search external MPI if the search workflow is not already from external MPI

                If meSearchMode <> SearchMode.ngSearchExternalMPI Then
                    AutoSearchExternalMPI()
                    GoTo ExitSub
                Else
                    'Otherwise just inform the user no records were found. (from EAD)
                    gcEMPI.LogEvent(TypeName(Me), "FindItems", "No records found.  Alert the user.")
                    LockWindowUpdate(0)
                    System.Windows.Forms.Application.DoEvents()
                    Beep()
                    If gcEMPI.TrustedLinkInd = "P" Then
                        gcMisc.ShowMessageBox("No records were found!", MsgBoxStyle.Information, "")
                    Else
                        gcMisc.ShowMessageBox("No records were found in the External MPI!", MsgBoxStyle.Information, "")
                    End If
                    'If the fastpath option was selected, allow the user immediate
                    'access to add a new person by enabling the find button.
                    If mbFastPathSearchInitiated = True Then
                        cmdFind.Enabled = True
                        mbFastPathSearchInitiated = False
                    End If
                End If

            Else

                masDocIDS = Nothing
                masDocTypes = Nothing

                ' no items found
                SearchReset(False)
                Beep()
                LockWindowUpdate(0)

                If gbCustomChartSilentMode Then
                    gcMisc.ShowMessageBox("No records were found for the current custom chart, Please select other custom chart!", vbInformation, "")
                Else
                    gcMisc.ShowMessageBox("No records were found!", vbInformation, "")
                End If

                'If the fastpath option was selected, allow the user immediate
                'access to add a new person by enabling the find button.
                If mbFastPathSearchInitiated = True Then
                    cmdFind.Enabled = True
                    mbFastPathSearchInitiated = False
                End If
            End If
        Else

            If Me.cmdOpen.Visible Then
                cmdOpen.Enabled = True
            End If

            ' Add the Practice/Enterprise with the ID to make a compound key.
            msPersonPractice = mcTrans.Vars(1)
            msPersonEnterprise = mcTrans.Vars(2)


            ''Calling LoadPictures procedure, when there are one or more number of records
            LoadPictures()


            ' Try to jump directly to chart if the mode is good
            '-- Check which criteria, if something beside the par_location, par_id, lname, fname entered, jump. Else, don't jump.
            If bSSNSearched = True And mlNumRows = 1 Then
                If msPatientShareType = "I" Or msPatientShareType = "B" Then
                    sValue2Display = mclstListing.TextMatrix(0, 36, Nothing)
                    If sValue2Display = vbNullString Then
                        cmdAccept_Click(cmdAccept, New System.EventArgs())
                        sValue2Display = mclstListing.TextMatrix(0, 36, Nothing)
                        If sValue2Display = vbNullString Then
                            bSSNSearched = False
                        End If
                    End If
                End If
                If bSSNSearched = True Then
                    SelectItem()
                    mbFastPathSearchInitiated = False
                    cmdFind.Enabled = True
                    GoTo ExitSub
                End If
            ElseIf bSSNSearched = True And mlNumRows > 1 Then
                mbFastPathSearchInitiated = False
                cmdFind.Enabled = True
            ElseIf bSSNSearched = False Then
                'If Fastpath option was used, activate  Find button in case the match criteria were not unique.
                If mbFastPathSearchInitiated = True Then
                    mbFastPathSearchInitiated = False
                    cmdFind.Enabled = True
                End If
            End If

            '-- When searching records in the MPI, do not reset the form style, rather expand the grid to fill the screen.
            If meSearchMode <> SearchMode.ngSearchExternalMPI And gcEMPI.UseQrfInd <> "Y" Then
                If Me.fraSearchResults.Visible = False Then
                    SetupFormStyle(1)    ' make Listing Idle as another form is on top
                End If
            ElseIf meSearchMode = SearchMode.ngSearchExternalMPI Or gcEMPI.UseQrfInd = "Y" Then
                SetupFormStyle(1)    ' make Listing Idle as another form is on top
            End If

            mclstListing.ListIndex = 0
            mclstListing.Selected(0) = True

            If meSearchMode = SearchMode.ngSearchPatientSync Then
                mclstListing.UseCheckBox(0)
            End If

            If lstListing.Visible = True Then lstListing.Focus()

        End If

        'Just build the Array of Data for 6.0r InternetContainer
        If geSource = SourceApplication.ngSourceNDC And mlNumRows > 0 Then
            Call BuildICSArrays()
        End If

        'Add/Exclude link needs to be ready for the patient check list
        If mbAdd2Incl = True And mlNumRows > 0 Then
            If Me.cmdNew.Visible = True Then
                cmdAccept.Left = CInt(VB6.Support.TwipsToPixelsX(VB6.Support.PixelsToTwipsX(Me.cmdNew.Left) - VB6.Support.PixelsToTwipsX(Me.cmdNew.Width) - 90))
            End If
            cmdAccept.Visible = True
        End If

        If mclstListing.TextMatrix(iLoop, 36, Nothing) = vbNullString Then
            Me.cmdAccept.Enabled = True
        Else
            Me.cmdAccept.Enabled = False
        End If


        If mbAdd2Incl = True Then
            For iLoop = 0 To mclstListing.ListCount - 1
                sValue2Display = mclstListing.TextMatrix(iLoop, 36, Nothing)
                If sValue2Display = vbNullString Then mclstListing.SetRowForeColor(iLoop, System.Drawing.SystemColors.GrayText)
            Next
        End If

ExitSub:

        tParse = Nothing
        tNGComboExItem = Nothing
        imgDone = Nothing
        Windows.Forms.Cursor.Current = Cursors.Default

        Exit Sub

ErrorHandler:
        LockWindowUpdate(0)
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FindItems")
        GoTo ExitSub

    End Sub


End Class
