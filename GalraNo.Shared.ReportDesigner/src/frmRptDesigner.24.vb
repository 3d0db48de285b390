Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Utilities

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Update SQL Statements"
    Private Sub MMFormatUpdateSQL()


        Dim mnSQL, intPos, mnField As Short
        Dim mcSQL, mcNewSQL, mcRightSQL As String

        For mnSQL = 1 To UBound(macFilterSQL)
            Select Case mayFilterSQLType(mnSQL)
                Case SQLFilter.AgingSQL, SQLFilter.CashSQL, SQLFilter.ClaimSQL, SQLFilter.ClaimInvoice, SQLFilter.CollectionSQL
                    For mnField = 1 To UBound(macFilterFields)
                        'that field indicate whether it is an aging date.
                        If macFilterFields(mnField).AgingDate Then
                            intPos = InStr(macTransRptTS(mnSQL).Sql, "^2")
                            Do While intPos > 0
                                'MM-3422
                                'MM-5029


                                '2007.3.3
                                'New SQL features - future date range for Due/Balance date range
                                If macFilterFields(mnField).IncludeFilter Then
                                    If mcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.OLEDB Then
                                        mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 1) & mcODBC.GetDBConvert(mcODBC.GetDBConvert(macFilterFields(mnField).DefaultData, "date", "YYYYMMDD") + mcODBC.GetDBConcat() + " ' 00:00:00.00000'", "timestamp", "dd-mm-yyyy hh24:mi:ss.sssss") & ""
                                    Else
                                        mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 1) & macFilterFields(mnField).DefaultData
                                    End If

                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                Else
                                    If mcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.OLEDB Then
                                        mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 1) & mcODBC.GetDBConvert(mcODBC.DBFormat(mcODBC.DBGetDateTime("YYYYMMDD"), TransTypeFormat.General, True) + mcODBC.GetDBConcat() + " ' 00:00:00.00000'", "timestamp", "dd-mm-yyyy hh24:mi:ss.sssss") & ""
                                    Else
                                        mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 1) & "'" & mcODBC.DBGetDateTime("YYYYMMDD") & "'"
                                    End If
                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                End If
                                intPos = InStr(macTransRptTS(mnSQL).Sql, "^2")
                            Loop
                        Else 'not an aging date
                            mcRightSQL = Nothing
                            If (macFilterFields(mnField).DataType = 11 And mayFilterSQLType(mnSQL) = SQLFilter.CashSQL) Or (macFilterFields(mnField).DataType = 28 And mayFilterSQLType(mnSQL) = SQLFilter.ClaimInvoice) Or (macFilterFields(mnField).DataType = 11 And mayFilterSQLType(mnSQL) = SQLFilter.ClaimSQL) Or (macFilterFields(mnField).DataType = 11 And mayFilterSQLType(mnSQL) = SQLFilter.CollectionSQL) Or (macFilterFields(mnField).DataType = 11 And mayFilterSQLType(mnSQL) = SQLFilter.AgingSQL) Then
                                'different indication that it's a date handling.
                                intPos = InStr(macTransRptTS(mnSQL).Sql, "^1")
                                If macFilterFields(mnField).DefaultData = "last_bill_date" Or macFilterFields(mnField).DefaultData = "billable_timestamp" Or macFilterFields(mnField).DefaultData = "final_bill_date" Or macFilterFields(mnField).DefaultData = "pat_resp_date" Or macFilterFields(mnField).DefaultData = "last_bill_date_inv" Or macFilterFields(mnField).DefaultData = "final_bill_date_inv" Then
                                    macFilterFields(mnField).FormatString = Nothing
                                End If
                                Do While intPos > 0

                                    If macFilterFields(mnField).DefaultData = Nothing Then
                                        macFilterFields(mnField).DefaultData = "begin_date_of_service"
                                    End If
                                    'MM-3514
                                    'need to handle the different conversion from database to database: sql vs. oracle
                                    If mcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.OLEDB Then
                                        '2006.11.29
                                        'ISSUE:  Invalid report selection SQL when using Report Designer on a DB2 database
                                        If mcRightSQL = Nothing Then
                                            If macFilterFields(mnField).DefaultData = "create_timestamp" Or macFilterFields(mnField).DefaultData = "billable_timestamp" Then
                                                mcRightSQL = macFilterFields(mnField).FormatString & macFilterFields(mnField).DefaultData

                                            Else
                                                mcRightSQL = (mcODBC.GetDBConvert(mcODBC.GetDBConvert(macFilterFields(mnField).FormatString & macFilterFields(mnField).DefaultData, "date", "YYYYMMDD") + mcODBC.GetDBConcat() + " ' 00:00:00.00000'", "timestamp", "dd-mm-yyyy hh24:mi:ss.sssss")) & ""

                                            End If
                                        Else
                                            mcRightSQL = macFilterFields(mnField).FormatString & macFilterFields(mnField).DefaultData
                                        End If
                                    Else
                                        mcRightSQL = macFilterFields(mnField).FormatString & macFilterFields(mnField).DefaultData

                                    End If

                                    mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 1) & mcRightSQL
                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                    intPos = InStr(macTransRptTS(mnSQL).Sql, "^1")
                                Loop
                            End If
                        End If
                    Next

                Case SQLFilter.ContractSQL
                    For mnField = 1 To UBound(macFilterFields)
                        If macFilterFields(mnField).DataType = 42 Then
                            intPos = InStr(macTransRptTS(mnSQL).Sql, "^")
                            If intPos > 0 Then
                                If macFilterFields(mnField).IncludeFilter Then
                                    If macFilterFields(mnField).DefaultData = "" Then
                                        mcRightSQL = "contract_id"
                                    Else
                                        mcRightSQL = "'" & Replace(macFilterFields(mnField).DefaultData, "'", "''") & "'"
                                    End If
                                    mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 2) & mcRightSQL
                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                Else
                                    mcRightSQL = "contract_id"
                                    mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 2) & mcRightSQL
                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                End If
                            End If
                        End If
                    Next

                Case SQLFilter.PayerSQL
                    For mnField = 1 To UBound(macFilterFields)
                        If macFilterFields(mnField).DataType = 43 Then
                            If macFilterFields(mnField).DefaultData = "N" Then
                                intPos = InStr(macTransRptTS(mnSQL).Sql, "^1")
                                If intPos > 0 Then
                                    mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 2) & " and cob1_payer_id is null "
                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                End If
                            Else
                                intPos = InStr(macTransRptTS(mnSQL).Sql, "^1")
                                If intPos > 0 Then
                                    mcNewSQL = Mid(macTransRptTS(mnSQL).Sql, 1, intPos - 2) & " "
                                    mcRightSQL = Mid(macTransRptTS(mnSQL).Sql, intPos + 2)
                                    macTransRptTS(mnSQL).Sql = mcNewSQL & mcRightSQL
                                End If
                            End If
                        End If
                    Next

            End Select
        Next

    End Sub
#End Region

End Class
