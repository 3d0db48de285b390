Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modAnesConcurAuditLog

    ''' <summary>
    ''' The anesthesia concurrency audit log: the charges the concurrency audit graded (ac_audit_log), each with its
    ''' encounter, patient, rendering provider and service item, the audit's result (passed, held, its status) and
    ''' the amounts before and after, as the audit report shows them for one run.
    ''' </summary>
    Public Sub NGSetupAnesthesiaConcurrencyAuditLog()
        Dim lIndex As Short

        gacTempTbls = Nothing
        ReDim gacTempTbls(0)
        gacTransTS = Nothing
        ReDim gacTransTS(0)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(0)
        gacFilterFields = Nothing
        ReDim gacFilterFields(0)

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "ac_audit_log al JOIN charges c ON al.charge_id = c.charge_id JOIN practice pm ON al.practice_id = pm.practice_id " &
                "LEFT OUTER JOIN patient_encounter pe ON c.source_id = pe.enc_id and c.source_type = 'V' LEFT OUTER JOIN person p ON c.person_id = p.person_id " &
                "LEFT OUTER JOIN provider_mstr prov ON c.rendering_id = prov.provider_id"
            .Columns = "al.practice_id, pm.practice_name, " & gcODBC.GetDBConvert("al.create_timestamp", "char(8)", "YYYYMMDD") & ", pe.enc_nbr, p.last_name + ', ' + p.first_name, prov.description, c.service_item_id, c.cpt4_code_id, al.old_amt, c.amt, al.unit_price, al.contract_allwd_amt, al.audit_pass_ind, al.audit_hold_ind, al.audit_status"
            .Where = vbNullString
            .OrderBy = "Order by al.practice_id, al.create_timestamp, pe.enc_nbr"
        End With

        gacColumns = Nothing
        ReDim gacColumns(15)
        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New MITAREXReportColumns
        Next lIndex

        With gacColumns(1)
            .ColumnName = mmPracticeIDText
            .ColumnWidth = 40
            .FilterColumn = "al.practice_id"
            .ColumnAlias = mmRptColAliasPracID
        End With
        With gacColumns(2)
            .ColumnName = mmPracticeNameText
            .ColumnWidth = 106
            .FilterColumn = "pm.practice_name"
            .ColumnAlias = mmRptColAliasPracName
        End With
        With gacColumns(3)
            .ColumnName = "Audit Dt"
            .ColumnWidth = 66
            .FilterColumn = gcODBC.GetDBConvert("al.create_timestamp", "char(8)", "YYYYMMDD")
            .FormatCol = FormattingTypes.DAY_FORMAT
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
            .ColumnAlias = mmRptColAliasCreateDate
        End With
        With gacColumns(4)
            .ColumnName = mmEncounterIDText
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "pe.enc_nbr"
            .FilterType = CriteriaFilterType.LEFT_RANGE_LINK
            .ColumnFormat = "############"
            .ColumnAlias = mmRptColAliasSourceNbr
        End With
        With gacColumns(5)
            .ColumnName = mmPatientNameText
            .ColumnWidth = 120
            .FilterColumn = "p.last_name + ', ' + p.first_name"
            .ColumnAlias = mmRptColAliasName
        End With
        With gacColumns(6)
            .ColumnName = mmRenderingNameText
            .ColumnWidth = 106
            .FilterColumn = "prov.description"
            .ColumnAlias = mmRptColAliasChgRendering
        End With
        With gacColumns(7)
            .ColumnName = mmServiceItemIDText
            .ColumnWidth = 60
            .FilterColumn = "c.service_item_id"
            .ColumnAlias = mmRptColAliasServiceItemId
        End With
        With gacColumns(8)
            .ColumnName = "CPT4"
            .ColumnWidth = 50
            .FilterColumn = "c.cpt4_code_id"
            .ColumnAlias = mmRptColAliasCpt4Id
        End With
        SetupAuditAmountColumn(9, "Old Amt", "al.old_amt", 25410) ' new: only needs to be unique
        SetupAuditAmountColumn(10, mmChargeAmtText, "c.amt", mmRptColAliasChargeAmt)
        SetupAuditAmountColumn(11, "Unit Price", "al.unit_price", 25411) ' new: only needs to be unique
        SetupAuditAmountColumn(12, "Contract Allowed Amt", "al.contract_allwd_amt", MITAREXRptColumnAliases.rptcolalsanesConAmt)
        With gacColumns(13)
            .ColumnName = "Passed"
            .ColumnWidth = 40
            .FilterColumn = "al.audit_pass_ind"
            .ColumnAlias = 25412 ' new: only needs to be unique
        End With
        With gacColumns(14)
            .ColumnName = "Held"
            .ColumnWidth = 40
            .FilterColumn = "al.audit_hold_ind"
            .ColumnAlias = 25413 ' new: only needs to be unique
        End With
        With gacColumns(15)
            .ColumnName = "Audit Status"
            .ColumnWidth = 200
            .FilterColumn = "al.audit_status"
            .ColumnAlias = 25414 ' new: only needs to be unique
        End With

    End Sub

    Private Sub SetupAuditAmountColumn(ByVal iColumn As Short, ByVal sName As String, ByVal sFilterColumn As String, ByVal iAlias As Short)
        With gacColumns(iColumn)
            .ColumnName = sName
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = sFilterColumn
            .ColumnAlias = iAlias
        End With
    End Sub

End Module
