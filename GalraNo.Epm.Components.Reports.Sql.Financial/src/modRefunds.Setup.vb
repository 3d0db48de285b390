Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modRefunds

    ''' <summary>The steps of the encounter's primary, secondary and tertiary payers that the payer columns name.</summary>
    Friend Enum ReportSource As Short
        Encounter_Insurance1 = 89
        Encounter_Insurance2 = 90
        Encounter_Insurance3 = 91
    End Enum

    ''' <summary>
    ''' The refunds report: one row per line item of each refund (transactions of type 'R' and their
    ''' trans_detail rows, the refunded amount adj_amt), built as modLineItemTransSql builds the line item
    ''' reports, with the steps numbered as its columns (NGSetupRefunds2) name them: besides the payments
    ''' report's steps, 8 the refund's address and 9 its vendor's user-defined fields, 115 the policy number
    ''' and 116 the refund address's county, which move the payments report's steps from 115 on by two.
    ''' </summary>
    Public Sub NGSetupRefunds()
        Dim sTbl As String
        Dim i As Short
        Dim sSet As String = vbNullString

        Call SetupLineItemTrans("R", "ref_amt", BelraVo.TT_REFUND_CODE, 138, New Short() {115, 115},
            ", policy_nbr varchar(40) null, refund_to_name varchar(50) null, refund_address_line1 varchar(55) null, refund_address_line2 varchar(55) null, refund_city varchar(35) null, " &
            "refund_state varchar(3) null, refund_zip char(9) null, refund_country_id uniqueidentifier null, refund_county_id uniqueidentifier null, refund_county_desc varchar(100) null, " &
            "resubmission_reference_nbr varchar(50) null, refund_ud_field1 varchar(50) null, refund_ud_field2 varchar(50) null, refund_ud_field3 varchar(50) null, refund_ud_field4 varchar(50) null, " &
            "refund_ud_field5 varchar(50) null, refund_ud_field6 varchar(50) null, refund_ud_field7 varchar(50) null, refund_ud_field8 varchar(50) null, refund_ud_field9 varchar(50) null, " &
            "refund_ud_field10 varchar(50) null", "td.adj_amt")
        sTbl = gacTempTbls(1).TempTblName

        gacTransTS(8).Sql = LineItemUpdate(sTbl, "refund_to_name = t.refund_to_name~ refund_address_line1 = t.refund_address_line1~ refund_address_line2 = t.refund_address_line2~ " &
            "refund_city = t.refund_city~ refund_state = t.refund_state~ refund_zip = t.refund_zip~ refund_country_id = t.refund_country_id~ refund_county_id = t.refund_county_id~ " &
            "resubmission_reference_nbr = t.resubmission_reference_nbr", "transactions t", sTbl & ".trans_id = t.trans_id")
        For i = 1 To 10
            sSet = sSet & IIf(i > 1, "~ ", "").ToString() & "refund_ud_field" & i & " = ve.ud_field" & i
        Next i
        gacTransTS(9).Sql = LineItemUpdate(sTbl, sSet, "transactions t, vendor_ext ve", sTbl & ".trans_id = t.trans_id and t.external_id1 = ve.vendor_ext_id and t.external_id2 = ve.pay_to_code")
        ' The supervisor column names step 21 alone: it reads the encounter's supervisor itself.
        gacTransTS(21).Sql = LineItemUpdate(sTbl, "supervisor_provider_name = " & LineItemName("pm"), "patient_encounter pe, provider_mstr pm",
            sTbl & ".source_id = pe.enc_id and " & sTbl & ".source_type = 'V' and pe.supervisor_provider_id = pm.provider_id")
        ' The payments report's poverty step (103) has no column here.
        gacTransTS(103).Sql = vbNullString
        gacTransTS(115).Sql = LineItemUpdate(sTbl, "policy_nbr = pp.policy_nbr", "person_payer pp", sTbl & ".person_payer_id = pp.person_payer_id")
        gacTransTS(116).Sql = LineItemListDesc(sTbl, "refund_county_desc", "refund_county_id", "county")
        gcTrans.Columns = gcTrans.Columns & ", policy_nbr, refund_to_name, refund_address_line1, refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id, " &
            "refund_county_desc, resubmission_reference_nbr, refund_ud_field1, refund_ud_field2, refund_ud_field3, refund_ud_field4, refund_ud_field5, refund_ud_field6, refund_ud_field7, " &
            "refund_ud_field8, refund_ud_field9, refund_ud_field10"

        Call NGSetupRefunds2()
    End Sub

End Module
