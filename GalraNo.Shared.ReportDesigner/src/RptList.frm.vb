' Supports memorized reports on the report list form. It turns a relative date code into a quoted
' SQL date literal or range, checks a saved report's version against the version table before it
' opens, and stores the report's SQL transactions, columns, filter fields, temp tables and filter
' SQL types in form-level arrays. SetDefaults resets all five arrays to one element each. The Mem
' methods then replace an array with the caller's contents, copying elements from index 1 upward.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Shared.MemClean

Partial Friend Class frmRptList
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Gets each bound from MMGetFormattedDate as an eight-digit yyyymmdd string, then quotes it
    ''' according to iDataType. Code 18 returns sDateValues unchanged. A code not listed in the
    ''' first Select leaves both bounds empty.
    ''' </summary>
    Private Function MMGetFilterDate(ByVal sDateValues As String, ByVal yDate As Byte, ByVal iDataType As Short, Optional ByVal sSpecialtyString As String = Nothing) As Object

        'DATE FILTERS EQUAL NUMBERS<100
        'T = TODAY
        'Y = YESTERDAY
        'W = WEEK-TO-DATE
        'LW = LAST WEEK
        'M = MONTH-TO-DATE
        'LM = LAST MONTH
        'Y = YEAR-TO-DATE
        'LY = LAMT YEAR
        'LND = LAST 30 DAYS
        'L2M = LAST 60 DAYS
        'L3M = LAST 90 DAYS
        'LCM = LAST CALENDAR MONTH '10-2002 (2002/10/01 - 2002/10/31), was incorrect (2002/09/10 - 2002/10/09)
        'QT.Q = QUARTER TO DATE (1ST QUARTER)

        Dim sFrom As String
        Dim sThru As String

        sFrom = String.Empty
        sThru = String.Empty
        ' Sets the return value first, so the Exit Function for code 18 hands back the caller's
        ' text as it was.
        MMGetFilterDate = sDateValues

        Select Case yDate
            Case 1 'T
                sFrom = MMGetFormattedDate(1, vbNullString, 0, False, False)
                sThru = sFrom
            Case 17 'N
                sFrom = "19000101"
                sThru = MMGetFormattedDate(1, vbNullString, 0, False, False)
            Case 5 'YT
                sFrom = MMGetFormattedDate(2, vbNullString, 0, False, False)
                sThru = MMGetFormattedDate(2, vbNullString, 0, True, False)
            Case 6 'Y
                sFrom = MMGetFormattedDate(4, vbNullString, 0, False, False)
                sThru = MMGetFormattedDate(5, vbNullString, 0, False, False)
            Case 2 'MT
                sFrom = MMGetFormattedDate(2, vbNullString, 0, False, False)
                sThru = MMGetFormattedDate(1, vbNullString, 0, False, False)
            Case 7 'M
                sFrom = MMGetFormattedDate(4, vbNullString, 0, False, False)
                sThru = MMGetFormattedDate(1, vbNullString, 0, False, False)
            Case 8 'LCM
                sFrom = MMGetFormattedDate(2, "m", -1, False, False)
                sThru = MMGetFormattedDate(2, "m", -1, True, False)
            Case 9 'LCY
                sFrom = MMGetFormattedDate(4, "yyyy", -1, False, False)
                sThru = MMGetFormattedDate(5, "yyyy", -1, False, False)
            Case 10          '"LND"
                sFrom = MMGetFormattedDate(1, "d", -30, False, False)
                sThru = MMGetFormattedDate(1, vbNullString, 0, False, False)
            Case 11          '"L2M"
                sFrom = MMGetFormattedDate(1, "d", -60, False, False)
                sThru = MMGetFormattedDate(1, vbNullString, 0, False, False)
            Case 12          '"L3M"
                sFrom = MMGetFormattedDate(1, "d", -90, False, False)
                sThru = MMGetFormattedDate(1, vbNullString, 0, False, False)
            Case 3 'W
                sFrom = MMGetFormattedDate(1, "w", 0, False, False)
                ' The week start comes back as yyyymmdd, and CDate cannot parse that. It is
                ' formatted first as yyyy/mm/dd and then as mm/dd/yyyy, so six days can be added
                ' for the week end. The start is then formatted back to yyyymmdd.
                sFrom = VB6.Format(sFrom, "####/##/##")
                sFrom = VB6.Format(sFrom, "mm/dd/yyyy")
                sThru = VB6.Format(DateAdd(DateInterval.Day, 6, CDate(sFrom)), "yyyymmdd")
                sFrom = VB6.Format(sFrom, "yyyymmdd")
            Case 4 'LW
                sFrom = MMGetFormattedDate(7, "w", 0, False, False)
                sFrom = VB6.Format(sFrom, "####/##/##")
                sFrom = VB6.Format(sFrom, "mm/dd/yyyy")
                sThru = VB6.Format(DateAdd(DateInterval.Day, 6, CDate(sFrom)), "yyyymmdd")
                sFrom = VB6.Format(sFrom, "yyyymmdd")
            Case 13 'QT.1
                sFrom = MMGetFormattedDate(4, vbNullString, 0, False, False)
                sThru = MMGetFormattedDate(6, "q", 1, False, False)
            Case 14 'QT.2
                sFrom = MMGetFormattedDate(4, "q", 1, False, False)
                sThru = MMGetFormattedDate(6, "q", 2, False, False)
            Case 15 'QT.3
                sFrom = MMGetFormattedDate(4, "q", 2, False, False)
                sThru = MMGetFormattedDate(6, "q", 3, False, False)
            Case 16 'QT.4
                sFrom = MMGetFormattedDate(4, "q", 3, False, False)
                sThru = MMGetFormattedDate(6, "q", 4, False, False)
            Case 19          '"Y Prior Day"
                sThru = MMGetFormattedDate(1, "d", -1, False, False)
                sFrom = sThru
            Case 21          '"Z Next Day"
                sThru = MMGetFormattedDate(1, "d", 1, False, False)
                sFrom = sThru
            Case 22 'NM
                sFrom = MMGetFormattedDate(2, "m", 1, False, False)
                sThru = MMGetFormattedDate(2, "m", 1, True, False)
            Case 23 'NW
                ' The last argument here is True, unlike every other call. The code treats the
                ' result as a parseable date, not yyyymmdd, so both bounds are converted to
                ' yyyymmdd only after the six days are added.
                sFrom = MMGetFormattedDate(8, "w", 0, False, True)
                sThru = VB6.Format(DateAdd(DateInterval.Day, 6, CDate(sFrom)), "mm/dd/yyyy")
                sFrom = VB6.Format(sFrom, "yyyymmdd")
                sThru = VB6.Format(sThru, "yyyymmdd")
            Case 24
                sThru = MMGetFormattedDate(9, vbNullString, 0, False, False)
                sFrom = sThru
            Case 25
                sFrom = MMGetFormattedDate(1, vbNullString, 0, False, False)
                sThru = MMGetFormattedDate(2, vbNullString, 0, True, False)
            Case 18
                Exit Function
        End Select

        ' Shapes the literal. Type 18 gives one quoted date when sDateValues has no AND, compared
        ' case-insensitively: the start if sSpecialtyString is BEGINDATE, otherwise the end. Type
        ' 18 with an AND, and every type other than 9, gives 'from' AND 'thru' for a BETWEEN-style
        ' filter. Type 9 gives only the end date.
        Select Case iDataType
            Case 18
                If (InStr(1, sDateValues, "AND", CompareMethod.Text) = 0) Then
                    If (sSpecialtyString = "BEGINDATE") Then
                        MMGetFilterDate = "'" & sFrom & "'"
                    Else
                        MMGetFilterDate = "'" & sThru & "'"
                    End If
                Else
                    MMGetFilterDate = "'" & sFrom & "' AND '" & sThru & "'"
                End If
            Case 9
                MMGetFilterDate = "'" & sThru & "'"
            Case Else
                MMGetFilterDate = "'" & sFrom & "' AND '" & sThru & "'"
        End Select

    End Function

    ''' <summary>
    ''' Returns False only when the saved report is older than its report type and the user answers
    ''' anything but Yes. Every other path returns True, including no matching row or more than one.
    ''' </summary>
    Private Function MMCheckReportVersion(ByVal sReportTypeID As String, ByVal sReportID As String) As Boolean
        Dim sqlTrans As New MITAREXTransType
        Dim vReportProperties(,) As String = Nothing
        Dim iCount As Integer
        Dim lFields As Short
        Dim iRet As Short
        Dim bReportOutOfDate As Boolean

        MMCheckReportVersion = False

        With sqlTrans
            .Init()
            .Trans = "Select"
            .Table = "report_properties rp, report_versions rv"
            .Columns = "rp.report_version, rv.report_version"
            ' Doubles single quotes in each value embedded in the WHERE text, so a quote inside an
            ' ID cannot end the SQL string literal. The join on report_name pairs the report's
            ' stored version with the version-table entry.
            .Where = "where rp.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & _
                    "' and rp.report_type_id = '" & Replace(sReportTypeID, "'", "''") & _
                    "' and rp.report_id = '" & Replace(sReportID, "'", "''") & _
                    "' and rp.report_name = rv.report_name"
        End With

        ' Uses the report-server connection only when the misc object reports a report server and
        ' this form's report-server flag is also set. Otherwise it uses the regular ODBC
        ' connection.
        If (mcMisc.IsReportServer And mbReportServerEXE) Then
            iRet = mcMisc.Process(mcODBCRS.DBLoadArray(sqlTrans, vReportProperties, lFields, iCount, Nothing))
        Else
            iRet = mcMisc.Process(mcODBC.DBLoadArray(sqlTrans, vReportProperties, lFields, iCount, Nothing))
        End If

        bReportOutOfDate = False

        If iCount = 1 Then
            Dim currentVersionNumber As String
            Dim savedVersionNumber As String
            ' Reads (1,1) as the report's stored version (rp) and (2,1) as the version-table value
            ' (rv), both trimmed. Despite the names, the stored version is the one tested for
            ' being lower.
            currentVersionNumber = Trim(vReportProperties(1, 1))
            savedVersionNumber = Trim(vReportProperties(2, 1))
            ' Comparing a String to Nothing in VB is the same as comparing to an empty string. A
            ' blank version on either side therefore skips the check and leaves the report marked
            ' current.
            If Not currentVersionNumber = savedVersionNumber And Not currentVersionNumber = Nothing And Not savedVersionNumber = Nothing Then
                ' Compares the numeric value of the first three characters, then breaks a tie by
                ' the character code of the last character. For example, stored 2.1a against 2.1b
                ' gives Val 2.1 on both sides and Asc 97 < 98, so the report is out of date.
                If Val(Strings.Left(currentVersionNumber, 3)) < Val(Strings.Left(savedVersionNumber, 3)) Then
                    bReportOutOfDate = True
                ElseIf (Val(Strings.Left(currentVersionNumber, 3)) = Val(Strings.Left(savedVersionNumber, 3)) And Asc(Strings.Right(currentVersionNumber, 1)) < Asc(Strings.Right(savedVersionNumber, 1))) Then
                    bReportOutOfDate = True
                End If
            End If
        End If
        If bReportOutOfDate Then
            ' iRet is reused to hold the message box result.
            iRet = mcMisc.ShowMessageBox("The memorized report you have chosen was saved in an earlier version of " & mcMisc.MessageBoxTitle & "." & vbCrLf & "Since this time, modifications have been made to the original report type." & vbCrLf & "It is recommended that you delete this report and save a new one of this type." & vbCrLf & "Do you wish to continue opening this report?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, mcMisc.MessageBoxTitle)
            If iRet <> MsgBoxResult.Yes Then
                ' Jumping past the True assignment makes the function return False, which tells
                ' the caller not to open the report.
                GoTo MMCheckReportVersion_Exit
            End If
        End If
        MMCheckReportVersion = True

MMCheckReportVersion_Exit:

        sqlTrans = Nothing

    End Function

    Public Overloads Sub MemReportSQL(ByVal acTransTS() As MITAREXTransTSType)
        Dim iCount As Short
        ' ReDim without Preserve discards the previous array. The new array gets the caller's
        ' upper bound, and the loop fills from index 1, so slot 0 keeps its default. An array with
        ' upper bound 0 leaves a single empty slot.
        ReDim macTransTS(UBound(acTransTS))
        For iCount = 1 To UBound(acTransTS)
            macTransTS(iCount) = New MITAREXTransTSType
            ' This assignment replaces the instance created on the line above, so the slot ends up
            ' holding whatever acTransTS(iCount) holds.
            macTransTS(iCount) = acTransTS(iCount)
        Next iCount
    End Sub

    Public Overloads Sub MemReportColumns(ByVal acColumns() As MITAREXReportColumns)
        Dim iNDX As Short
        Dim iCount As Short
        iNDX = UBound(acColumns)
        ' Uses the same 1-based copy as MemReportSQL. Index 0 is never read from acColumns.
        ReDim macColumns(iNDX)
        For iCount = 1 To iNDX
            macColumns(iCount) = New MITAREXReportColumns
            macColumns(iCount) = acColumns(iCount)
        Next iCount
    End Sub

    Public Overloads Sub MemReportFilterFields(ByVal acFilterFields() As MITAREXRptFilterFields)
        Dim iNDX As Short
        Dim iCount As Short
        iNDX = UBound(acFilterFields)
        ' Uses the same 1-based copy as MemReportSQL. Index 0 is never read from acFilterFields.
        ReDim macFilterFields(iNDX)
        For iCount = 1 To iNDX
            macFilterFields(iCount) = New MITAREXRptFilterFields
            macFilterFields(iCount) = acFilterFields(iCount)
        Next iCount
    End Sub

    Public Overloads Sub SetDefaults()

        'CLEAR ARRAYS
        macColumns = Nothing
        ' Each array is reset to one element at index 0 rather than left as Nothing. Later UBound
        ' calls then return 0, and the 1-based loops elsewhere run zero times.
        ReDim macColumns(0)
        mayFilterSQLType = Nothing
        ReDim mayFilterSQLType(0)
        macFilterFields = Nothing
        ReDim macFilterFields(0)
        macTempTbls = Nothing
        ReDim macTempTbls(0)

        macTransTS = Nothing
        ReDim macTransTS(0)

    End Sub

    Public Overloads Sub MemTempTables(ByVal acTempTbls() As BelraVo)
        Dim iNDX As Short
        Dim iCount As Short
        iNDX = UBound(acTempTbls)
        ' Uses the same 1-based copy as MemReportSQL. Index 0 is never read from acTempTbls.
        ReDim macTempTbls(iNDX)
        For iCount = 1 To iNDX
            macTempTbls(iCount) = New BelraVo
            macTempTbls(iCount) = acTempTbls(iCount)
        Next iCount
    End Sub

    Public Overloads Sub MemReportFilterSQLType(ByVal ayFilterSQLType() As Byte)
        ' VB6.CopyArray copies the whole array, including index 0, unlike the element loops in the
        ' other Mem methods.
        mayFilterSQLType = CType(VB6.CopyArray(ayFilterSQLType), Byte())
    End Sub


End Class
