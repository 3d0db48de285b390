Imports GalraNo.Epm.Components.Playbook


Public Class MITAREXAuthorizations

    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private mcPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook
    Private mcEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings
    Private mfrmAuthListing As frmAuthListing
    Private mfrmAuthMaint As frmAuthMaint


    Public Enum CodeExistentConstants
        mmNotValidNoExist
        mmExists
        mmValid
    End Enum


    Public WriteOnly Property ReturnAllAuthCodes() As Boolean
        Set(value As Boolean)
            gbReturnAllAuthCodes = value
        End Set
    End Property

    Public Property [EncounterID]() As String
        Get
            Return gsEncounterID
        End Get
        Set(value As String)
            gsEncounterID = value
            gbEncounterChargesExist = MMEncounterChargesExist()
            If gsPersonID = String.Empty And gsInsuredPersonID = String.Empty And gsPayerID = String.Empty And gsPersonPayerID = String.Empty Then
                MMGetEncounterKeyInfo()
            End If
        End Set
    End Property

    Public Property ChargeID() As String
        Get
            Return gsChargeID
        End Get
        Set(value As String)
            gsChargeID = value
        End Set
    End Property

    Public Property [AuthCode]() As String
        Get
            Return gsAuthCode
        End Get
        Set(value As String)
            gsAuthCode = Value
        End Set
    End Property

    Public Property [AuthCodeID]() As String
        Get
            Return gsAuthCodeID
        End Get
        Set(value As String)
            gsAuthCodeID = Value
        End Set
    End Property

    Public Property [PersonID]() As String
        Get
            Return gsPersonID
        End Get
        Set(value As String)
            gsPersonID = Value
        End Set
    End Property

    Public Property [PersonPayerID]() As String
        Get
            Return gsPersonPayerID
        End Get
        Set(value As String)
            gsPersonPayerID = Value
        End Set
    End Property

    Public Property [ReferralFlag]() As Boolean
        Get
            Return gbReferralFlag
        End Get
        Set(value As Boolean)
            gbReferralFlag = Value
        End Set
    End Property

    Public Property InsuredPersonID() As String
        Get
            Return gsInsuredPersonID
        End Get
        Set(value As String)
            gsInsuredPersonID = Value
        End Set
    End Property

    Public Property [PayerID]() As String
        Get
            Return gsPayerID
        End Get
        Set(value As String)
            gsPayerID = Value
        End Set
    End Property

    Public Property COBAuthRef() As String
        Get
            Return gsCOBAuthRef
        End Get
        Set(value As String)
            gsCOBAuthRef = Value
        End Set
    End Property

    Sub New(oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, _
            oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, _
            oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, _
            oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings)
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings

        gsAuthCode = String.Empty
        gsAuthCodeID = String.Empty
        gsPersonID = String.Empty
        gsInsuredPersonID = String.Empty
        gsPersonPayerID = String.Empty
        gsPayerID = String.Empty
        gsEncounterID = String.Empty
        gsProviderID = String.Empty
        gbEncounterChargesExist = False

        mfrmAuthListing = New frmAuthListing(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
        mfrmAuthMaint = New frmAuthMaint(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
        gbReturnAllAuthCodes = False
        gbReferralFlag = False
    End Sub

    Public Sub MMMaintainAuthCodes(Optional ByVal bMode As Boolean = False)
        With mfrmAuthListing
            mcPlaybook.MMRegObject(Me)
            'Pass referral mode
            .Referral_Flag = Me.ReferralFlag
            .PersonID = gsPersonID
            .InsuredPersonID = gsInsuredPersonID
            .PayerID = gsPayerID
            .PersonPayerID = gsPersonPayerID
            .Mode = bMode
            If Not String.IsNullOrEmpty(gsEncounterID) Then
                .EncounterID = gsEncounterID
            End If
            .Go()
        End With
        mcPlaybook.MMUnRegMe()
    End Sub

    Public Sub OpenAuthMaintenance(ByRef sAuthId As String, ByRef sAuthCode As String)
        With mfrmAuthMaint
            mcPlaybook.MMRegObject(Me)
            ' Pass referral mode
            .ReferralFlag = Me.ReferralFlag
            .PersonID = gsPersonID
            .InsuredPersonID = gsInsuredPersonID
            .PayerID = gsPayerID
            .PersonPayerID = gsPersonPayerID
            .AuthKey = sAuthId
            .AuthCode = sAuthCode
            .EncounterID = gsEncounterID
            .Go()
        End With
        mcPlaybook.MMUnRegMe()
    End Sub

    Public Sub DeleteAuthCodeID(ByRef sAuthId As String, ByRef oCaller As Object, ByRef sPersonID As String, ByRef sInsuredPersonID As String, ByRef sPayerID As String, ByRef sPersonPayerID As String, ByRef sAuthCode As String)
        Dim bThisPayer As Boolean = False
        Dim oTrans = New Odbc.MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iLen, iRetCode, iNbrUsed As Short
        Dim iRows As Integer
        Dim sAuthAssignedtoDifferentPatient As String
        Dim sInsuredPersonID_store As String = String.Empty
        Dim sPersonID_store As String = String.Empty
        Dim sPersonPayerID_store As String = String.Empty
        Dim AltClmSendAuthRef_Ret As String = String.Empty

        If gsPersonPayerID = String.Empty Then
            sPersonPayerID_store = sPersonPayerID
            gsPersonPayerID = sPersonPayerID_store
        End If
        If gsInsuredPersonID = String.Empty Then
            sInsuredPersonID_store = sInsuredPersonID
            gsInsuredPersonID = sInsuredPersonID_store
        End If
        If gsPersonID = String.Empty Then
            sPersonID_store = sPersonID
            gsPersonID = sPersonID_store
        End If

        If Not String.IsNullOrEmpty(gsEncounterID) Then
            AltClmSendAuthRef_Ret = AltClmSendAuthRefPayerSetup(gsPersonPayerID, gsEncounterID)
        ElseIf Not String.IsNullOrEmpty(sPayerID) Then
            AltClmSendAuthRef_Ret = AltClmSendAuthRefPayerSetup(gsPersonPayerID, gsEncounterID, sPayerID)
        End If

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "auth_cpt4"
            .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
            .Where = "where auth_code_id = '" & sAuthId & "' and practice_id = '" & mcMisc.PracticeID & "'"
            .OrderBy = "order by from_cpt4_code_id"
        End With
        iRetCode = mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing)
        If iRows = 0 Then
            bThisPayer = True
        Else
            bThisPayer = False
        End If

        If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
            iNbrUsed = GetNbrAuthCodeUsed(mcMisc, mcODBC, sAuthCode, sAuthId, gbReferralFlag, "", False, "", False, 0, False)
        Else
            iNbrUsed = GetNbrAuthCodeUsed(mcMisc, mcODBC, sAuthCode, sAuthId, gbReferralFlag, sPersonPayerID, gbEncounterChargesExist, AltClmSendAuthRef_Ret, bThisPayer, 0, False)
        End If

        If iNbrUsed > 0 Then
            If gbReferralFlag Then
                sAuthAssignedtoDifferentPatient = "Referral"
            Else
                sAuthAssignedtoDifferentPatient = "Authorization"
            End If
            Select Case mcMisc.ShowMessageBox(sAuthAssignedtoDifferentPatient + " code " + sAuthCode + " has been utilized. Do you still want to delete ?", _
                                   MsgBoxStyle.OkCancel + _
                                   MsgBoxStyle.Question, "")
                Case MsgBoxResult.Ok
                Case Else
                    GoTo L0
            End Select
            DeleteAuthCodeIDfromEP(mcMisc, mcODBC, mcPlaybook, sAuthId, oCaller, sPersonID, sInsuredPersonID, sPayerID, sPersonPayerID)
            DeleteAuthCode(mcMisc, mcODBC, mcPlaybook, sAuthId, oCaller, sPersonID, sInsuredPersonID, sPayerID, sPersonPayerID)
        Else
            DeleteAuthCode(mcMisc, mcODBC, mcPlaybook, sAuthId, oCaller, sPersonID, sInsuredPersonID, sPayerID, sPersonPayerID)
        End If
L0:
        If Not String.IsNullOrEmpty(sPersonPayerID_store) Then
            gsPersonPayerID = String.Empty
        End If
        If Not String.IsNullOrEmpty(sPersonID_store) Then
            gsPersonID = String.Empty
        End If
        If Not String.IsNullOrEmpty(sInsuredPersonID_store) Then
            gsInsuredPersonID = String.Empty
        End If
    End Sub

    Private Function MMValidateAuthCode(ByRef sAuthCode As String, ByRef sAuthCodeId As String) As Byte
        On Error GoTo L1
        Dim asCodes As String(,) = Nothing
        Dim iNum As Integer
        Dim i As Short
        Dim iRetCode As Byte = 0

        iNum = MMGetAuthCodes(asCodes)
        For i = 1 To iNum
            If sAuthCode = Trim(asCodes(1, i)) Then
                sAuthCodeId = Trim(asCodes(2, i))
                Return CodeExistentConstants.mmValid
            End If
        Next
L0:
        Return iRetCode

L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMValidateAuthCode")
        GoTo L0

    End Function

    Public Function MMApplyAuthCode_old() As Boolean
        Dim asEncPayerCodes As String(,)
        Dim sAuth_Encounters(1) As Object
        Dim sAuthCode As String = String.Empty
        Dim sAuthKey As String = String.Empty
        Dim iNum As Integer
        Dim iLen As Short
        Dim iRet As Short
        Dim oTrans As New Odbc.MITAREXTransType
        Dim bRet As Boolean
        Dim asRecords() As Odbc.MITAREXTransTSType ' Hold the array of update

        On Error GoTo L1

        If gsPersonPayerID = String.Empty Then
            GoTo L0
        End If

        asEncPayerCodes = Nothing

        With oTrans
            .Init()
            .Trans = "select"
            If gbReferralFlag Then
                .Columns = "referral_nbr"
            Else
                .Columns = "precert_nbr"
            End If
            .Table = "encounter_payer"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & gsEncounterID & _
                     "' and  person_payer_id = '" & gsPersonPayerID & "'"
        End With
        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asEncPayerCodes, iLen, iNum, Nothing))
        If iNum > 0 Then
            If Trim(asEncPayerCodes(1, 1)) <> String.Empty Then
                GoTo L0
            End If
        Else
            GoTo L0
        End If

        sAuthCode = MMGetAuthCode(sAuthKey)

        If sAuthCode = String.Empty Then
            GoTo L0
        End If
        With oTrans
            .Init()
            .Trans = "update"
            .Table = "encounter_payer"
            If gbReferralFlag Then
                .VarColumns = "referral_nbr, referral_id, use_rem_enc_ref_ind"
            Else
                .VarColumns = "precert_nbr, auth_code_id, use_rem_enc_auth_ind"
            End If
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & gsEncounterID & _
                    "' and  person_payer_id = '" & gsPersonPayerID & "'"
            .Vars(1) = sAuthCode
            .Vars(2) = sAuthKey
            If sAuthKey <> String.Empty And sAuthCode <> String.Empty Then
                .Vars(3) = "Y"
            Else
                .Vars(3) = "N"
            End If

            .GenSQL = True
            .Signature = Odbc.SignatureFormat.None
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(sAuth_Encounters, oTrans, Nothing))

        ReDim asRecords(1)
        asRecords(UBound(asRecords)) = New Odbc.MITAREXTransTSType
        asRecords(UBound(asRecords)).Sql = oTrans.Sql
        asRecords(UBound(asRecords)).Signature = Odbc.SignatureFormat.mmSigPartial

        iRet = mcMisc.Process(mcODBC.DBExecManyTS(asRecords, False, False))
        If iRet = -1 Then
            bRet = True
            mcPlaybook.MMPostMessage(QBCalls.mmWRAuthAuthNbrChange, Me, gsEncounterID)
        Else
            bRet = False
        End If
