' Looks up copay information for an encounter's payers and rewrites the encounter's payer list
' with coordination-of-benefits (COB) order. The two copay lookups each describe a query in the
' shared mtTrans and load the rows into a two-dimensional string array through gcODBC.DBLoadArray,
' calling Init before every query so no earlier settings carry over. UpdatePersonPayer walks
' mclstPayers and fills mclsEncounterPayers once per payer, asking AddPayerToThisEncounter which
' payers to keep in multi mode. It then compares the first three payer IDs with
' msOrginalPayerlist, blanks the matching authorization and referral codes on the encounter's
' charges, and only after that calls Go. Functions with an On Error handler report failures
' through gcMisc.MMErrorMsg and return their type's default value.
Imports System
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Appointment
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.PersonDemoGraphicData
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Images

Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the first matching row's trimmed copay_exempt_ind is "Y"; no row, any
    ''' other value or an error gives False.
    ''' </summary>
    Private Function MMGetEncounterCopayExempt(ByRef sPersonPayerID As String) As Boolean
        On Error GoTo er_MMGetEncounterCopayExempt
        Dim masMCData(,) As String
        Dim llZeroOrOne As Short

        If sPersonPayerID = vbNullString Then Exit Function

        With mtTrans
            .Init()
            .Trans = "Select"
            .Columns = "copay_exempt_ind"
            .Table = "encounter_payer"
            ' Single quotes are doubled in each value so that an ID containing an apostrophe stays
            ' inside its SQL literal.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "' and enc_id = '" & Replace(Me.msEncounterID, "'", "''") & "'"
        End With

        ' The row and column counts land in the form-level mlNumRows and miNumCols, so this call
        ' overwrites whatever those fields held.
        llZeroOrOne = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masMCData, miNumCols, mlNumRows, Nothing))
        If mlNumRows > 0 Then
            ' Results are indexed (column, row) from 1, so (1, 1) is the first column of the first
            ' row.
            If Trim(masMCData(1, 1)) = "Y" Then
                MMGetEncounterCopayExempt = True
            End If
        End If

' Both the success path and the error path end here, where the result array is released.
et_MMGetEncounterCopayExempt:
        Erase masMCData
        Exit Function

er_MMGetEncounterCopayExempt:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetEncounterCopayExempt")
        GoTo et_MMGetEncounterCopayExempt
    End Function

    ''' <summary>
    ''' The rendering provider's specialty selects the copay, first from the person's payer copays
    ''' and then from the payer's own copays. The amount is formatted as currency, so 1234.5 becomes
    ''' "$1,234.50" and 0.5 becomes "$.50" because # prints no leading zero. If neither table
    ''' matches, the result stays empty.
    ''' </summary>
    Private Function MMGetSpecialtyCopay(ByRef sPersonPayerID As String, ByRef msPayerID As String) As String
        On Error GoTo er_MMGetEncounterCopay
        Dim masMCData(,) As String
        Dim liNumCols As Short
        Dim llZeroOrOne As Short
        Dim llNumrows As Short
        Dim specialtycode As String

        If sPersonPayerID = vbNullString Then Exit Function

        With mtTrans
            .Init()
            .Trans = "SELECT"
            .Table = "patient_encounter pe, provider_practice_mstr ppm "
            .VarColumns = "ppm.specialty_code "
            ' Joining on the rendering provider and the practice gives the specialty of the
            ' provider who saw this encounter.
            .Where = "WHERE ppm.provider_id = pe.rendering_provider_id and ppm.practice_id = pe.practice_id " & " and pe.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pe.enc_id = '" & Replace(Me.msEncounterID, "'", "''") & "' "
        End With
        llZeroOrOne = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masMCData, liNumCols, llNumrows, Nothing))

        ' Exactly one row is required: none or several leaves the result empty. These counts are
        ' local, not the form's fields.
        If llNumrows = 1 Then
            specialtycode = masMCData(1, 1)

            ' An empty specialty code skips both copay lookups.
            If sPersonPayerID <> vbNullString And specialtycode <> vbNullString Then

                With mtTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "person_payer_copay ppc, person_payer_copay_specialty ppcs"
                    .Columns = "ppc.copay_amt"
                    ' The literal comparison "'id' <> ''" holds only for a non-empty ID, so an
                    ' empty value makes the whole filter false.
                    .Where = "WHERE " & "'" & Replace(sPersonPayerID, "'", "''") & "'" & " <> ''" & " and ppc.person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "'" & " and ppcs.person_payer_copay_id = ppc.person_payer_copay_id "
                    .Where = .Where & " and ppcs.specialty_code = '" & Replace(specialtycode, "'", "''") & "' "
                End With

                ' The same array and row count are reused, so the specialty query's results are
                ' overwritten here.
                llZeroOrOne = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masMCData, liNumCols, llNumrows, Nothing))
                If llNumrows > 0 Then
                    MMGetSpecialtyCopay = VB6.Format(masMCData(1, 1), "$###,###,###.00")
                Else
                    ' This falls back to the payer-level copay only when the person has no copay
                    ' for this specialty.
                    With mtTrans
                        .Init()
                        .Trans = "SELECT"
                        .Table = "payer_copay pc, payer_copay_specialty pcs"
                        .Columns = "pc.copay_amt"
                        ' msPayerID is not tested before this query, but an empty value returns no
                        ' rows through the literal comparison, leaving the result empty.
                        .Where = "WHERE " & "'" & Replace(msPayerID, "'", "''") & "'" & " <> ''" & " and pc.payer_id = '" & Replace(msPayerID, "'", "''") & "'" & " and pcs.payer_copay_id = pc.payer_copay_id "
                        .Where = .Where & " and pcs.specialty_code = '" & Replace(specialtycode, "'", "''") & "' "
                    End With

                    llZeroOrOne = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masMCData, liNumCols, llNumrows, Nothing))
                    If llNumrows > 0 Then
                        MMGetSpecialtyCopay = VB6.Format(masMCData(1, 1), "$###,###,###.00")
                    End If
                End If
            End If
        End If

