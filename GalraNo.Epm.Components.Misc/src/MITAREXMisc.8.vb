' Turns a numeric date-range selection code into a start and end date string for a report filter.
' MMLoadDateControls picks a case from the code and builds each boundary in one of two ways: it
' calls MMGetFormattedDate with a mode number, an interval letter and an offset, or it adds days
' to a start it has already built. The end goes back through the ByRef sEndDate argument. The
' start reaches the caller only through the passed text control, and only when bUseBothDates is
' set. The fiscal-quarter cases read the miReportFirstQtr field, so its value at call time shifts
' those ranges.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject


    ''' <summary>
    ''' sEndDate is an output that every code except 18 overwrites. txtStart is late bound, so
    ''' whatever is passed needs a writable Text member.
    ''' </summary>
    Public Sub MMLoadDateControls(ByRef sIndex As String, ByRef txtStart As Object, ByRef sEndDate As String, ByRef bUseBothDates As Boolean)

        ' **   sIndex        String code of the date selection

        ' **   txtStart      object represented by the text control

        Dim sStart As String

        Dim sEnd As String



        sStart = String.Empty

        ' sEnd is scratch space used only by code 31.
        sEnd = String.Empty



        ' sIndex is a string tested against integer cases, so it is converted to a number. "7"
        ' selects Case 7, while text that is not numeric raises a cast error.
        Select Case sIndex

            Case 1 '  Today

                sStart = MMGetFormattedDate(1, "", 0, False, True)
                ' This is a one-day range: the end is the same string as the start.
                sEndDate = sStart

            Case 17  '  All Dates

                ' This is a fixed earliest start. It goes through the compatibility Format, where
                ' "mm" means month.
                sStart = Support.Format("01/01/1900", "mm/dd/yyyy")
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 5 '  This Month

                sStart = MMGetFormattedDate(2, "", 0, False, True)
                sEndDate = MMGetFormattedDate(2, "", 0, True, True)

            Case 6 '  Last Month

                sStart = MMGetFormattedDate(4, "", 0, False, True)
                sEndDate = MMGetFormattedDate(5, "", 0, False, True)

            Case 2

                sStart = MMGetFormattedDate(2, "", 0, False, True)
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 7 '  This Year

                sStart = MMGetFormattedDate(4, "", 0, False, True)
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 8  '  Last Month

                sStart = MMGetFormattedDate(2, "m", -1, False, True)
                sEndDate = MMGetFormattedDate(2, "m", -1, True, True)

            Case 9  '  Last Year

                sStart = MMGetFormattedDate(4, "yyyy", -1, False, True)
                sEndDate = MMGetFormattedDate(5, "yyyy", -1, False, True)

            Case 10  '  Last 30 Days

                sStart = MMGetFormattedDate(1, "d", -30, False, True)
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 11  '  Last 60 Days

                sStart = MMGetFormattedDate(1, "d", -60, False, True)
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 12  '  Last 90 Days

                sStart = MMGetFormattedDate(1, "d", -90, False, True)
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 3 '  This Week

                sStart = MMGetFormattedDate(1, "w", 0, False, True)
                ' The end is the start plus six days, so it can roll into the next month. A start
                ' on the 28th of a 31-day month ends on the 3rd. CDate must be able to parse the
                ' string MMGetFormattedDate returned.
                sEndDate = Support.Format(DateAdd(DateInterval.Day, 6, CDate(sStart)), "mm/dd/yyyy")

            Case 4 '  Last Week

                sStart = MMGetFormattedDate(7, "w", 0, False, True)
                ' This uses the same seven-day span as code 3; only the mode that builds the start
                ' differs.
                sEndDate = Support.Format(DateAdd(DateInterval.Day, 6, CDate(sStart)), "mm/dd/yyyy")

            Case 13
                'THIS FISCAL QTR (BASED ON FISCAL YEAR FIELD PASSED INTO THIS OBJECT... (1- 4)
                sStart = MMGetFormattedDate(4, IIf(miReportFirstQtr > 0, "q", Nothing), IIf(miReportFirstQtr > 0, miReportFirstQtr + 0, 0), False, True)
                ' When miReportFirstQtr is 0, the start call gets no interval and offset 0, and
                ' the end falls back to offset 1. With miReportFirstQtr at 2, the offsets are 2
                ' and 3.
                sEndDate = MMGetFormattedDate(6, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 1, 1), False, True)

            Case 14
                'NEXT FISCAL QTR (BASED ON FISCAL YEAR FIELD PASSED INTO THIS OBJECT... (1- 4)
                sStart = MMGetFormattedDate(4, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 1, 1), False, True)
                ' With miReportFirstQtr at 2, the offsets are 3 and 4; at 0 they fall back to 1
                ' and 2.
                sEndDate = MMGetFormattedDate(6, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 2, 2), False, True)

            Case 15
                'SECOND FISCAL QTR (BASED ON FISCAL YEAR FIELD PASSED INTO THIS OBJECT... (1- 4)
                sStart = MMGetFormattedDate(4, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 2, 2), False, True)
                sEndDate = MMGetFormattedDate(6, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 3, 3), False, True)

            Case 16
                'THIRD FISCAL QTR (BASED ON FISCAL YEAR FIELD PASSED INTO THIS OBJECT... (1- 4)
                sStart = MMGetFormattedDate(4, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 3, 3), False, True)
                ' The end offset is passed unclamped, so a miReportFirstQtr of 4 sends 8.
                sEndDate = MMGetFormattedDate(6, "q", IIf(miReportFirstQtr > 0, miReportFirstQtr + 4, 4), False, True)

            Case 19 '  Yesterday

                sEndDate = MMGetFormattedDate(1, "d", -1, False, True)
                ' The start is copied from the end, giving a single day.
                sStart = sEndDate

            Case 21 '  Tomorrow

                sEndDate = MMGetFormattedDate(1, "d", 1, False, True)
                sStart = sEndDate

            Case 22 '  Next Month

                sStart = MMGetFormattedDate(2, "m", 1, False, True)
                sEndDate = MMGetFormattedDate(2, "m", 1, True, True)

            Case 23 ' Next Week

                sStart = MMGetFormattedDate(8, "w", 0, False, True)
                sEndDate = Support.Format(DateAdd(DateInterval.Day, 6, CDate(sStart)), "mm/dd/yyyy")

            Case 24

                sEndDate = MMGetFormattedDate(9, "", 0, False, True)
                sStart = sEndDate

            Case 25

                sStart = MMGetFormattedDate(1, "", 0, False, True)
                sEndDate = MMGetFormattedDate(2, "", 0, True, True)

            Case 27

                sStart = MMGetFormattedDate(4, "yyyy", -2, False, True)
                sEndDate = MMGetFormattedDate(5, "yyyy", -1, False, True)

            Case 28

                sStart = MMGetFormattedDate(4, "yyyy", -3, False, True)
                sEndDate = MMGetFormattedDate(5, "yyyy", -1, False, True)

            Case 29
                ' BEFORE

                sEndDate = MMGetFormattedDate(10, Nothing, 0, False, True)
                ' This is a single boundary date, stored in both start and end.
                sStart = sEndDate

            Case 30 ' This Year

                sStart = MMGetFormattedDate(11, "yyyy", 0, False, True)
                sEndDate = MMGetFormattedDate(12, "yyyy", 0, False, True)

            Case 31

                ' Only values 0 to 4 set sEnd. Any other value leaves it empty, and the CDate
                ' below then raises.
                Select Case miReportFirstQtr
                    Case 0
                        sEnd = MMGetFormattedDate(4, "", 0, False, True)
                    Case 1
                        sEnd = MMGetFormattedDate(4, "q", 1, False, True)
                    Case 2
                        sEnd = MMGetFormattedDate(4, "q", 2, False, True)
                    Case 3
                        sEnd = MMGetFormattedDate(4, "q", 3, False, True)
                    Case 4
                        sEnd = MMGetFormattedDate(4, "q", 4, False, True)
                End Select
                ' A start later than now is moved back one year, so this range never begins in the
                ' future.
                If CDate(sEnd) > Date.Now Then
                    sEnd = Support.Format(DateAdd(DateInterval.Year, -1, CDate(sEnd)), "mm/dd/yyyy")
                End If
                sStart = sEnd
                ' The range then runs from that start up to the date built by mode 1.
                sEndDate = MMGetFormattedDate(1, "", 0, False, True)

            Case 32
                sStart = MMGetFormattedDate(11, "yyyy", -1, False, True)
                sEndDate = MMGetFormattedDate(12, "yyyy", -1, False, True)

            Case 33
                sStart = MMGetFormattedDate(11, "yyyy", -2, False, True)
                sEndDate = MMGetFormattedDate(12, "yyyy", -1, False, True)

            Case 34  ' LAST 3 YEARS
                sStart = MMGetFormattedDate(11, "yyyy", -3, False, True)
                sEndDate = MMGetFormattedDate(12, "yyyy", -1, False, True)
            Case 18
                ' The caller's sEndDate and the text control keep their existing values.
                Exit Sub

            Case Else
                ' Unknown codes blank both dates. When bUseBothDates is set, this also empties the
                ' text control.
                sStart = String.Empty
                sEndDate = String.Empty

        End Select

        ' The start is written only here, so with the flag off the caller receives just the end
        ' date.
        If bUseBothDates Then
            txtStart.Text = sStart
        End If

    End Sub

End Class
