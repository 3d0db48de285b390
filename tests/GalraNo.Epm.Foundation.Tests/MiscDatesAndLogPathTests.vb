Imports GalraNo.Epm.Components.Misc

''' <summary>
''' 037 MITAREXMisc's date helpers (week codes, end times, date ranges, report date selections) and the path of its
''' exception log.
''' </summary>
Public Class MiscDatesAndLogPathTests

    ' The exception log sits beside the error log; an error log named without a folder gives a bare name too.
    <Fact>
    Public Sub ExceptionLogIsBesideTheErrorLog()
        Dim oMisc As New MITAREXMisc
        oMisc.ErrorLogfile = "C:\Logs\Error.log"
        Assert.Equal("C:\Logs\NGExceptions.log", oMisc.ExceptionLogfile)

        oMisc = New MITAREXMisc
        oMisc.ErrorLogfile = "Error.log"
        Assert.Equal("NGExceptions.log", oMisc.ExceptionLogfile)
    End Sub

    ' The last week of a year has the same code whether it is asked for from December (mode 2) or from January
    ' of the next year (mode 1), also after a leap year that began on a Saturday.
    <Fact>
    Public Sub LastWeekOfAYearIsTheSameFromDecemberAndFromJanuary()
        Dim oMisc As New MITAREXMisc
        Assert.Equal("202352", oMisc.GetWeekofYear(2, "12/15/2023"))
        Assert.Equal("202352", oMisc.GetWeekofYear(1, "01/15/2024"))
        Assert.Equal("200053", oMisc.GetWeekofYear(2, "12/15/2000"))
        Assert.Equal("200053", oMisc.GetWeekofYear(1, "01/15/2001"))
    End Sub

    ' Thirty days (43200 minutes) after 09:30 is hour 729, minute 30.
    <Fact>
    Public Sub EndTimeOfThirtyDaysKeepsItsWholeHour()
        Assert.Equal("72930", New MITAREXMisc().ComputeEndTime30DayIntervalHack("0930", 43200))
    End Sub

    ' An entered range inside the last earlier range of the history overlaps it.
    <Fact>
    Public Sub RangeInsideTheLastHistoryRangeIsRefused()
        Dim oMisc As New MITAREXMisc
        oMisc.ErrorLogfile = Path.Combine(Path.GetTempPath(), "epm-foundation-" & Guid.NewGuid().ToString("N") & ".log")
        oMisc.SilentMode = True
        Dim sDates(2, 2) As String
        sDates(1, 1) = "20220101" : sDates(2, 1) = "20221231"
        sDates(1, 2) = "20230101" : sDates(2, 2) = "20231231"

        Assert.False(oMisc.ValidateDateRange("20230601", "20230701", sDates))
        Assert.True(oMisc.ValidateDateRange("20240601", "20240701", sDates))
    End Sub

    ' "Fiscal year to date" (31) with the fiscal year's first quarter set to 4 runs from a past start to today.
    <Fact>
    Public Sub FiscalYearToDateAcceptsFirstQuarterFour()
        Dim oMisc As New MITAREXMisc
        oMisc.TodaysDate = Date.Today.ToString("yyyyMMdd")
        oMisc.ReportFirstQtr = 4
        Dim txtStart As New TextBox
        Dim sEndDate As String = String.Empty

        oMisc.MMLoadDateControls("31", txtStart, sEndDate, True)

        Assert.Equal(Date.Today, CDate(sEndDate))
        Assert.True(CDate(txtStart.Text) <= Date.Today)
    End Sub

End Class
