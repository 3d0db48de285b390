' Loads provider and location data for the new referral entry form from the database and fills the
' form's controls with it. MMProviderLocationLoad picks the lookups by provider type and calls
' MMGetProviderLocation. That method either fills the rendering-location combo from
' provider_practice_payers rows active today, or loads a referring provider's eligibility ID codes
' and qualifiers into text boxes and combos. MMMultiLocation sets mbMultiLocation from the
' practice's location count, and MMSetDefaultData preselects the user's saved type-of-service
' codes. Each routine builds a MITAREXTransType, runs it through mcODBC, and keeps a section label
' in a StringBuilder so the error message names the step that failed.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Friend Class frmNewReferralEntry
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Declarations"
#Region "Private"

#End Region

#End Region

#Region "Methods"
#Region "Private"

    ''' <summary>
    ''' sType selects the lookup: "Attending" rebuilds cboRendLocation, "Referring" fills the
    ''' ID-code controls, and any other value only runs the shared code-list setup. An empty
    ''' sProviderID counts as Nothing in the comparisons below, because VB treats a Nothing string
    ''' as equal to "".
    ''' </summary>
    Private Sub MMGetProviderLocation(ByRef sType As String, ByRef sProviderID As String, ByRef sPayerID As String)

        Dim sbSqlStatement As New System.Text.StringBuilder(String.Empty)
        Dim iRowCount As Integer
        Dim asArray(,) As String
        Dim iRetVal As Short
        Dim iArrayLoaded As Short
        Dim i As Short
        Dim sSQLReadTest As String
        Dim cSQLTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sProv As String
        Dim sLoc As String
        Dim sCoca As String

        On Error GoTo MMGetProviderLocationErr

        ' Each step overwrites this label, so on error MMErrorMsg gets only the name of the last
        ' section reached.
        sbSqlStatement.Clear().Append("  Section :-  Initializing select transaction on provider_elig_ref_scp_mstr")

        cSQLTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        sSQLReadTest = String.Empty
        asArray = Nothing
        ' YYYYMMDD strings are fixed width, so comparing them as text gives the same order as
        ' comparing the dates; the eff/exp filters below rely on this.
        Dim sDateToday As String = mcODBC.DBGetDateTime("YYYYMMDD")

        ' Slots 1 to 4 are filled, and slot N is paired with CodeListFile(N) on the same
        ' transaction before both go to DBSetMaxLengths.
        Dim ParamList(5) As Object

        ' Single quotes are doubled so the IDs can be embedded in the quoted SQL literals built
        ' below.
        Dim sProviderIDSql As String = Replace(sProviderID, "'", "''")
        Dim sPayerIDSql As String = Replace(sPayerID, "'", "''")

        sbSqlStatement.Clear().Append("  Section :-  Preparing select transaction on provider_elig_ref_scp_mstr")

        With cSQLTrans
            .Init()
            .Trans = "SELECT"
            .Table = "provider_elig_ref_scp_mstr"

            ParamList(1) = cboCodeQualifier
            .CodeListFile(1) = "ct_provider_id_code"
            ParamList(2) = cboRefCodeQualifier
            .CodeListFile(2) = "ct_provider_ref_id_code"
            ParamList(3) = cboEntityType
            .CodeListFile(3) = "ct_elig_ref_ent_type_qual"
            ParamList(4) = cboPOSOverride
            .CodeListFile(4) = "ct_place_serv"
        End With


        sbSqlStatement.Clear().Append("  Section :-  Processing select transaction on provider_elig_ref_scp_mstr")

        ' Runs before the Select Case, so the combo code-list setup is applied whatever sType is.
        iRetVal = mcMisc.Process(mcODBC.DBSetMaxLengths(ParamList, cSQLTrans))

        Select Case sType

            Case "Attending"

                sbSqlStatement.Clear().Append("  Section :-  Preparing select transaction on provider_practice_payers in case Attending")

                With cSQLTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "provider_practice_payers"
                    .Columns = "provider_nbr, opt_claim_value_2, location_id, payer_id "
                    ' Keeps only the provider's default location for this payer and practice where
                    ' today lies in eff_date..exp_date and the row is not yet suspended. A
                    ' suspension counts only if it starts on or before today; a null or blank
                    ' suspended_eff_date means none.
                    If Not sProviderID = Nothing Then
                        .Where = "where provider_id = '" & sProviderIDSql & "' and payer_id = '" & sPayerIDSql & "' and default_location_ind = 'Y' and practice_id  = '" & mcMisc.PracticeID & "' and eff_date <='" & sDateToday & "' and exp_date >= '" & sDateToday & "' and (suspended_eff_date > '" & sDateToday & "' or suspended_eff_date is null or rtrim(suspended_eff_date) = '')"
                    Else
                        .Where = "where provider_id = NULL and payer_id = '" & sPayerIDSql & "' and default_location_ind = 'Y' and practice_id  = '" & mcMisc.PracticeID & "' and eff_date <='" & sDateToday & "' and exp_date >= '" & sDateToday & "' and (suspended_eff_date > '" & sDateToday & "' or suspended_eff_date is null or rtrim(suspended_eff_date) = '')"
                    End If
                End With

                sbSqlStatement.Clear().Append("  Section :-  Processing select transaction on provider_practice_payers in case Attending")

                ' asArray is indexed (column, row) from 1, with columns in the order of .Columns:
                ' 1 provider_nbr, 2 opt_claim_value_2, 3 location_id, 4 payer_id.
                iRetVal = mcMisc.Process(mcODBC.DBLoadArray(cSQLTrans, asArray, iArrayLoaded, iRowCount))

                ' The combo is emptied only here, so the "Default" rows added next stay above the
                ' named locations added by the second query.
                cboRendLocation.Clear()

                If iRowCount > 0 Then
                    For i = 1 To CShort(iRowCount)
                        sProv = Trim(asArray(1, i))
                        sLoc = Trim(asArray(3, i))
                        sCoca = Trim(asArray(4, i))
                        If sSQLReadTest = "9" Then sProv = Trim(asArray(2, i))
                        ' The item data holds provider number, location ID and payer ID joined by
                        ' tabs. Code that reads the chosen location must split it in this order.
                        Me.cboRendLocation.ListItems.Add(-1, Nothing, "Default", Nothing, Nothing, 0, False, True, sProv & vbTab & sLoc & vbTab & sCoca, Nothing)
                    Next
                End If

                ' The same filters are applied, without the default-location restriction, and
                ' joined to location_mstr for display names, so every active location of the
                ' provider for this payer is listed.
                sbSqlStatement.Clear().Append("  Section :-  Preparing select transaction on provider_practice_payers ppp, location_mstr lm, practice_location_xref plx in case attending")
                With cSQLTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "provider_practice_payers ppp, location_mstr lm, practice_location_xref plx "
                    .Columns = "lm.location_name , ppp.provider_nbr, ppp.opt_claim_value_2, ppp.location_id, ppp.payer_id "
                    If Not sProviderID = Nothing Then
                        .Where = "where provider_id = '" & sProviderIDSql & "' and ppp.payer_id = '" & sPayerIDSql & " ' and ppp.location_id = lm.location_id and plx.practice_id  = '" & mcMisc.PracticeID & "' and ppp.practice_id  = '" & mcMisc.PracticeID & "' and plx.location_id = lm.location_id  and ppp.eff_date <='" & sDateToday & "' and ppp.exp_date >= '" & sDateToday & "' and (ppp.suspended_eff_date > '" & sDateToday & "' or ppp.suspended_eff_date is null or rtrim(ppp.suspended_eff_date) = '')"
                        .OrderBy = "order by lm.location_name"
                    Else
                        .Where = "where provider_id = NULL and ppp.payer_id = '" & sPayerIDSql & " ' and ppp.location_id = lm.location_id and plx.practice_id  = '" & mcMisc.PracticeID & "' and ppp.practice_id  = '" & mcMisc.PracticeID & "' and plx.location_id = lm.location_id  and ppp.eff_date <='" & sDateToday & "' and ppp.exp_date >= '" & sDateToday & "' and (ppp.suspended_eff_date > '" & sDateToday & "' or ppp.suspended_eff_date is null or rtrim(ppp.suspended_eff_date) = '')"
                        .OrderBy = "order by lm.location_name"
                    End If
                End With
                sbSqlStatement.Clear().Append("  Section :-  Processing select transaction on provider_practice_payers ppp, location_mstr lm, practice_location_xref plx in case attaneding")
                ' This reuses asArray and iRowCount, so the rows of the first query are replaced
                ' here; their items already sit in the combo.
                iRetVal = mcMisc.Process(mcODBC.DBLoadArray(cSQLTrans, asArray, iArrayLoaded, iRowCount))

                sbSqlStatement.Clear().Append("  Section :-  Populating rendering location combo")
                If iRowCount > 0 Then
                    For i = 1 To CShort(iRowCount)
                        sProv = Trim(asArray(2, i))
                        sLoc = Trim(asArray(4, i))
                        sCoca = Trim(asArray(5, i))
                        If sSQLReadTest = "9" Then sProv = Trim(asArray(3, i))
                        ' The columns shift by one because location_name comes first: 2
                        ' provider_nbr, 4 location_id, 5 payer_id. The name becomes the visible
                        ' text.
                        Me.cboRendLocation.ListItems.Add(-1, Nothing, Trim(asArray(1, i)), Nothing, Nothing, 0, False, True, sProv & vbTab & sLoc & vbTab & sCoca, Nothing)
                    Next
                End If
                ' Fallback when neither query found anything for this payer: the provider's
                ' default-payer, default-location row is used instead, with no payer filter.
                If Me.cboRendLocation.ListCount < 1 Then
                    sbSqlStatement.Clear().Append("  Section :-  Preparing Select transaction on provider_practice_payers")
                    With cSQLTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "provider_practice_payers"
                        .Columns = "provider_nbr, opt_claim_value_2, location_id, payer_id "
                        If Not sProviderID = Nothing Then
                            .Where = "where provider_id = '" & sProviderIDSql & "' and default_payer_ind = 'Y' and default_location_ind = 'Y' and practice_id  = '" & mcMisc.PracticeID & "' and eff_date <='" & sDateToday & "' and exp_date >= '" & sDateToday & "' and (suspended_eff_date > '" & sDateToday & "' or suspended_eff_date is null or rtrim(suspended_eff_date) = '')"
                        Else
                            .Where = "where provider_id = NULL and default_payer_ind = 'Y' and default_location_ind = 'Y' and practice_id  = '" & mcMisc.PracticeID & "' and eff_date <='" & sDateToday & "' and exp_date >= '" & sDateToday & "' and (suspended_eff_date > '" & sDateToday & "' or suspended_eff_date is null or rtrim(suspended_eff_date) = '')"
                        End If
                    End With
                    sbSqlStatement.Clear().Append("  Section :-  Processing Select transaction on provider_practice_payers")
                    iRetVal = mcMisc.Process(mcODBC.DBLoadArray(cSQLTrans, asArray, iArrayLoaded, iRowCount))

                    ' The combo is already empty at this point, so clearing it here only
                    ' guarantees the fallback rows are the only entries.
                    Me.cboRendLocation.Clear()

                    If iRowCount > 0 Then
                        For i = 1 To CShort(iRowCount)
                            sProv = Trim(asArray(1, i))
                            sLoc = Trim(asArray(3, i))
                            sCoca = Trim(asArray(4, i))
                            If sSQLReadTest = "9" Then sProv = Trim(asArray(2, i))
                            Me.cboRendLocation.ListItems.Add(-1, Nothing, "Default", Nothing, Nothing, 0, False, True, sProv & vbTab & sLoc & vbTab & sCoca, Nothing)
                        Next
                    End If
                End If

                ' A single candidate is selected automatically; with two or more, the user must
                ' pick one.
                If Me.cboRendLocation.ListCount = 1 Then
                    Me.cboRendLocation.ListIndex = 0
                End If

            Case "Referring"

                ' The two inner joins keep only eligibility rows whose provider and payer both
                ' exist in their master tables, and only rows with elig_ref_type 'provider'.
                sbSqlStatement.Clear().Append("  Section :-  Preparing Select transaction on provider_elig_ref_scp_mstr inner join provider_mstr inner join payer_mstr")
                With cSQLTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "provider_elig_ref_scp_mstr pp inner join provider_mstr pm on pm.provider_id=pp.provider_id inner join payer_mstr pa on pa.payer_id=pp.payer_id "
                    .Columns = "pp.id_code, pp.ref_id_code1, pp.id_code_qual, pp.ref_id_code_qual1, pp.entity_type"
                    If Not sProviderID = Nothing Then
                        .Where = "where pp.payer_id = '" & sPayerIDSql & "' AND pp.provider_id = '" & sProviderIDSql & "' AND pp.elig_ref_type = 'provider'"
                    Else
                        .Where = "where pp.payer_id = '" & sPayerIDSql & "' AND pp.provider_id = NULL AND pp.elig_ref_type = 'provider'"
                    End If

                End With

                ' The six fields are blanked first, so whatever this query loads lands in empty
                ' controls, not next to a previous provider's codes.
                Me.cboCodeQualifier.CtlText = vbNullString
                Me.cboRefCodeQualifier.CtlText = vbNullString
                Me.cboEntityType.CtlText = vbNullString
                Me.txtIDCode.Text = vbNullString
                Me.txtRefIDCode.Text = vbNullString
                Me.cboPOSOverride.CtlText = vbNullString

                ' ReDim without Preserve drops the combo entries set earlier. Slots 1 to 5 line up
                ' with the five selected columns: id_code, ref_id_code1, id_code_qual,
                ' ref_id_code_qual1, entity_type.
                ReDim ParamList(6)
                ParamList(1) = Me.txtIDCode
                ParamList(2) = Me.txtRefIDCode
                ParamList(3) = Me.cboCodeQualifier
                ParamList(4) = Me.cboRefCodeQualifier
                ParamList(5) = Me.cboEntityType

                sbSqlStatement.Clear().Append("  Section :-  Processing Select transaction on provider_elig_ref_scp_mstr inner join provider_mstr inner join payer_mstr")
                ' The extra parentheses pass ParamList by value, so DBTransSingle cannot replace
                ' this array reference.
                iRetVal = mcMisc.Process(mcODBC.DBTransSingle((ParamList), cSQLTrans))

        End Select