L0:
        Array.Clear(sAuth_Encounters, 0, sAuth_Encounters.Length)
        oTrans = Nothing
        asRecords = Nothing
        Return bRet
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMApplyAuthCode")
        GoTo L0

    End Function

    Public Function MMApplyAuthCode(Optional ByVal bSecTerPayer As Boolean = False) As Boolean
        Dim asEncPayerCodes As String(,)
        Dim sAuth_Encounters(1) As Object
        Dim sAuthCode As String = String.Empty
        Dim sAuthKey As String = String.Empty
        Dim iNum As Integer
        Dim iLen As Short
        Dim iRet As Short
        Dim oTrans As New Odbc.MITAREXTransType
        Dim bRet As Boolean
        Dim asRecords() As Odbc.MITAREXTransTSType ' Hold the array of update
        Dim bValidAuthCodePresent As Boolean
        Dim AltClmSendAuthRef_Ret As String = String.Empty

        On Error GoTo L1

        If gsPersonPayerID = String.Empty Then
            GoTo L0
        End If

        asEncPayerCodes = Nothing

        AltClmSendAuthRef_Ret = AltClmSendAuthRefPayerSetup(gsPersonPayerID, gsEncounterID)
        With oTrans
            .Init()
            .Trans = "select"
            If gbReferralFlag Then
                .Columns = "referral_nbr"
            Else
                .Columns = "precert_nbr"
            End If
            .Table = "encounter_payer"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & gsEncounterID & _
                     "' and  person_payer_id = '" & gsPersonPayerID & "'"
        End With
        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asEncPayerCodes, iLen, iNum, Nothing))
        If iNum > 0 Then
            If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                If iNum > 0 Then
                    If Trim(asEncPayerCodes(1, 1)) <> String.Empty Then
                        GoTo L0
                    End If
                Else
                    GoTo L0
                End If
            Else
                If Trim(asEncPayerCodes(1, 1)) <> String.Empty Then
                    gbEncAuthSave = True
                Else
                    gbEncAuthSave = False
                End If
            End If
        Else
            GoTo L0
        End If

        If gbEncAuthSave = False AndAlso (Not String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Or CDbl(gsCOBAuthRef) = 1 Or String.IsNullOrEmpty(gsCOBAuthRef)) Then
            sAuthCode = MMGetAuthCode(sAuthKey, True, bSecTerPayer)
        End If

        If sAuthCode = String.Empty Then
            bValidAuthCodePresent = False
        Else
            bValidAuthCodePresent = True
        End If

        If sAuthCode <> String.Empty Then
            If gbEncAuthSave = False Then
                With oTrans
                    .Init()
                    .Trans = "update"
                    .Table = "encounter_payer"
                    If gbReferralFlag Then
                        .VarColumns = "referral_nbr, referral_id, use_rem_enc_ref_ind"
                    Else
                        .VarColumns = "precert_nbr, auth_code_id, use_rem_enc_auth_ind"

                    End If
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & gsEncounterID & _
                             "' and  person_payer_id = '" & gsPersonPayerID & "'"
                    .Vars(1) = sAuthCode
                    .Vars(2) = sAuthKey
                    If sAuthKey <> String.Empty And sAuthCode <> String.Empty Then
                        .Vars(3) = "Y"
                    Else
                        .Vars(3) = "N"
                    End If

                    .GenSQL = True
                    .Signature = Odbc.SignatureFormat.None
                End With

                iRet = mcMisc.Process(mcODBC.DBTransSingle(sAuth_Encounters, oTrans, Nothing))
            End If
        End If

        ReDim asRecords(2)
        asRecords(1) = New Odbc.MITAREXTransTSType
        asRecords(1).Sql = oTrans.Sql

        If Not String.IsNullOrEmpty(AltClmSendAuthRef_Ret) And MMEncounterChargesExist() And gsChargeID <> String.Empty And Not String.IsNullOrEmpty(gsCOBAuthRef) Then
            sAuthKey = Nothing
            sAuthCode = Nothing
            sAuthCode = MMGetAuthCode(sAuthKey, False, False, True)

            If Not String.IsNullOrEmpty(sAuthCode) Then
                If gsChargeID <> String.Empty Then

                    With oTrans
                        .Init()
                        .Trans = "update"
                        .Table = "charges"
                        If gbReferralFlag Then
                            If gsCOBAuthRef = "1" Then
                                .VarColumns = "cob1_ref_code, cob1_ref_code_id"
                            ElseIf gsCOBAuthRef = "2" Then
                                .VarColumns = "cob2_ref_code, cob2_ref_code_id"
                            ElseIf gsCOBAuthRef = "3" Then
                                .VarColumns = "cob3_ref_code, cob3_ref_code_id"
                            End If
                        Else
                            If gsCOBAuthRef = "1" Then
                                .VarColumns = "cob1_auth_code, cob1_auth_code_id"
                            ElseIf gsCOBAuthRef = "2" Then
                                .VarColumns = "cob2_auth_code, cob2_auth_code_id"
                            ElseIf gsCOBAuthRef = "3" Then
                                .VarColumns = "cob3_auth_code, cob3_auth_code_id"
                            End If
                        End If
                        .Where = "where practice_id = '" & mcMisc.PracticeID & "' and source_id = '" & gsEncounterID & _
                                 "' and  charge_id = '" & gsChargeID & "'"
                        .Vars(1) = sAuthCode
                        .Vars(2) = sAuthKey


                        .GenSQL = True
                        .Signature = Odbc.SignatureFormat.None
                    End With

                    iRet = mcMisc.Process(mcODBC.DBTransSingle(sAuth_Encounters, oTrans, Nothing))
                End If
            End If
            asRecords(2) = New Odbc.MITAREXTransTSType
            asRecords(2).Sql = oTrans.Sql
        End If

        iRet = mcMisc.Process(mcODBC.DBExecManyTS(asRecords, False, False))
        If iRet = -1 Then
            bRet = True
            mcPlaybook.MMPostMessage(QBCalls.mmWRAuthAuthNbrChange, Me, gsEncounterID)
        Else
            bRet = False
        End If
        bRet = bValidAuthCodePresent
L0:
        Array.Clear(sAuth_Encounters, 0, sAuth_Encounters.Length)
        oTrans = Nothing
        gbEncAuthSave = Nothing
        asRecords = Nothing
        Return bRet
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMApplyAuthCode")
        GoTo L0

    End Function

    Public Function MMGetAuthCode(ByRef sAuthCodeId As String, Optional ByVal bEncMode As Boolean = False, _
                                  Optional ByVal bSecTerPayer As Boolean = False, Optional ByVal bAuthRefSave As Boolean = False) As String
        Dim asCodes As String(,) = Nothing
        Dim sRetVal As String
        Dim iNum As Integer

        iNum = MMGetAuthCodes(asCodes, bEncMode, , bAuthRefSave)
        Select Case iNum
            Case 0
                Return String.Empty
            Case 1
                sAuthCodeId = asCodes(2, 1)
                Return asCodes(1, 1)
            Case Else
                If bSecTerPayer Then
                    Return String.Empty
                Else
                    mfrmAuthListing = New frmAuthListing(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
                    With mfrmAuthListing
                        .Referral_Flag = gbReferralFlag
                        .PersonID = gsPersonID
                        .EncounterID = gsEncounterID
                        .InsuredPersonID = gsInsuredPersonID
                        .PayerID = gsPayerID
                        .PersonPayerID = gsPersonPayerID
                        sRetVal = .SelectSingleCode(asCodes, sAuthCodeId)
                    End With
                End If
        End Select
        Return sRetVal
    End Function

    Private Sub MMExcludeAuthCodesNoCharges_PayerClaimLine(ByRef asSQLData As String(,), ByRef lNumRows As Integer)
        Dim iLen, iRetCode As Short
        Dim iRows As Integer
        Dim asData(,) As String = Nothing
        Dim asCPT4(,) As String = Nothing
        Dim asCPT4Idx(,) As String = Nothing
        Dim sAuthCodeIds As String

        On Error GoTo L1
        sAuthCodeIds = MMGetAuthIDString(asSQLData)

        Dim oTrans As New Odbc.MITAREXTransType
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "auth_icd9 ai"
            .Columns = "'', auth_code_id"
            .Where = "Where practice_id = '" & mcMisc.PracticeID & "' and ai.auth_code_id in " & sAuthCodeIds
        End With

        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4, iLen, iRows, Nothing))
        If iRows > 0 Then
            With oTrans
                .Init()
                .Trans = "select"
                .Table = "encounter_diags"
                .Columns = "enc_id"
                .Where = "Where practice_id = '" & mcMisc.PracticeID & "' And enc_id = '" & gsEncounterID & "'"
            End With
            iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing))
            If iRows > 0 Then
                sAuthCodeIds = MMGetAuthIDString(asCPT4)
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Table = "encounter_diags ed, auth_icd9 ai"
                    .Columns = "'', auth_code_id"
                    .Where = "Where ed.practice_id = '" & mcMisc.PracticeID & "' And enc_id = '" & gsEncounterID & "' " & _
                    "And ai.practice_id = '" & mcMisc.PracticeID & "' And ai.auth_code_id in " & sAuthCodeIds & _
                    " And right('     ' " & mcODBC.GetDBConcat & " rtrim(ed.icd9cm_code_id),11) between right('     ' " & mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id),11) and right('     ' " & mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id),11)"
                End With
                iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4Idx, iLen, iRows, Nothing))
                If UBound(asCPT4, 2) <> iRows Then
                    If MMRemoveAuthID(asCPT4, asCPT4Idx, asSQLData) Then
                        lNumRows = UBound(asSQLData, 2)
                    End If
                End If
            ElseIf iRows = 0 Then
                asSQLData = Nothing
                lNumRows = 0
            End If
        End If
