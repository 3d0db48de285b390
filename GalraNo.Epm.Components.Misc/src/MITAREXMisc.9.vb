' Computes report-period dates from the cached date in msDate, loads INI settings into member
' fields, and reports errors by recording them and showing a critical message box.
' MMGetFormattedDate anchors a period start or end on msDate, shifts it by an interval, then moves
' it to a weekday or month end as flagged. LoadMicroMedINICache fills the cached settings, using
' defaults where a key is missing or not numeric. The MMErrorMsg overloads and MMErrorMsgEx write
' into the last-error fields that ClearError resets, so those fields reflect the latest report
' until cleared.
#Region "Imports"

Imports GalraNo.Epm.Utilities


Imports GalraNo.Epm.Components.UI
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Utilities.IniHelper

#End Region

Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject

#Region "Defines"


#End Region

        
#Region "Private functions"

        ''' <summary>
        ''' Builds a date string in three stages: pick an anchor from msDate by iDateSelection,
        ''' shift it by iNumber units of sinterval, then adjust for weekdays (selections 9 and 10)
        ''' and month end. Example: msDate 20240315, selection 2, interval "m", iNumber -1 and no
        ''' month end gives anchor 20240301, then 2024/03/01, then 02/01/2024 before the final
        ''' formatting. Because iNumber is ByRef, selections 11 and 12 can change the caller's
        ''' value. If msDate cannot become a valid date, CDate throws.
        ''' </summary>
        Private Function MMGetFormattedDate(ByRef iDateSelection As Short, ByRef sinterval As String, ByRef iNumber As Short, ByRef bEndOfYearMonth As Boolean, ByRef bFormatDate As Boolean) As String

            Dim sFormattedDate As String                    'formatted date being returned
            Dim iCurrentWeekDay As Short                    '1=sunday, 2=monday ... 7=saturday
            Dim iDayAdjustment As Short                    'day adjustment for current day

            sFormattedDate = String.Empty
            ' msDate is cut as a yyyymmdd string: the first four characters give the year and the
            ' first six give year and month, so each anchor is also yyyymmdd; for example 20240315
            ' becomes 20240301 for selection 2 and 20241231 for selection 5.
            Select Case iDateSelection
                Case 1                'daily       (-1, 0, 1)
                    sFormattedDate = msDate

                Case 2                'monthly     (-1, 0, 1)
                    sFormattedDate = Left(msDate, 6) & "01"

                Case 4               'year start  (0, 1, 2)
                    sFormattedDate = Left(msDate, 4) & "0101"

                Case 5               'year end    (0, -1, -2)
                    sFormattedDate = Left(msDate, 4) & "1231"

                ' Week selections keep msDate as it is; the one-week shift and the weekday
                ' adjustment happen after the interval step.
                Case 7, 10               'week start (0, 1, 2)
                    sFormattedDate = msDate

                ' Quarter start anchors on January 1 of the year; the "q" interval step then moves
                ' it by whole quarters.
                Case 6               'quarter start
                    sFormattedDate = Left(msDate, 4) & "0101"

                Case 8, 9               'week end (0, -1, -2)
                    sFormattedDate = msDate

                Case 11              'report start - quarter
                    ' miReportFirstQtr picks the month that starts the report year: 0 gives
                    ' January, 1 April, 2 July and 3 October.
                    Select Case miReportFirstQtr
                        Case 0 'YEAR
                            sFormattedDate = Left(msDate, 4) & "0101"
                        Case 1 'FQ - Q1
                            sFormattedDate = Left(msDate, 4) & "0401"
                        Case 2 'SQ - Q3
                            sFormattedDate = Left(msDate, 4) & "0701"
                        Case 3 'TQ - Q4
                            sFormattedDate = Left(msDate, 4) & "1001"
                    End Select
                    ' Both sides are eight-digit yyyymmdd strings, so string order matches date
                    ' order. A start later than msDate lowers iNumber by one. Example: first
                    ' quarter 1 and msDate 20240215 give 20240401, which is later, so iNumber 0
                    ' becomes -1.
                    If sFormattedDate > msDate Then iNumber = iNumber - 1


                Case 12              'report end - quarter
                    Select Case miReportFirstQtr
                        Case 0 'YEAR
                            sFormattedDate = Left(msDate, 4) & "1231"
                        Case 1 'FQ - Q1
                            sFormattedDate = Left(msDate, 4) & "0331"
                        Case 2 'SQ - Q3
                            sFormattedDate = Left(msDate, 4) & "0630"
                        Case 3 'TQ - Q4
                            sFormattedDate = Left(msDate, 4) & "0930"
                    End Select
                    ' This mirrors the start case: an end earlier than msDate raises iNumber by
                    ' one. Example: first quarter 2 and msDate 20240815 give 20240630, which is
                    ' earlier, so iNumber 0 becomes 1.
                    If sFormattedDate < msDate Then iNumber = iNumber + 1

                Case Else
                    sFormattedDate = msDate

            End Select

                'now reformat date (CONSTRUCTION ZONE)
            sFormattedDate = VB6.Format(sFormattedDate, "####/##/##")

            ' sFormattedDate is now in yyyy/mm/dd form, which CDate parses; the interval codes are
            ' the ones DateAdd takes for day, month, year and quarter.
            Select Case sinterval
                Case "d", "m", "yyyy"   'months, days, year
                    sFormattedDate = VB6.Format(DateAdd(sinterval, CDbl(iNumber), CDate(sFormattedDate)), "mm/dd/yyyy")
                    GoTo ClickHere

                Case "w"                'day of week
                    ' Selection 7 first steps back one week and selection 8 forward one week;
                    ' other selections with "w" use the anchor's own week, and iNumber plays no
                    ' part here.
                    If iDateSelection = 7 Then sFormattedDate = VB6.Format(DateAdd(DateInterval.WeekOfYear, -1, CDate(sFormattedDate)), "mm/dd/yyyy")
                    If iDateSelection = 8 Then sFormattedDate = VB6.Format(DateAdd(DateInterval.WeekOfYear, 1, CDate(sFormattedDate)), "mm/dd/yyyy")

                    iCurrentWeekDay = Weekday(CDate(sFormattedDate))                            'day of week 1 return 7 for Saturday
                    iCurrentWeekDay = iCurrentWeekDay - 1                             '1 = MONDAY, 2= TUESDAY...

                    ' Weekday counts Sunday as 1 by default, so subtracting Weekday minus one
                    ' lands on that week's Sunday: Wednesday 03/13/2024 has Weekday 4, and minus 3
                    ' days gives 03/10/2024.
                    sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, (-iCurrentWeekDay), CDate(sFormattedDate)), "mm/dd/yyyy")

                Case "q"                'day of quarter
                    sFormattedDate = VB6.Format(DateAdd(sinterval, iNumber, CDate(sFormattedDate)), "mm/dd/yyyy")
                    ' The date moves iNumber quarters; for selection 6 it then backs off a day to
                    ' the last day of the prior quarter, so 2024/01/01 with iNumber 1 becomes
                    ' 04/01/2024 and then 03/31/2024.
                    If iDateSelection = 6 Then sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(sFormattedDate)), "mm/dd/yyyy")

                Case Else
            End Select

