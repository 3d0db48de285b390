Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Column-label and location helpers the claim report setups call (as modReport of the financial
''' reports part does for its own reports): the labels come from the enterprise preferences, with
''' the same default text when a preference is empty.
''' </summary>
Module modReport

    Public Function MMGetLocationSubGrp1Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntLocationSubgrouping1, "Location SubGrp 1")
    End Function

    Public Function MMGetLocationSubGrp2Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntLocationSubgrouping2, "Location SubGrp 2")
    End Function

    Public Function GetPayerSubGrp1Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntPayerSubgrouping1, "Payer SubGrp 1")
    End Function

    Public Function GetPayerSubGrp2Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntPayerSubgrouping2, "Payer SubGrp 2")
    End Function

    Public Function MMGetProviderSubGrp1Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntProviderSubgrouping1, "Provider SubGrp 1")
    End Function

    Public Function MMGetProviderSubGrp2Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntProviderSubgrouping2, "Provider SubGrp 2")
    End Function

    Private Function MMGetSubGrpName(ByVal eKey As EnterprisePreferenceKeyID, ByVal sDefault As String) As String
        Dim sEnterprisePref As String = gcODBC.GetEnterprisePref(eKey, False)
        If Not sEnterprisePref = Nothing Then Return sEnterprisePref
        Return sDefault
    End Function

    ''' <summary>
    ''' True when the practice has more than one active location; with exactly one, that location
    ''' becomes gcMisc.LocationID if none is set.
    ''' </summary>
    Function MMShowLocation() As Boolean
        Dim iNumRows As Short
        Dim lMaxRows As Integer
        Dim sRowArray(,) As String = Nothing
        Dim vParam As Object = Nothing
        Dim xcoTransTypeData As New MITAREXTransType

        On Error GoTo PROC_ERR
        MMShowLocation = False

        With xcoTransTypeData
            .Init()
            .Trans = "select"
            .Table = "location_mstr lm, practice_location_xref plx"
            .Columns = "lm.location_id"
            .Where = "where lm.location_id = plx.location_id and plx.practice_id = '" & gcMisc.PracticeID & "' and (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y')"
        End With

        gcODBC.DBLoadArray(xcoTransTypeData, sRowArray, iNumRows, lMaxRows, vParam)

        If lMaxRows > 1 Then
            Return True
        ElseIf (lMaxRows = 1) And gcMisc.LocationID = vbNullString Then
            gcMisc.LocationID = Trim(sRowArray(1, 1))
        End If

PROC_EXIT:
        xcoTransTypeData = Nothing
        gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modReport", "MMShowLocation")
        Resume PROC_EXIT
    End Function

End Module