L0:
        oTrans = Nothing
        Exit Sub

L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMExcludeAuthCodesNoCharges_B")
        GoTo L0
    End Sub


    Private Sub MMExcludeAuthCodesNoCharges(ByRef asSQLData As String(,), ByRef lNumRows As Integer)
        Dim iLen, iRetCode As Short
        Dim iRows As Integer
        Dim asData(,), asCPT4(,), asCPT4Idx(,), sAuthCodeIds As String
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo L1

        sAuthCodeIds = MMGetAuthIDString(asSQLData)
        FillAuthCpt4Array(asCPT4, iRows, sAuthCodeIds)

        If iRows > 0 Then
            ReDim asCPT4Idx(2, 0)
            If MMRemoveAuthID(asCPT4, asCPT4Idx, asSQLData, True) Then
                lNumRows = UBound(asSQLData, 2)
            End If
            If lNumRows = 0 Then
                GoTo L0
            End If
            sAuthCodeIds = MMGetAuthIDString(asSQLData)
        End If

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "auth_icd9 ai"
            .Columns = "'', auth_code_id"
            .Where = "Where practice_id = '" & mcMisc.PracticeID & "' and ai.auth_code_id in " & sAuthCodeIds
        End With

        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4, iLen, iRows, Nothing))
        If iRows = 0 Then
            GoTo L0
        End If
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_diags"
            .Columns = "enc_id"
            .Where = "Where practice_id = '" & mcMisc.PracticeID & "' And enc_id = '" & gsEncounterID & "'"
        End With
        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing))

        If iRows = 0 Then
            asSQLData = Nothing
            lNumRows = 0
            GoTo L0
        End If

        sAuthCodeIds = MMGetAuthIDString(asCPT4)

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_diags ed, auth_icd9 ai"
            .Columns = "'', auth_code_id"
            .Where = "Where ed.practice_id = '" & mcMisc.PracticeID & "' And enc_id = '" & gsEncounterID & "' " & _
            "And ai.practice_id = '" & mcMisc.PracticeID & "' And ai.auth_code_id in " & sAuthCodeIds & _
            " And right('     ' " & mcODBC.GetDBConcat & " rtrim(ed.icd9cm_code_id),11) between right('     ' " & mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id),11) and right('     ' " & mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id),11)"
        End With

        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4Idx, iLen, iRows, Nothing))
        If UBound(asCPT4, 2) <> iRows Then
            If MMRemoveAuthID(asCPT4, asCPT4Idx, asSQLData) Then
                lNumRows = UBound(asSQLData, 2)
            End If
        End If
L0:
        oTrans = Nothing
        Exit Sub
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMExcludeAuthCodesNoCharges")
        GoTo L0
    End Sub

    Private Sub MMGetEncAuthCodeWithoutCPT(ByRef asSQLData As String(,), ByRef lNumRows As Integer)
        Dim iLen, iRetCode As Short
        Dim iRows As Integer
        Dim asData(,), asCPT4(,), asCPT4Idx(,), sAuthCodeIds As String
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo L1

        sAuthCodeIds = MMGetAuthIDString(asSQLData)
        EncAuthCodeNoCPT(asCPT4, iRows, sAuthCodeIds)

        If UBound(asCPT4, 2) > 0 Then
            If MMRemoveAuthID(asCPT4, asSQLData, asSQLData) Then
                lNumRows = UBound(asSQLData, 2)
            End If
        End If

        sAuthCodeIds = MMGetAuthIDString(asCPT4)

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_diags"
            .Columns = "enc_id"
            .Where = "Where practice_id = '" & mcMisc.PracticeID & "' And enc_id = '" & gsEncounterID & "'"
        End With
        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing))
        If iRows > 0 Then
            sAuthCodeIds = MMGetAuthIDString(asCPT4)
            With oTrans
                .Init()
                .Trans = "select"
                .Table = "encounter_diags ed, auth_icd9 ai"
                .Columns = "'', auth_code_id"
                .Where = "Where ed.practice_id = '" & mcMisc.PracticeID & "' And enc_id = '" & gsEncounterID & "' " & _
                "And ai.practice_id = '" & mcMisc.PracticeID & "' And ai.auth_code_id in " & sAuthCodeIds & _
                " And right('     ' " & mcODBC.GetDBConcat & " rtrim(ed.icd9cm_code_id),5) between right('     ' " & mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id),5) and right('     ' " & mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id),5)"
            End With
            iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4Idx, iLen, iRows, Nothing))
        End If

        If UBound(asCPT4, 2) <> iRows Then
            If MMRemoveAuthID(asCPT4, asCPT4Idx, asSQLData) Then
                lNumRows = UBound(asSQLData, 2)
            End If
        End If
L0:
        oTrans = Nothing
        Exit Sub
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMGetEncAuthCodeWithoutCPT")
        GoTo L0
    End Sub

    Private Sub EncAuthCodeNoCPT(ByRef asCPT4 As String(,), ByRef lRows As Integer, ByRef sAuthCodeIDs As String)
        Dim iLen, iRetCode As Short
        On Error GoTo L1
        Dim oTrans As New Odbc.MITAREXTransType
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "auth_cpt4 acpt, authorizations au"
            .Columns = "'', auth_code_id"
            .Where = "Where au.cuth_code_id = acpt.auth_code_id and practice_id = '" & mcMisc.PracticeID & "' and acpt.auth_code_id not in " & sAuthCodeIDs & "' and au.auth_code_id in " & sAuthCodeIDs
        End With
        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4, iLen, lRows, Nothing))
L0:
        oTrans = Nothing
        Exit Sub
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "FillAuthCpt4Array")
        GoTo L0

    End Sub

    Private Sub MMExcludeICD9AuthCodesCharges(ByRef asSQLData As String(,), ByRef lNumRows As Integer)
        Dim iLen, iRetCode As Short
        Dim iRows As Integer
        Dim asCPT4(,), asCPT4Idx(,) As String
        Dim oTrans As Odbc.MITAREXTransType
        Dim sAuthCodeIds As String = String.Empty

        On Error GoTo L1
        asCPT4 = Nothing
        asCPT4Idx = Nothing

        sAuthCodeIds = MMGetAuthIDString(asSQLData)

        oTrans = New Odbc.MITAREXTransType

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "auth_icd9 ai"
            .Columns = "'', auth_code_id"
            .Where = "Where practice_id = '" & mcMisc.PracticeID & "' and ai.auth_code_id in " & sAuthCodeIds
        End With

        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4, iLen, iRows, Nothing))

        If iRows = 0 Then
            GoTo L0
        End If
        sAuthCodeIds = MMGetAuthIDString(asCPT4)
        With oTrans
            .Init()
            .Trans = "select distinct"
            .Table = "charges c, auth_icd9 ai"
            .Columns = "'', auth_code_id"
            .Where = "Where c.practice_id = '" & mcMisc.PracticeID & "' And c.source_id = '" & gsEncounterID & _
                     "' And c.source_type = 'V' And ai.practice_id = '" & mcMisc.PracticeID & _
                     "' And ai.auth_code_id in " & sAuthCodeIds & " And (right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(c.icd9cm_code_id), 11) between right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id), 11) and right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id), 11) or right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(c.icd9cm_code_id_2), 11) between right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id), 11) and right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id), 11) or right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(c.icd9cm_code_id_3), 11) between right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id), 11) and right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id), 11) or right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(c.icd9cm_code_id_4), 11) between right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.from_icd9_code_id), 11) and right('     ' " & _
                     mcODBC.GetDBConcat & " rtrim(ai.to_icd9_code_id), 11))"
        End With

        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4Idx, iLen, iRows, Nothing))
        If UBound(asCPT4, 2) <> iRows Then
            If MMRemoveAuthID(asCPT4, asCPT4Idx, asSQLData) Then
                lNumRows = UBound(asSQLData, 2)
            End If
        End If
L0:
        oTrans = Nothing
        Exit Sub

L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMExcludeICD9AuthCodesCharges")
        GoTo L0
    End Sub

    Private Sub FillAuthCpt4Array(ByRef asCPT4 As String(,), ByRef lRows As Integer, ByRef sAuthCodeIDs As String)
        Dim iLen, iRetCode As Short
        On Error GoTo L1
        Dim oTrans As New Odbc.MITAREXTransType
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "auth_cpt4"
            .Columns = "'', auth_code_id"
            .Where = "Where practice_id = '" & mcMisc.PracticeID & "' and auth_code_id in " & sAuthCodeIDs
        End With
        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asCPT4, iLen, lRows, Nothing))
L0:
        oTrans = Nothing
        Exit Sub
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "FillAuthCpt4Array")
        GoTo L0

    End Sub

    Public Function AltClmSendAuthRefPayerSetup(ByVal sPersonPayerID As String, ByVal sEncounterID As String, Optional ByVal sPayerID As String = "") As String
        Dim asData(,) As String = Nothing
        Dim AltClmSendAuthRef_Ret As String = Nothing
        Dim oTrans As New Odbc.MITAREXTransType
        Dim iLoadRet, iLen, iRows As Short

        On Error GoTo L1

        With oTrans
            .Init()
            .GenSQL = 2
            If Not String.IsNullOrEmpty(sPayerID) Then
                .Sql = "select AltClmSendAuthRef from payer_mstr where delete_ind = 'N' and payer_id = '" & sPayerID & "' "
                iLoadRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing))
            ElseIf Not String.IsNullOrEmpty(sEncounterID) Then
                .Sql = "select AltClmSendAuthRef from payer_mstr where delete_ind = 'N' and payer_id = " & _
                            "(select payer_id from encounter_payer where person_payer_id = '" & sPersonPayerID & _
                            "' and enc_id = '" & sEncounterID & "')"
                iLoadRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing))
            End If
        End With
        If iRows > 0 Then
            AltClmSendAuthRef_Ret = asData(1, 1)
        End If
