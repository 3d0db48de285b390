' Supplies fixed text keys for report building (column-style indicator names, waitlist and
' eligibility status labels, special row markers and SQL clause keywords) plus two string helpers.
' MMFormatDateTime splits a caret-divided format such as "mm/dd/yyyy^hh:mm:ss" into a date half
' and a time half, and returns either both formatted values or the two format halves themselves.
' MMGetTempTableValues cuts a tab-delimited raw line into fields and joins them as quoted SQL
' string literals separated by ", ", quoting each field through QuoteSqlValue. No fields are kept:
' each property returns a literal and each method works only on its arguments.
Imports System.text
Imports System.Math
Imports System.DBNull
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' An instance holds no state, so any instance returns the same keys and results.
''' </summary>
Public Class MITAREXReportFunctions

    ''' <summary>
    ''' The first five keys are lowercase, column-style identifiers such as "cancel_ind" and
    ''' "appt_status", compared against report data by callers.
    ''' </summary>
    Public ReadOnly Property mmRptCancelled() As String
        Get
            mmRptCancelled = "cancel_ind"
        End Get
    End Property

    Public ReadOnly Property mmRptExpected() As String
        Get
            mmRptExpected = "expected"
        End Get
    End Property

    Public ReadOnly Property mmRptKept() As String
        Get
            mmRptKept = "appt_kept_ind"
        End Get
    End Property

    Public ReadOnly Property mmRptNoShow() As String
        Get
            mmRptNoShow = "noshow_ind"
        End Get
    End Property

    Public ReadOnly Property mmRptPending() As String
        Get
            mmRptPending = "appt_status"
        End Get
    End Property

    Public ReadOnly Property mmRptWaitlistPendingOpening() As String
        Get
            mmRptWaitlistPendingOpening = "pend_open"
        End Get
    End Property

    Public ReadOnly Property mmRptWaitlistPendingBooking() As String
        Get
            mmRptWaitlistPendingBooking = "pend_book"
        End Get
    End Property

    ''' <summary>
    ''' "successful" here is the same text that mmRptEligRefSuccessful returns, so a string compare
    ''' alone cannot tell a waitlist success from an eligibility success.
    ''' </summary>
    Public ReadOnly Property mmRptWaitlistSuccessful() As String
        Get
            mmRptWaitlistSuccessful = "successful"
        End Get
    End Property
    Public ReadOnly Property mmRptWaitlistUnsuccessful() As String
        Get
            mmRptWaitlistUnsuccessful = "unsuccessful"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefActive() As String
        Get
            mmRptEligRefActive = "active"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefInactive() As String
        Get
            mmRptEligRefInactive = "inactive"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefMixed() As String
        Get
            mmRptEligRefMixed = "mixed"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefIncomplete() As String
        Get
            mmRptEligRefIncomplete = "incomplete"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefSuccessful() As String
        Get
            mmRptEligRefSuccessful = "successful"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefResubmitRequired() As String
        Get
            mmRptEligRefResubmitRequired = "resubmit required"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefSubmitError() As String
        Get
            mmRptEligRefSubmitError = "submit error"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefProcessed() As String
        Get
            mmRptEligRefProcessed = "processed"
        End Get
    End Property
    Public ReadOnly Property mmRptEligRefPending() As String
        Get
            mmRptEligRefPending = "pending"
        End Get
    End Property
    ''' <summary>
    ''' Returned as the text "9999", not a number, so numeric comparisons need a conversion first.
    ''' </summary>
    Public ReadOnly Property mmReportMaxAge() As String
        Get
            mmReportMaxAge = "9999"
        End Get
    End Property

    ''' <summary>
    ''' Row-kind markers are uppercase tokens; most end in _ROW, and END_OF_REPORT is the exception.
    ''' </summary>
    Public ReadOnly Property mmIndentRow() As String
        Get
            mmIndentRow = "INDENT_ROW"
        End Get
    End Property

    Public ReadOnly Property mmSubTotalRow() As String
        Get
            mmSubTotalRow = "SUB_TOTAL_ROW"
        End Get
    End Property

    Public ReadOnly Property mmRptTotalRow() As String
        Get
            mmRptTotalRow = "RPT_TOTAL_ROW"
        End Get
    End Property

    Public ReadOnly Property mmPageBreakRow() As String
        Get
            mmPageBreakRow = "PAGE_BREAK_ROW"
        End Get
    End Property
    Public ReadOnly Property mmBlankLineRow() As String
        Get
            mmBlankLineRow = "BLANK_LINE_ROW"
        End Get
    End Property
    Public ReadOnly Property mmEndOfReport() As String
        Get
            mmEndOfReport = "END_OF_REPORT"
        End Get
    End Property
    Public ReadOnly Property mmAddendumRow() As String
        Get
            mmAddendumRow = "ADDENDUM_ROW"
        End Get
    End Property
    Public ReadOnly Property mmReportFilterRow() As String
        Get
            mmReportFilterRow = "REPORT_FILTER_ROW"
        End Get
    End Property
    ''' <summary>
    ''' The only key typed Integer; every other property returns a String.
    ''' </summary>
    Public ReadOnly Property mmAddendumSpacing() As Integer
        Get
            mmAddendumSpacing = 5
        End Get
    End Property
    ''' <summary>
    ''' Both clause keywords are lowercase with one space, so callers concatenating SQL must add
    ''' their own surrounding spaces.
    ''' </summary>
    Public ReadOnly Property mmReportOrder() As String
        Get
            mmReportOrder = "order by"
        End Get
    End Property
    Public ReadOnly Property mmReportGroup() As String
        Get
            mmReportGroup = "group by"
        End Get
    End Property
    'MM-153 Formats - Accepts inputted parameter for Date and Time Formatting - Returns date or Time data
    '           Inputs:     sCurrDate       sDateTimeValue      sDateTimeFormat                     bGetValue   sString1     sString2 _
    '           Outputs:    sString1        sString2
    '           Format                      Input               Output
    '           'mm/dd/yyyy^hh:mm:ss AM/PM  "" 2000/01/01 12^00 "mm/dd/yyyy^''"    "2000/01/01"  "12:00:00"
    'MM-152 Uses the input parameters to call the Format function to display the Date and Time for given format.
    Public Sub MMFormatDateTime(ByVal sCurrDate As String, ByVal sDateTimeValue As String, ByVal sDateTimeFormat As String, ByVal bGetValue As Boolean, ByRef sString1 As String, ByRef sString2 As String)
        ' s is the position of the first "^" only, so with "a^b^c" the date half is "a" and the
        ' time half is "b^c".
        Dim s As Integer
        'get location of divider in date time format
        s = InStr(1, sDateTimeFormat, "^")

        ' With no caret there is nothing to split: sCurrDate is used only in this branch, and
        ' sString2 always comes back empty.
        If s = 0 Then
            'format divider not in format string
            If bGetValue Then
                sString1 = sCurrDate
            Else
                sString1 = sDateTimeFormat
            End If
            sString2 = ""
        Else
            'get date value from value passed
            If Mid(sDateTimeFormat, 1, s - 1) = "" Then
                sString1 = ""
            Else
                If bGetValue Then
                    ' The same sDateTimeValue feeds both halves; only the format differs, so one
                    ' full date-time value can give a date string and a time string.
                    sString1 = VB6.Format(sDateTimeValue, Mid(sDateTimeFormat, 1, s - 1))
                Else
                    sString1 = Mid(sDateTimeFormat, 1, s - 1)
                End If
            End If

            'get time value from value passed
            If Mid(sDateTimeFormat, s + 1) = "" Then
                sString2 = ""
            Else
                If bGetValue Then
                    sString2 = VB6.Format(sDateTimeValue, Mid(sDateTimeFormat, s + 1))
                Else
                    sString2 = Mid(sDateTimeFormat, s + 1)
                End If
            End If
        End If
    End Sub

    ' Returns a comma separated list of sql server insert values.  
    ' Example:	Raw String = "aa" + Chr(9) + "bbb" + chr(9) + "ccc"
    '			Returned String = "'aa', 'bbb', 'ccc'"
    Public Function MMGetTempTableValues(ByVal sRawData As String, ByVal iKey As Short) As String
        Dim iArrayIncr As Short
        Dim i1stDelimPos As Integer
        Dim iNumColumns As Integer
        Dim s_Temp As String = String.Empty
        'get values from raw string
        i1stDelimPos = 0 'position of first tab
        iNumColumns = 0 'number of columns so far
        s_Temp = ""
        ' iKey selects the layout: 1 quotes the whole line as one literal (tabs included), 2 takes
        ' tab-cut fields, and any other value uses the loop below.
        If iKey = 1 Then
            s_Temp = QuoteSqlValue(sRawData)
        ElseIf iKey = 2 Then
            'this is a one column value with no indicator
            For iArrayIncr = 1 To iKey
                If InStr(1, sRawData, vbTab) > 0 Then
                    If iArrayIncr = 1 Then
                        s_Temp = QuoteSqlValue(Left(sRawData, InStr(1, sRawData, vbTab) - 1))
                    Else
                        s_Temp = s_Temp & QuoteSqlValue(Left(sRawData, InStr(1, sRawData, vbTab) - 1))
                    End If
                    s_Temp = s_Temp & ", "
                    sRawData = Mid(sRawData, InStr(1, sRawData, vbTab) + 1)
                Else
                    'no indicator
                    'preseumably last value in array
                    If iArrayIncr = 1 Then
                        Exit For
                    Else
                        s_Temp = s_Temp & QuoteSqlValue(sRawData)
                    End If
                End If
            Next
        Else
            'this is a two (or possibly 3) column value
            i1stDelimPos = 1
            ' An iKey of 0 or less skips this loop, so the result is "".
            For iArrayIncr = 1 To iKey
                'increment pointer to next delimeter
                iNumColumns = iNumColumns + 1
                i1stDelimPos = InStr(1, sRawData, vbTab)
                'look for newline if this is a two column value
                If iArrayIncr = 2 And i1stDelimPos = 0 Then
                    sRawData = "N" & vbTab & sRawData
                    i1stDelimPos = InStr(1, sRawData, vbTab)
                End If
                If i1stDelimPos > 0 Then
                    If iArrayIncr = 1 Then
                        s_Temp = QuoteSqlValue(Left(sRawData, i1stDelimPos - 1))
                    Else
                        s_Temp = s_Temp & QuoteSqlValue(Left(sRawData, i1stDelimPos - 1))
                    End If
                    s_Temp = s_Temp & ", "
                    sRawData = Mid(sRawData, i1stDelimPos + 1)
                Else
                    If iArrayIncr = 1 Then
                        Exit For
                    Else
                        s_Temp = s_Temp & QuoteSqlValue(sRawData)
                    End If
                End If
            Next
        End If
        MMGetTempTableValues = s_Temp
    End Function

    ' Wraps a value in single quotes as a sql server string literal.
    Private Function QuoteSqlValue(ByVal sValue As String) As String
        ' Nothing becomes an empty literal, "''".
        If sValue Is Nothing Then sValue = ""
        ' Each embedded quote is doubled to keep the literal intact, so it's becomes 'it''s'.
        Return "'" & Replace(sValue, "'", "''") & "'"
    End Function
End Class
