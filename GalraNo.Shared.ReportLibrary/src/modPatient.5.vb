' Fills the fixed leading columns of the laboratory tab's report. Each step advances a shared
' counter, takes the next column object from gacColumns by that index, and sets its caption,
' display width, filter expression against the lab temp table and result field name. The counter
' starts after columns the caller already used and stops once it passes the static limit, and the
' final counter is returned. The tab's report id decides whether six result-detail columns are
' included. Date columns also set a format in gcTrans at the same index, so both stay keyed by the
' counter.
Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.CoreServices
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.User
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App

Partial Module modPatient
    ''' <summary>
    ''' iStaticColumnNum is the highest index this function may write, sLabTmpTbl prefixes every
    ''' filter expression, and iTotalColums is the index of the last column already in use; the
    ''' return value is the counter after the last step taken.
    ''' </summary>
    Private Function LabStaticColumns(ByVal iStaticColumnNum As Short, ByVal sLabTmpTbl As String, ByVal iTotalColums As Short) As Short

        On Error GoTo ErrorHandler

        Dim iColCtr As Short
        Dim cColumn As MITAREXReportColumns


        ' Lab columns follow the ones already in use; if either early exit below is taken,
        ' iTotalColums comes back unchanged and no column is touched.
        iColCtr = iTotalColums

        If gcReport Is Nothing Then GoTo ExitHere

        ' Columns are only rebuilt when the Laboratory tab is flagged dirty.
        If gcReport.Tabs("Laboratory").Dirty = False Then GoTo ExitHere

        iColCtr = iColCtr + 1
        ' The limit is checked after incrementing, so a cut-off returns one past the limit: with
        ' iTotalColums = 3 and iStaticColumnNum = 4, index 4 gets Test Descr, the next step moves
        ' to 5, fails the check, and 5 is returned.
        If iColCtr > iStaticColumnNum Then GoTo ExitHere

        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " Test Descr"
        cColumn.OrigColumnName = cColumn.ColumnName
        ' A width of zero or less keeps the column hidden at 0; any positive width, whatever it
        ' was, is reset to this column's fixed default.
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 2000
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".test_desc"
        cColumn.ReportColumnName = "test_desc"
        ' Only the local reference is dropped; the configured object remains in gacColumns for the
        ' caller.
        cColumn = Nothing

        iColCtr = iColCtr + 1
        If iColCtr > iStaticColumnNum Then GoTo ExitHere
        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " Order Date"
        cColumn.OrigColumnName = cColumn.ColumnName
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 2200
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".coll_date_time"
        cColumn.ReportColumnName = "coll_date_time"
        ' The date format is recorded twice, in gcTrans by column index and on the column itself,
        ' so both must name the same index and format.
        gcTrans.FormatCol(iColCtr) = TransTypeFormat.MMFormatDateTime
        cColumn.FormatCol = TransTypeFormat.MMFormatDateTime
        cColumn = Nothing

        iColCtr = iColCtr + 1
        If iColCtr > iStaticColumnNum Then GoTo ExitHere
        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " GalraNo Status"
        cColumn.OrigColumnName = cColumn.ColumnName
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 2200
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".ngn_status"
        cColumn.ReportColumnName = "ngn_status"
        cColumn = Nothing

        iColCtr = iColCtr + 1
        If iColCtr > iStaticColumnNum Then GoTo ExitHere
        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " Result Status"
        cColumn.OrigColumnName = cColumn.ColumnName
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 2200
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".test_status"
        cColumn.ReportColumnName = "test_status"
        cColumn = Nothing

        ' Report ids 0, 2 and 3 skip the six result-detail columns (Result Desc through Obs Date),
        ' so for them Provider lands six indices earlier and the full set is 7 columns instead of
        ' 13.
        If gcReport.Tabs("Laboratory").TabReportID = 0 Or gcReport.Tabs("Laboratory").TabReportID = 2 Or gcReport.Tabs("Laboratory").TabReportID = 3 Then
        Else
            iColCtr = iColCtr + 1
            If iColCtr > iStaticColumnNum Then GoTo ExitHere
            cColumn = gacColumns(iColCtr)
            cColumn.ColumnName = " Result Desc"
            cColumn.OrigColumnName = cColumn.ColumnName
            If cColumn.ColumnWidth <= 0 Then
                cColumn.ColumnWidth = 0
            Else
                cColumn.ColumnWidth = 3600
            End If
            cColumn.FilterColumn = sLabTmpTbl & ".result_desc"
            cColumn.ReportColumnName = "result_desc"
            cColumn = Nothing

            iColCtr = iColCtr + 1
            If iColCtr > iStaticColumnNum Then GoTo ExitHere
            cColumn = gacColumns(iColCtr)
            cColumn.ColumnName = " Result"
            cColumn.OrigColumnName = cColumn.ColumnName
            If cColumn.ColumnWidth <= 0 Then
                cColumn.ColumnWidth = 0
            Else
                cColumn.ColumnWidth = 2200
            End If
            cColumn.FilterColumn = sLabTmpTbl & ".observ_value"
            cColumn.ReportColumnName = "observ_value"
            cColumn = Nothing

            iColCtr = iColCtr + 1
            If iColCtr > iStaticColumnNum Then GoTo ExitHere
            cColumn = gacColumns(iColCtr)
            cColumn.ColumnName = " Units"
            cColumn.OrigColumnName = cColumn.ColumnName
            If cColumn.ColumnWidth <= 0 Then
                cColumn.ColumnWidth = 0
            Else
                cColumn.ColumnWidth = 1100
            End If
            cColumn.FilterColumn = sLabTmpTbl & ".units"
            cColumn.ReportColumnName = "units"
            cColumn = Nothing

            iColCtr = iColCtr + 1
            If iColCtr > iStaticColumnNum Then GoTo ExitHere
            cColumn = gacColumns(iColCtr)
            cColumn.ColumnName = " Ref range"
            cColumn.OrigColumnName = cColumn.ColumnName
            If cColumn.ColumnWidth <= 0 Then
                cColumn.ColumnWidth = 0
            Else
                cColumn.ColumnWidth = 2200
            End If
            cColumn.FilterColumn = sLabTmpTbl & ".ref_range"
            cColumn.ReportColumnName = "ref_range"
            cColumn = Nothing

            iColCtr = iColCtr + 1
            If iColCtr > iStaticColumnNum Then GoTo ExitHere
            cColumn = gacColumns(iColCtr)
            cColumn.ColumnName = " Abnorm"
            cColumn.OrigColumnName = cColumn.ColumnName
            If cColumn.ColumnWidth <= 0 Then
                cColumn.ColumnWidth = 0
            Else
                cColumn.ColumnWidth = 800
            End If
            cColumn.FilterColumn = sLabTmpTbl & ".abnorm_flags"
            cColumn.ReportColumnName = "abnorm_flags"
            cColumn = Nothing

            iColCtr = iColCtr + 1
            If iColCtr > iStaticColumnNum Then GoTo ExitHere
            cColumn = gacColumns(iColCtr)
            cColumn.ColumnName = " Obs Date"
            cColumn.OrigColumnName = cColumn.ColumnName
            If cColumn.ColumnWidth <= 0 Then
                cColumn.ColumnWidth = 0
            Else
                cColumn.ColumnWidth = 2200
            End If
            cColumn.FilterColumn = sLabTmpTbl & ".obs_date_time"
            cColumn.ReportColumnName = "obs_date_time"
            ' Same paired format setting as for Order Date, at this column's index.
            gcTrans.FormatCol(iColCtr) = TransTypeFormat.MMFormatDateTime
            cColumn.FormatCol = TransTypeFormat.MMFormatDateTime
            cColumn = Nothing
        End If

        ' Provider, Lab Name and Ordered Elsewhere are added for every report id, after whichever
        ' set of columns came before.
        iColCtr = iColCtr + 1
        If iColCtr > iStaticColumnNum Then GoTo ExitHere
        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " Provider"
        cColumn.OrigColumnName = cColumn.ColumnName
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 2200
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".provider_description"
        cColumn.ReportColumnName = "provider_description"
        cColumn = Nothing

        iColCtr = iColCtr + 1
        If iColCtr > iStaticColumnNum Then GoTo ExitHere
        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " Lab Name"
        cColumn.OrigColumnName = cColumn.ColumnName
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 2200
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".external_system_name" 'Display External System ID
        cColumn.ReportColumnName = "external_system_name"
        cColumn = Nothing

        iColCtr = iColCtr + 1
        If iColCtr > iStaticColumnNum Then GoTo ExitHere
        cColumn = gacColumns(iColCtr)
        cColumn.ColumnName = " Ordered Elsewhere"
        cColumn.OrigColumnName = cColumn.ColumnName
        If cColumn.ColumnWidth <= 0 Then
            cColumn.ColumnWidth = 0
        Else
            cColumn.ColumnWidth = 800
        End If
        cColumn.FilterColumn = sLabTmpTbl & ".ordered_elsewhere_ind"
        cColumn.ReportColumnName = "ordered_elsewhere_ind"
        cColumn = Nothing

' Normal completion, the limit checks, the early exits and the error handler all end here, so the
' function always returns the counter rather than leaving its result unset.
ExitHere:
        LabStaticColumns = iColCtr

        Exit Function

ErrorHandler:
        Err.Source = "modPatient.LabStaticColumns"
        ' The error is logged rather than raised to the caller.
        WriteErrorLog(Err, "")
        ' Resuming at ExitHere returns the counter as it stood when the error hit; if that
        ' happened right after an increment, the returned index includes a column that was not
        ' filled.
        Resume ExitHere

    End Function

End Module