L0:
        oTrans = Nothing
        Return AltClmSendAuthRef_Ret
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "AltClmSendAuthRefPayerSetup")
        GoTo L0

    End Function

    Private Sub MMExcludeCPT4AuthCodesCharges(ByRef asSQLData As String(,), ByRef lNumRows As Integer, Optional ByVal bAlertMsg As Boolean = False, _
                                              Optional ByVal bVerification As Boolean = False)
        Dim i, j, iLen, iRetCode As Short
        Dim iRows As Integer
        Dim asData(,) As String = Nothing
        Dim asCPT4(,) As String = Nothing
        Dim oTrans As New Odbc.MITAREXTransType
        Dim sAuthCodeIds As String

        On Error GoTo L1
        sAuthCodeIds = MMGetAuthIDString(asSQLData)
        FillAuthCpt4Array(asCPT4, iRows, sAuthCodeIds)

        If iRows = 0 Then
            GoTo L0
        End If
        sAuthCodeIds = MMGetAuthIDString(asCPT4)

        With oTrans
            .Init()
            .Trans = "select distinct"
            .Table = "charges c, auth_cpt4 ac"
            .Columns = "'', auth_code_id, number_of_units, ac.rendering_id, from_cpt4_code_id, to_cpt4_code_id, max_amt"
            .Where = "Where c.practice_id = '" & mcMisc.PracticeID & "' And c.source_id = '" & gsEncounterID & _
                     "' And c.source_type = 'V' and ac.practice_id = '" & mcMisc.PracticeID & _
                     "' And ac.auth_code_id in " & sAuthCodeIds & " And " & _
                     "right('         ' " & _
                      mcODBC.GetDBConcat & " rtrim(c.cpt4_code_id), 9) between right('         ' " & _
                      mcODBC.GetDBConcat & " rtrim(ac.from_cpt4_code_id), 9) and right('         ' " & _
                      mcODBC.GetDBConcat & " rtrim(ac.to_cpt4_code_id), 9)" & _
                     " And (c.rendering_id = ac.rendering_id or ac.rendering_id is null)"
            If Not bVerification AndAlso Not bAlertMsg Then
                If gsChargeID <> Nothing Then
                    .Where = .Where & " and c.charge_id = '" & gsChargeID & "'"
                End If
            End If
        End With

        iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iLen, iRows, Nothing))

        If UBound(asCPT4, 2) <> iRows Then
            If MMRemoveAuthID(asCPT4, asData, asSQLData, True) Then
                lNumRows = UBound(asSQLData, 2)
            End If
        Else
            For i = 1 To UBound(asSQLData, 2)
                For j = 1 To UBound(asData, 2)
                    If asSQLData(2, i) = asData(2, j) Then
                        asSQLData(4, i) = asData(3, j)
                        asSQLData(5, i) = asData(4, j)
                        asSQLData(6, i) = asData(5, j)
                        asSQLData(7, i) = asData(6, j)
                        asSQLData(10, i) = asData(7, j)
                    End If
                Next
            Next
        End If
L0:
        oTrans = Nothing
        Exit Sub
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMExcludeCPT4AuthCodesCharges")
        GoTo L0

    End Sub

    Private Function MMRemoveAuthID(ByRef asPendingAuthID As String(,), ByRef asValidAuthID As String(,), ByRef asSQLData As String(,), Optional ByRef bUnitsMode As Boolean = False) As Boolean
        Dim asRemAuthId(), asRemAuthSQLData(,) As String
        Dim bFound, bAuthFound As Boolean
        Dim iCnt, i, j As Short

        On Error GoTo L1

        MMRemoveAuthID = False
        asRemAuthId = Nothing
        asRemAuthSQLData = Nothing
        ReDim asRemAuthId(UBound(asPendingAuthID, 2))
        ReDim asRemAuthSQLData(12, UBound(asSQLData, 2))

        iCnt = 0

        For i = 1 To UBound(asPendingAuthID, 2)
            bFound = False
            For j = 1 To UBound(asValidAuthID, 2)
                If asPendingAuthID(2, i) = asValidAuthID(2, j) Then
                    bFound = True
                    Exit For
                End If
            Next

            If Not bFound Then
                iCnt += 1
                asRemAuthId(iCnt) = asPendingAuthID(2, i)
            End If
        Next


        For i = 1 To UBound(asSQLData, 2)
            For j = 1 To UBound(asValidAuthID, 2)
                If asSQLData(2, i) = asValidAuthID(2, j) Then ' If this is a valid auth ID, update the auth max amount
                    If bUnitsMode Then
                        asSQLData(4, i) = asValidAuthID(3, j)
                        asSQLData(5, i) = asValidAuthID(4, j)
                        asSQLData(6, i) = asValidAuthID(5, j)
                        asSQLData(7, i) = asValidAuthID(6, j)
                        asSQLData(10, i) = asValidAuthID(7, j)
                    End If
                End If
            Next
        Next

        If iCnt > 0 Then
            For i = 1 To UBound(asSQLData, 2)
                asRemAuthSQLData(1, i) = asSQLData(1, i)
                asRemAuthSQLData(2, i) = asSQLData(2, i)
                asRemAuthSQLData(3, i) = asSQLData(3, i)

                asRemAuthSQLData(9, i) = asSQLData(9, i)

                If bUnitsMode Then
                    asRemAuthSQLData(4, i) = asSQLData(4, i)
                    asRemAuthSQLData(5, i) = asSQLData(5, i)
                    asRemAuthSQLData(6, i) = asSQLData(6, i)
                    asRemAuthSQLData(7, i) = asSQLData(7, i)
                    asRemAuthSQLData(8, i) = asSQLData(8, i)
                    asRemAuthSQLData(10, i) = asSQLData(10, i)
                    asRemAuthSQLData(11, i) = asSQLData(11, i)
                    asRemAuthSQLData(12, i) = asSQLData(12, i)
                End If
            Next
            asSQLData = Nothing
            ReDim asSQLData(12, UBound(asRemAuthSQLData, 2))
            iCnt = 0
            bAuthFound = False

            For i = 1 To UBound(asRemAuthSQLData, 2)
                bFound = False
                For j = 1 To UBound(asRemAuthId)
                    If asRemAuthSQLData(2, i) = asRemAuthId(j) Then
                        bFound = True
                        bAuthFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    iCnt += 1
                    asSQLData(1, iCnt) = asRemAuthSQLData(1, i)
                    asSQLData(2, iCnt) = asRemAuthSQLData(2, i)
                    asSQLData(3, iCnt) = asRemAuthSQLData(3, i)

                    asSQLData(9, iCnt) = asRemAuthSQLData(9, i)

                    If bUnitsMode Then
                        asSQLData(4, iCnt) = asRemAuthSQLData(4, i)
                        asSQLData(5, iCnt) = asRemAuthSQLData(5, i)
                        asSQLData(6, iCnt) = asRemAuthSQLData(6, i)
                        asSQLData(7, iCnt) = asRemAuthSQLData(7, i)
                        asSQLData(8, iCnt) = asRemAuthSQLData(8, i)
                        asSQLData(10, iCnt) = asRemAuthSQLData(10, i)
                        asSQLData(11, iCnt) = asRemAuthSQLData(11, i)
                        asSQLData(12, iCnt) = asRemAuthSQLData(12, i)
                    End If
                End If
            Next

            If bAuthFound Then
                MMRemoveAuthID = True
            End If

            If iCnt > 0 Then
                ReDim Preserve asSQLData(12, iCnt)
            Else
                ReDim asSQLData(12, 0)
            End If
        End If

L0:
        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMRemoveAuthID")
        GoTo L0
    End Function

    Private Function MMGetAuthIDString(ByRef asAuthID As String(,)) As String
        Dim sAuthIDs As String = String.Empty
        Dim i As Short

        On Error GoTo L1
        sAuthIDs = String.Empty

        For i = 1 To UBound(asAuthID, 2)
            sAuthIDs = sAuthIDs & "'" & Trim(asAuthID(2, i)) & "', "
        Next
        sAuthIDs = Left(sAuthIDs, Len(Trim(sAuthIDs)) - 1)
        sAuthIDs = "(" & sAuthIDs & ")"

        Return sAuthIDs
