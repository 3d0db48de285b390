' Supplies the financial reports with helper values: column captions read from enterprise
' preferences with fixed fallbacks, a date adjustment on eight-digit dates, single values from
' sys_info, column definitions for eight RVU value/total pairs, and SQL text or flags built from
' location, practice and sliding-fee data. Each query function fills a fresh MITAREXTransType by
' calling Init and then setting Trans, Table, Columns or VarColumns, and Where, and hands it to
' MITAREXFinancialRptsGlobals.gcODBC; results come back in the object's Vars or in a
' two-dimensional string array indexed (column, row) from 1. MMUseSlidingFee depends on
' LoadPractices for its practice list. MMShowLocation may write gcMisc.LocationID, which other
' code in the program can then read.
Imports Microsoft.VisualBasic.Compatibility

Partial Module modReport
#Region "Functions and Procedures"
    ''' <summary>
    ''' Module-level instance shared by every caller of this module. Each function below builds its
    ''' own local MITAREXTransType instead.
    ''' </summary>
    Public gcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType

#Region "Column functions"

    '15-Jan-09 Get Location SubGroup 1 name
    Public Function MMGetLocationSubGrp1Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_LOCATION_SUBGRP_1, False)

        ' VB compares a String with Nothing as if Nothing were an empty string, so both a null and
        ' an empty preference fall through to the fixed caption. For example, a preset of "Region"
        ' returns "Region", and an empty preset returns "Location SubGrp 1".
        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Location SubGrp 1"
        End If
    End Function

    '15-Jan-09 Get Location SubGroup 2 name
    Public Function MMGetLocationSubGrp2Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_LOCATION_SUBGRP_2, False)

        ' Same preference-or-fallback rule as the first location subgroup, keyed on the second
        ' location subgroup preset.
        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Location SubGrp 2"
        End If


    End Function

    '13-Jan-09 Get Reason Code SubGroup 1 name
    Public Function MMGetReasonCodeSubGrp1Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_REASON_CODE_SUBGRP_1, False)

        ' An empty or missing reason code preset yields the literal caption below.
        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Reason Code SubGrp 1"
        End If


    End Function

    '13-Jan-09 Get Reason Code SubGroup 2 name
    Public Function MMGetReasonCodeSubGrp2Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_REASON_CODE_SUBGRP_2, False)

        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Reason Code SubGrp 2"
        End If


    End Function

    '13-Jan-09 Get Payer SubGroup 1 name
    Public Function GetPayerSubGrp1Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_PAYER_SUBGRP_1, False)

        ' The payer captions follow the same pattern even though these two functions lack the MM
        ' prefix that their neighbours use.
        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Payer SubGrp 1"
        End If


    End Function

    '13-Jan-09 Get Payer SubGroup 2 name
    Public Function GetPayerSubGrp2Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_PAYER_SUBGRP_2, False)

        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Payer SubGrp 2"
        End If


    End Function

    '13-Jan-09 Get Provider SubGroup 1 name
    Public Function MMGetProviderSubGrp1Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_PROVIDER_SUBGRP_1, False)

        ' A non-empty provider preset is returned unchanged, with no trimming.
        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Provider SubGrp 1"
        End If

    End Function

    '13-Jan-09 Get Provider SubGroup 2 name
    Public Function MMGetProviderSubGrp2Name() As String

        Dim sEnterprisePref As String

        sEnterprisePref = MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.NXG_PRODUCT_LABEL_PRESET_PROVIDER_SUBGRP_2, False)

        If Not sEnterprisePref = Nothing Then
            Return sEnterprisePref
        Else
            Return "Provider SubGrp 2"
        End If

    End Function


    Public Function MMGetReportMonthEnd(ByRef sDate As String) As String

        Dim dTempDate As String

        MMGetReportMonthEnd = sDate

        ' sDate is read as eight digits in year, month, day order. The mask places slashes between
        ' the digit groups, so "20090201" becomes "2009/02/01", which CDate can parse. sDate
        ' itself is not changed despite being passed ByRef.
        dTempDate = VB6.Format(sDate, "####/##/##")
        ' Steps forward one month and then back one day. For a first-of-month input this lands on
        ' that month's last day: 2009/02/01 → 2009/03/01 → 2009/02/28. For a mid-month input such
        ' as 20090115, the same steps give 2009/02/14. DateAdd clamps month overflow, so
        ' 2009/01/31 plus one month is 2009/02/28.
        dTempDate = VB6.Format(DateAdd(DateInterval.Month, 1, CDate(dTempDate)), "yyyy/mm/dd")
        ' CDate parses this year-first text the same way whether the culture writes the day or
        ' the month first.
        dTempDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(dTempDate)), "yyyy/mm/dd")
        ' Reparses the slashed text as a date and drops the separators, so the result has the same
        ' eight-digit shape as the input.
        dTempDate = VB6.Format(dTempDate, "yyyymmdd")
        MMGetReportMonthEnd = dTempDate

    End Function
    ''' <summary>
    ''' Reads a single column of sys_info and returns it as a Short. sColumn is placed in the SELECT
    ''' list verbatim, so it must be a valid column name.
    ''' </summary>
    Public Function GetSystemInfo(ByRef sColumn As String) As Short

        Dim sSQL As String
        Dim rc As Short
        Dim iNumrows As Integer
        Dim vParam As Object()
        Dim xcoTransTypeData As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sysInfoReturnValue As Short

        vParam = Nothing
        ' Init is called before any property is set, so the transaction object starts from its
        ' initial state before the SELECT pieces are filled in.
        With xcoTransTypeData
            .Init()
            .Trans = "SELECT "
            .VarColumns = sColumn
            .Table = "sys_info "

        End With

        ' After the call, only Vars(1) is read, which is the first selected value. The result code
        ' from gcMisc.Process is kept in rc.
        rc = MITAREXFinancialRptsGlobals.gcMisc.Process(MITAREXFinancialRptsGlobals.gcODBC.DBTransSingle(vParam, xcoTransTypeData, Nothing))

        If sColumn = "secure_lookup_ind" Then
            ' For this flag column, only the exact text "N" maps to 0. Any other value, including
            ' lower case "n" or an empty string, maps to 1.
            sysInfoReturnValue = IIf(xcoTransTypeData.Vars(1) = "N", 0, 1)
        Else
            ' Val reads the leading numeric part of the text, so "12abc" gives 12 and non-numeric
            ' text gives 0. A value outside the Short range makes CShort raise an overflow.
            sysInfoReturnValue = CShort(Val(xcoTransTypeData.Vars(1)))
        End If

        xcoTransTypeData = Nothing
        vParam = Nothing

        Return sysInfoReturnValue

    End Function

    Public Function MMGetUserDefinedWidth(ByRef sValue As String) As Short

        ' Returns -1 when sValue is Nothing or empty, and 120 for any other text. The content of
        ' sValue is never examined beyond that.
        MMGetUserDefinedWidth = -1

        If Not sValue = Nothing Then
            MMGetUserDefinedWidth = 120
        End If

    End Function