ClickHere:
            ' Selection 9 moves to the next weekday: Friday adds 3, Saturday 2 and Sunday 1 to
            ' reach Monday, and any other day adds 1. Example: Friday 03/15/2024 becomes Monday
            ' 03/18/2024.
            If iDateSelection = 9 Then
                iCurrentWeekDay = Weekday(CDate(sFormattedDate))  'day of week 1 return 7 for Saturday 

                If iCurrentWeekDay = 6 Or iCurrentWeekDay = 7 Or iCurrentWeekDay = 1 Then
                    Select Case iCurrentWeekDay
                        Case 6 '(F)riday
                            iDayAdjustment = 3
                        Case 7 '(S)aturday
                            iDayAdjustment = 2
                        Case 1 '(S)unday
                            iDayAdjustment = 1
                    End Select
                    sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, iDayAdjustment, CDate(sFormattedDate)), "mm/dd/yyyy")
                Else
                    sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, 1, CDate(sFormattedDate)), "mm/dd/yyyy")
                End If
            End If

            ' Selection 10 moves to the previous weekday: Monday subtracts 3, Sunday 2 and
            ' Saturday 1 to reach Friday, and any other day subtracts 1. Example: Monday
            ' 03/18/2024 becomes Friday 03/15/2024.
            If iDateSelection = 10 Then
                iCurrentWeekDay = Weekday(CDate(sFormattedDate))  'day of week 1 return 7 for Saturday
                If iCurrentWeekDay = 2 Or iCurrentWeekDay = 7 Or iCurrentWeekDay = 1 Then
                    Select Case iCurrentWeekDay
                        Case 2 'Monday
                            iDayAdjustment = 3
                        Case 1 'Sunday
                            iDayAdjustment = 2
                        Case 7 ' Saturday
                            iDayAdjustment = 1
                    End Select
                    sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, -iDayAdjustment, CDate(sFormattedDate)), "mm/dd/yyyy")

                Else
                    sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(sFormattedDate)), "mm/dd/yyyy")
                End If
            End If

            ' Adding a month and backing off one day gives the month's last day only when the date
            ' is the first of a month: 02/01/2024 becomes 03/01/2024 and then 02/29/2024, so leap
            ' years come out right.
            If bEndOfYearMonth Then      'push to end of month for all but daily      
                sFormattedDate = VB6.Format(DateAdd(DateInterval.Month, 1, CDate(sFormattedDate)), "mm/dd/yyyy")

                    'back off one day to arrive at end of period
                sFormattedDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(sFormattedDate)), "mm/dd/yyyy")
            End If

            ' The result is returned as mm/dd/yyyy when bFormatDate is set, and otherwise in the
            ' yyyymmdd form that msDate uses.
            If bFormatDate Then
                    'setup column heading with prior period end date
                sFormattedDate = VB6.Format(sFormattedDate, "mm/dd/yyyy")
            Else
                    'reassemble the final string
                sFormattedDate = VB6.Format(sFormattedDate, "yyyymmdd")
            End If

            MMGetFormattedDate = sFormattedDate

        End Function