L0:
        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMGetAuthIDString")
        GoTo L0
    End Function

    Public Function MMGetAuthCodes(ByRef asCodes As String(,), Optional ByVal bEncMode As Boolean = False, _
                                  Optional ByVal bVerification As Boolean = False, Optional ByVal bAuthRefSave As Boolean = False) As Integer ' Returns the number of rows
        Dim asData(,) As String = Nothing
        Dim iRetCode As Short
        Dim iNbrRecs As Short
        Dim iNbrUsed As Integer
        Dim i As Short
        Dim oTrans As New Odbc.MITAREXTransType
        Dim iAuthCount As Short = 0
        Dim bThisPayer As Boolean = False
        Dim AltClmSendAuthRef_Ret As String = String.Empty

        On Error GoTo L1

        If String.IsNullOrEmpty(gsPersonPayerID) Then
            GoTo L0
        End If

        asData = Nothing

        '   AltClmSendAuthRef function call to check the setup for AltClmSendAuthRef
        '   If the payer is enabled for AltClmSendAuthRef  AND if user is online from verification screen
        '   Retrieve the authorizations available for person and payer without comparing authorization usage with encounter level charges in encounter_payer.
        '   The assumption is that all patients covered under payer_A will be covered in payer_B as secondary.
        '   Hence authorization information is same for the person's coverage information which is insurerd with payer_A and payer_B.

        AltClmSendAuthRef_Ret = AltClmSendAuthRefPayerSetup(gsPersonPayerID, gsEncounterID)
        If bVerification And Not String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
            '   Verification With Encounter Payer Dependancy is On and payer is enabled for Alternate Send Auth Codes                
            If Not gbReturnAllAuthCodes Then
                oTrans = New Odbc.MITAREXTransType
                With oTrans
                    .Init()
                    .Trans = "select"
                    .Columns = "count(1) as x"
                    .Table = "encounter_payer"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & gsEncounterID & _
                             "' and  person_payer_id = '" & gsPersonPayerID & "'"
                    If gbReferralFlag Then
                        .Where = .Where & " and referral_id is not null"
                    Else
                        .Where = .Where & " and auth_code_id is not null"
                    End If
                End With
                iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iNbrRecs, iNbrUsed, Nothing))
                If iNbrUsed = 0 Then
                    bThisPayer = True
                End If
                oTrans = New Odbc.MITAREXTransType
                asData = Nothing
            End If
            With oTrans
                .Init()
                .Columns = "a.auth_code, a.auth_code_id, encounters, '', '', '', '', a.referral_nbr," & _
                   "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                   " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', '' "
                If gsEncounterID <> Nothing Then
                    .Trans = "select"
                    If gbReturnAllAuthCodes Then
                        .Table = "authorizations a"
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & _
                                 "' and a.person_payer_id = '" & gsPersonPayerID & _
                                 "'  and a.auth_code_id not in (select auth_code_id from auth_cpt4) "
                    ElseIf Not gbReturnAllAuthCodes And bThisPayer Then
                        .Table = "authorizations a, patient_encounter pe "
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & _
                                 "' and a.person_payer_id = '" & gsPersonPayerID & _
                                 "'  and a.auth_code_id not in (select auth_code_id from auth_cpt4)  and " & _
                                  mcODBC.GetDBConvert("pe.billable_timestamp", "varchar(8)", "YYYYMMDD") & _
                                 " between a.start_date and a.end_date and pe.enc_id = '" & gsEncounterID & "'" & _
                                  " and (a.provider_id is null or a.provider_id = pe.rendering_provider_id)"
                    Else
                        .Table = "authorizations a, encounter_payer ep, patient_encounter pe"
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & _
                                 "' and a.person_payer_id = '" & gsPersonPayerID & _
                                 "' and ep.practice_id = '" & mcMisc.PracticeID & "'" & _
                                 "and pe.practice_id = '" & mcMisc.PracticeID & "'" & _
                                 " and a.person_id = pe.person_id" & _
                                 " and ep.enc_id = '" & gsEncounterID & "' and pe.enc_id = '" & gsEncounterID & _
                                 "' and " & mcODBC.GetDBConvert("pe.billable_timestamp", "varchar(8)", "YYYYMMDD") & _
                                 " between a.start_date and a.end_date" & _
                                 " and (a.provider_id is null or a.provider_id = pe.rendering_provider_id)"
                        If gbReferralFlag Then
                            .Where = .Where & " and a.auth_code_id = ep.referral_id"
                        Else
                            .Where = .Where & " and a.auth_code_id = ep.auth_code_id"
                        End If
                    End If
                End If

                If gbReferralFlag Then
                    .Where = .Where & " and a.referral_ind = 'Y'"
                Else
                    .Where = .Where & " and a.referral_ind = 'N'"
                End If

                .OrderBy = "order by a.auth_code"
            End With

            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, "Retrieving authorization codes...")
            iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iNbrRecs, iNbrUsed, Nothing))
            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, String.Empty)

            If iNbrUsed > 0 AndAlso gsEncounterID <> String.Empty Then
                If iNbrUsed > 0 Then
                    MMExcludeAuthCodesNoCharges(asData, iNbrUsed)
                End If
            End If

            ReDim asCodes(4, 0)
            iAuthCount = 0
            For i = 1 To iNbrUsed
                If Len(asData(4, i)) = False Then asData(4, i) = 0
                If Len(asData(3, i)) = False Then asData(3, i) = 0
                If Len(asData(10, i)) = False Then asData(10, i) = 0
                If CInt(Trim(asData(3, i))) <> 0 And CInt(Trim(asData(4, i))) = 0 And CInt(Trim(asData(10, i))) = 0 Then
                    If GetNbrAuthCodeUsed(mcMisc, mcODBC, asData(1, i), asData(2, i), ReferralFlag, "", False, "", False, 0, False) < CInt(Trim(asData(3, i))) Then
                        ReDim Preserve asCodes(4, UBound(asCodes, 2) + 1)
                        iAuthCount = iAuthCount + 1
                        asCodes(1, iAuthCount) = asData(1, i)
                        asCodes(2, iAuthCount) = asData(2, i)
                        asCodes(3, iAuthCount) = asData(10, i)
                        asCodes(4, iAuthCount) = asData(9, i)
                    End If
                ElseIf CInt(Trim(asData(3, i))) = 0 And CInt(Trim(asData(4, i))) <> 0 And CInt(Trim(asData(10, i))) = 0 Then
                    If GetNbrUnitsUsed(mcMisc, mcODBC, Trim(asData(6, i)), Trim(asData(7, i)), Trim(asData(5, i)), CInt(Trim(asData(4, i))), Trim(asData(1, i)), "", Trim(asData(2, i)), False, False) < CInt(Trim(asData(4, i))) Then
                        ReDim Preserve asCodes(4, UBound(asCodes, 2) + 1)
                        iAuthCount = iAuthCount + 1
                        asCodes(1, iAuthCount) = asData(1, i)
                        asCodes(2, iAuthCount) = asData(2, i)
                        asCodes(3, iAuthCount) = asData(10, i)
                        asCodes(4, iAuthCount) = asData(9, i)
                    End If
                    ' If max units are not zero and max amount is greater than zero then is max amount already utilized complete
                ElseIf CInt(Trim(asData(3, i))) = 0 And CInt(Trim(asData(4, i))) = 0 And CInt(Trim(asData(10, i))) <> 0 Then
                    If GetMaxAmountUsed(mcMisc, mcODBC, Trim(asData(6, i)), Trim(asData(7, i)), Trim(asData(5, i)), CInt(Trim(asData(10, i))), Trim(asData(1, i)), "") < CInt(Trim(asData(10, i))) Then
                        ReDim Preserve asCodes(4, UBound(asCodes, 2) + 1)
                        iAuthCount = iAuthCount + 1
                        asCodes(1, iAuthCount) = asData(1, i)
                        asCodes(2, iAuthCount) = asData(2, i)
                        asCodes(3, iAuthCount) = asData(10, i)
                        asCodes(4, iAuthCount) = asData(9, i)
                    End If
                End If
            Next
            MMGetAuthCodes = UBound(asCodes, 2)
            GoTo L0
        End If

        ' No Verification or No payer setup to EncounterPayer No records in encounter_payer

        If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
            With oTrans
                .Init()
                .Columns = "a.auth_code, a.auth_code_id, encounters, '', '', '', '', referral_nbr,(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                           " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', ''"

                If gsEncounterID <> Nothing And Not gbEncounterChargesExist Then
                    .Trans = "select"
                    If gbReturnAllAuthCodes Then
                        .Table = "authorizations a "
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & "' and a.person_payer_id = '" & gsPersonPayerID & _
                                 "' "
                    Else
                        .Table = "authorizations a, patient_encounter pe"
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & "' and a.person_payer_id = '" & gsPersonPayerID & "' and pe.practice_id = '" & mcMisc.PracticeID & _
                                 "' and a.person_id = pe.person_id and pe.enc_id = '" & gsEncounterID & "' and " & mcODBC.GetDBConvert("pe.billable_timestamp", "varchar(8)", "YYYYMMDD") & _
                                 " between a.start_date and a.end_date" & _
                                 " and (a.provider_id is null or a.provider_id = pe.rendering_provider_id)"
                    End If
                ElseIf gsEncounterID <> Nothing And gbEncounterChargesExist Then
                    .Trans = "select distinct"
                    If gbReturnAllAuthCodes Then
                        .Table = "authorizations a "
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & _
                                 "' and a.person_payer_id = '" & gsPersonPayerID & "' "
                    Else
                        .Table = "authorizations a, charges c"
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & _
                                 "' and a.person_id = '" & gsPersonID & _
                                 "' and a.person_payer_id = '" & gsPersonPayerID & _
                                 "' and c.practice_id = '" & mcMisc.PracticeID & _
                                 "' and c.source_id = '" & gsEncounterID & _
                                 "' and c.source_type = 'V' and " & _
                                 "a.person_id = c.person_id and c.begin_date_of_service between a.start_date and a.end_date" & _
                                 " and (a.provider_id is null or a.provider_id = c.rendering_id) and ((a.encounters = 0) or (a.encounters  > (select count(*) from encounter_payer ep where ep.practice_id = '" & mcMisc.PracticeID & _
                                 "' and ep.person_payer_id = a.person_payer_id and ep.person_id = a.person_id "
                        If gbReferralFlag Then
                            .Where = .Where & "and ep.referral_id = a.auth_code_id))) "
                        Else
                            .Where = .Where & "and ep.auth_code_id = a.auth_code_id))) "
                        End If
                    End If
                End If

                If gbReferralFlag Then
                    .Where = .Where & "and a.referral_ind = 'Y'"
                Else
                    .Where = .Where & "and a.referral_ind = 'N'"
                End If
                .OrderBy = "order by a.auth_code"

            End With

            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, "Retrieving authorization codes...")
            iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iNbrRecs, iNbrUsed, Nothing))
            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, String.Empty)

        Else

            ' Setup for AltClmSendAuthRef with not applicable to verification mode;  Eg sign or lock; which are not verification mode's
            ' Enter here when AltClmSendAuthRef is checked and charges exists

            With oTrans
                .Init()
                If gsEncounterID <> Nothing And ((Not gbEncounterChargesExist) Or bEncMode) Then
                    .GenSQL = 2
                    If gbReturnAllAuthCodes Then
                        .Sql = "select a.auth_code, a.auth_code_id, a.encounters, '', '', '', '', referral_nbr," & _
                           "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                           " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', '' " & _
                           "from authorizations a where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & _
                                 "' and a.person_payer_id = '" & gsPersonPayerID & "'"
                    Else
                        .Sql = "select a.auth_code, a.auth_code_id, encounters, '', '', '', '', referral_nbr," & _
                            "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                            " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', ''  " & _
                            "from authorizations a, patient_encounter pe" & _
                            " where auth_code_id not in (select auth_code_id from auth_cpt4 where auth_code_id in " & _
                            " (select auth_code_id from authorizations a where payer_id in (select payer_Id from encounter_payer where enc_id ='" & gsEncounterID & "' "
                        If gbReferralFlag Then
                            .Sql = .Sql & " and referral_id is null))) "
                        Else
                            .Sql = .Sql & " and auth_code_id is null))) "
                        End If

                        .Sql = .Sql & " and a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & "' and a.person_payer_id = '" & gsPersonPayerID & "' and pe.practice_id = '" & mcMisc.PracticeID & _
                                 "' and a.person_id = pe.person_id and pe.enc_id = '" & gsEncounterID & "' and " & mcODBC.GetDBConvert("pe.billable_timestamp", "varchar(8)", "YYYYMMDD") & _
                                 " between a.start_date and a.end_date " & _
                                 " and (a.provider_id is null or a.provider_id = pe.rendering_provider_id)"
                    End If
                    If gbReferralFlag Then
                        .Sql = .Sql & " and a.referral_ind = 'Y'"
                    Else
                        .Sql = .Sql & " and a.referral_ind = 'N'"
                    End If
                    .Sql = .Sql & " order by a.auth_code"
                ElseIf gsEncounterID <> Nothing And gbEncounterChargesExist And Not bEncMode Then
                    .Trans = "select distinct"
                    .Columns = "a.auth_code, a.auth_code_id, encounters, '', '', '', '', referral_nbr," & _
                                "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                                " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', ''"
                    If gbReturnAllAuthCodes Then
                        .Table = "authorizations a "
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & _
                                                 "' and a.person_id = '" & gsPersonID & _
                                                 "' and a.person_payer_id = '" & gsPersonPayerID & _
                                                 "' "
                    Else
                        .Table = "authorizations a, charges c, auth_cpt4 cpt"
                        .Where = "where a.practice_id = '" & mcMisc.PracticeID & _
                                                 "' and a.person_id = '" & gsPersonID & _
                                                 "' and a.person_payer_id = '" & gsPersonPayerID & _
                                                 "' and c.practice_id = '" & mcMisc.PracticeID & _
                                                 "' and c.source_id = '" & gsEncounterID & _
                                                 "' and c.source_type = 'V' and " & _
                                                 "a.person_id = c.person_id and c.begin_date_of_service between a.start_date and a.end_date" & _
                                                 " and (a.provider_id is null or a.provider_id = c.rendering_id) and cpt.auth_code_id = a.auth_code_id  "
                    End If
                    If gbReferralFlag Then
                        .Where = .Where & "and a.referral_ind = 'Y'"
                    Else
                        .Where = .Where & "and a.referral_ind = 'N'"
                    End If
                    .OrderBy = "order by a.auth_code"
                End If

            End With

            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, "Retrieving authorization codes...")
            iRetCode = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iNbrRecs, iNbrUsed, Nothing))
            mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, String.Empty)

        End If

        If iNbrUsed > 0 Then
            If gsEncounterID <> String.Empty And Not gbEncounterChargesExist Then
                If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                    MMExcludeAuthCodesNoCharges(asData, iNbrUsed)
                Else
                    MMExcludeAuthCodesNoCharges_PayerClaimLine(asData, iNbrUsed)
                End If
            ElseIf gsEncounterID <> String.Empty And gbEncounterChargesExist Then
                MMExcludeICD9AuthCodesCharges(asData, iNbrUsed)
                If iNbrUsed > 0 Then
                    MMExcludeCPT4AuthCodesCharges(asData, iNbrUsed, , bVerification)
                End If
            End If
        End If

        ReDim asCodes(4, 0)
        Dim iNumMaxUnits As Short = 0
        iAuthCount = 0
        For i = 1 To iNbrUsed
            If Len(asData(4, i)) = False Then asData(4, i) = 0
            If Len(asData(3, i)) = False Then asData(3, i) = 0
            If Len(asData(10, i)) = False Then asData(10, i) = 0
            If asData(3, i) > 0 Then
                iNumMaxUnits = CShort(asData(3, i))
            Else
                iNumMaxUnits = 0
            End If
            ' If max unit does not equal to 0; unit used equal 0 and max amount Used equals 0, then return authors.
            If CInt(Trim(asData(3, i))) <> 0 And CInt(Trim(asData(4, i))) = 0 And CInt(Trim(asData(10, i))) = 0 Then
                If GetNbrAuthCodeUsed(mcMisc, mcODBC, asData(1, i), asData(2, i), ReferralFlag, "", gbEncounterChargesExist, AltClmSendAuthRef_Ret, bEncMode, iNumMaxUnits, bAuthRefSave) < CInt(Trim(asData(3, i))) Then
                    ReDim Preserve asCodes(4, UBound(asCodes, 2) + 1)

                    iAuthCount = iAuthCount + 1
                    asCodes(1, iAuthCount) = asData(1, i)
                    asCodes(2, iAuthCount) = asData(2, i)
                    asCodes(3, iAuthCount) = asData(10, i)
                    asCodes(4, iAuthCount) = asData(9, i)
                End If
                ' If max units equals to 0 ; Unit used not equal to 0; Max amount used is not greater than 0 then is max unit level usage is lass than what is assigned
            ElseIf CInt(Trim(asData(3, i))) = 0 And CInt(Trim(asData(4, i))) <> 0 And CInt(Trim(asData(10, i))) = 0 Then
                'This is for units mode; as this is same in all payer's; no need to check for ClmSendAuthRef
                If GetNbrUnitsUsed(mcMisc, mcODBC, Trim(asData(6, i)), Trim(asData(7, i)), Trim(asData(5, i)), CInt(Trim(asData(4, i))), Trim(asData(1, i)), gsPersonPayerID, Trim(asData(2, i)), ReferralFlag, False) < CInt(Trim(asData(4, i))) Then
                    ReDim Preserve asCodes(4, UBound(asCodes, 2) + 1)
                    iAuthCount = iAuthCount + 1
                    asCodes(1, iAuthCount) = asData(1, i)
                    asCodes(2, iAuthCount) = asData(2, i)
                    asCodes(3, iAuthCount) = asData(10, i)
                    asCodes(4, iAuthCount) = asData(9, i)
                End If
                ' If max units equals to 0 ; Unit used equals to 0; Max amount used is greater than 0 then is auth code used less than max. amt
            ElseIf CInt(Trim(asData(3, i))) = 0 And CInt(Trim(asData(4, i))) = 0 And CInt(Trim(asData(10, i))) <> 0 Then
                ' This is for maximum amount mode; as this is same in all payer's; no need to check for ClmSendAuthRef
                If GetMaxAmountUsed(mcMisc, mcODBC, Trim(asData(6, i)), Trim(asData(7, i)), Trim(asData(5, i)), CInt(Trim(asData(10, i))), Trim(asData(1, i)), "") < CInt(Trim(asData(10, i))) Then
                    ReDim Preserve asCodes(4, UBound(asCodes, 2) + 1)
                    iAuthCount = iAuthCount + 1
                    asCodes(1, iAuthCount) = asData(1, i)
                    asCodes(2, iAuthCount) = asData(2, i)
                    asCodes(3, iAuthCount) = asData(10, i)
                    asCodes(4, iAuthCount) = asData(9, i)
                End If
            End If
        Next

        MMGetAuthCodes = UBound(asCodes, 2)