' Both the normal path and the error path reach this label. ReRaiseError is called on each exit,
' including a successful one.
MMGetProviderLocationExit:
        asArray = Nothing
        cSQLTrans = Nothing
        ParamList = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

' The failure is logged with the form's referral context before the message is shown, then control
' falls through to the shared cleanup.
MMGetProviderLocationErr:
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with getting Provider Location", "MMGetProviderLocation", "frmNewReferralEntry", mcMisc, mcODBC)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetProviderLocation" & sbSqlStatement.ToString)
        GoTo MMGetProviderLocationExit
    End Sub
    ''' <summary>
    ''' Sets mbMultiLocation to True only when the current practice has two or more linked locations
    ''' not flagged deleted. For example, one location or none gives False.
    ''' </summary>
    Private Sub MMMultiLocation()
        Dim cSQLTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iRetVal As Short
        Dim iArrayLoaded As Short
        Dim asArray(,) As String
        Dim iRowCount As Integer
        Dim sbSqlStatement As New System.Text.StringBuilder(String.Empty)

        On Error GoTo MMMultiLocationErr

        cSQLTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        asArray = Nothing

        sbSqlStatement.Clear().Append("  Section :-  Preparing transaction ")

        With cSQLTrans
            .Init()
            .Trans = "Select"
            .Columns = "lm.location_name, lm.location_id"
            .Table = "location_mstr lm, practice_location_xref plx"
            .OrderBy = "order by lm.location_name"
            ' A null delete_ind counts as active, so only an explicit 'Y' excludes a location.
            .Where = "where plx.practice_id = '" & mcMisc.PracticeID & "' and plx.location_id = lm.location_id and (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y')"
        End With

        sbSqlStatement.Clear().Append("  Section :-  Processing transaction ")

        iRetVal = mcMisc.Process(mcODBC.DBLoadArray(cSQLTrans, asArray, iArrayLoaded, iRowCount))

        ' Only the row count is used; the location names and IDs loaded into asArray are
        ' discarded.
        If iRowCount > 1 Then
            mbMultiLocation = True
        Else
            mbMultiLocation = False
        End If