et_MMGetEncounterCopay:
        Erase masMCData
        Exit Function

' Errors are reported under the name MMGetEncounterCopay, and the function returns an empty
' string.
er_MMGetEncounterCopay:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetEncounterCopay")
        GoTo et_MMGetEncounterCopay
    End Function

    ''' <summary>
    ''' Returns True only when the person payer is marked "Y" in masPayerData, the encounter appears
    ''' in masEncData and SelfPayEncounterQualifies accepts the encounter date against the plan's
    ''' effective and term dates. The payer columns are 1 effective date, 2 term date, 3 flag and 4
    ''' person payer ID; the encounter columns are 1 ID and 2 date.
    ''' </summary>
    Private Function AddPayerToThisEncounter(ByVal sPersonPayerID As String, ByVal sEncID As String) As Boolean

        Dim lsEncDate As String = Nothing
        Dim lsPlanEffDate As String = Nothing
        Dim lsPlanTermDate As String = Nothing
        Dim lbPayerChecked As Boolean = False
        Dim lbExistsinArray As Boolean = False
        Dim lbAddThisPayer As Boolean = False
        Dim liRow As Integer

        'First check if the payer is checked on
        For liRow = 1 To UBound(masPayerData, 2)
            ' A row whose ID matches but whose flag is not "Y" does not stop the scan, so a later
            ' checked row with the same ID can still match.
            If Trim(masPayerData(4, liRow)) = sPersonPayerID Then
                If Trim(masPayerData(3, liRow)) = "Y" Then
                    lsPlanEffDate = masPayerData(1, liRow)
                    lsPlanTermDate = masPayerData(2, liRow)
                    lbPayerChecked = True
                    Exit For
                End If
            End If
        Next liRow


        'Then check make sure the encouter exists in the array
        For liRow = 1 To UBound(masEncData, 2)
            If Trim(masEncData(1, liRow)) = sEncID Then
                lsEncDate = masEncData(2, liRow)
                lbExistsinArray = True
                Exit For
            End If
        Next liRow

        ' If either lookup failed, the dates are still Nothing, and the qualification check is
        ' never called.
        If lbPayerChecked And lbExistsinArray Then
            If (SelfPayEncounterQualifies(lsEncDate, lsPlanEffDate, lsPlanTermDate)) Then
                lbAddThisPayer = True
            End If
        End If

        AddPayerToThisEncounter = lbAddThisPayer
    End Function

    ''' <summary>
    ''' Returns Go's result, or 0 when AddEncounterPayer fails or an error occurs, because the
    ''' function value is assigned only after Go.
    ''' </summary>
    Private Function UpdatePersonPayer(ByVal bMulti As Boolean) As Integer
        Dim lbOkToContinueCOB As Boolean
        Dim liReturn As Integer
        Dim liNewCOB As Integer        'used when only updating this encounter
        Dim lsPersonPayerID As String = String.Empty
        Dim lsInsuredPersonID As String = String.Empty
        Dim lsReleaseOfInfo As String = String.Empty
        Dim sPayerID As String = String.Empty
        ' Assigning Nothing to an Integer gives 0, so the first accepted payer in multi mode gets
        ' COB 1.
        Dim liCOB As Integer = Nothing
        Dim laWhereVals(3) As String
        Dim lsReleaseOfInfotoUpdate As String = String.Empty 'TFS 1782 add

        On Error GoTo er_UpdatePersonPayer

        lbOkToContinueCOB = True
        ' The practice default release of information is used for any payer that has none of its
        ' own.
        lsReleaseOfInfotoUpdate = Trim(gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmDefReleaseOfInfo, False)) 'TFS 1782 add

        liNewCOB = 0
        With mclsEncounterPayers
            .ReWriteEncounterPayers = True
            ' Encounter-level fields are set once here; payer-level fields are reset for each list
            ' row below.
            .Mode = mclsEncounterPayers.mmModeInsert
            .PersonID = msPersonID
            .EncounterID = msEncounterID

            ' In single mode COB is the list position plus one, so row 2 gets COB 3. In multi mode
            ' only accepted payers are counted, so if rows 0 and 2 are accepted they get COB 1 and
            ' 2.
            For liNewCOB = 0 To mclstPayers.ListCount - 1
                ' The list columns are 0 payer ID, 1 insured person ID and 2 person payer ID.
                sPayerID = mclstPayers.TextMatrix(liNewCOB, 0, Nothing)
                lsInsuredPersonID = mclstPayers.TextMatrix(liNewCOB, 1, Nothing)
                lsPersonPayerID = mclstPayers.TextMatrix(liNewCOB, 2, Nothing)
                .PayerID = sPayerID
                lsReleaseOfInfo = GetPayerReleaseOfInfo(sPayerID)

                'TFS 1782
                If Trim(lsReleaseOfInfo) <> vbNullString Then
                    .ReleaseOfInfo = lsReleaseOfInfo
                Else
                    .ReleaseOfInfo = lsReleaseOfInfotoUpdate
                End If
                'END TFS 1782

                If bMulti Then

                    If AddPayerToThisEncounter(lsPersonPayerID, Me.msEncounterID) Then
                        liCOB = liCOB + 1
                        .COB = liCOB
                        lbOkToContinueCOB = True
                    Else
                        ' A rejected payer gets no record, but its payer ID is still stored in
                        ' laWhereVals at its list position.
                        lbOkToContinueCOB = False
                    End If

                Else
                    lbOkToContinueCOB = True
                    .COB = liNewCOB + 1
                End If

                If lbOkToContinueCOB Then
                    .InsuredPersonID = lsInsuredPersonID
                    .PersonPayerID = lsPersonPayerID
                    .EncounterCopayAmt = MMGetCachedEncounterCopay(lsPersonPayerID)
                    .AssignBenefitsCode = GetBenefitAssignmentCode(sPayerID)
                    'now add encounter payer records
                    If Not .AddEncounterPayer Then
                        ' Leaving here skips Go and the charge cleanup and returns 0.
                        Exit Function
                    End If
                End If
                ' laWhereVals holds positions 0 to 3; only the first three are compared with the
                ' original list.
                laWhereVals(liNewCOB) = sPayerID
            Next liNewCOB

            '****************Start of Update Line Item Auth
            .CalledFromEncounterChanges = Me.CalledFromEncounterChanges

            If Not CalledFromEncounterChanges Then
                Dim iChangedItem As Integer = 0
                Dim bSecNotChanged As Boolean = False
                ' If the primary payer changed, level 1 is used and all three levels are cleared.
                ' For original A,B,C, the new list A,D,C gives 2 with bSecNotChanged True (COB 2
                ' cleared). A,D,E gives 3 with True (COB 2 and 3 cleared). A,B,E gives 3 with
                ' False (COB 3 only).
                If Me.msOrginalPayerlist(0) <> laWhereVals(0) Then
                    iChangedItem = 1
                ElseIf Me.msOrginalPayerlist(1) <> laWhereVals(1) Then
                    iChangedItem = 2
                    bSecNotChanged = True
                    If Me.msOrginalPayerlist(2) <> laWhereVals(2) Then
                        iChangedItem = 3
                    End If
                ElseIf Me.msOrginalPayerlist(2) <> laWhereVals(2) Then
                    iChangedItem = 3
                End If

                If iChangedItem > 0 Then
                    UpdateLineItemAuth(iChangedItem, bSecNotChanged)
                End If
            End If


            '****************End of Update Line Item Auth

            liReturn = Me.mclsEncounterPayers.Go()

        End With

        UpdatePersonPayer = liReturn
        Exit Function