L0:

        asData = Nothing
        oTrans = Nothing

        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMGetAuthCodes")
        GoTo L0

    End Function

    Public Function MMMaintainAuthCode(ByVal sAuthCode As String) As Boolean
        Dim sAuthCodeId As String = String.Empty

        If String.IsNullOrEmpty(sAuthCode) Then
            sAuthCode = MMGetAuthCode(sAuthCodeId)
            If sAuthCode = String.Empty Then
                gsAuthCode = String.Empty
                MMMaintainAuthCode = False
            Else
                Select Case mcMisc.ShowMessageBox("Confirm accepting valid authorization code?", _
                MsgBoxStyle.OkCancel + _
                MsgBoxStyle.Question, "")
                    Case MsgBoxResult.Ok
                        gsAuthCode = sAuthCode
                        MMMaintainAuthCode = True
                    Case Else
                        gsAuthCode = String.Empty
                        MMMaintainAuthCode = False
                End Select
            End If
        Else
            Select Case MMValidateAuthCode(sAuthCode, sAuthCodeId)
                Case CodeExistentConstants.mmNotValidNoExist
                    MMMaintainAuthCode = MMAddAuthCode(sAuthCode)
                Case Else
                    'Do Nothing
            End Select
        End If
    End Function

    Private Function MMAddAuthCode(ByRef sAuthCode As String) As Boolean
        mcPlaybook.MMRegObject(Me)
        MMAddAuthCode = False
        If sAuthCode = String.Empty Then
            GoTo L00
        End If

        Select Case mcMisc.ShowMessageBox("Add authorization code to the list?", _
                       MsgBoxStyle.OkCancel + _
                       MsgBoxStyle.Question, "")
            Case MsgBoxResult.Ok
            Case Else
                GoTo L0
        End Select

        With mfrmAuthMaint
            .PersonID = gsPersonID
            .InsuredPersonID = gsInsuredPersonID
            .PayerID = gsPayerID
            .AuthKey = String.Empty
            .AuthCode = sAuthCode
            .EncounterID = gsEncounterID
            .Go()
            If .Action = 3011 Then
                MMAddAuthCode = True
                gsAuthCode = .AuthCode
            End If
        End With
L0:
        mcPlaybook.MMUnRegMe()
L00:
    End Function

    Private Function MMGetEncounterKeyInfo() As Boolean
        Dim asData(,) As String = Nothing
        Dim iLen As Short
        Dim iRet As Short
        Dim iNum As Integer
        Dim oTrans As Odbc.MITAREXTransType
        Dim bDefaultCOB As Boolean = False

        On Error GoTo L1
        gsPersonID = String.Empty
        gsInsuredPersonID = String.Empty
        gsPayerID = String.Empty
        If String.IsNullOrEmpty(gsEncounterID) Then GoTo L0
        oTrans = New Odbc.MITAREXTransType
        If String.IsNullOrEmpty(COBAuthRef) Then
            COBAuthRef = "1"
            bDefaultCOB = True
        End If

        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "patient_encounter pe LEFT OUTER JOIN encounter_payer ep ON" & _
                         " pe.enc_id = ep.enc_id AND" & _
                         " pe.practice_id = ep.practice_id AND" & _
                         " ep.cob = '" & COBAuthRef & "'  "
            .Columns = "pe.person_id, ep.insured_person_id, ep.payer_id, ep.person_payer_id"

            .Where = "WHERE pe.practice_id = '" & mcMisc.PracticeID & _
                     "' AND pe.enc_id = '" & gsEncounterID & _
                     "' "
        End With

        iRet = mcODBC.DBLoadArray(oTrans, asData, iLen, iNum, Nothing)

        Select Case iNum
            Case 0
                GoTo L0
            Case 1
                gsPersonID = asData(1, 1)
                gsInsuredPersonID = asData(2, 1)
                gsPayerID = asData(3, 1)
                gsPersonPayerID = asData(4, 1)
            Case Else
                mcMisc.ShowMessageBox("Unexpected condition. More than one enc id found. Encounter ID = " & gsEncounterID, _
                                                       MsgBoxStyle.Critical, "")
        End Select
L0:
        asData = Nothing
        oTrans = Nothing
        If bDefaultCOB Then COBAuthRef = Nothing

        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMGetEncounterKeyInfo")
        GoTo L0
    End Function

    Public Function MMGetNbrAuthCodeUsed(ByVal sAuthCode As String, ByVal sAuthCodeId As String) As Short
        Return GetNbrAuthCodeUsed(mcMisc, mcODBC, sAuthCode, sAuthCodeId, ReferralFlag, "", False, "", False, 0, False)
    End Function

    Public Function MMEncounterChargesExist() As Boolean
        Dim iNums As Integer
        Dim iRet As Short
        Dim asChargeCount As String(,) = Nothing
        Dim iLenCode As Short
        Dim oTrans As New Odbc.MITAREXTransType


        On Error GoTo L1

        If String.IsNullOrEmpty(gsEncounterID) Then
            GoTo L0
        End If


        With oTrans
            .Init()
            .Trans = "select"
            .Table = "charges"
            .Columns = "count(*)"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "' and source_id = '" & gsEncounterID & "' and  source_type = 'V'"
        End With

        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asChargeCount, iLenCode, iNums, Nothing))

        MMEncounterChargesExist = False
        If iNums > 0 Then
            If Trim(asChargeCount(1, 1)) <> "0" Then
                MMEncounterChargesExist = True
            End If
        End If
