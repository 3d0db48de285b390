Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Column-label, date, system-info and poverty helpers the general report setups call (as modReport
''' of the financial reports part does for its own reports): the labels come from the enterprise
''' preferences, with the same default text when a preference is empty.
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

    ''' <summary>Takes a yyyymmdd date and returns the day before the same day next month.</summary>
    Public Function MMGetReportMonthEnd(ByRef sDate As String) As String
        Dim dTempDate As String
        dTempDate = VB6.Format(sDate, "####/##/##")
        dTempDate = VB6.Format(DateAdd(DateInterval.Month, 1, CDate(dTempDate)), "mm/dd/yyyy")
        dTempDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(dTempDate)), "mm/dd/yyyy")
        Return VB6.Format(dTempDate, "yyyymmdd")
    End Function

    ''' <summary>-1 (hidden) when the user-defined field has no label, else 120.</summary>
    Public Function MMGetUserDefinedWidth(ByRef sValue As String) As Short
        MMGetUserDefinedWidth = -1
        If Not sValue = Nothing Then MMGetUserDefinedWidth = 120
    End Function

    ''' <summary>
    ''' Reads one column from sys_info and returns it as a Short (secure_lookup_ind: 0 for "N",
    ''' else 1). sColumn is placed into the SELECT text, so it must be a real column name.
    ''' </summary>
    Public Function GetSystemInfo(ByRef sColumn As String) As Short
        Dim vParam As Object() = Nothing
        Dim xcoTransTypeData As New MITAREXTransType

        With xcoTransTypeData
            .Init()
            .Trans = "SELECT "
            .VarColumns = sColumn
            .Table = "sys_info "
        End With

        gcMisc.Process(gcODBC.DBTransSingle(vParam, xcoTransTypeData, Nothing))

        If sColumn = "secure_lookup_ind" Then
            Return IIf(xcoTransTypeData.Vars(1) = "N", 0, 1)
        End If
        Return CShort(Val(xcoTransTypeData.Vars(1)))
    End Function

    ''' <summary>
    ''' The session practice's association (practice_assoc_xref: one row a practice), as the person lookup (094
    ''' GetAssociationID) looks it up for the session when none is known yet; Nothing when the practice has none.
    ''' </summary>
    Public Function GetAssociationID() As String
        Dim aArray(,) As String = Nothing
        Dim iCol As Short
        Dim lRowCount As Integer
        Dim oTransType As New MITAREXTransType

        With oTransType
            .Init()
            .Trans = "Select"
            .Table = "practice_assoc_xref"
            .Columns = "association_id"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With
        gcMisc.Process(gcODBC.DBLoadArray(oTransType, aArray, iCol, lRowCount, ""))
        If lRowCount > 0 Then Return Trim(aArray(1, 1))
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns one UPDATE statement that sets poverty_pct and poverty_cat on strTmpTable rows for
    ''' today's date (as the financial reports' modReport builds it); it does not run it.
    ''' </summary>
    Function BuildPovertyPctSQL(strTmpTable As String) As String

        Dim strSQL As String = String.Empty

        strSQL = "Update " & strTmpTable & " set " &
                    "poverty_pct = " &
                    "case when " &
                    "(CONVERT(decimal,ppd.patient_pov_data)= 0) then '0' else " &
                    "case when convert(decimal,((convert(decimal,isnull(afi.family_annual_income, 0))/CONVERT(decimal,ppd.patient_pov_data))*100))<=100 then 100  else " &
                    " convert(decimal,((convert(decimal,isnull(afi.family_annual_income, 0))/CONVERT(decimal,ppd.patient_pov_data))*100)) end end~ "

        strSQL = strSQL & "poverty_cat = ISNULL((select top 1 ppdc1.patient_pov_cat "
        strSQL = strSQL & "FROM practice_person_family_info afi1, "
        strSQL = strSQL & "patient_poverty_detail ppd1, "
        strSQL = strSQL & "patient_poverty_det_cat ppdc1, "
        strSQL = strSQL & "patient p1 "
        strSQL = strSQL & "WHERE afi1.practice_id = afi.practice_id AND p1.person_id = p.person_id AND p1.practice_id = afi.practice_id AND "
        strSQL = strSQL & "afi1.person_id = p1.head_of_household_id AND '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' BETWEEN afi1.eff_date AND afi1.exp_date AND "
        strSQL = strSQL & "ppd1.patient_pov_row = (afi1.family_size_nbr + 2) AND "
        strSQL = strSQL & "ppdc1.patient_pov_col = ppd1.patient_pov_col AND "
        strSQL = strSQL & "((afi1.family_annual_income <= ppd1.patient_pov_data AND ppd1.patient_pov_col = 1) OR "
        strSQL = strSQL & "((afi1.family_annual_income <= ppd1.patient_pov_data ) AND ppd1.patient_pov_col != 1 AND ppd1.patient_pov_col = " &
                          "(SELECT MIN(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = " &
                          "ppd1.patient_pov_row and patient_poverty_detail.patient_pov_data >= afi1.family_annual_income)) OR "
        strSQL = strSQL & "((afi1.family_annual_income >= ppd1.patient_pov_data ) AND ppd1.patient_pov_col = (SELECT MAX(patient_pov_col) " &
                            "FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd1.patient_pov_row )))), '') "

        strSQL = strSQL & "FROM practice_person_family_info afi, " &
                            "     patient_poverty_detail ppd left outer join patient_poverty_det_cat ppdc ON (ppd.patient_pov_col) = ppdc.patient_pov_col," &
                            "     patient p, " & strTmpTable & " "

        strSQL = strSQL & "WHERE " & strTmpTable & ".guar_id Is Not null And "
        strSQL = strSQL & " " & strTmpTable & ".practice_id = afi.practice_id and"
        strSQL = strSQL & " " & strTmpTable & ".guar_id = afi.person_id and "
        strSQL = strSQL & "afi.person_id = p.head_of_household_id AND "
        strSQL = strSQL & "'" & gcODBC.DBGetDateTime("YYYYMMDD") & "' BETWEEN afi.eff_date AND afi.exp_date AND "
        strSQL = strSQL & "ppd.patient_pov_col = 1 And ppd.patient_pov_row = (afi.family_size_nbr + 2) "

        BuildPovertyPctSQL = strSQL

    End Function

End Module