#Region "Build columns"

    '01-Mar-10 UDDemo#1
    Public Sub BuildRVU1Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        ' Fills the caller's column object in place. Only the listed properties are set, so
        ' anything else on the object keeps whatever value it already had.
        With cColumns
            ' sUDDemo <> Nothing is True only for a non-empty string, so a blank user-defined
            ' caption falls back to "RVU 1". IIf evaluates both arguments, which is harmless here
            ' because both are plain strings.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu1"
            ' Value columns use the "#.#0" format, while the total columns below use a grouped
            ' two-decimal format.
            .ColumnFormat = "#.#0"
            ' Each RVU value column and its total column take consecutive ColumnAlias numbers:
            ' 129/130 for pair 1 through 135/136 for pair 4, then 1795/1796 through 1801/1802 for
            ' pairs 5 to 8.
            .ColumnAlias = 129 'PPRVU S1
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU1TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' The caption gets " Total" appended to the user-defined name, so "Sales" becomes
            ' "Sales Total". Without a user-defined name the fallback is "RVU Total 1", not "RVU 1
            ' Total".
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = 2
            ' Requests a sum both at each subtotal break and for the whole report. Both types must
            ' be set alongside the flags they refine.
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu1_total"
            ' Two sections: the part before the semicolon formats positive values and the part
            ' after formats negatives, so both show thousands separators and two decimals.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 130
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '01-Mar-10 UDDemo#2
    Public Sub BuildRVU2Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pair 2 differs from pair 1 only in caption, filter column and alias.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu2"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 131 'PPRVU S2
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU2TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' The filter column rvu2_total pairs with rvu2 above. The filter is numeric, so
            ' from/to ranges apply.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 132
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '01-Mar-10 UDDemo#3
    Public Sub BuildRVU3Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pair 3 repeats the same settings as pair 1, with alias 133.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu3"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 133
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU3TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' As with every total builder, a blank sUDDemo gives the fixed "RVU Total n" caption.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 134
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '01-Mar-10 UDDemo#4
    Public Sub BuildRVU4Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pair 4 closes the 129–136 alias block.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu4"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 135
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU4TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Alias 136 is the last of the low-numbered block; pair 5 onwards jumps to 1795.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 136
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub


    '01-Mar-10 UDDemo#5
    Public Sub BuildRVU5Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pairs 5 to 8 use aliases from 1795 upward but otherwise match pairs 1 to 4.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu5"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 1795
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU5TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' The alias 1796 keeps the value/total pairing one apart, as in the earlier pairs.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1796
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub


    '01-Mar-10 UDDemo#6
    Public Sub BuildRVU6Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pair 6 uses the rvu6 filter column and alias 1797.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 1797
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU6TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' The total for pair 6 sums at both subtotal and report level, like the others.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1798
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub


    '01-Mar-10 UDDemo#7
    Public Sub BuildRVU7Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pair 7 uses the rvu7 filter column and alias 1799.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 1799
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU7TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' The total for pair 7 takes alias 1800.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1800
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub


    '01-Mar-10 UDDemo#8
    Public Sub BuildRVU8Col(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' Pair 8, with alias 1801, is the last value column built here.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo, "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .ColumnAlias = 1801
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub

    '10-Jun-10 added Total sum
    Public Sub BuildRVU8TotalCol(ByRef cColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal sUDDemo As String)

        With cColumns
            ' The total for pair 8 takes alias 1802, ending the alias block.
            .ColumnName = IIf(sUDDemo <> Nothing, sUDDemo & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .ReportTotal = True
            .ReportTotalType = GalraNo.Epm.Components.Reports.Functions.EnumSubtotalType.estSum
            .FilterColumn = "rvu8_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1802
            '02-Aug-14 Add filtertype to allow from/to selections
            .FilterType = GalraNo.Epm.Components.Reports.Functions.EnumFilterType.eftNumeric

        End With

    End Sub


#End Region

    ''' <summary>
    ''' Returns SQL text only; nothing runs here. The table name is inserted twice, so for "#fin"
    ''' the text is "UPDATE #fin SET facility_name = l.location_name FROM location_mstr l WHERE
    ''' #fin.facility_location_id = l.location_id ".
    ''' </summary>
    Public Function GetUpdateForFacility(ByRef sFinTmpTbl As Object) As String
        Dim sFinalSQL As String

        sFinalSQL = "UPDATE " & sFinTmpTbl & " "
        sFinalSQL = sFinalSQL & "SET facility_name = l.location_name "
        sFinalSQL = sFinalSQL & "FROM location_mstr l "
        ' UPDATE … FROM acts as a join, so temp-table rows whose facility_location_id matches no
        ' location keep their current facility_name.
        sFinalSQL = sFinalSQL & "WHERE " & sFinTmpTbl & ".facility_location_id = l.location_id "

        Return sFinalSQL

    End Function

#End Region


    '18-Jun-09 Ticket #331
    Function MMShowLocation() As Boolean

        ' Returns True when the current practice has more than one non-deleted location. With
        ' exactly one location and no LocationID yet set, it stores that location as
        ' gcMisc.LocationID and returns False. With zero locations it returns False.
        Dim rc As Short
        Dim sErrDesc As String
        Dim sSQLString As String
        Dim iNumRows As Short
        Dim lMaxRows As Integer
        Dim sRowArray(,) As String
        Dim vParam As Object
        Dim xcoTransTypeData As New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' Errors jump to PROC_ERR, which reports them through MMErrorMsg and resumes at PROC_EXIT,
        ' so the error path and the single-location path share the same cleanup.
        On Error GoTo PROC_ERR
        MMShowLocation = False
        sRowArray = Nothing

        With xcoTransTypeData
            .Init()
            .Trans = "select"
            .Table = "location_mstr lm, practice_location_xref plx"
            .Columns = "lm.location_id"
            ' A location counts as active when delete_ind is NULL or anything other than 'Y'. It
            ' belongs to the practice through practice_location_xref.
            .Where = "where lm.location_id = plx.location_id and plx.practice_id = '" & MITAREXFinancialRptsGlobals.gcMisc.PracticeID & "' and (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y')"

        End With

        vParam = Nothing
        ' lMaxRows receives the number of rows found. sRowArray is filled (column, row) from 1.
        rc = MITAREXFinancialRptsGlobals.gcODBC.DBLoadArray(xcoTransTypeData, sRowArray, iNumRows, lMaxRows, vParam)

        ' To Show or not to show location
        If lMaxRows > 1 Then
            ' Return leaves the function at once, so this path does not pass through PROC_EXIT or
            ' its ReRaiseError call.
            Return True
        ElseIf (lMaxRows = 1) And MITAREXFinancialRptsGlobals.gcMisc.LocationID = vbNullString Then
            ' Trim removes any padding around the id from the first column of the first row.
            MITAREXFinancialRptsGlobals.gcMisc.LocationID = Trim(sRowArray(1, 1))
        End If

PROC_EXIT:
        xcoTransTypeData = Nothing
        sRowArray = Nothing
        ' ReRaiseError runs after local cleanup on both the normal and the error path.
        MITAREXFinancialRptsGlobals.gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        MITAREXFinancialRptsGlobals.gcMisc.MMErrorMsg(Err, "modReport", "MMShowLocation")
        Resume PROC_EXIT

    End Function

    '03-May-12 Address RL#207 SlidingFee when only one practice
    Private Function LoadPractices() As String

        ' Builds a quoted, comma-separated list of practice ids for use inside an IN clause, or
        ' returns Nothing when no practice is found.
        Dim sSQL As String
        Dim rc As Integer
        Dim iNumrows As Integer
        Dim lMaxrows As Long
        Dim vParam As Object
        Dim xcoTransTypeData As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sRowArray(,) As String
        Dim i As Integer
        Dim sList As String = Nothing
        Dim sReturnValue As String

        sRowArray = Nothing
        sReturnValue = Nothing
        ' A user value of -98 selects every non-deleted practice of the enterprise. Any other user
        ' gets only the distinct practices reachable through the security groups they belong to in
        ' this enterprise.
        If MITAREXFinancialRptsGlobals.gcMisc.User = -98 Then
            With xcoTransTypeData
                .Init()
                .Trans = "Select"
                .Table = "practice"
                .Columns = "practice_id"
                .Where = "where enterprise_id = '" & MITAREXFinancialRptsGlobals.gcMisc.EnterpriseID & "' and delete_ind = 'N'"
            End With
        Else
            With xcoTransTypeData
                .Init()
                .Trans = "Select distinct"
                .Table = "security_groups sg, user_group_xref ugx, practice pr"
                .Columns = "pr.practice_id"
                ' The user id is concatenated unquoted as a number, while the enterprise id is
                ' quoted as text.
                .Where = "where sg.group_id = ugx.group_id and ugx.user_id = " & MITAREXFinancialRptsGlobals.gcMisc.User & " and sg.practice_id = pr.practice_id and sg.enterprise_id = '" & MITAREXFinancialRptsGlobals.gcMisc.EnterpriseID & "' and pr.delete_ind = 'N'"
            End With
        End If
        ' The row count in lMaxrows drives the loop below. Entries are read from column 1 with the
        ' row index as the second subscript.
        rc = MITAREXFinancialRptsGlobals.gcMisc.Process(MITAREXFinancialRptsGlobals.gcODBC.DBLoadArray(xcoTransTypeData, sRowArray, iNumrows, lMaxrows, Nothing))

        If lMaxrows > 0 Then
            sList = Nothing
            ' With rows "A" and "B" the list becomes "'A','B'". The first row is written without a
            ' leading comma, and each later row is prefixed with one.
            For i = 1 To lMaxrows
                If i = 1 Then
                    sList = "'" & sRowArray(1, i) & "'"
                Else
                    sList = sList & ",'" & sRowArray(1, i) & "'"
                End If
            Next
        End If
        ' sList stays Nothing when no rows came back, which MMUseSlidingFee tests for.
        sReturnValue = sList
        xcoTransTypeData = Nothing
        Return sReturnValue

    End Function

    '03-May-12 Address RL#207 SlidingFee when only one practice
    Public Function MMUseSlidingFee() As Boolean

        ' Returns True only when sliding_fee_adjustment_log holds more than one row for the
        ' practices visible to the current user. Otherwise it returns False.
        Dim sSQL As String
        Dim rc As Integer
        Dim iNumRows As Integer
        Dim lMaxRows As Long
        Dim vParam As Object
        Dim xcoTransTypeData As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sRowArray(,) As String

        ' Errors follow the same PROC_ERR → MMErrorMsg → PROC_EXIT path as MMShowLocation.
        On Error GoTo PROC_ERR

        MMUseSlidingFee = False
        sRowArray = Nothing

        ' get Practice list
        Dim sPracticeList As String = LoadPractices()
        ' The jump to PROC_EXIT still runs the cleanup and ReRaiseError before the False result is
        ' returned.
        If sPracticeList = Nothing Then GoTo PROC_EXIT

        With xcoTransTypeData
            .Init()
            .Trans = "select"
            .Table = "sliding_fee_adjustment_log"
            ' count(*) always yields one row, so sRowArray(1, 1) holds the count as text.
            .Columns = "count(*)"
            ' When LoadPractices finds no practice it returns Nothing, and the function returns
            ' False before reaching this query.
            .Where = "where practice_id in ( " & sPracticeList & " )"
        End With

        rc = MITAREXFinancialRptsGlobals.gcODBC.DBLoadArray(xcoTransTypeData, sRowArray, iNumRows, lMaxRows, Nothing)

        ' The count text is converted for a numeric comparison against 1, so "2" gives True while
        ' "1" and "0" leave the result False.
        If sRowArray(1, 1) > 1 Then
            Return True
        End If

' Both the early exit for an empty practice list and the normal path end here.
PROC_EXIT:
        xcoTransTypeData = Nothing
        sRowArray = Nothing
        MITAREXFinancialRptsGlobals.gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        MITAREXFinancialRptsGlobals.gcMisc.MMErrorMsg(Err, "modReport", "MMUseSlidingFee")
        Resume PROC_EXIT

    End Function

#End Region

End Module
