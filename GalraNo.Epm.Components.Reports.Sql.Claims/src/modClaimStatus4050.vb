' Sets up a claim status report by filling shared global arrays with everything needed to build
' and show it, but it runs no SQL itself. It stores four statements in order: create a report temp
' table, copy rows into it from the caller's table, then replace two code columns with
' descriptions from code_tables. It also stores a sorted SELECT in gcTrans and sixteen display
' column definitions. The two UPDATE statements need the table from slot 1 to exist and hold the
' rows copied by slot 2.
#Region " Imports "
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
#End Region

Friend Module modClaimStatus4050
    ''' <summary>
    ''' Reads sTempTable as the source table name, which must already hold every column in sColumns.
    ''' It replaces whatever was in gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and
    ''' gacColumns.
    ''' </summary>
    Public Sub NGSetupClaimStatus4050(ByRef sTitle As String, ByRef sTempTable As String)
        ' **************************************************************
        '  Desc: This is the Claim Status 4050
        '   
        '  Modification history:
        '
        ' Date       Reason
        ' 04/07/2016 Scorecard 4050 claim status report
        ' **************************************************************
        On Error GoTo ERROR_HANDLER
        Dim Sql As String = String.Empty
        Dim sColumns As String = String.Empty
        Dim Ndx As Int16

        ' get beginning of current month & current date in server time
        Dim sStartDate As String = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) + "01"

        Dim sEndDate As String = gcODBC.DBGetDateTime("YYYYMMDD")

        ' VB arrays start at 0, so ReDim (1) gives indexes 0 and 1, and only index 1 is filled and
        ' used. The same pattern holds for the other arrays below.
        ReDim gacTempTbls(1)
        For Ndx = 1 To UBound(gacTempTbls)
            gacTempTbls(Ndx) = New BelraVo()
        Next
        ' The report table name comes from the helper and is reused in every statement below, so
        ' all four statements and the SELECT point at one table.
        Dim sRptTbl As String = gcReportMisc.GetRptTempTableName("FC")
        With gacTempTbls(1)
            .TempTblName = sRptTbl
            .TempTblType = 1
            .TempTblAll = True
        End With
        ' Four slots hold, in order, the CREATE, the INSERT, the category update and the code
        ' update, and each gets filter SQL type 1.
        ReDim gacTransTS(4)
        ReDim gayFilterSQLType(4)
        For Ndx = 1 To UBound(gacTransTS)
            gacTransTS(Ndx) = New MITAREXTransTSType()
            gayFilterSQLType(Ndx) = 1
        Next

        ' One column list feeds the INSERT target list, the SELECT list and gcTrans.Columns, so a
        ' column added here must exist both in the CREATE below and in sTempTable.
        sColumns = sColumns & "dos_file_name, "
        sColumns = sColumns & "practice_name, "
        sColumns = sColumns & "patient_account_nbr, "

        ' category code
        sColumns = sColumns & "category_code, "

        ' code description
        sColumns = sColumns & "code, "

        sColumns = sColumns & "patient, "
        sColumns = sColumns & "subscriber, "
        sColumns = sColumns & "provider, "

        ' member id
        sColumns = sColumns & "member_id_nbr, "

        ' requester
        sColumns = sColumns & "requester, "

        ' trace number
        sColumns = sColumns & "ref_trans_trace_nbr, "

        ' effective Date
        sColumns = sColumns & "status_info_effective_date, "

        ' total Claim Charge Amt
        sColumns = sColumns & "total_claim_charge_amt, "

        ' claim payment amt
        sColumns = sColumns & "claim_payment_amt, "

        'Payment Date
        sColumns = sColumns & "payment_date, "

        ' The last entry keeps a trailing space and no comma because the FROM is appended
        ' directly. With it the SQL reads "... category_def FROM <table>", and without it the
        ' words would run together.
        sColumns = sColumns & "category_def "


        ''''''''''''''''''''''''''''''''
        ' CREATE TABLE STATEMENT
        ''''''''''''''''''''''''''''''''
        Sql = gcODBC.CreateTempTableConversion(sRptTbl, Nothing)
        ' The amounts and the effective date are stored as char, and only payment_date is
        ' datetime. category_code and code are varchar(255), wide enough to hold the descriptions
        ' written into them later.
        Sql = Sql & " (dos_file_name char(255)"
        Sql = Sql & ", requester varchar(254)"
        Sql = Sql & ", provider varchar(254)"
        Sql = Sql & ", Subscriber varchar(254)"
        Sql = Sql & ", member_id_nbr varchar(30)"
        Sql = Sql & ", patient varchar(75)"
        Sql = Sql & ", ref_trans_trace_nbr char(25)"
        Sql = Sql & ", practice_name varchar(100)"
        Sql = Sql & ", patient_account_nbr char(15)"
        Sql = Sql & ", status_info_effective_date char(12)"
        Sql = Sql & ", total_claim_charge_amt char(15)"
        Sql = Sql & ", claim_payment_amt char(15)"
        Sql = Sql & ", payment_date datetime"
        Sql = Sql & ", category_code varchar(255)"
        Sql = Sql & ", code varchar(255)"
        Sql = Sql & ", category_def varchar(255)"
        Sql = Sql & ")"
        ' The clause returned by the ODBC helper goes after the closing parenthesis to finish the
        ' CREATE statement.
        Sql = Sql & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = Sql

        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' INSERT INTO ... SELECT FROM RPTTBL
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        Sql = "INSERT into " & sRptTbl & " ("
        ' The same list on both sides copies each source column into the same-named report column.
        Sql = Sql & sColumns
        Sql = Sql & ") "
        Sql = Sql & "SELECT "
        Sql = Sql & sColumns
        Sql = Sql & "FROM " & sTempTable
        gacTransTS(2).Sql = Sql

        ''''''''''''''''''''''''''''''''
        ' SELECT DATA STATEMENT
        ''''''''''''''''''''''''''''''''
        gcTrans = New MITAREXTransType()
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sRptTbl
            .Columns = sColumns
            ' Sorting by dos_file_name matches the first display column, which is grouped with
            ' SortOrder 1.
            .OrderBy = "ORDER BY dos_file_name"
        End With

        'EL-1513
        Sql = "UPDATE " & sRptTbl & " "
        ' Overwrites each category_code with its description where a code_tables row has the same
        ' code and code_type 'claim_status_cat_code'. Rows with no match keep their raw code, and
        ' NULL codes stay NULL.
        Sql = Sql & "SET category_code = ct.description FROM code_tables ct "
        Sql = Sql & "WHERE " & sRptTbl & ".category_code = ct.code and code_type = 'claim_status_cat_code' "
        gacTransTS(3).Sql = Sql

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Update code with description
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Sql = "UPDATE " & sRptTbl & " "
        ' Same lookup for the code column, using code_type 'claim_status_code'. It does not depend
        ' on the category update, since it reads a different column.
        Sql = Sql & "SET code = ct.description FROM code_tables ct "
        Sql = Sql & "WHERE " & sRptTbl & ".code = ct.code and code_type = 'claim_status_code' "
        gacTransTS(4).Sql = Sql

        ' Sixteen columns at indexes 1 to 16, each with FilterType 6 by default. Visit ID, Claim
        ' Payment Amt and Payment Date override this below. Adding a column means raising this
        ' bound too.
        ReDim gacColumns(16)
        For Ndx = 1 To UBound(gacColumns)
            gacColumns(Ndx) = New MITAREXReportColumns()
            gacColumns(Ndx).FilterType = 6
        Next

        ' Ndx is advanced after each block, so display order follows block order: File is 1, Prac
        ' Name 2, and so on to Category Definition at 16.
        Ndx = 1
        'File
        With gacColumns(Ndx)
            .ColumnName = "File"
            .ColumnWidth = 200
            .ColumnAlign = DT_LEFT
            .FilterColumn = "dos_file_name"
            ' The first three columns carry SortOrder 1 to 3 and ColumnGroupBy, so the report
            ' nests by file, then practice, then visit.
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = Eprospects.COL_RPT_FILE
        End With
        Ndx = Ndx + 1
        'Prac Name
        With gacColumns(Ndx)
            .ColumnName = "Prac Name"
            .ColumnWidth = 267
            .ColumnAlign = DT_LEFT
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .ColumnGroupBy = True
            ' EmptyText is the text shown when the column has no value. Columns without it, such
            ' as Patient, get no replacement text here.
            .EmptyText = "No Practice Assigned"
            .ColumnAlias = Eprospects.COL_RPT_PRAC_NAME
        End With
        Ndx = Ndx + 1
        'Visit Id
        With gacColumns(Ndx)
            .ColumnName = "Visit ID"
            .ColumnWidth = 93
            .ColumnAlign = DT_LEFT
            .FilterColumn = "patient_account_nbr"
            .SortOrder = 3
            .ColumnGroupBy = True
            .EmptyText = "Visit Not Found"
            ' Set after the default loop, so it replaces the 6 given above.
            .FilterType = 3
            .ColumnAlias = Eprospects.COL_RPT_VISIT_ID
        End With
        Ndx = Ndx + 1
        'Claim Status Category Code Description
        With gacColumns(Ndx)
            .ColumnName = "Claim Status Category Code Description"
            .ColumnWidth = 733
            .ColumnAlign = DT_LEFT
            .FilterColumn = "category_code"
            .EmptyText = "Not Reported"
            .ColumnAlias = Eprospects.COL_RPT_CLAIM_STAT_CAT_CODE
        End With
        Ndx = Ndx + 1
        ' Code Description
        With gacColumns(Ndx)
            ' The heading differs from the comment and column name, but the cell shows the code
            ' column, which holds a description after the code update.
            .ColumnName = "LOINC Code"
            .ColumnWidth = 267
            .ColumnAlign = DT_LEFT
            .FilterColumn = "code"
            .EmptyText = "Not Reported"
            .ColumnAlias = Eprospects.COL_RPT_CLAIM_STAT_CODE
        End With
        Ndx = Ndx + 1

        'Patient
        With gacColumns(Ndx)
            .ColumnName = "Patient"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "patient"
            .ColumnAlias = Eprospects.COL_RPT_PATIENT
        End With
        Ndx = Ndx + 1
        ' Subscriber
        With gacColumns(Ndx)
            .ColumnName = "Subscriber"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "subscriber"
            .EmptyText = "Not Reported"
            .ColumnAlias = Eprospects.COL_RPT_SUBSCRIBER

        End With
        Ndx = Ndx + 1

        ' Provider
        With gacColumns(Ndx)
            .ColumnName = "Provider"
            .ColumnWidth = 93
            .ColumnAlign = DT_LEFT
            .FilterColumn = "provider"
            .EmptyText = "Not Reported"
            .ColumnAlias = Eprospects.COL_RPT_PROVIDER

        End With
        Ndx = Ndx + 1

        ' Member ID Number
        With gacColumns(Ndx)
            .ColumnName = "Member ID Number"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "member_id_nbr"
            .EmptyText = "Not Reported"
            .ColumnAlias = Eprospects.COL_RPT_MEM_ID_NUM

        End With
        Ndx = Ndx + 1

        ' Receiver
        With gacColumns(Ndx)
            .ColumnName = "Receiver"
            .ColumnWidth = 93
            .ColumnAlign = DT_LEFT
            ' The Receiver heading is filled from the requester column.
            .FilterColumn = "requester"
            .EmptyText = "Not Reported"
            .ColumnAlias = Eprospects.COL_RPT_BILLED_RECEIVER

        End With
        Ndx = Ndx + 1

        ' Ref Trans Trace Number
        With gacColumns(Ndx)
            .ColumnName = "Ref Trans Trace Number"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "ref_trans_trace_nbr"
            .ColumnAlias = Eprospects.col_rpt_trans_trace_nbr
        End With
        Ndx = Ndx + 1

        ' Status Info Effective Date
        With gacColumns(Ndx)
            .ColumnName = "Status Info Effective Date"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "status_info_effective_date"
            .ColumnAlias = Eprospects.col_rpt_stat_eff_date
        End With
        Ndx = Ndx + 1

        ' Total Claim Charge Amt
        With gacColumns(Ndx)
            .ColumnName = "Total Claim Charge Amt"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "total_claim_charge_amt"
            .ColumnAlias = Eprospects.col_rpt_tot_ch_amt
        End With
        Ndx = Ndx + 1

        ' Claim Payment Amt
        With gacColumns(Ndx)
            .ColumnName = "Claim Payment Amt"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "claim_payment_amt"
            .ColumnAlias = Eprospects.col_rpt_claim_pay_amt
            ' Overrides the default FilterType for the payment amount, which is stored as
            ' char(15).
            .FilterType = 5
        End With

        Ndx = Ndx + 1
        'Payment Date 
        With gacColumns(Ndx)
            .ColumnName = "Payment Date"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "payment_date"
            ' The only datetime column gets FilterType 2 in place of the default.
            .FilterType = 2
            .ColumnAlias = Eprospects.COL_RPT_CLAIM_PAY_DATE
        End With

        Ndx = Ndx + 1
        ' Category_def
        With gacColumns(Ndx)
            .ColumnName = "Category Definition"
            .ColumnWidth = 93
            .ColumnAlign = DT_RIGHT
            .FilterColumn = "category_def"
            .ColumnAlias = Eprospects.col_rpt_cat_def
        End With
        ' The final increment leaves Ndx at 17, and nothing reads it afterwards.
        Ndx = Ndx + 1

' The normal path falls through to here, so ReRaiseError runs after both success and failure.
EXIT_HANDLER:
        gcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        ' Reports the error with the module and method names, then returns through EXIT_HANDLER.
        ' Any arrays filled before the failure stay partly set up.
        gcMisc.MMErrorMsg(Err, "modClaimStatus4050", "NGSetupClaimStatus4050")
        GoTo EXIT_HANDLER
    End Sub
End Module