MMMultiLocationExit:
        asArray = Nothing
        cSQLTrans = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

MMMultiLocationErr:
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with getting Multiple location info", "MMMultiLocation", "frmNewReferralEntry", mcMisc, mcODBC)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMMultiLocation" & sbSqlStatement.ToString)
        GoTo MMMultiLocationExit

    End Sub
    ''' <summary>
    ''' Enables the controls for the chosen provider type and refreshes their data from the current
    ''' selections. "Insurances" is the case for a changed insurance: it reloads both the referring
    ''' and the attending data, but only for the sides that already have a value.
    ''' </summary>
    Private Sub MMProviderLocationLoad(ByRef sProviderType As String)
        Dim sbSqlStatement As New System.Text.StringBuilder(String.Empty)
        Try

            Select Case sProviderType
                Case "Attending"
                    sbSqlStatement.Clear().Append("  Section :-  Setting control properties within the Attending Provider type")
                    Me.cboRendLocation.Enabled = True
                    Me.lblReqLoc.Enabled = True
                    ' The rendering and insurance IDs come from MMGetCurrentComboValue for each
                    ' combo's selected index. Being function results, they cannot be written back
                    ' through the ByRef parameters.
                    MMGetProviderLocation("Attending", mcMisc.MMGetCurrentComboValue(Me.cboRendering, 1, Me.cboRendering.ListIndex), mcMisc.MMGetCurrentComboValue(Me.cboInsurances, 1, Me.cboInsurances.ListIndex))
                Case "Referring"
                    sbSqlStatement.Clear().Append("  Section :-  Setting control properties within the Referring Provider type")
                    Me.txtIDCode.Enabled = True
                    Me.lblIDCode.Enabled = True
                    ' The referring provider ID is read from column 0 of the selected row in
                    ' mcReferringToSearch.
                    MMGetProviderLocation("Referring", mcReferringToSearch.TextMatrix(mcReferringToSearch.ListIndex, 0), mcMisc.MMGetCurrentComboValue(Me.cboInsurances, 1, Me.cboInsurances.ListIndex))
                Case "Insurances"
                    sbSqlStatement.Clear().Append("  Section :-  Setting control properties within the Insurances Provider type")
                    If Not Me.txtReferringTo.Text = vbNullString Then
                        Me.txtIDCode.Enabled = True
                        Me.lblIDCode.Enabled = True
                        ' The parentheses pass a copy of the text, so the ByRef parameter cannot
                        ' change txtReferringTo.
                        MMGetProviderLocation("Referring", (Me.txtReferringTo.Text), mcMisc.MMGetCurrentComboValue(Me.cboInsurances, 1, Me.cboInsurances.ListIndex))
                    End If
                    ' An empty rendering value equals Nothing for strings, so the attending reload
                    ' is skipped until a rendering provider is chosen.
                    If mcMisc.MMGetCurrentComboValue(Me.cboRendering, 1, Me.cboRendering.ListIndex) <> Nothing Then
                        Me.cboRendLocation.Enabled = True
                        Me.lblReqLoc.Enabled = True
                        MMGetProviderLocation("Attending", mcMisc.MMGetCurrentComboValue(Me.cboRendering, 1, Me.cboRendering.ListIndex), mcMisc.MMGetCurrentComboValue(Me.cboInsurances, 1, Me.cboInsurances.ListIndex))
                    End If

            End Select
        Catch ex As Exception
            ' Unlike the GoTo-based routines, this handler neither logs through MMLogEligRefError
            ' nor calls ReRaiseError.
            mcMisc.MMErrorMsg(Err, TypeName(Me), "MMProviderLocationLoad" & sbSqlStatement.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Preselects the type-of-service items saved for this enterprise, practice and user, firing
    ''' the combo's click handler after each code.
    ''' </summary>
    Private Sub MMSetDefaultData()
        Dim asArray(,) As String
        Dim cSQLTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim i As Integer
        Dim n As Integer
        Dim iError As Short
        Dim iRow As Integer
        Dim typeOfServiceDefault As String()
        Dim objFound As GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboExItem

        Dim sbSqlStatement As New System.Text.StringBuilder(String.Empty)

        Try
            sbSqlStatement.Clear().Append("  Section :-  Initilaizing transaction")
            cSQLTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
            sbSqlStatement.Clear().Append("  Section :-  Preparing transaction")

            With cSQLTrans
                .Init()
                .Trans = "Select"
                .Table = "elig_ref_defaults"
                .Columns = "type_of_service"
                ' The key is enterprise, practice and user; only the first returned row is read
                ' below.
                .Where = " where enterprise_id = '" & mcMisc.EnterpriseID & "' AND practice_id = '" & mcMisc.PracticeID & "' AND  user_id = '" & mcMisc.User & "'"
            End With

            sbSqlStatement.Clear().Append("  Section :-  Processing transaction")

            iError = mcMisc.Process(mcODBC.DBLoadArray(cSQLTrans, asArray, n, iRow))

            If iRow > 0 Then
                ' The saved value is a semicolon-separated list of codes. For example, "A;B" gives
                ' two passes of the loop, one per code.
                typeOfServiceDefault = asArray(1, 1).Split(";"c)
                For i = 0 To typeOfServiceDefault.GetUpperBound(0)
                    ' msTagVarToFind is the form field that carries the current code to
                    ' TypeOfServiceFindIndex, because the FindLast predicate takes no extra
                    ' argument.
                    msTagVarToFind = typeOfServiceDefault(i)

                    ' FindLast returns the last matching item, so a repeated code resolves to its
                    ' final occurrence.
                    objFound = Me.cboTypeOfService.ListItems.FindLast(AddressOf TypeOfServiceFindIndex)

                    If objFound IsNot Nothing Then
                        Me.cboTypeOfService.ListItems(objFound.Index).Selected = True
                    End If

                    ' The click handler runs on every pass, even when the code was not found, so
                    ' it sees the selection after each code.
                    Me.cboTypeOfService_ClickEvent(Me.cboTypeOfService, New System.EventArgs)
                Next
            End If

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, TypeName(Me), "MMSetDefaultDataExit" & sbSqlStatement.ToString)
        Finally

            ' Finally runs on success and on failure, so ReRaiseError is called on every exit, as
            ' in the GoTo-based routines.
            cSQLTrans = Nothing
            asArray = Nothing

            mcMisc.ReRaiseError()

        End Try

    End Sub

#End Region

#End Region

End Class