#End Region

#Region "Shared Functions/Subroutines"
    ''' <summary>
    ''' Reads the cached settings from IniFileName through ReadString, whose third argument is the
    ''' default used when a key is absent. A flag becomes True only when its text equals TRUE,
    ''' ignoring case; anything else, including empty text, gives False. Numeric keys fall back to
    ''' fixed values when the text is not numeric.
    ''' </summary>
    Public Sub LoadMicroMedINICache()
        Dim sTempString As String
                'read INI file settings

        sTempString = String.Empty


        sTempString = ReadString("APPLICATION", "UnloadChart", String.Empty, IniFileName)
        mbUnloadChart = IIf(sTempString.ToUpper() = "TRUE", True, False)


        'cache Bill Data Search Ahead values
        sTempString = ReadString("ENVIRONMENT", "SearchAheadDelay", String.Empty, IniFileName)
        ' A value that passes IsNumeric but lies outside the Short range makes CShort throw
        ' instead of falling back to 250.
        If IsNumeric(sTempString) Then
            miSearchAheadDelay = CShort(sTempString)
        Else
            miSearchAheadDelay = 250
        End If


        sTempString = ReadString("DEBUG", "DebugBizModel", String.Empty, IniFileName)
        mbDebugBizModel = IIf(sTempString.ToUpper() = "TRUE", True, False)

        'get export settings
        msExportDefaultFolder = ReadString("Export", "DefaultFolder", String.Empty, IniFileName)

        msSendDirectory = ReadString("CLAIMS", "Send_Directory", String.Empty, IniFileName)
        msSendFile = ReadString("CLAIMS", "Send_File", String.Empty, IniFileName)
        msArchivedClaimsLog = ReadString("CLAIMS", "ArchivedClaimsLog", String.Empty, IniFileName)

        ' The ReadString default and the non-numeric fallback are both 100, so a missing key and a
        ' bad value give the same write size.
        sTempString = ReadString("CLAIMS", "ClaimWriteSize", "100", IniFileName)
        If IsNumeric(sTempString) Then
            miClaimWriteSize = CShort(sTempString)
        Else
            miClaimWriteSize = 100
        End If


        'report paramaters
        msLocalDirectory = ReadString("ENVIRONMENT", "LocalDirectory", String.Empty, IniFileName)
        msErrorLogfile = ReadString("ENVIRONMENT", "ErrorLogfile", String.Empty, IniFileName)
        ' The error log path is looked up in ENVIRONMENT first, then in ODBC_API; a path found
        ' only under ODBC_API is written back to ENVIRONMENT so later loads find it there.
        If String.IsNullOrEmpty(msErrorLogfile) Then

            msErrorLogfile = ReadString("ODBC_API", "ErrorLogfile", String.Empty, IniFileName)
            If String.IsNullOrEmpty(msErrorLogfile) Then
                ' With no path in either section, the log goes in the local directory. The two
                ' parts are joined without a separator, so LocalDirectory must end in one, and it
                ' must be read above this point.
                msErrorLogfile = msLocalDirectory & "NGEPMODBCError.log"
            Else
                WriteString("ENVIRONMENT", "ErrorLogfile", msErrorLogfile, IniFileName)
            End If
        End If

        'get splash screen settings
        msSplashBitmap = ReadString("Splash", "BMP", String.Empty, IniFileName)
        sTempString = ReadString("Splash", "SuppressAnimation", String.Empty, IniFileName)
        mbSuppressAnimation = IIf(sTempString.ToUpper() = "TRUE", True, False)


        'image control settings
        msOLEPollInt = ReadString("ENVIRONMENT", "OLEPollInt", String.Empty, IniFileName)

        'disable remote hooking
        sTempString = ReadString("ENVIRONMENT", "DisableHook", String.Empty, IniFileName)
        mbDisableHook = IIf(sTempString.ToUpper() = "TRUE", True, False)

        sTempString = ReadString("ENVIRONMENT", "AlternateIns", String.Empty, IniFileName)
        mbAlternateIns = IIf(sTempString.ToUpper() = "TRUE", True, False)

        'get any ERA settings from INI
        '--------------------------------------------------------------------------------------------------
        sTempString = ReadString("ERA_POSTING", "CreditBal", "FALSE", IniFileName)
        mbCreditBal = IIf(sTempString.ToUpper() = "TRUE", True, False)

        sTempString = ReadString("ERA_POSTING", "NoZero", "FALSE", IniFileName)
        mbNoZero = IIf(sTempString.ToUpper() = "TRUE", True, False)

        msTrackingDesc = ReadString("ERA_POSTING", "TrackingDesc", "PAYER", IniFileName)
        msERAFileName = ReadString("ERA_POSTING", "EraFilename", String.Empty, IniFileName)
        msTransDate = ReadString("ERA_POSTING", "TransDate", String.Empty, IniFileName)

        msPosCapitation = ReadString("ERA_POSTING", "PosCapitation", String.Empty, IniFileName)
        msNegCapitation = ReadString("ERA_POSTING", "NegCapitation", String.Empty, IniFileName)
        msTransStatusOption = ReadString("ERA_POSTING", "TransStatusOption", String.Empty, IniFileName)
        msTransStatusCode = ReadString("ERA_POSTING", "TransStatusCode", String.Empty, IniFileName)

        sTempString = ReadString("ERA_POSTING", "SecondaryAdj", "FALSE", IniFileName)
        msSecondaryAdj = IIf(sTempString.ToUpper() = "TRUE", True, False)

        'mcare site parameters
        msSiteName = ReadString("ENVIRONMENT", "SiteName", String.Empty, IniFileName)
        msManagedCareServerPath = ReadString("ENVIRONMENT", "ManagedCareServerPath", String.Empty, IniFileName)
        msManagedCareDemoMode = ReadString("ENVIRONMENT", "ManagedCareDemoMode", String.Empty, IniFileName)
        msEPMActiveInfoFileLocation = ReadString("ENVIRONMENT", "EPMActiveInfoFileLocation", String.Empty, IniFileName)
        ' The managed care client path reuses the local directory read earlier, and the report
        ' server site flag is set True whatever the INI holds.
        msManagedCareClientPath = msLocalDirectory
        mbReportServerSite = True

        'BMS logon info
        sTempString = ReadString("LOGON", "Override", String.Empty, IniFileName)
        mbLogonOverride = IIf(sTempString.ToUpper() = "TRUE", True, False)
        msLastOperator = ReadString("LOGON", "Last_Operator", String.Empty, IniFileName)
        msLastProvider = ReadString("LOGON", "Last_Provider", String.Empty, IniFileName)
        msLastEnterprise = ReadString("LOGON", "Last_Enterprise", String.Empty, IniFileName)

        'SYSTEM fix for the Processing Manager (NGEPM SYSTEM Menu)
        sTempString = ReadString("ENVIRONMENT", "SystemStable", String.Empty, IniFileName)
        mbSystemStable = IIf(sTempString.ToUpper() = "TRUE", True, False)

        'get form printing parmeters
        '--------------------------------------------------------------------------------------------------
        'get X offsets
        msHCFA1500XOffSet = ReadString("1500Settings", "XOffset", String.Empty, IniFileName)
        msHCFA1500YOffSet = ReadString("1500Settings", "YOffset", String.Empty, IniFileName)
        msADAXOffSet = ReadString("ADASettings", "XOffset", String.Empty, IniFileName)
        msADAYOffSet = ReadString("ADASettings", "YOffset", String.Empty, IniFileName)
        msUB92XOffSet = ReadString("UB92Settings", "XOffset", String.Empty, IniFileName)
        msUB92YOffSet = ReadString("UB92Settings", "YOffset", String.Empty, IniFileName)

        msCMS1500XOffSet = ReadString("CMS1500Settings", "XOffset", String.Empty, IniFileName)
        msCMS1500YOffSet = ReadString("CMS1500Settings", "YOffset", String.Empty, IniFileName)
        msUB04XOffSet = ReadString("UB04Settings", "XOffset", String.Empty, IniFileName)
        msUB04YOffSet = ReadString("UB04Settings", "YOffset", String.Empty, IniFileName)
        msADA06XOffSet = ReadString("ADA06Settings", "XOffset", String.Empty, IniFileName)
        msADA06YOffSet = ReadString("ADA06Settings", "YOffset", String.Empty, IniFileName)

        sTempString = ReadString("REPORT_SERVER", "OverrideMemorizedDB", String.Empty, IniFileName)
        mbOverrideMemorizedDB = IIf(sTempString.ToUpper() = "TRUE", True, False)

        'Station Data
        msStationID = ReadString("ActiveStations", "Station_id", String.Empty, IniFileName)

        '---------------------------------------------------------------------------------------------------------------------------------------------------
        'OCX paramenters
        '---------------------------------------------------------------------------------------------------------------------------------------------------
        msLastSelectedDirectory = ReadString("ICS_SETTINGS", "LastSelectedDirectory", String.Empty, IniFileName)
        msLastAquireProfile = ReadString("ICS_SETTINGS", "LastAquireProfile", String.Empty, IniFileName)
        msLastScanTemplate = ReadString("ICS_SETTINGS", "LastScanTemplate", String.Empty, IniFileName)

        sTempString = ReadString("ICS_SETTINGS", "ScaleToGray", "TRUE", IniFileName)
        mbScaleToGray = IIf(sTempString.ToUpper() = "TRUE", True, False)

        sTempString = ReadString("ICS_SETTINGS", "NonPersonSearch", String.Empty, IniFileName)
        mbNonPersonSearch = IIf(sTempString.ToUpper() = "TRUE", True, False)

        msLastImageState = ReadString("ICS_SETTINGS", "LastImageState", String.Empty, IniFileName)

        'variables for the image control
        sTempString = ReadString("ICS_SETTINGS", "Gamma", "2", IniFileName)
        If IsNumeric(sTempString) Then
            mdGamma = Convert.ToDouble(sTempString)
        Else
            mdGamma = 2
        End If

        sTempString = ReadString("ICS_SETTINGS", "Contrast", "1", IniFileName)
        If IsNumeric(sTempString) Then
            mdContrast = Convert.ToDouble(sTempString)
        Else
            mdContrast = 1
        End If

        sTempString = ReadString("ICS_SETTINGS", "Brightness", "1", IniFileName)
        If IsNumeric(sTempString) Then
            mdBrightness = Convert.ToDouble(sTempString)
        Else
            mdBrightness = 1
        End If

        sTempString = ReadString("ICS_SETTINGS", "GrayThreshold", "40", IniFileName)
        If IsNumeric(sTempString) Then
            mdGrayThreshold = Convert.ToDouble(sTempString)
        Else
            mdGrayThreshold = 40
        End If

        '------------------------------------------------------------------------------------------------------------
            'DASHBOARD SETTINGS
        '------------------------------------------------------------------------------------------------------------
        msDashReportDirectory = ReadString("DASHBOARD", "ReportDirectory", String.Empty, IniFileName)

        '------------------------------------------------------------------------------------------------------------
        'TEMPLATE PRINTING (FORM/LABEL) get template id info (double click, right click on selected number)
        '------------------------------------------------------------------------------------------------------------
            msFormTemplateID = GalraNo.Epm.Utilities.IniHelper.ReadString("TEMPLATE_PRINTING", "FormTemplate_Id", Nothing, IniFileName)
            ' Unlike the other keys, which pass String.Empty or a literal, the template ids pass
            ' Nothing as the default.
            msLabelTemplateID = GalraNo.Epm.Utilities.IniHelper.ReadString("TEMPLATE_PRINTING", "LabelTemplate_Id", Nothing, IniFileName)


            'get global printing settings from INI
            sTempString = ReadString("ENVIRONMENT", "PrintScreenInProfile", String.Empty, IniFileName)
            mbPrintScreenInProfile = IIf(sTempString.ToUpper() = "TRUE", True, False)

    End Sub

    ''' <summary>
    ''' ComVisible(False) hides this ErrObject overload from COM; the Exception overload and
    ''' MMErrorMsgEx keep the class default.
    ''' </summary>
    <ComVisible(False)>
    Public Sub MMErrorMsg(ByRef oErr As ErrObject, ByRef sCaller As String, ByRef sRoutine As String)

        ' The description and number come from the global Err object, while the help context, help
        ' file and source come from oErr, so both should describe the same error.
        msErrorDescription = Err.Description
        mlErrorHelpContext = oErr.HelpContext
        msErrorHelpfile = oErr.HelpFile
        mlErrorNumber = Err.Number
        ' The caller and routine are appended to the source; for example, source Proj with caller
        ' frmMain and routine Load gives "Proj [from frmMain.Load]".
        msErrorSource = oErr.Source & " [from " & sCaller & "." & sRoutine & "]"

        Dim sMessage As String = String.Empty

        sMessage = sMessage & "Error Number:  " & Trim(Err.Number) & vbNewLine
        sMessage = sMessage & "Error Description:  " & Trim(Err.Description) & vbNewLine
        sMessage = sMessage & "Error Source:  " & Trim(oErr.Source) & vbNewLine
        sMessage = sMessage & "Called By:  " & sCaller & "." & sRoutine & vbNewLine
        sMessage = sMessage & vbNewLine
        sMessage &= ErrorContactMsg

        ' The message lists the number, description, source and caller, then a blank line and
        ' ErrorContactMsg, shown as a critical box with an empty title.
        ShowMessageBox(sMessage, MsgBoxStyle.Critical, "")

    End Sub


    ''' <summary>
    ''' Records the message, help link and source, but leaves the error number and help context as
    ''' the last report set them. Full details go to the exception log first, then a short message
    ''' goes to the user.
    ''' </summary>
    Public Sub MMErrorMsg(ByVal ex As Exception, Optional sCaller As String = "", Optional sRoutine As String = "")
        Dim sMessage As New System.Text.StringBuilder
        Dim sLogFile As String = ""
        msErrorDescription = ex.Message
        msErrorHelpfile = ex.HelpLink
        msErrorSource = ex.Source

        'Log to error log file
        sMessage.Append("Practice ID: ")
        sMessage.Append(PracticeID)
        sMessage.Append("; Practice Name: ")
        sMessage.Append(PracticeName)
        sMessage.Append("; User: ")
        sMessage.Append(User)
        sMessage.Append("; Version: ")
        sMessage.AppendLine(Version)
        ' ex.ToString adds the exception type, message and stack trace, including inner
        ' exceptions, after the practice, user and version line.
        sMessage.Append(ex.ToString)

        WriteToLogFile(ExceptionLogfile, sMessage.ToString)
        ' The builder is cleared and reused, so the user sees only the message and contact text,
        ' not the logged stack trace.
        sMessage = sMessage.Clear

        sMessage.Append("Error Message: ")
        sMessage.AppendLine(ex.Message)
        sMessage.AppendLine("")
        sMessage.AppendLine(ErrorContactMsg)

        ShowMessageBox(sMessage.ToString, MsgBoxStyle.Critical, "")
    End Sub

    ''' <summary>
    ''' Logs and shows every error; the exception is thrown again only in silent mode, and otherwise
    ''' it stops here and the caller carries on.
    ''' </summary>
    Public Sub MMErrorMsgAndReRaise(ByVal ex As Exception)
        MMErrorMsg(ex, "", "")
        If mbSilentMode Then
            Throw ex
        End If
    End Sub

    ''' <summary>
    ''' Gives the same report as the ErrObject overload, built from explicit values for callers
    ''' without an ErrObject; the help context is set to 0 and the help file to empty.
    ''' </summary>
    Public Sub MMErrorMsgEx(ByRef lErrNumber As Integer, _
                            ByRef sErrDescription As String, _
                            ByRef sErrSource As String, _
                            ByRef sCaller As String, _
                            ByRef sRoutine As String)

        msErrorDescription = sErrDescription
        mlErrorHelpContext = 0
        msErrorHelpfile = String.Empty
        mlErrorNumber = lErrNumber
        msErrorSource = sErrSource & " [from " & sCaller & "." & sRoutine & "]"

        Dim sMessage As String = String.Empty

        sMessage = sMessage & "Error Number:  " & Trim(lErrNumber) & vbNewLine
        sMessage = sMessage & "Error Description:  " & Trim(sErrDescription) & vbNewLine
        sMessage = sMessage & "Error Source:  " & Trim(sErrSource) & vbNewLine
        sMessage = sMessage & "Called By:  " & sCaller & "." & sRoutine & vbNewLine
        sMessage = sMessage & vbNewLine
        sMessage &= ErrorContactMsg

        ShowMessageBox(sMessage, MsgBoxStyle.Critical, "")

    End Sub

    ''' <summary>
    ''' Resets the five last-error fields that the report methods fill, so later reads see no error
    ''' until the next report.
    ''' </summary>
    Public Sub ClearError()

        msErrorDescription = String.Empty
        mlErrorHelpContext = 0
        msErrorHelpfile = String.Empty
        mlErrorNumber = 0
        msErrorSource = String.Empty

    End Sub


#End Region

End Class