' The error path reaches this label without assigning a result, so the function returns 0.
ET_UpdatePersonPayer:
        Exit Function

er_UpdatePersonPayer:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePersonPayer")
        GoTo ET_UpdatePersonPayer

    End Function

    'start 1782 add
    Private Sub UpdateLineItemAuth(ByVal iCOB As Integer, ByVal bSec As Boolean)
        Dim tTrans As New MITAREXTransType
        With tTrans
            .Init()
            .Trans = "update"
            .Table = "charges"
            ' Level 1 lists twelve columns covering all three levels; level 2 lists four; level 3
            ' lists eight when bSec is True and four otherwise.
            If iCOB = 1 Then
                .VarColumns = "cob1_auth_code_id, cob1_auth_code, cob1_ref_code_id, cob1_ref_code, cob2_auth_code_id, cob2_auth_code, cob2_ref_code_id, cob2_ref_code, cob3_auth_code_id, cob3_auth_code, cob3_ref_code_id, cob3_ref_code "
            ElseIf iCOB = 2 Then
                .VarColumns = "cob2_auth_code_id, cob2_auth_code, cob2_ref_code_id, cob2_ref_code"
            ElseIf iCOB = 3 And bSec = True Then
                .VarColumns = "cob2_auth_code_id, cob2_auth_code, cob2_ref_code_id, cob2_ref_code, cob3_auth_code_id, cob3_auth_code, cob3_ref_code_id, cob3_ref_code"
            ElseIf iCOB = 3 And bSec = False Then
                .VarColumns = "cob3_auth_code_id, cob3_auth_code, cob3_ref_code_id, cob3_ref_code"
            End If

            .Where = "where source_id = '" & Replace(Me.msEncounterID, "'", "''") & "'"

            ' All twelve values are filled so that the twelve-column case has a value for every
            ' column it lists.
            .Vars(1) = String.Empty
            .Vars(2) = String.Empty
            .Vars(3) = String.Empty
            .Vars(4) = String.Empty
            .Vars(5) = String.Empty
            .Vars(6) = String.Empty
            .Vars(7) = String.Empty
            .Vars(8) = String.Empty
            .Vars(9) = String.Empty
            .Vars(10) = String.Empty
            .Vars(11) = String.Empty
            .Vars(12) = String.Empty

            .VarFormat(1) = TransTypeFormat.mmFormatText
            .VarFormat(2) = TransTypeFormat.mmFormatText
            .VarFormat(3) = TransTypeFormat.mmFormatText
            .VarFormat(4) = TransTypeFormat.mmFormatText
            .VarFormat(5) = TransTypeFormat.mmFormatText
            .VarFormat(6) = TransTypeFormat.mmFormatText
            .VarFormat(7) = TransTypeFormat.mmFormatText
            .VarFormat(8) = TransTypeFormat.mmFormatText
            .VarFormat(9) = TransTypeFormat.mmFormatText
            .VarFormat(10) = TransTypeFormat.mmFormatText
            .VarFormat(11) = TransTypeFormat.mmFormatText
            .VarFormat(12) = TransTypeFormat.mmFormatText

            .Signature = SignatureFormat.mmSigPartial
        End With
        Dim iRows As Short
        Dim tTransArray() As Object

        ' With no handler here, an exception from this call propagates to UpdatePersonPayer's On
        ' Error handler.
        iRows = gcMisc.Process(gcODBC.DBTransSingle(tTransArray, tTrans, Nothing))
        'to clearthe object
        tTrans = Nothing
    End Sub
    'end 1782 add

End Class