L0:
        asChargeCount = Nothing
        oTrans = Nothing
        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMEncounterChargesExist")
        GoTo L0
    End Function

    Public Function AuthCodeExist(ByRef sAuthCode As String, ByRef sAuthCodeId As String) As Boolean
        On Error GoTo L1

        If MMValidateAuthCode(sAuthCode, sAuthCodeId) = CodeExistentConstants.mmValid Then
            AuthCodeExist = True
        Else
            AuthCodeExist = False
        End If

        Exit Function
L0:
        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "AuthCodeExist")
        GoTo L0
    End Function

    Public Function AuthCodeValid(ByRef sAuthCode As String, ByRef sAuthCodeId As String) As Boolean
        Dim asCodes As String(,) = Nothing
        Dim iNum As Integer
        Dim i As Short

        On Error GoTo L1
        AuthCodeValid = False

        iNum = MMGetAuthCodes(asCodes)
        For i = 1 To iNum

            If sAuthCode = Trim(asCodes(1, i)) And sAuthCodeId = Trim(asCodes(2, i)) Then
                Return True
            End If
        Next
L0:
        Exit Function

L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "AuthCodeExist")
        GoTo L0

    End Function

    Public Function MMGetInValidAuthCodes(ByRef asEncModeCodes As String(,), _
                                          ByRef asUnitModeCodes As String(,), _
                                          ByRef asMaxAmtModeCodes As String(,), _
                                          Optional ByVal bAlertMsg As Boolean = False, _
                                          Optional ByRef remAuth As Integer = 0, _
                                          Optional ByVal bEdits As Boolean = False) As Integer
        ' Returns the number of authos
        Dim asData(,) As String = Nothing
        Dim asDetData(,) As String
        Dim bCheckEncPayer As Boolean
        Dim oTrans As New Odbc.MITAREXTransType
        Dim oDetTrans As Odbc.MITAREXTransType
        Dim iLen As Short
        Dim iRet As Short
        Dim iNum, iRowsUsed As Integer
        Dim i, iEncModeIdx, iUnitModeIdx, iMaxAmtModeIdx, iUnitsMax As Short
        Dim iMaxUnits, ix As Integer
        Dim iNumMaxUnits As Short = 0
        Dim AltClmSendAuthRef_Ret As String = String.Empty
        Dim sb As New System.Text.StringBuilder()
        'Optional Parameter bAlertMsg set to true when called from verification or Edit causing Incorrect auth selection
        bCheckEncPayer = False

        On Error GoTo L1

        If String.IsNullOrEmpty(gsPersonPayerID) Then
            GoTo L0
        End If

        asData = Nothing

        AltClmSendAuthRef_Ret = AltClmSendAuthRefPayerSetup(gsPersonPayerID, gsEncounterID)
        With oTrans
            .Init()
            .GenSQL = 2
            If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                If gsEncounterID <> Nothing And Not gbEncounterChargesExist Then
                    If gbReturnAllAuthCodes Then
                        sb.Clear()
                        sb.Append("; with tbl as ")
                        sb.Append("(  ")
                        sb.Append("   select a.auth_code, a.auth_code_id, encounters, referral_nbr, ")
                        sb.Append("   (' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' +  ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range,  ")
                        sb.Append("   a.person_payer_id, pmstr.payer_name, pp.payer_id  ")
                        sb.Append("   from authorizations a  ")
                        sb.Append("   inner join person_payer pp with(nolock) on a.person_payer_id = pp.person_payer_id  ")
                        sb.Append("   inner join payer_mstr pmstr with(nolock) on pp.payer_id = pmstr.payer_id  ")
                        sb.Append("   where a.practice_id = '" & mcMisc.PracticeID & "'  ")
                        sb.Append("   and a.person_id = '" & gsPersonID & "'   ")
                        If gbReferralFlag Then
                            sb.Append("and a.referral_ind = 'Y') ")
                        Else
                            sb.Append("and a.referral_ind = 'N') ")
                        End If
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id  ")
                        sb.Append("from tbl  ")
                        If gbReferralFlag Then
                            sb.Append("where auth_code_id in (select referral_id from encounter_payer where enc_id = '" & gsEncounterID & "' and referral_id is not null )   ")
                        Else
                            sb.Append("where auth_code_id in (select auth_code_id from encounter_payer where enc_id = '" & gsEncounterID & "' and auth_code_id is not null )   ")
                        End If
                        sb.Append("UNION ALL   ")
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl   ")
                        sb.Append("where payer_id in (select payer_Id from encounter_payer where enc_id ='" & gsEncounterID & "' and auth_code_id is null)   ")
                        sb.Append("order by auth_code ")
                        .Sql = sb.ToString()
                    Else
                        sb.Clear()
                        sb.Append("; with tbl as ")
                        sb.Append("( ")
                        sb.Append("	select a.auth_code, a.auth_code_id, encounters, referral_nbr, ")
                        sb.Append("	(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' +  ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, ")
                        sb.Append("	a.person_payer_id, pmstr.payer_name, pp.payer_id ")
                        sb.Append("	from authorizations a, patient_encounter pe, person_payer pp, payer_mstr pmstr ")
                        sb.Append("	where a.practice_id = '" & mcMisc.PracticeID & "'  ")
                        sb.Append("	and a.person_id = '" & gsPersonID & "' ")
                        sb.Append("	and pe.practice_id = '" & mcMisc.PracticeID & "' ")
                        sb.Append("	and a.person_id = pe.person_id ")
                        sb.Append("	and a.person_payer_id = pp.person_payer_id and pp.payer_id = pmstr.payer_id ")
                        sb.Append("	and pe.enc_id = '" & gsEncounterID & "' ")
                        sb.Append("	and convert(varchar(8), pe.billable_timestamp, 112) between a.start_date ")
                        sb.Append("	and a.end_date ")
                        sb.Append("	and (a.provider_id is null or a.provider_id = pe.rendering_provider_id) ")
                        If gbReferralFlag Then
                            sb.Append("and a.referral_ind = 'Y') ")
                        Else
                            sb.Append("and a.referral_ind = 'N') ")
                        End If
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl ")
                        If gbReferralFlag Then
                            sb.Append("where auth_code_id in (select referral_id from encounter_payer where enc_id = '" & gsEncounterID & "' and referral_id is not null )   ")
                        Else
                            sb.Append("where auth_code_id in (select auth_code_id from encounter_payer where enc_id = '" & gsEncounterID & "' and auth_code_id is not null )   ")
                        End If
                        sb.Append("UNION ALL ")
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl ")
                        sb.Append("where payer_id in (select payer_Id from encounter_payer where enc_id ='" & gsEncounterID & "' and auth_code_id is null) ")
                        sb.Append("order by auth_code ")
                        .Sql = sb.ToString()
                    End If
                ElseIf gsEncounterID <> Nothing And gbEncounterChargesExist Then
                    .Trans = "select distinct"
                    If gbReturnAllAuthCodes Then
                        sb.Clear()
                        sb.Append("; with tbl as ")
                        sb.Append("(  ")
                        sb.Append("   select distinct a.auth_code, a.auth_code_id, encounters, referral_nbr, ")
                        sb.Append("   (' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' +  ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range,  ")
                        sb.Append("   a.person_payer_id, pmstr.payer_name, pp.payer_id  ")
                        sb.Append("   from authorizations a  ")
                        sb.Append("   inner join person_payer pp with(nolock) on a.person_payer_id = pp.person_payer_id  ")
                        sb.Append("   inner join payer_mstr pmstr with(nolock) on pp.payer_id = pmstr.payer_id  ")
                        sb.Append("   where a.practice_id = '" & mcMisc.PracticeID & "'  ")
                        sb.Append("   and a.person_id = '" & gsPersonID & "'   ")
                        If gbReferralFlag Then
                            sb.Append("and a.referral_ind = 'Y') ")
                        Else
                            sb.Append("and a.referral_ind = 'N') ")
                        End If
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl  ")
                        If gbReferralFlag Then
                            sb.Append("where auth_code_id in (select referral_id from encounter_payer where enc_id = '" & gsEncounterID & "' and referral_id is not null )   ")
                        Else
                            sb.Append("where auth_code_id in (select auth_code_id from encounter_payer where enc_id = '" & gsEncounterID & "' and auth_code_id is not null )   ")
                        End If
                        sb.Append("UNION ALL   ")
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl   ")
                        sb.Append("where payer_id in (select payer_Id from encounter_payer where enc_id ='" & gsEncounterID & "' and auth_code_id is null)   ")
                        sb.Append("order by auth_code ")
                        .Sql = sb.ToString()
                    Else
                        sb.Clear()
                        sb.Append("; with tbl as ")
                        sb.Append("(  ")
                        sb.Append("select distinct a.auth_code, a.auth_code_id, encounters, referral_nbr, ")
                        sb.Append("(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' +  ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, ")
                        sb.Append("a.person_payer_id, pmstr.payer_name, pp.payer_id ")
                        sb.Append("from authorizations a, charges c, person_payer pp,payer_mstr pmstr ")
                        sb.Append("where a.practice_id = '" & mcMisc.PracticeID & "' and ")
                        sb.Append("a.person_id = '" & gsPersonID & "' and ")
                        sb.Append("c.practice_id = '" & mcMisc.PracticeID & "' and ")
                        sb.Append("c.source_id = '" & gsEncounterID & "' and ")
                        sb.Append("c.source_type = 'V' and ")
                        sb.Append("a.person_id = c.person_id ")
                        sb.Append("and a.person_payer_id = pp.person_payer_id ")
                        sb.Append("and pp.payer_id = pmstr.payer_id ")
                        sb.Append("and c.begin_date_of_service between a.start_date and a.end_date and ")
                        sb.Append("(a.provider_id is null or a.provider_id = c.rendering_id ) ")
                        If gbReferralFlag Then
                            sb.Append("and a.referral_ind = 'Y') ")
                        Else
                            sb.Append("and a.referral_ind = 'N') ")
                        End If
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl  ")
                        If gbReferralFlag Then
                            sb.Append("where auth_code_id in (select referral_id from encounter_payer where enc_id = '" & gsEncounterID & "' and referral_id is not null )   ")
                        Else
                            sb.Append("where auth_code_id in (select auth_code_id from encounter_payer where enc_id = '" & gsEncounterID & "' and auth_code_id is not null )   ")
                        End If
                        sb.Append("UNION ALL   ")
                        sb.Append("select auth_code, auth_code_id, encounters, '', '', '', '', referral_nbr, Date_Range, '', person_payer_id, payer_name, payer_id ")
                        sb.Append("from tbl   ")
                        sb.Append("where payer_id in (select payer_Id from encounter_payer where enc_id ='" & gsEncounterID & "' and auth_code_id is null)   ")
                        sb.Append("order by auth_code ")
                        .Sql = sb.ToString()
                    End If
                End If
            Else
                With oTrans
                    .Init()
                    If gsEncounterID <> Nothing And Not gbEncounterChargesExist Then
                        .GenSQL = 2
                        If gbReturnAllAuthCodes Then
                            .Sql = "select a.auth_code, a.auth_code_id, a.encounters, '', '', '', '', referral_nbr," & _
                            "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                            " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', pm.payer_name, '' " & _
                            "from authorizations a inner join payer_mstr pm on pm.payer_id = a.payer_id where a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & _
                                    "' and a.person_payer_id = '" & gsPersonPayerID & "'"
                        Else
                            .Sql = "select a.auth_code, a.auth_code_id, encounters, '', '', '', '', referral_nbr," & _
                            "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                            " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '', '', '', ''  " & _
                            "from authorizations a, patient_encounter pe" & _
                            " where auth_code_id not in (select auth_code_id from auth_cpt4 where auth_code_id in " & _
                            " (select auth_code_id from authorizations a where payer_id in (select payer_Id from encounter_payer where enc_id ='" & gsEncounterID & "' and auth_code_id is null))) " & _
                            " and a.practice_id = '" & mcMisc.PracticeID & "' and a.person_id = '" & gsPersonID & "' and a.person_payer_id = '" & gsPersonPayerID & "' and pe.practice_id = '" & mcMisc.PracticeID & _
                                    "' and a.person_id = pe.person_id and pe.enc_id = '" & gsEncounterID & "' and " & mcODBC.GetDBConvert("pe.billable_timestamp", "varchar(8)", "YYYYMMDD") & _
                                    " between a.start_date and a.end_date " & _
                                    " and (a.provider_id is null or a.provider_id = pe.rendering_provider_id)"
                        End If
                        If gbReferralFlag Then
                            .Sql = .Sql & " and a.referral_ind = 'Y'"
                        Else
                            .Sql = .Sql & " and a.referral_ind = 'N'"
                        End If
                        .Sql = .Sql & " order by a.auth_code"
                    ElseIf gsEncounterID <> Nothing And gbEncounterChargesExist Then
                        .Trans = "select distinct"
                        .Columns = "a.auth_code, a.auth_code_id, encounters, '', '', '', '', referral_nbr," & _
                                    "(' ('+ ltrim(rtrim(convert(char,convert(datetime,a.start_date),101))) + ' to ' + " & _
                                    " ltrim(rtrim(convert(char,convert(datetime,a.end_date),101)))+ ')') as Date_Range, '','', pm.payer_name, ''"
                        If gbReturnAllAuthCodes Then
                            .Table = "authorizations a, payer_mstr pm "
                            .Where = "where a.practice_id = '" & mcMisc.PracticeID & _
                                                     "' and a.person_id = '" & gsPersonID & _
                                                     "' and a.person_payer_id = '" & gsPersonPayerID & _
                                                     "' and pm.payer_id = a.payer_id "
                        Else
                            .Table = "authorizations a, charges c, auth_cpt4 cpt"
                            .Where = "where a.practice_id = '" & mcMisc.PracticeID & _
                                                     "' and a.person_id = '" & gsPersonID & _
                                                     "' and a.person_payer_id = '" & gsPersonPayerID & _
                                                     "' and c.practice_id = '" & mcMisc.PracticeID & _
                                                     "' and c.source_id = '" & gsEncounterID & _
                                                     "' and c.source_type = 'V' and " & _
                                                     "a.person_id = c.person_id and c.begin_date_of_service between a.start_date and a.end_date" & _
                                                     " and (a.provider_id is null or a.provider_id = c.rendering_id) and cpt.auth_code_id = a.auth_code_id  "
                        End If
                        If gbReferralFlag Then
                            .Where = .Where & "and a.referral_ind = 'Y'"
                        Else
                            .Where = .Where & "and a.referral_ind = 'N'"
                        End If
                        .OrderBy = "order by a.auth_code"
                    End If
                End With
            End If
        End With

        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, "Retrieving authorization codes...")
        iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asData, iUnitsMax, iNum, Nothing))
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, String.Empty)

        If iNum > 0 Then
            If gsEncounterID <> String.Empty And Not gbEncounterChargesExist Then
                If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                    'No Payer setup to AltClmSendAuthRef
                    MMExcludeAuthCodesNoCharges(asData, iNum)
                Else
                    'Payer setup to AltClmSendAuthRef
                    MMExcludeAuthCodesNoCharges_PayerClaimLine(asData, iNum)
                End If
            ElseIf gsEncounterID <> String.Empty And gbEncounterChargesExist Then
                MMExcludeICD9AuthCodesCharges(asData, iNum)
                If iNum > 0 Then
                    MMExcludeCPT4AuthCodesCharges(asData, iNum, bAlertMsg, False)
                End If
            End If
        End If

        ReDim asEncModeCodes(6, 0)
        ReDim asUnitModeCodes(8, 0)
        ReDim asMaxAmtModeCodes(8, 0)

        iEncModeIdx = 0
        iUnitModeIdx = 0
        iMaxAmtModeIdx = 0
        For i = 1 To iNum
            If Len(asData(4, i)) = False Then asData(4, i) = 0
            If Len(asData(3, i)) = False Then asData(3, i) = 0
            If Len(asData(10, i)) = False Then asData(10, i) = 0
            If Not String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                If asData(3, i) > 0 Then
                    iNumMaxUnits = CShort(asData(3, i))
                Else
                    iNumMaxUnits = 0
                End If
                oDetTrans = New Odbc.MITAREXTransType
                With oDetTrans
                    .Init()
                    .Trans = "select"
                    If gbReferralFlag Then
                        .Columns = "referral_nbr"
                    Else
                        .Columns = "precert_nbr"
                    End If
                    .Table = "encounter_payer"
                    .Where = "where practice_id = '" & mcMisc.PracticeID & "' and enc_id = '" & gsEncounterID & _
                             "' and  person_payer_id = '" & gsPersonPayerID & "' and auth_code_id = '" & asData(2, i) & "'"
                End With
                iRet = mcMisc.Process(mcODBC.DBLoadArray(oDetTrans, asDetData, iLen, iRowsUsed, Nothing))
                If iRowsUsed > 0 Then
                    If Not String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                        If Trim(asDetData(1, 1)) <> String.Empty Then
                            bCheckEncPayer = True
                        Else
                            bCheckEncPayer = False
                        End If
                    End If
                Else
                    bCheckEncPayer = False
                End If
            End If

            If CInt(Trim(asData(3, i))) <> 0 And CInt(Trim(asData(4, i))) = 0 And CInt(Trim(asData(10, i))) = 0 Then
                'encounter level max unit mode
                If mcODBC.GetPracticePref(App.PreferenceKeyID.EncEdits, False) Then
                    If String.IsNullOrEmpty(AltClmSendAuthRef_Ret) Then
                        ix = CInt(Trim(asData(3, i))) - GetNbrAuthCodeUsed(mcMisc, mcODBC, asData(1, i), asData(2, i), ReferralFlag, asData(11, i), False, "", False, 0, False)
                    Else
                        ix = CInt(Trim(asData(3, i))) - GetNbrAuthCodeUsed(mcMisc, mcODBC, asData(1, i), asData(2, i), ReferralFlag, asData(11, i), gbEncounterChargesExist, AltClmSendAuthRef_Ret, bCheckEncPayer, iNumMaxUnits, False)
                    End If

                    iMaxUnits = CInt(mcODBC.GetPracticePref(App.PreferenceKeyID.EncWarn, False))
                    If ix < iMaxUnits Then
                        ReDim Preserve asEncModeCodes(6, UBound(asEncModeCodes, 2) + 1)
                        iEncModeIdx = UBound(asEncModeCodes, 2)
                        asEncModeCodes(1, iEncModeIdx) = asData(1, i)
                        asEncModeCodes(2, iEncModeIdx) = asData(2, i)
                        asEncModeCodes(3, iEncModeIdx) = asData(10, i)
                        asEncModeCodes(4, iEncModeIdx) = asData(9, i)
                        asEncModeCodes(5, iEncModeIdx) = CStr(iMaxUnits)
                        asEncModeCodes(6, iEncModeIdx) = asData(12, i)
                    End If
                End If

            ElseIf CInt(Trim(asData(3, i))) = 0 And CInt(Trim(asData(4, i))) <> 0 And CInt(Trim(asData(10, i))) = 0 Then
                'Units mode

                'units edit pref is for billing, but return in authorizations maintenance mode
                If mcODBC.GetPracticePref(App.PreferenceKeyID.CPTUnitsEdit, False) Or bEdits Then
                    If AltClmSendAuthRef_Ret = Nothing Then
                        ix = CInt(Trim(asData(4, i))) - GetNbrUnitsUsed(mcMisc, mcODBC, Trim(asData(6, i)), Trim(asData(7, i)), Trim(asData(5, i)), CInt(Trim(asData(4, i))), Trim(asData(1, i)), String.Empty, Trim(asData(2, i)), gbReferralFlag, True)
                    Else
                        ix = CInt(Trim(asData(4, i))) - GetNbrUnitsUsed(mcMisc, mcODBC, Trim(asData(6, i)), Trim(asData(7, i)), Trim(asData(5, i)), CInt(Trim(asData(4, i))), Trim(asData(1, i)), String.Empty, Trim(asData(2, i)), gbReferralFlag, True)
                    End If

                    iMaxUnits = CInt(mcODBC.GetPracticePref(App.PreferenceKeyID.CPTUnitsWarn, False))

                    If ix < iMaxUnits Then
                        ReDim Preserve asUnitModeCodes(8, UBound(asUnitModeCodes, 2) + 1)
                        iUnitModeIdx = iUnitModeIdx + 1
                        asUnitModeCodes(1, iUnitModeIdx) = asData(1, i)
                        asUnitModeCodes(2, iUnitModeIdx) = asData(2, i)
                        asUnitModeCodes(3, iUnitModeIdx) = asData(10, i)
                        asUnitModeCodes(4, iUnitModeIdx) = asData(9, i)
                        asUnitModeCodes(5, iUnitModeIdx) = CStr(iMaxUnits)
                        asUnitModeCodes(6, iUnitModeIdx) = Trim(asData(6, i))
                        asUnitModeCodes(7, iUnitModeIdx) = Trim(asData(7, i))
                        asUnitModeCodes(8, iUnitModeIdx) = Trim(asData(12, i))
                    End If
                End If
            End If
        Next

        MMGetInValidAuthCodes = UBound(asEncModeCodes, 2) + UBound(asUnitModeCodes, 2)
        remAuth = ix
L0:
        asData = Nothing
        oTrans = Nothing
        asDetData = Nothing
        oDetTrans = Nothing
        Exit Function
L1:
        mcMisc.MMErrorMsg(Err, "MMCAuthMaint", "MMGetInValidAuthCodes")
        GoTo L0

    End Function

End Class
