' Loads one batch run session's configuration from the database and answers questions about it,
' chiefly where and how each report should be printed or exported. FillRunSessionInfoObject has to
' run before the setting parsers. Starting from the caller-set RunSessionID, it chains queries
' through the session, package job, job type, job settings and job practices, and the GetSetting*
' parsers then read the JobSettings it built. Setting values are semicolon-separated text: a
' printer name or a "PRINT TO"/"EXPORT TO" prefix, followed by Key=Value pairs. GetReportSettings
' combines these parsers with the file-name helpers to produce one NGCBBPReportSettings, while the
' Update* and Insert* methods write progress, exit codes, history details and email requests back,
' each returning without a database call when RunSessionID is blank.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Utilities
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' ComClass exposes the class to COM under the three identifiers declared below. Most procedures
''' share one error pattern: On Error jumps to PROC_ERR, which passes Err to mcMisc.MMErrorMsg and
''' returns to PROC_EXIT for cleanup and a call to mcMisc.ReRaiseError.
''' </summary>
<ComClass(NGCBBPSupport.ClassId, NGCBBPSupport.InterfaceId, NGCBBPSupport.EventsId)> Public Class NGCBBPSupport

    ''' <summary>
    ''' Class, interface and event identifiers for the ComClass attribute; COM clients bind to these
    ''' values, so they must stay fixed and distinct from each other.
    ''' </summary>
    Public Const ClassId As String = "B955832A-73DB-44AF-9CB9-39A8B1AF9BCA"
    Public Const InterfaceId As String = "11A068FD-693B-4BA0-BE47-CAAB76470140"
    Public Const EventsId As String = "BC33EFDA-E628-434B-932D-A90460D694DD"

    ''' <summary>
    ''' Helper used by every database method: its Process result is compared with -1 to detect
    ''' success, and it receives errors and debug log lines.
    ''' </summary>
    Private mcMisc As MITAREXMisc
    ''' <summary>
    ''' Connection wrapper for all queries and writes; its DBMS value also decides whether timestamp
    ''' columns get the date-string format in inserts and updates. Replacing it through MMODBC
    ''' redirects every later call.
    ''' </summary>
    Private mcODBC As NGEPMCDB

    ''' <summary>
    ''' Report output options kept only as settable properties; nothing in the class reads them, and
    ''' GetReportSettings returns its own NGCBBPReportSettings instead.
    ''' </summary>
    Private mbReportIsOutputToPrinter As Boolean
    Private msReportPrinterName As String
    Private miReportPrinterOrientation As Short
    Private miReportPrinterTray As Short
    Private miReportPrinterSize As Short
    Private miReportPrinterCopies As Short

    Private mbReportIsOutputToExportFile As Boolean
    Private msReportExportFormat As String
    Private msReportExportFileName As String
    Private miReportExportOverwriteCode As Short

    ''' <summary>
    ''' Session state shared by all methods: created in the constructor, filled by
    ''' FillRunSessionInfoObject from its RunSessionID, and read by every setting parser and update.
    ''' </summary>
    Private moRunSessionInfo As NGCBBPRunSessionInfo

    'This initializes the object
    'Pass 2 objects from the calling object
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        ' The caller supplies both helpers; a fresh, empty session object is created so
        ' RunSessionInfo is not Nothing unless a caller replaces it.
        mcMisc = oMisc
        mcODBC = oODBC
        moRunSessionInfo = New NGCBBPRunSessionInfo
    End Sub

    Public Property MMODBC() As NGEPMCDB
        Get
            MMODBC = mcODBC
        End Get
        Set(ByVal Value As NGEPMCDB)
            mcODBC = Value
        End Set
    End Property
    Public Property ReportIsOutputToPrinter() As Boolean
        Get
            ReportIsOutputToPrinter = mbReportIsOutputToPrinter
        End Get
        Set(ByVal Value As Boolean)
            mbReportIsOutputToPrinter = Value
        End Set
    End Property
    Public Property ReportPrinterName() As String
        Get
            ReportPrinterName = msReportPrinterName
        End Get
        Set(ByVal Value As String)
            msReportPrinterName = Value
        End Set
    End Property
    Public Property ReportPrinterOrientation() As Short
        Get
            ReportPrinterOrientation = miReportPrinterOrientation
        End Get
        Set(ByVal Value As Short)
            miReportPrinterOrientation = Value
        End Set
    End Property
    Public Property ReportPrinterTray() As Short
        Get
            ReportPrinterTray = miReportPrinterTray
        End Get
        Set(ByVal Value As Short)
            miReportPrinterTray = Value
        End Set
    End Property
    Public Property ReportPrinterSize() As Short
        Get
            ReportPrinterSize = miReportPrinterSize
        End Get
        Set(ByVal Value As Short)
            miReportPrinterSize = Value
        End Set
    End Property
    Public Property ReportPrinterCopies() As Short
        Get
            ReportPrinterCopies = miReportPrinterCopies
        End Get
        Set(ByVal Value As Short)
            miReportPrinterCopies = Value
        End Set
    End Property
    Public Property ReportIsOutputToExportFile() As Boolean
        Get
            ReportIsOutputToExportFile = mbReportIsOutputToExportFile
        End Get
        Set(ByVal Value As Boolean)
            mbReportIsOutputToExportFile = Value
        End Set
    End Property
    Public Property ReportExportFormat() As String
        Get
            ReportExportFormat = msReportExportFormat
        End Get
        Set(ByVal Value As String)
            msReportExportFormat = Value
        End Set
    End Property
    Public Property ReportExportFileName() As String
        Get
            ReportExportFileName = msReportExportFileName
        End Get
        Set(ByVal Value As String)
            msReportExportFileName = Value
        End Set
    End Property
    Public Property ReportExportOverwriteCode() As Short
        Get
            ReportExportOverwriteCode = miReportExportOverwriteCode
        End Get
        Set(ByVal Value As Short)
            miReportExportOverwriteCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Replacing the session object drops any settings and practices loaded into the previous one;
    ''' the new object needs its RunSessionID set before FillRunSessionInfoObject runs.
    ''' </summary>
    Public Property RunSessionInfo() As NGCBBPRunSessionInfo
        Get
            RunSessionInfo = moRunSessionInfo
        End Get
        Set(ByVal Value As NGCBBPRunSessionInfo)
            moRunSessionInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills moRunSessionInfo from five queries run in order, each depending on a value saved by
    ''' the one before: the session row gives PackageJobID, the package job gives JobTypeCode, the
    ''' job type gives the multi-practice flag, and then come all settings and practices of that
    ''' package job. A missing session row raises; several session rows, or zero or several rows at
    ''' the package job or job type step, end the method quietly and leave the later fields as they
    ''' were.
    ''' </summary>
    Public Sub FillRunSessionInfoObject()
        On Error GoTo PROC_ERR

        Dim mavData(,) As String

        Dim mcTrans As MITAREXTransType
        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short
        Dim miCount As Integer

        Dim oSetting As NGCBBPJobSetting

        mcTrans = New MITAREXTransType

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_run_session"
            ' Columns are read back by position as mavData(column, row), so this order must match
            ' the indexes 1 to 7 used below.
            .Columns = "package_id, package_job_id, job_number, user_id, user_practice_id, process_id, exclude_holiday_practice_list "
            .FormatCol(1) = TransTypeFormat.Str_Renamed
            .FormatCol(2) = TransTypeFormat.Str_Renamed
            .FormatCol(3) = TransTypeFormat.Num
            .FormatCol(4) = TransTypeFormat.Num
            .FormatCol(6) = TransTypeFormat.Num
            ' The ID is upper-cased and each single quote doubled so it stays inside the SQL
            ' string literal; for example ab'c becomes 'AB''C'.
            .Where = "WHERE run_session_id = '" & Replace(UCase(moRunSessionInfo.RunSessionID), "'", "''") & "'"
        End With

        ' DBLoadArray fills mavData and sets miUB2 to the row count used below; any return other
        ' than -1 is raised together with the SQL text.
        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".FillRunSessionInfoObject", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        ' A session ID with no row is an error, since nothing after it can be resolved.
        If miUB2 = 0 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".FillRunSessionInfoObject", "No BBP Run Session record found for ID = " & Trim(UCase(moRunSessionInfo.RunSessionID)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        ' Exactly one row is needed to continue; two or more matching sessions skip straight to
        ' cleanup without an error.
        If miUB2 = 1 Then
            moRunSessionInfo.PackageID = UCase(Trim(mavData(1, 1)))
            moRunSessionInfo.PackageJobID = UCase(Trim(mavData(2, 1)))
            ' Val reads the leading number and yields 0 for text, so a blank job number becomes 0
            ' instead of failing; "12" gives 12.
            moRunSessionInfo.JobNumber = Val(Trim(mavData(3, 1)))
            moRunSessionInfo.UserID = Val(Trim(mavData(4, 1)))
            moRunSessionInfo.UserPracticeID = Trim(mavData(5, 1))
            moRunSessionInfo.ProcessID = Val(Trim(mavData(6, 1)))
            moRunSessionInfo.ExcludeHolidayPracticeList = Trim(mavData(7, 1))
        Else
            GoTo PROC_EXIT
        End If

        ' The package job lookup needs the PackageJobID saved from the session row, so this query
        ' cannot move before the first one; Init is called before mcTrans is reconfigured.
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_package_job"
            .Columns = "job_type_code, practice_id"
            .FormatCol(1) = TransTypeFormat.Num
            .Where = "WHERE package_job_id = '" & Replace(UCase(moRunSessionInfo.PackageJobID), "'", "''") & "'"
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".FillRunSessionInfoObject", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        ' Zero or several package job rows end the method here without an error, leaving the job
        ' type, settings and practices unfilled.
        If miUB2 = 1 Then
            moRunSessionInfo.JobTypeCode = Val(mavData(1, 1))
            moRunSessionInfo.JobPracticeID = mavData(2, 1)
        Else
            GoTo PROC_EXIT
        End If

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_job_type"
            .Columns = "perm_pos_operation, practice_option_code"
            .FormatCol(1) = TransTypeFormat.Num
            ' The job type code is numeric, so it is written without quotes.
            .Where = "WHERE job_type_code = " & Trim(CStr(moRunSessionInfo.JobTypeCode))
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".FillRunSessionInfoObject", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        If miUB2 = 1 Then
            moRunSessionInfo.JobTypePermPosOperation = Val(mavData(1, 1))
            ' Only a practice option code of "M", in any case and ignoring surrounding spaces,
            ' marks the job as multi-practice.
            moRunSessionInfo.IsMultiPractice = IIf(UCase(Trim(mavData(2, 1))) = "M", True, False)
        Else
            GoTo PROC_EXIT
        End If

        With mcTrans
            .Init()
            .Trans = "SELECT"
            ' Joins each package-job setting to its setting type on setting_type_code, giving one
            ' row per setting with its name and data source code.
            .Table = "bbp_package_job_setting bpjs, bbp_setting_type bst"
            .Columns = "bpjs.package_job_setting_id, bpjs.setting_type_code, bpjs.setting_value, bst.setting_name, bst.setting_data_source_code"
            .Where = "WHERE bpjs.package_job_id = '" & Replace(UCase(moRunSessionInfo.PackageJobID), "'", "''") & "' "
            .Where = .Where & "AND bpjs.setting_type_code = bst.setting_type_code "
            .FormatCol(3) = TransTypeFormat.eChar
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".FillRunSessionInfoObject", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        ' A new collection replaces any earlier one, so calling the method again does not
        ' duplicate settings; no rows leave it empty.
        moRunSessionInfo.JobSettings = New NGCBBPJobSettings
        For miCount = 1 To miUB2
            oSetting = New NGCBBPJobSetting
            oSetting.PackageJobID = UCase(moRunSessionInfo.PackageJobID)
            oSetting.PackageJobSettingID = UCase(Trim(mavData(1, miCount)))
            oSetting.SettingTypeCode = Val(mavData(2, miCount))
            oSetting.SettingValue = Trim(mavData(3, miCount))
            oSetting.SettingName = Trim(mavData(4, miCount))
            oSetting.SettingDataSourceCode = Val(mavData(5, miCount))
            ' The display value is resolved for each setting and may run one more query, as done
            ' in GetSettingDisplayValue.
            oSetting.SettingDisplayValue = GetSettingDisplayValue(oSetting.SettingDataSourceCode, oSetting.SettingValue)
            moRunSessionInfo.JobSettings.Add(oSetting)
        Next

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_package_job_practice bpjp"
            .Columns = "bpjp.practice_id"
            .Where = "WHERE bpjp.package_job_id = '" & Replace(UCase(moRunSessionInfo.PackageJobID), "'", "''") & "' "
            ' The exclusion list is inserted unchanged inside NOT IN (...), so it must already be
            ' valid SQL list text; a blank list drops the condition.
            If Len(Trim(moRunSessionInfo.ExcludeHolidayPracticeList)) > 0 Then
                .Where = .Where & "AND bpjp.practice_id NOT IN (" & Trim(moRunSessionInfo.ExcludeHolidayPracticeList) & ") "
            End If
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".FillRunSessionInfoObject", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        ' Practice IDs are stored trimmed, as plain strings, in a new collection in the order the
        ' query returns them.
        moRunSessionInfo.JobPractices = New Collection
        For miCount = 1 To miUB2
            moRunSessionInfo.JobPractices.Add(Trim(mavData(1, miCount)))
        Next

PROC_EXIT:

        ' Reached on success, on an early exit and after errors; releases the query objects before
        ' mcMisc.ReRaiseError.
        oSetting = Nothing
        mavData = Nothing
        mcTrans = Nothing

        mcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "FillRunSessionInfoObject")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Returns the trimmed text before the first semicolon of the setting value, so "claims.dat ;
    ''' other" gives "claims.dat". A missing or blank setting returns Nothing.
    ''' </summary>
    Public Function GetSettingClaimFileName(ByVal eSettingType As SettingType) As String
        On Error GoTo PROC_ERR

        Dim sClaimFileName As String
        Dim iSemiColonLoc As Integer
        Dim iStartLoc As Integer

        sClaimFileName = Nothing
        Dim sValue As String = Trim(GetSettingValue(eSettingType))
        If Len(sValue) > 0 Then
            iStartLoc = 1
            iSemiColonLoc = InStr(iStartLoc, sValue, ";")
            If iSemiColonLoc = 0 Then
                sClaimFileName = Trim(sValue)
            Else
                sClaimFileName = Trim(Mid(sValue, iStartLoc, iSemiColonLoc - iStartLoc))
            End If
        End If

PROC_EXIT:

        GetSettingClaimFileName = sClaimFileName

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingClaimFileName")
        GoTo PROC_EXIT

    End Function

    'Returns Empty String otherwise
    Public Function GetSettingValue(ByVal eSettingType As SettingType) As String
        ' Scans the loaded settings in order; if the same setting type appears twice, the first
        ' one wins. No match leaves sValue as Nothing, which Len treats as length 0, so callers'
        ' length checks handle it as empty. JobSettings must already have been created by
        ' FillRunSessionInfoObject.
        On Error GoTo PROC_ERR

        Dim sValue As String = Nothing
        For i As Integer = 1 To RunSessionInfo.JobSettings.Count
            ' eSettingType is compared with the numeric SettingTypeCode that was read with Val.
            If eSettingType = RunSessionInfo.JobSettings(i).SettingTypeCode Then
                sValue = Trim(RunSessionInfo.JobSettings(i).SettingValue)
                Exit For
            End If
        Next

PROC_EXIT:

        'Return empty for setting value doesn't exist or is null
        GetSettingValue = sValue

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingValue")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Classifies a setting by its prefix, compared case-insensitively: "print to Laser1" gives
    ''' "PRINT", "Export To C:\out" gives "EXPORT", and anything else gives Nothing. GetSettingValue
    ''' has already trimmed the value, so leading spaces do not hide the prefix.
    ''' </summary>
    Public Function GetSettingPrintExportAction(ByVal eSettingType As SettingType) As String
        On Error GoTo PROC_ERR

        Dim sPrintExportAction As String
        Dim sSettingValue As String

        sPrintExportAction = Nothing
        sSettingValue = GetSettingValue(eSettingType)
        If Len(sSettingValue) > 0 Then
            If UCase(Left(sSettingValue, Len("PRINT TO"))) = "PRINT TO" Then
                sPrintExportAction = "PRINT"
            ElseIf UCase(Left(sSettingValue, Len("EXPORT TO"))) = "EXPORT TO" Then
                sPrintExportAction = "EXPORT"
            End If
        End If

PROC_EXIT:

        GetSettingPrintExportAction = sPrintExportAction

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrintExportAction")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns the text between the "PRINT TO" or "EXPORT TO" prefix and the first semicolon after
    ''' it. For "PRINT TO Laser1;Orientation=Landscape" the search starts at position 9 and finds
    ''' the semicolon at 16, so it takes 7 characters, " Laser1", and trims them to "Laser1".
    ''' </summary>
    Public Function GetSettingPrintExportDestination(ByVal eSettingType As SettingType) As String
        On Error GoTo PROC_ERR

        Dim sPrintExportDestination As String
        Dim sSettingValue As String
        Dim sPrintExportAction As String
        Dim iSemiColonLoc As Integer
        Dim iStartLoc As Integer

        sPrintExportDestination = Nothing
        sSettingValue = Trim(GetSettingValue(eSettingType))
        If Len(sSettingValue) > 0 Then
            sPrintExportAction = UCase(Trim(GetSettingPrintExportAction(eSettingType)))
            If Len(sPrintExportAction) > 0 Then
                If sPrintExportAction = "PRINT" Then
                    iStartLoc = Len("PRINT TO") + 1
                    iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";")
                    If iSemiColonLoc = 0 Then
                        sPrintExportDestination = Trim(Mid(sSettingValue, iStartLoc))
                    Else
                        sPrintExportDestination = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                    End If
                    ' Unlike GetSettingPrinterName, this method resolves the default-printer token
                    ' to the name of the Windows default printer.
                    If UCase(sPrintExportDestination) = "<DEFAULT PRINTER>" Then
                        sPrintExportDestination = GetDefaultPrinterName()
                    End If
                ElseIf sPrintExportAction = "EXPORT" Then
                    ' "EXPORT TO" is nine characters long, so the destination starts at position
                    ' 10.
                    iStartLoc = Len("EXPORT TO") + 1
                    iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";")
                    If iSemiColonLoc = 0 Then
                        sPrintExportDestination = Trim(Mid(sSettingValue, iStartLoc))
                    Else
                        sPrintExportDestination = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                    End If
                End If
            End If
        End If

PROC_EXIT:

        GetSettingPrintExportDestination = sPrintExportDestination

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrintExportDestination")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' A newly constructed PrinterSettings refers to the default printer, so its name is returned
    ''' once IsDefaultPrinter confirms it. Any exception returns Nothing instead of raising.
    ''' </summary>
    Private Function GetDefaultPrinterName() As String
        ' Return the name of the Windows Printer defined as default
        Dim PrinterObj As New Drawing.Printing.PrinterSettings
        Dim sDefaultPrinterName As String = Nothing
        Try
            If PrinterObj.IsDefaultPrinter Then
                sDefaultPrinterName = PrinterObj.PrinterName
            Else
                sDefaultPrinterName = Nothing
            End If
        Catch ex As Exception
            sDefaultPrinterName = Nothing
        Finally
            PrinterObj = Nothing
        End Try
        Return sDefaultPrinterName
    End Function

    ''' <summary>
    ''' Unlike GetSettingPrintExportDestination, this method strips no prefix: the printer name is
    ''' everything before the first semicolon, so "Laser1; Tray=Upper" gives "Laser1". The
    ''' "&lt;DEFAULT PRINTER&gt;" token, in any case, yields Nothing, which GetReportSettings reads
    ''' as no printer output.
    ''' </summary>
    Public Function GetSettingPrinterName(ByVal eSettingType As SettingType) As String
        On Error GoTo PROC_ERR

        Dim sPrinterName As String
        Dim sSettingValue As String
        Dim iSemiColonLoc As Integer
        Dim iStartLoc As Integer

        sPrinterName = Nothing
        sSettingValue = Trim(GetSettingValue(eSettingType))
        If Len(sSettingValue) > 0 Then
            iStartLoc = 1
            iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";")
            If iSemiColonLoc = 0 Then
                sPrinterName = Trim(Mid(sSettingValue, iStartLoc))
            Else
                sPrinterName = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
            End If
            If UCase(sPrinterName) = "<DEFAULT PRINTER>" Then
                sPrinterName = Nothing
            End If
        End If

PROC_EXIT:

        GetSettingPrinterName = sPrinterName

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrinterName")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' The default orientation depends on the setting type: the four report printer types listed
    ''' start at 1, and any other type starts at 0. An "Orientation=" key then overrides it, with
    ''' "Landscape" in any case giving 1 and any other value giving 0.
    ''' </summary>
    Public Function GetSettingPrinterOrientation(ByVal eSettingType As SettingType) As Integer
        On Error GoTo PROC_ERR

        Dim iOrientation As Integer
        Dim iStartLoc As Integer
        Dim sSizeName As String
        Dim iSemiColonLoc As Integer
        Dim sSettingValue As String

        Select Case eSettingType
            Case SettingType.ngStatementRunReportPrinterName, _
                 SettingType.ngClaimProductionStatusReportPrinterName, _
                 SettingType.ngPrinterName, _
                 SettingType.ngElectronicSendReportPrinterName
                iOrientation = 1
            Case Else
                iOrientation = 0
        End Select

        sSettingValue = GetSettingValue(eSettingType)
        ' Collapses a single space around the separators so keys match: "Laser1; Orientation =
        ' landscape" becomes "Laser1;Orientation=landscape", which yields "landscape" and
        ' orientation 1. Wider spacing around = is not collapsed, and then the key is not found.
        sSettingValue = Replace(sSettingValue, "; ", ";")
        sSettingValue = Replace(sSettingValue, " = ", "=")

        If Len(sSettingValue) > 0 Then
            sSizeName = Nothing
            ' CompareMethod.Text makes the key search case-insensitive.
            iStartLoc = InStr(1, sSettingValue, "Orientation=", CompareMethod.Text)
            If iStartLoc > 0 Then
                iStartLoc = iStartLoc + Len("Orientation=")
                iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";", CompareMethod.Text)
                If iSemiColonLoc > 0 Then
                    sSizeName = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                Else
                    sSizeName = Trim(Mid(sSettingValue, iStartLoc))
                End If
                If UCase(sSizeName) = "LANDSCAPE" Then
                    iOrientation = 1
                Else
                    iOrientation = 0
                End If
            End If
        End If

PROC_EXIT:

        GetSettingPrinterOrientation = iOrientation

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrinterOrientation")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns 0 when the setting is missing or has no "Tray=" key. Otherwise the tray name is
    ''' turned into a number for the given printer through GetPaperSourceNumberFromName, so
    ''' "Laser1;Tray=Upper" passes "Upper" for that printer.
    ''' </summary>
    Public Function GetSettingPrinterTray(ByVal sPrinterName As String, ByVal eSettingType As SettingType) As Integer
        On Error GoTo PROC_ERR

        Dim iTray As Integer
        Dim iStartLoc As Integer
        Dim sTrayName As String
        Dim iSemiColonLoc As Integer
        Dim sSettingValue As String

        iTray = 0
        sSettingValue = GetSettingValue(eSettingType)
        sSettingValue = Replace(sSettingValue, "; ", ";")
        sSettingValue = Replace(sSettingValue, " = ", "=")

        If Len(sSettingValue) > 0 Then
            sTrayName = Nothing
            iStartLoc = InStr(1, sSettingValue, "Tray=", CompareMethod.Text)
            If iStartLoc > 0 Then
                iStartLoc = iStartLoc + Len("Tray=")
                iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";", CompareMethod.Text)
                If iSemiColonLoc > 0 Then
                    sTrayName = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                Else
                    sTrayName = Trim(Mid(sSettingValue, iStartLoc))
                End If
            End If

            ' sTrayName is still Nothing when no key was found; Len(Nothing) is 0, so that case
            ' also returns 0.
            If Len(sTrayName) = 0 Then
                iTray = 0
            Else
                iTray = GetPaperSourceNumberFromName(sPrinterName, sTrayName)
            End If
        End If

PROC_EXIT:

        GetSettingPrinterTray = iTray

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrinterTray")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Parses the "Size=" key the same way as the tray lookup, and turns the name into a number
    ''' through GetPaperSizeNumberFromName; a missing key returns 0.
    ''' </summary>
    Public Function GetSettingPrinterSize(ByVal sPrinterName As String, ByVal eSettingType As SettingType) As Integer
        On Error GoTo PROC_ERR

        Dim iSize As Integer
        Dim iStartLoc As Integer
        Dim sSizeName As String
        Dim iSemiColonLoc As Integer
        Dim sSettingValue As String

        iSize = 0

        sSettingValue = GetSettingValue(eSettingType)
        sSettingValue = Replace(sSettingValue, "; ", ";")
        sSettingValue = Replace(sSettingValue, " = ", "=")

        If Len(sSettingValue) > 0 Then
            sSizeName = Nothing
            iStartLoc = InStr(1, sSettingValue, "Size=", CompareMethod.Text)
            If iStartLoc > 0 Then
                iStartLoc = iStartLoc + Len("Size=")
                iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";", CompareMethod.Text)
                If iSemiColonLoc > 0 Then
                    sSizeName = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                Else
                    sSizeName = Trim(Mid(sSettingValue, iStartLoc))
                End If
            End If

            If Len(sSizeName) = 0 Then
                iSize = 0
            Else
                iSize = GetPaperSizeNumberFromName(sPrinterName, sSizeName)
            End If
        End If

PROC_EXIT:

        GetSettingPrinterSize = iSize

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrinterSize")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Defaults to one copy, and a "Copies=" value that is empty or not numeric also gives 1.
    ''' Numeric text is converted with CShort, so "2.6" rounds to 3, and a value beyond the Short
    ''' range fails into PROC_ERR.
    ''' </summary>
    Public Function GetSettingPrinterCopies(ByVal eSettingType As SettingType) As Integer
        On Error GoTo PROC_ERR

        Dim iCopies As Integer
        Dim iStartLoc As Integer
        Dim sCopies As String
        Dim iSemiColonLoc As Integer
        Dim sSettingValue As String

        iCopies = 1

        sSettingValue = GetSettingValue(eSettingType)
        sSettingValue = Replace(sSettingValue, "; ", ";")
        sSettingValue = Replace(sSettingValue, " = ", "=")

        If Len(sSettingValue) > 0 Then
            sCopies = Nothing
            iStartLoc = InStr(1, sSettingValue, "Copies=", CompareMethod.Text)
            If iStartLoc > 0 Then
                iStartLoc = iStartLoc + Len("Copies=")
                iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";", CompareMethod.Text)
                If iSemiColonLoc > 0 Then
                    sCopies = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                Else
                    sCopies = Trim(Mid(sSettingValue, iStartLoc))
                End If
            End If

            If Len(sCopies) = 0 Or Not IsNumeric(sCopies) Then
                iCopies = 1
            Else
                iCopies = CShort(sCopies)
            End If
        End If

PROC_EXIT:

        GetSettingPrinterCopies = iCopies

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingPrinterCopies")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Both lookups hand the printer name to PrintHelper as given; from GetReportSettings it may be
    ''' Nothing when the default-printer token was used.
    ''' </summary>
    Public Function GetPaperSizeNumberFromName(ByVal sPrinterName As String, ByVal sPaperSizeName As String) As Integer
        Return PrintHelper.GetPaperSizeNumberFromName(sPrinterName, sPaperSizeName)
    End Function

    Public Function GetPaperSourceNumberFromName(ByVal sPrinterName As String, ByVal sPaperSourceName As String) As Integer
        Return PrintHelper.GetPaperSourceNumberFromName(sPrinterName, sPaperSourceName)
    End Function

    ''' <summary>
    ''' Looks up report_type_id for a report ID. A blank ID returns "" without a query, and no
    ''' matching row also returns ""; only the first row is used, upper-cased and trimmed.
    ''' </summary>
    Public Function GetReportTypeID(ByVal sReportID As String) As String
        On Error GoTo PROC_ERR

        Dim sReportTypeID As String
        Dim mavData(,) As String

        Dim mcTrans As MITAREXTransType
        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short

        sReportTypeID = ""
        If Len(Trim(sReportID)) > 0 Then
            mcTrans = New MITAREXTransType

            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "report_properties"
                .Columns = "report_type_id"
                .Where = "WHERE report_id = '" & Replace(UCase(sReportID), "'", "''") & "'"
            End With

            miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
            If miRtn <> -1 Then
                Err.Raise(vbObjectError, TypeName(Me) & ".GetReportTypeID", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
            End If

            If miUB2 > 0 Then
                sReportTypeID = UCase(Trim(mavData(1, 1)))
            End If
        End If

PROC_EXIT:

        mavData = Nothing
        mcTrans = Nothing

        GetReportTypeID = sReportTypeID

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetReportTypeID")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Starts with the raw setting value as the display text. Only settings whose data source is
    ''' the submitter profile list are looked up, as a library_mstr description keyed by library ID;
    ''' a blank value or no matching row keeps the raw value.
    ''' </summary>
    Private Function GetSettingDisplayValue(ByVal eSettingDataSourceCode As SettingDataSource, ByVal sSettingValue As String) As String
        On Error GoTo PROC_ERR

        Dim sDisplayValue As String
        Dim mavData(,) As String
        Dim mcTrans As MITAREXTransType
        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short

        sDisplayValue = sSettingValue

        If Len(Trim(sSettingValue)) > 0 Then
            Select Case eSettingDataSourceCode
                Case SettingDataSource.ngSubmitterProfileList
                    mcTrans = New MITAREXTransType
                    With mcTrans
                        .Init()
                        .Trans = "SELECT"
                        .Table = "library_mstr"
                        .Columns = "description"
                        .Where = "WHERE library_id = '" & Replace(UCase(sSettingValue), "'", "''") & "'"
                    End With
                    miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
                    If miRtn <> -1 Then
                        Err.Raise(vbObjectError, TypeName(Me) & ".GetSettingDisplayValue", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
                    End If
                    If miUB2 > 0 Then
                        sDisplayValue = Trim(mavData(1, 1))
                    End If
            End Select
        End If

PROC_EXIT:

        mavData = Nothing
        mcTrans = Nothing

        GetSettingDisplayValue = sDisplayValue

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingDisplayValue")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Records a request to email an exported file for the current session and package job, keyed
    ''' by a new upper-case GUID, with the session user as creator and modifier. Returns before the
    ''' error handler is set up when RunSessionID is blank.
    ''' </summary>
    Public Sub InsertRunSessionEmailFile(ByVal sFileToEmail As String, ByVal sEmailAddressList As String)
        Dim vArgs() As Object
        If Len(Trim(RunSessionInfo.RunSessionID)) = 0 Then GoTo PROC_EXIT

        On Error GoTo PROC_ERR

        vArgs = Nothing
        Dim mcTrans As New MITAREXTransType
        With mcTrans
            .Init()
            .Trans = "INSERT"
            .Table = "bbp_run_session_email"
            ' Vars(n) fill the columns in this order; VarFormat marks the three ID columns as
            ' strings and the two user columns as numbers.
            .VarColumns = "run_session_email_id, run_session_id, package_job_id, file_to_email, email_address_list, create_timestamp, created_by, modify_timestamp, modified_by"
            .VarFormat(1) = TransTypeFormat.Str_Renamed
            .VarFormat(2) = TransTypeFormat.Str_Renamed
            .VarFormat(3) = TransTypeFormat.Str_Renamed
            ' Timestamps get the date-string format only on the eSQL DBMS; other DBMS values keep
            ' the default format for columns 6 and 8.
            If mcODBC.DBMS = DBMSList.eSQL Then
                .VarFormat(6) = TransTypeFormat.eDateString
            End If
            .VarFormat(7) = TransTypeFormat.Num
            If mcODBC.DBMS = DBMSList.eSQL Then
                .VarFormat(8) = TransTypeFormat.eDateString
            End If
            .VarFormat(9) = TransTypeFormat.Num
            .Vars(1) = System.Guid.NewGuid().ToString().ToUpper()
            .Vars(2) = UCase(RunSessionInfo.RunSessionID)
            .Vars(3) = UCase(RunSessionInfo.PackageJobID)
            .Vars(4) = sFileToEmail
            .Vars(5) = sEmailAddressList
            .Vars(6) = CStr(Now)
            .Vars(7) = CStr(RunSessionInfo.UserID)
            .Vars(8) = CStr(Now)
            .Vars(9) = CStr(RunSessionInfo.UserID)

            ' The condition holds only when no row yet exists for this session, package job and
            ' file name.
            .Where = "WHERE NOT EXISTS "
            .Where = .Where & "( "
            .Where = .Where & "     SELECT 1 FROM bbp_run_session_email "
            .Where = .Where & "     WHERE run_session_id = '" & Replace(UCase(RunSessionInfo.RunSessionID), "'", "''") & "' "
            .Where = .Where & "     AND package_job_id = '" & Replace(UCase(RunSessionInfo.PackageJobID), "'", "''") & "' "
            .Where = .Where & "     AND file_to_email = '" & Replace(sFileToEmail, "'", "''") & "' "
            .Where = .Where & ") "
        End With

        ' vArgs is passed as Nothing; a return other than -1 is raised with the generated SQL.
        Dim piRtn As Short = mcMisc.Process(mcODBC.DBTransSingle(vArgs, mcTrans))

        If piRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".InsertRunSessionEmailFile", "Error processing database request.  Return code = " & Trim(CStr(piRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

PROC_EXIT:
        vArgs = Nothing
        mcTrans = Nothing

        mcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertRunSessionEmailFile")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Appends one detail line to the history row of the current session, package and job number.
    ''' Both RunSessionID and PackageID must be non-blank; when no history row matches, nothing is
    ''' written and no error is raised.
    ''' </summary>
    Public Sub UpdatePackageHistoryDetails(ByVal sDetailsToAdd As String)
        If Len(Trim(RunSessionInfo.RunSessionID)) = 0 Then GoTo PROC_EXIT
        If Len(Trim(RunSessionInfo.PackageID)) = 0 Then GoTo PROC_EXIT

        On Error GoTo PROC_ERR

        Dim mcTrans As MITAREXTransType

        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short
        Dim vArgs() As Object
        Dim sPackageHistoryID As String

        vArgs = Nothing
        ' msTempSECTION holds the name of the current step, which PROC_ERR appends to the
        ' procedure name in the error message, so each step sets it before doing its work.
        Dim msTempSECTION As New System.Text.StringBuilder(String.Empty)
        msTempSECTION.Clear.Append("  Section :-   initializations  ")

        Dim mavData(,) As String
        mcTrans = New MITAREXTransType
        msTempSECTION.Clear.Append("  Section :-   Prepare SQL Query ")
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_package_history"
            .Columns = "package_history_id"
            .Where = "WHERE run_session_id = '" & Replace(UCase(RunSessionInfo.RunSessionID), "'", "''") & "' "
            .Where = .Where & "AND package_id = '" & Replace(UCase(RunSessionInfo.PackageID), "'", "''") & "' "
            ' JobNumber is numeric and goes in unquoted; the three conditions together pick the
            ' history row.
            .Where = .Where & "AND job_number = " & Trim(CStr(RunSessionInfo.JobNumber)) & " "
        End With
        msTempSECTION.Clear.Append("  Section :-   Process SQL Query  ")
        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".UpdatePackageHistoryDetails", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If
        msTempSECTION.Clear.Append("  Section :-   Get Package History ID")
        ' Only the first history row is used if several match.
        If miUB2 > 0 Then
            sPackageHistoryID = UCase(Trim(mavData(1, 1)))
        Else
            sPackageHistoryID = Nothing
        End If

        If Len(sPackageHistoryID) > 0 Then
            msTempSECTION.Clear.Append("  Section :-   UPDATE PACKAGE HISTORY DETAILS ")
            With mcTrans
                .Init()
                .Trans = "INSERT"
                .Table = "bbp_package_history_detail"
                .VarColumns = "package_history_detail_id, package_history_id, details, create_timestamp, created_by, modify_timestamp, modified_by"
                .VarFormat(1) = TransTypeFormat.Str_Renamed
                .VarFormat(2) = TransTypeFormat.Str_Renamed
                If mcODBC.DBMS = DBMSList.eSQL Then
                    .VarFormat(4) = TransTypeFormat.eDateString
                End If
                .VarFormat(5) = TransTypeFormat.Num
                If mcODBC.DBMS = DBMSList.eSQL Then
                    .VarFormat(6) = TransTypeFormat.eDateString
                End If
                .VarFormat(7) = TransTypeFormat.Num
                .Vars(1) = System.Guid.NewGuid().ToString().ToUpper()
                .Vars(2) = sPackageHistoryID
                ' The details are cut to their first 2700 characters before the insert.
                .Vars(3) = Left(sDetailsToAdd, 2700)
                .Vars(4) = CStr(Now)
                .Vars(5) = CStr(RunSessionInfo.UserID)
                .Vars(6) = CStr(Now)
                .Vars(7) = CStr(RunSessionInfo.UserID)
            End With
            msTempSECTION.Clear.Append("  Section :-   UpdatePackageHistoryDetails->Prepare SQL Query ")
            miRtn = mcMisc.Process(mcODBC.DBTransSingle(vArgs, mcTrans))
            If miRtn <> -1 Then
                Err.Raise(vbObjectError, TypeName(Me) & ".UpdatePackageHistoryDetails", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
            End If
        End If

' This exit path does not call mcMisc.ReRaiseError, unlike the Get methods.
PROC_EXIT:

        vArgs = Nothing
        mcTrans = Nothing

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePackageHistoryDetails" & msTempSECTION.ToString)
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Sets the exit code and description on the history row found by session, package and job
    ''' number; skipped when RunSessionID or PackageID is blank.
    ''' </summary>
    Public Sub UpdatePackageHistoryExitInfo(ByVal lExitCode As Integer, ByVal sExitDescription As String)
        If Len(Trim(RunSessionInfo.RunSessionID)) = 0 Then GoTo PROC_EXIT
        If Len(Trim(RunSessionInfo.PackageID)) = 0 Then GoTo PROC_EXIT

        On Error GoTo PROC_ERR

        Dim mcTrans As MITAREXTransType
        Dim miRtn As Short
        Dim vArgs() As Object

        vArgs = Nothing
        mcTrans = New MITAREXTransType
        With mcTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "bbp_package_history"
            .VarColumns = "exit_code, exit_description"
            .FormatCol(1) = TransTypeFormat.Num
            .Vars(1) = CStr(lExitCode)
            .Vars(2) = sExitDescription
            .Where = "WHERE run_session_id = '" & Replace(UCase(RunSessionInfo.RunSessionID), "'", "''") & "' "
            .Where = .Where & "AND package_id = '" & Replace(UCase(RunSessionInfo.PackageID), "'", "''") & "' "
            .Where = .Where & "AND job_number = " & Trim(CStr(RunSessionInfo.JobNumber)) & " "
        End With

        miRtn = mcMisc.Process(mcODBC.DBTransSingle(vArgs, mcTrans))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".UpdatePackageHistoryExitInfo", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

PROC_EXIT:

        vArgs = Nothing
        mcTrans = Nothing

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePackageHistoryExitInfo")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Stores the processed item count on the same history row, with the same skip rules as the
    ''' other history updates.
    ''' </summary>
    Public Sub UpdatePackageHistoryProcessedItemsCount(ByVal lProcessedItemsCount As Integer)
        If Len(Trim(RunSessionInfo.RunSessionID)) = 0 Then GoTo PROC_EXIT
        If Len(Trim(RunSessionInfo.PackageID)) = 0 Then GoTo PROC_EXIT

        On Error GoTo PROC_ERR

        Dim mcTrans As MITAREXTransType
        Dim miRtn As Short
        Dim vArgs() As Object

        vArgs = Nothing
        mcTrans = New MITAREXTransType
        With mcTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "bbp_package_history"
            .VarColumns = "processed_items_count"
            .Vars(1) = CStr(lProcessedItemsCount)
            .Where = "WHERE run_session_id = '" & Replace(UCase(RunSessionInfo.RunSessionID), "'", "''") & "' "
            .Where = .Where & "AND package_id = '" & Replace(UCase(RunSessionInfo.PackageID), "'", "''") & "' "
            .Where = .Where & "AND job_number = " & Trim(CStr(RunSessionInfo.JobNumber)) & " "
        End With

        miRtn = mcMisc.Process(mcODBC.DBTransSingle(vArgs, mcTrans))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".UpdatePackageHistoryProcessedItemsCount", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

PROC_EXIT:

        vArgs = Nothing
        mcTrans = Nothing

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePackageHistoryProcessedItemsCount")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Writes progress text, a percentage that defaults to 0, and the modify timestamp and user to
    ''' the session row; skipped when RunSessionID is blank.
    ''' </summary>
    Public Sub UpdateRunSessionStatus(ByVal sProgressText As String, Optional ByVal iProgressPercentage As Short = 0)
        If Len(Trim(RunSessionInfo.RunSessionID)) = 0 Then GoTo PROC_EXIT

        On Error GoTo PROC_ERR

        Dim mcTrans As MITAREXTransType
        Dim piRtn As Short
        Dim vArgs() As Object

        vArgs = Nothing
        mcTrans = New MITAREXTransType
        With mcTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "bbp_run_session"
            .VarColumns = "progress_text, progress_percentage, modify_timestamp, modified_by"
            .VarFormat(2) = TransTypeFormat.Num
            If mcODBC.DBMS = DBMSList.eSQL Then
                .VarFormat(3) = TransTypeFormat.eDateString
            End If
            .VarFormat(4) = TransTypeFormat.Num
            .Vars(1) = sProgressText
            .Vars(2) = iProgressPercentage
            .Vars(3) = CStr(Now)
            .Vars(4) = CStr(RunSessionInfo.UserID)
            .Where = "WHERE run_session_id = '" & Replace(UCase(RunSessionInfo.RunSessionID), "'", "''") & "' "

        End With

        piRtn = mcMisc.Process(mcODBC.DBTransSingle(vArgs, mcTrans))
        If piRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".UpdateRunSessionStatus", "Error processing database request.  Return code = " & Trim(CStr(piRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

PROC_EXIT:

        vArgs = Nothing
        mcTrans = Nothing

        mcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateRunSessionStatus")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Records the exit code and description on the session row itself, as distinct from the
    ''' package history row that UpdatePackageHistoryExitInfo updates.
    ''' </summary>
    Public Sub UpdateRunSessionExitInfo(ByVal lExitCode As Integer, ByVal sExitDescription As String)
        If Len(Trim(RunSessionInfo.RunSessionID)) = 0 Then GoTo PROC_EXIT

        On Error GoTo PROC_ERR

        Dim mcTrans As MITAREXTransType
        Dim miRtn As Short
        Dim vArgs() As Object

        vArgs = Nothing
        mcTrans = New MITAREXTransType
        With mcTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "bbp_run_session"
            .VarColumns = "exit_code, exit_description"
            .FormatCol(1) = TransTypeFormat.Num
            .Vars(1) = CStr(lExitCode)
            .Vars(2) = sExitDescription
            .Where = "WHERE run_session_id = '" & Replace(UCase(RunSessionInfo.RunSessionID), "'", "''") & "' "
        End With

        miRtn = mcMisc.Process(mcODBC.DBTransSingle(vArgs, mcTrans))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".UpdateRunSessionExitInfo", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

PROC_EXIT:

        vArgs = Nothing
        mcTrans = Nothing

        mcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateRunSessionExitInfo")
        GoTo PROC_EXIT

    End Sub

    ''' <summary>
    ''' Adds one history detail line. When both the export format and the file name are set, the
    ''' line gives the final export name; otherwise it is a "not exported" note naming the report.
    ''' Each call is wrapped in debug log lines.
    ''' </summary>
    Public Sub UpdateFinalExportFileName(ByVal sReportName As String, ByVal oBBPReportSettings As NGCBBPReportSettings)
        If Len(Trim(oBBPReportSettings.ExportFormat)) > 0 And Len(oBBPReportSettings.ExportFileName) > 0 Then
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: CALLING UpdatePackageHistoryDetails --> Final " & sReportName & " Export File Name (after correcting for file extension and/or adding timestamp): " & oBBPReportSettings.ExportFileName)
            UpdatePackageHistoryDetails("Final " & sReportName & " Export File Name (after correcting for file extension and/or adding timestamp): " & oBBPReportSettings.ExportFileName)
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: BACK FROM UpdatePackageHistoryDetails --> Final " & sReportName & " Export File Name (after correcting for file extension and/or adding timestamp): " & oBBPReportSettings.ExportFileName)
        Else
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: CALLING UpdatePackageHistoryDetails --> " & sReportName & " not exported; no export format type was specified or no export file name was specified.")
            UpdatePackageHistoryDetails(sReportName & " not exported; no export format type was specified or no export file name was specified.")
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: BACK FROM UpdatePackageHistoryDetails --> " & sReportName & " not exported; no export format type was specified or no export file name was specified.")
        End If
    End Sub

    ''' <summary>
    ''' Reads the integer after "FromDaysAgo=" up to the next semicolon, matching the key
    ''' case-sensitively. "FromDaysAgo=30;ToDaysAgo=0;" gives 30. Without the key, or without a
    ''' closing semicolon as in "FromDaysAgo=30", the default 999 is returned; non-numeric text
    ''' gives 0 through Val.
    ''' </summary>
    Public Function GetFromDaysAgo(ByVal sDateFromTo As String) As Integer
        On Error GoTo PROC_ERR

        Dim iFromDaysAgo As Integer
        Dim iStartPos As Integer
        Dim iEndPos As Integer

        iFromDaysAgo = 999

        iStartPos = InStr(sDateFromTo, "FromDaysAgo=")
        If iStartPos > 0 Then
            iStartPos = iStartPos + Len("FromDaysAgo=")
            iEndPos = InStr(iStartPos, sDateFromTo, ";")
            If iEndPos > 0 Then
                iFromDaysAgo = CShort(Val(Mid(sDateFromTo, iStartPos, iEndPos - iStartPos)))
            End If
        End If

PROC_EXIT:

        GetFromDaysAgo = iFromDaysAgo

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetFromDaysAgo")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Parses "ToDaysAgo=" the same way and defaults to 0; "FromDaysAgo=30;ToDaysAgo=5;" gives 5.
    ''' </summary>
    Public Function GetToDaysAgo(ByVal sDateFromTo As String) As Integer
        On Error GoTo PROC_ERR

        Dim iToDaysAgo As Integer
        Dim iStartPos As Integer
        Dim iEndPos As Integer

        iToDaysAgo = 0

        iStartPos = InStr(sDateFromTo, "ToDaysAgo=")
        If iStartPos > 0 Then
            iStartPos = iStartPos + Len("ToDaysAgo=")
            iEndPos = InStr(iStartPos, sDateFromTo, ";")
            If iEndPos > 0 Then
                iToDaysAgo = CShort(Val(Mid(sDateFromTo, iStartPos, iEndPos - iStartPos)))
            End If
        End If

PROC_EXIT:

        GetToDaysAgo = iToDaysAgo

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetToDaysAgo")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Parses "FromDaysFromNow=" the same way, defaulting to 0 when the key or the closing
    ''' semicolon is missing.
    ''' </summary>
    Public Function GetFromDaysFromNow(ByVal sDateFromTo As String) As Integer
        On Error GoTo PROC_ERR

        Dim iFromDaysFromNow As Integer
        Dim iStartPos As Integer
        Dim iEndPos As Integer

        iFromDaysFromNow = 0

        iStartPos = InStr(sDateFromTo, "FromDaysFromNow=")
        If iStartPos > 0 Then
            iStartPos = iStartPos + Len("FromDaysFromNow=")
            iEndPos = InStr(iStartPos, sDateFromTo, ";")
            If iEndPos > 0 Then
                iFromDaysFromNow = CShort(Val(Mid(sDateFromTo, iStartPos, iEndPos - iStartPos)))
            End If
        End If

PROC_EXIT:

        GetFromDaysFromNow = iFromDaysFromNow

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetFromDaysFromNow")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Parses "ToDaysFromNow=" the same way, defaulting to 0.
    ''' </summary>
    Public Function GetToDaysFromNow(ByVal sDateFromTo As String) As Integer
        On Error GoTo PROC_ERR

        Dim iToDaysFromNow As Integer
        Dim iStartPos As Integer
        Dim iEndPos As Integer

        iToDaysFromNow = 0

        iStartPos = InStr(sDateFromTo, "ToDaysFromNow=")
        If iStartPos > 0 Then
            iStartPos = iStartPos + Len("ToDaysFromNow=")
            iEndPos = InStr(iStartPos, sDateFromTo, ";")
            If iEndPos > 0 Then
                iToDaysFromNow = CShort(Val(Mid(sDateFromTo, iStartPos, iEndPos - iStartPos)))
            End If
        End If

PROC_EXIT:

        GetToDaysFromNow = iToDaysFromNow

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetToDaysFromNow")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Maps names of the form ud_encN to column names: "ud_enc3" gives "user_defined3", and
    ''' "ud_enc6" gives "ud_specific2" (6 minus 4). The prefix match is case-sensitive. A suffix
    ''' that is 0, negative or non-numeric returns the input unchanged, and a suffix too large for
    ''' Short fails into PROC_ERR.
    ''' </summary>
    Public Function GetEncUDColumn(ByVal sEncUD As String) As String
        On Error GoTo PROC_ERR
        Dim sUDColumn As String
        Dim iUDNumber As Short

        sUDColumn = sEncUD
        If Left(sEncUD, Len("ud_enc")) = "ud_enc" Then
            iUDNumber = Val(Mid(sEncUD, Len("ud_enc") + 1))
            If 1 <= iUDNumber And iUDNumber <= 4 Then
                sUDColumn = "user_defined" & Trim(CStr(iUDNumber))
            ElseIf iUDNumber > 4 Then
                sUDColumn = "ud_specific" & Trim(CStr(iUDNumber - 4))
            End If
        End If

PROC_EXIT:
        GetEncUDColumn = sUDColumn
        mcMisc.ReRaiseError()
        Exit Function
PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEncUDColumn")
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' Reads export_overwrite_code from the first bbp_preference row, keeping the default 1 when
    ''' the table is empty.
    ''' </summary>
    Private Function GetDefaultExportOverwriteCode() As Short
        On Error GoTo PROC_ERR

        Dim iOverwriteCode As Short
        Dim mavData(,) As String

        Dim mcTrans As MITAREXTransType
        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short

        iOverwriteCode = 1

        mcTrans = New MITAREXTransType

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_preference"
            .Columns = "export_overwrite_code"
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        ' Unlike the other lookups, a failed query is not raised here; the default is kept
        ' instead.
        If miRtn = -1 And miUB2 > 0 Then
            iOverwriteCode = Val(mavData(1, 1))
        End If

PROC_EXIT:

        mavData = Nothing
        mcTrans = Nothing

        GetDefaultExportOverwriteCode = iOverwriteCode

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDefaultExportOverwriteCode")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns the text after "EmailExportFileTo=" up to the next semicolon, so
    ''' "EmailExportFileTo=A,B;Copies=2" gives "A,B", and the recipient list cannot itself contain
    ''' semicolons. A missing setting or key gives Nothing.
    ''' </summary>
    Public Function GetSettingEmailExportFileTo(ByVal eSettingType As SettingType) As String
        On Error GoTo PROC_ERR

        Dim sEmailAddresses As String
        Dim iStartLoc As Integer
        Dim iSemiColonLoc As Integer
        Dim sSettingValue As String

        sEmailAddresses = Nothing

        sSettingValue = GetSettingValue(eSettingType)
        If Len(sSettingValue) > 0 Then
            iStartLoc = InStr(1, sSettingValue, "EmailExportFileTo=", CompareMethod.Text)
            If iStartLoc > 0 Then
                iStartLoc = iStartLoc + Len("EmailExportFileTo=")
                iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";", CompareMethod.Text)
                If iSemiColonLoc > 0 Then
                    sEmailAddresses = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                Else
                    sEmailAddresses = Trim(Mid(sSettingValue, iStartLoc))
                End If
            End If
        End If

PROC_EXIT:

        GetSettingEmailExportFileTo = sEmailAddresses

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingEmailExportFileTo")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Reads excel_export_process_code from the first bbp_preference row; returns 0 if the table is
    ''' empty and raises if the query fails.
    ''' </summary>
    Public Function GetSettingExcelExportProcessCode() As Short
        On Error GoTo PROC_ERR

        Dim iExcelExportProcessCode As Short
        Dim mavData(,) As String

        Dim mcTrans As MITAREXTransType
        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short

        iExcelExportProcessCode = 0

        mcTrans = New MITAREXTransType

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "bbp_preference"
            .Columns = "excel_export_process_code"
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".GetSettingExcelExportProcessCode", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        If miUB2 > 0 Then
            iExcelExportProcessCode = Val(mavData(1, 1))
        End If

PROC_EXIT:

        mavData = Nothing
        mcTrans = Nothing

        GetSettingExcelExportProcessCode = iExcelExportProcessCode

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingExcelExportProcessCode")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns 1 when the setting is missing entirely, and "ExportOverwriteCode=2" gives 2. When
    ''' the setting exists but has no numeric "ExportOverwriteCode=" value, the database preference
    ''' from GetDefaultExportOverwriteCode is used instead.
    ''' </summary>
    Public Function GetSettingExportOverwriteCode(ByVal eSettingType As SettingType) As Integer
        On Error GoTo PROC_ERR

        Dim iOverwriteCode As Integer
        Dim iStartLoc As Integer
        Dim iSemiColonLoc As Integer
        Dim sSettingValue As String
        Dim sCode As String

        iOverwriteCode = 1

        sSettingValue = GetSettingValue(eSettingType)
        If Len(sSettingValue) > 0 Then
            sCode = Nothing
            iStartLoc = InStr(1, sSettingValue, "ExportOverwriteCode=", CompareMethod.Text)
            If iStartLoc > 0 Then
                iStartLoc = iStartLoc + Len("ExportOverwriteCode=")
                iSemiColonLoc = InStr(iStartLoc, sSettingValue, ";", CompareMethod.Text)
                If iSemiColonLoc > 0 Then
                    sCode = Trim(Mid(sSettingValue, iStartLoc, iSemiColonLoc - iStartLoc))
                Else
                    sCode = Trim(Mid(sSettingValue, iStartLoc))
                End If
            End If

            If Len(sCode) = 0 Or Not IsNumeric(sCode) Then
                iOverwriteCode = GetDefaultExportOverwriteCode()
            Else
                iOverwriteCode = CShort(sCode)
            End If
        End If

PROC_EXIT:

        GetSettingExportOverwriteCode = iOverwriteCode

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSettingExportOverwriteCode")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Appends a default extension chosen by export format, matched case-insensitively. ASCII gets
    ''' ".txt" and EXCEL gets ".xls" when the name has no extension; HTML gets ".html" unless the
    ''' name already ends in ".htm" or ".html". Other formats return the name unchanged, and unlike
    ''' EXCEL and HTML, ASCII also extends a blank name.
    ''' </summary>
    Public Function AddFileNameExtension(ByVal sFileName As String, ByVal sExportFormat As String) As String
        Dim iDotLoc As Integer
        Dim iBackSlashLoc As Integer
        Dim sExt As String
        Dim sFileNameWithExt As String

        sFileNameWithExt = sFileName
        Try
            Select Case Trim(UCase(sExportFormat))
                Case "ASCII"
                    sExt = Nothing
                    iDotLoc = InStrRev(sFileName, ".")
                    iBackSlashLoc = InStrRev(sFileName, "\")
                    ' An extension counts only if the last dot comes after the last backslash and
                    ' is not the final character. In "C:\out.dir\report" the dot is at 7 and the
                    ' backslash at 11, so the result is "C:\out.dir\report.txt".
                    If iBackSlashLoc < iDotLoc And iDotLoc < Len(sFileName) Then
                        sExt = Trim(Mid(sFileName, iDotLoc + 1))
                    End If
                    If Len(Trim(sExt)) = 0 Then
                        sFileNameWithExt = sFileNameWithExt & ".txt"
                    End If
                Case "EXCEL"
                    If Len(Trim(sFileNameWithExt)) > 0 Then
                        sExt = Nothing
                        iDotLoc = InStrRev(sFileName, ".")
                        iBackSlashLoc = InStrRev(sFileName, "\")
                        If iBackSlashLoc < iDotLoc And iDotLoc < Len(sFileName) Then
                            sExt = Trim(Mid(sFileName, iDotLoc + 1))
                        End If
                        If Len(Trim(sExt)) = 0 Then
                            sFileNameWithExt = sFileNameWithExt & ".xls"
                        End If
                    End If
                Case "HTML"
                    If Len(Trim(sFileNameWithExt)) > 0 Then
                        If Trim(UCase(Right(sFileNameWithExt, 4))) <> ".HTM" And Trim(UCase(Right(sFileNameWithExt, 5))) <> ".HTML" Then
                            sFileNameWithExt = sFileNameWithExt & ".html"
                        End If
                    End If
            End Select

        Catch ex As Exception
            ' .NET exceptions go to MMErrorMsgAndReRaise rather than to an Err-based handler.
            mcMisc.MMErrorMsgAndReRaise(ex)
        End Try

        AddFileNameExtension = sFileNameWithExt

        mcMisc.ReRaiseError()

    End Function

    ''' <summary>
    ''' Inserts an underscore, a yyyymmddHhNnSs stamp and a process ID before the extension. At
    ''' 14:05:09, "C:\out\rep.xls" becomes "C:\out\rep_" followed by the eight date digits,
    ''' "140509", the process ID and ".xls". With no extension the suffix goes at the end; the time
    ''' digits and the process ID are joined without a separator.
    ''' </summary>
    Public Function AddTimestampToFileName(ByVal sPathAndFileName As String) As String
        On Error GoTo PROC_ERR

        Dim iDotLoc As Integer
        Dim iBackSlashLoc As Integer
        Dim sPath As String
        Dim sExt As String
        Dim sProcessID As String

        AddTimestampToFileName = sPathAndFileName
        sPath = Nothing
        sExt = Nothing

        ' The ProcessID stored from the session row is used whenever a session object exists; the
        ' current OS process ID is used only when RunSessionInfo was set to Nothing.
        If Not moRunSessionInfo Is Nothing Then
            sProcessID = Trim(CStr(moRunSessionInfo.ProcessID))
        Else
            sProcessID = Trim(CStr(System.Diagnostics.Process.GetCurrentProcess.Id))
        End If

        iDotLoc = InStrRev(sPathAndFileName, ".")
        iBackSlashLoc = InStrRev(sPathAndFileName, "\")
        If iBackSlashLoc < iDotLoc And iDotLoc < Len(sPathAndFileName) Then
            sPath = Mid(sPathAndFileName, 1, iDotLoc - 1)
            sExt = Trim(Mid(sPathAndFileName, iDotLoc + 1))
        End If

        If Len(sExt) > 0 Then
            AddTimestampToFileName = sPath & "_" & VB6.Format(Now, "yyyymmddHhNnSs") & sProcessID & "." & sExt
        Else
            AddTimestampToFileName = sPathAndFileName & "_" & VB6.Format(Now, "yyyymmddHhNnSs") & sProcessID
        End If

PROC_EXIT:

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "AddTimestampToFileName")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Builds the next numbered name, root_N.ext. It splits the name at the last backslash and the
    ''' last dot, lists existing files matching root_*.ext, and returns one more than the largest
    ''' numeric suffix. With rep_1.xls and rep_3.xls present, "C:\out\rep.xls" becomes
    ''' "C:\out\rep_4.xls", and with neither present it becomes "C:\out\rep_1.xls". The path needs a
    ''' backslash and the file name a dot; otherwise the root or the extension stays empty.
    ''' </summary>
    Public Function IncrementFileName(ByVal sPathAndFileName As String) As String
        On Error GoTo PROC_ERR

        Dim iPathAndFileNameIsThis As Integer
        Dim dSuffix As Double
        Dim sPath As String
        Dim sPathAndFileName1 As String
        Dim sFileName As String
        Dim sRoot As String
        Dim sExt As String
        Dim sSuffix As String

        IncrementFileName = sPathAndFileName
        sPath = Nothing
        sFileName = Nothing
        sRoot = Nothing
        sExt = Nothing

        For iPathAndFileNameIsThis = Len(sPathAndFileName) To 1 Step -1
            If Mid(sPathAndFileName, iPathAndFileNameIsThis, 1) = "\" Then
                sPath = Left(sPathAndFileName, iPathAndFileNameIsThis)
                sFileName = Mid(sPathAndFileName, Len(sPath) + 1)
                Exit For
            End If
        Next

        For iPathAndFileNameIsThis = Len(sFileName) To 1 Step -1
            If Mid(sFileName, iPathAndFileNameIsThis, 1) = "." Then
                sRoot = Left(sFileName, iPathAndFileNameIsThis - 1)
                sExt = Mid(sFileName, Len(sRoot & ".") + 1)
                Exit For
            End If
        Next

        ' Dir with a pattern starts a listing, and each Dir() without arguments returns the next
        ' match; any other Dir call made inside this loop would restart it.
        sPathAndFileName1 = Dir(sPath & sRoot & "_*." & sExt, vbNormal)
        dSuffix = 0.0
        Do While Len(Trim(sPathAndFileName1)) > 0
            sSuffix = Mid(sPathAndFileName1, Len(sRoot & "_") + 1, Len(sPathAndFileName1) - Len(sRoot & "_") - Len("." & sExt))
            If IsNumeric(sSuffix) Then
                ' Suffixes of 14 characters or more, such as the stamps added by
                ' AddTimestampToFileName, are skipped so they do not count as sequence numbers.
                If Len(sSuffix) < Len("yyyymmddhhmmss") Then
                    If Val(sSuffix) > dSuffix Then
                        dSuffix = Val(sSuffix)
                    End If
                End If
            End If
            sPathAndFileName1 = Dir()
        Loop

        IncrementFileName = sPath & sRoot & "_" & Trim(CStr(dSuffix + 1.0)) & "." & sExt

PROC_EXIT:

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "IncrementFileName")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Replaces date and time tokens in a path with the current time, case-insensitively, then
    ''' resolves a {#} token to the next free number in the folder. {mm} is the month, {nn} the
    ''' minutes, {hh24} the 24-hour hour and {hh} a 12-hour value. All tokens use the same Now
    ''' reading, so one name cannot mix values from either side of a second boundary.
    ''' </summary>
    Public Function ReplaceFileNameTokens(ByVal sPathAndFileName As String) As String
        On Error GoTo PROC_ERR

        Dim iChar As Integer
        Dim iBounceHour As Integer
        Dim timeCurrent As Date
        Dim dSuffix As Double
        Dim iFirstPound As Integer
        Dim sPath As String
        Dim sPathAndFileName1 As String
        Dim sFileName As String
        Dim sRoot As String
        Dim sNumber As String
        Dim sSuffix As String

        ReplaceFileNameTokens = sPathAndFileName

        timeCurrent = Now
        ' The 24-hour value is folded into 12-hour form for {hh}: 15 becomes 3, formatted as "03";
        ' midnight stays 0 and noon stays 12.
        iBounceHour = CShort(VB6.Format(timeCurrent, "hh"))
        If iBounceHour > 12 Then iBounceHour = iBounceHour - 12

        'AM PM Issues Noted.
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{dd}", VB6.Format(timeCurrent, "dd"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{mm}", VB6.Format(timeCurrent, "mm"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{yy}", VB6.Format(timeCurrent, "yy"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{yyyy}", VB6.Format(timeCurrent, "yyyy"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{hh24}", VB6.Format(timeCurrent, "hh"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{hh}", VB6.Format(iBounceHour, "00"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{nn}", VB6.Format(timeCurrent, "nn"), 1, -1, CompareMethod.Text)
        ReplaceFileNameTokens = Replace(ReplaceFileNameTokens, "{ss}", VB6.Format(timeCurrent, "ss"), 1, -1, CompareMethod.Text)

        iFirstPound = InStr(1, ReplaceFileNameTokens, "{#}")
        If iFirstPound > 0 Then
            dSuffix = 0.0
            sPath = Nothing
            sFileName = Nothing
            sRoot = Nothing
            sSuffix = Nothing

            ' Keeps only the first {#}. Replace with a start position returns only the text from
            ' that position on, so the part up to and including the first {#} is put back in
            ' front; "rep{#}_{#}.txt" becomes "rep{#}_.txt".
            If InstrCount(ReplaceFileNameTokens, "{#}") > 1 Then
                ReplaceFileNameTokens = Mid(ReplaceFileNameTokens, 1, iFirstPound + Len("{#}") - 1) & Replace(ReplaceFileNameTokens, "{#}", Nothing, iFirstPound + Len("{#}"))
            End If

            ' The path must contain a backslash. Otherwise sFileName stays Nothing, InStr returns
            ' 0 and Left receives -1, which fails into PROC_ERR.
            For iChar = Len(ReplaceFileNameTokens) To 1 Step -1
                If Mid(ReplaceFileNameTokens, iChar, 1) = "\" Then
                    sPath = Left(ReplaceFileNameTokens, iChar)
                    sFileName = Mid(ReplaceFileNameTokens, Len(sPath) + 1)
                    Exit For
                End If
            Next

            sRoot = Left(sFileName, InStr(1, sFileName, "{#}") - 1)
            sSuffix = Mid(sFileName, Len(sRoot & "{#}") + 1)
            ' The wildcard stands in for the number. With "C:\out\rep{#}.txt" and the files
            ' rep1.txt and rep7.txt present, the result is "C:\out\rep8.txt"; only matches of at
            ' most five numeric characters count.
            sPathAndFileName1 = Dir(sPath & sRoot & "*" & sSuffix, vbNormal)
            Do While Len(Trim(sPathAndFileName1)) > 0
                sNumber = Trim(Mid(sPathAndFileName1, Len(sRoot) + 1, Len(sPathAndFileName1) - Len(sRoot) - Len(sSuffix)))
                If Len(sNumber) <= 5 And IsNumeric(sNumber) Then
                    If Val(sNumber) > dSuffix Then
                        dSuffix = Val(sNumber)
                    End If
                End If
                sPathAndFileName1 = Dir()
            Loop

            ReplaceFileNameTokens = sPath & sRoot & Trim(CStr(dSuffix + 1.0)) & sSuffix
        End If
PROC_EXIT:

        mcMisc.ReRaiseError()

        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "ReplaceFileNameTokens")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Counts non-overlapping occurrences as the upper bound of Split: "a{#}b{#}" splits into three
    ''' parts, giving 2. An empty search string returns 0.
    ''' </summary>
    Public Function InstrCount(ByVal StringToSearch As String, ByVal StringToFind As String) As Integer

        If Len(StringToFind) > 0 Then
            Return UBound(Split(StringToSearch, StringToFind))
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Builds one report's print and export settings from the given setting types. The printer
    ''' name, orientation, tray, size and copies all come from the printer-name setting. The export
    ''' file name is then completed in a fixed order: extension, optional timestamp, then token
    ''' replacement. When an export has email recipients, an email request is recorded with the
    ''' final file name.
    ''' </summary>
    Public Function GetReportSettings(ByVal sReportName As String _
        , ByVal ePrinterNameSettingType As SettingType _
        , ByVal eExportFileNameSettingType As SettingType _
        , ByVal eExportFormatSettingType As SettingType _
        , ByVal eExportOverwriteCodeSettingType As SettingType _
        , ByVal eEmailExportFileToSettingType As SettingType _
        , ByVal eIsSaveSnapshot As SettingType _
        , ByVal eSnapsnapDescription As SettingType _
    ) As NGCBBPReportSettings
        On Error GoTo PROC_ERR

        Dim oBBPReportSettings As New NGCBBPReportSettings

        'Check Printer Information
        oBBPReportSettings.IsOutputToPrinter = IIf(Trim(UCase(GetSettingPrinterName(ePrinterNameSettingType))) <> Nothing, True, False)
        oBBPReportSettings.PrinterName = GetSettingPrinterName(ePrinterNameSettingType)
        oBBPReportSettings.PrinterOrientation = GetSettingPrinterOrientation(ePrinterNameSettingType)
        ' Tray and size are resolved against the printer name just read, which may be Nothing.
        oBBPReportSettings.PrinterTray = GetSettingPrinterTray(oBBPReportSettings.PrinterName, ePrinterNameSettingType)
        oBBPReportSettings.PrinterSize = GetSettingPrinterSize(oBBPReportSettings.PrinterName, ePrinterNameSettingType)
        oBBPReportSettings.PrinterCopies = GetSettingPrinterCopies(ePrinterNameSettingType)

        'Check Export Information
        ' Get the location for exporting and the export format
        oBBPReportSettings.IsOutputToExportFile = IIf(Trim(UCase(GetSettingValue(eExportFileNameSettingType))) <> Nothing, True, False)
        oBBPReportSettings.ExportFileName = Trim(GetSettingValue(eExportFileNameSettingType))
        oBBPReportSettings.ExportFormat = Trim(GetSettingValue(eExportFormatSettingType))
        ' Val takes the whole setting value, so non-numeric text gives 0 and no timestamp is added
        ' below.
        oBBPReportSettings.ExportOverwriteCode = Val(Trim(GetSettingValue(eExportOverwriteCodeSettingType)))
        oBBPReportSettings.EmailExportFileTo = Trim(GetSettingValue(eEmailExportFileToSettingType))

        ' Only "Y", in any case, turns snapshot saving on.
        oBBPReportSettings.IsSaveSnapshot = IIf(Trim(UCase(GetSettingValue(eIsSaveSnapshot))) = "Y", True, False)
        oBBPReportSettings.SnapsnapDescription = Trim(GetSettingValue(eSnapsnapDescription))

        If (oBBPReportSettings.IsOutputToExportFile) Then
            ' A name ending in a backslash is only a folder, so it is rejected with an error
            ' before any extension is added.
            If Right(Trim(oBBPReportSettings.ExportFileName), 1) = "\" Then
                mcMisc.WriteToDebugLogFile("   !!!ERROR In " & TypeName(Me) & "::GetReportSettings: " & sReportName & " Export File Name cannot be blank; oBBPReportSettings.ExportFileName = " & Trim(oBBPReportSettings.ExportFileName))
                Err.Raise(vbObjectError, TypeName(Me) & "::GetReportSettings", sReportName & " Export File Name cannot be blank.")
            End If
            ' The extension is added before the timestamp so the stamp lands in front of it:
            ' "C:\out\rep" with EXCEL and code 1 becomes "C:\out\rep.xls", then "C:\out\rep_" plus
            ' stamp and process ID plus ".xls". Tokens are replaced last, so a {#} search sees the
            ' final extension.
            oBBPReportSettings.ExportFileName = AddFileNameExtension(oBBPReportSettings.ExportFileName, oBBPReportSettings.ExportFormat)
            If oBBPReportSettings.ExportOverwriteCode = 1 Then
                oBBPReportSettings.ExportFileName = AddTimestampToFileName(oBBPReportSettings.ExportFileName)
            End If
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: CALLING oBBPReportSettings.ExportFileName = ReplaceFileNameTokens(oBBPReportSettings.ExportFileName)")
            oBBPReportSettings.ExportFileName = ReplaceFileNameTokens(oBBPReportSettings.ExportFileName)
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: BACK FROM oBBPReportSettings.ExportFileName = ReplaceFileNameTokens(oBBPReportSettings.ExportFileName)")
        End If

        'Check whether file to email was specified
        If oBBPReportSettings.IsOutputToExportFile And Len(Trim(oBBPReportSettings.EmailExportFileTo)) > 0 Then
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: CALLING Call InsertRunSessionEmailFile(oBBPReportSettings.ExportFileName, oBBPReportSettings.EmailExportFileTo)...")
            InsertRunSessionEmailFile(oBBPReportSettings.ExportFileName, oBBPReportSettings.EmailExportFileTo)
            mcMisc.WriteToDebugLogFile("   In " & TypeName(Me) & "::GetReportSettings: BACK FROM Call InsertRunSessionEmailFile(oBBPReportSettings.ExportFileName, oBBPReportSettings.EmailExportFileTo)...")
        End If
PROC_EXIT:

        ' The settings object is returned even after an error, holding whatever fields were set
        ' before it.
        GetReportSettings = oBBPReportSettings
        oBBPReportSettings = Nothing

        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetReportSettings")
        GoTo PROC_EXIT

    End Function

    ''' <summary>
    ''' Returns a practice's statement late-fee preferences through the ByRef arguments. No
    ''' practice_forms row raises; several rows clear all four outputs to Nothing or 0; one row
    ''' fills them, with the days converted by CShort and the percentage by Val.
    ''' </summary>
    Public Sub GetStatementLateFeePrefs(ByVal sPracticeID As String, ByRef sSIMLibID As String, ByRef sSIMID As String, ByRef iDays As Integer, ByRef dStatementLateFeePercentage As Double)
        On Error GoTo PROC_ERR

        Dim mavData(,) As String

        Dim mcTrans As MITAREXTransType
        Dim miUB1 As Short
        Dim miUB2 As Integer
        Dim miRtn As Short

        mcTrans = New MITAREXTransType

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "practice_forms"
            .Columns = "stmt_late_fee_sim_lib_id, stmt_late_fee_sim_id, stmt_late_fee_days, latefee_perc "
            .FormatCol(1) = TransTypeFormat.Str_Renamed
            .FormatCol(2) = TransTypeFormat.Str_Renamed
            .FormatCol(3) = TransTypeFormat.Num
            .FormatCol(4) = TransTypeFormat.Currency
            .Where = "WHERE practice_id = '" & Replace(UCase(sPracticeID), "'", "''") & "'"
        End With

        miRtn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, mavData, miUB1, miUB2))
        If miRtn <> -1 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".GetStatementLateFeePrefs", "Error processing database request.  Return code = " & Trim(CStr(miRtn)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        ' When the practice has no row, the ByRef outputs keep the caller's values, because the
        ' error is raised before they are set.
        If miUB2 = 0 Then
            Err.Raise(vbObjectError, TypeName(Me) & ".GetStatementLateFeePrefs", "No practice_forms record found for practice = " & Trim(UCase(sPracticeID)) & "; SQL = '" & mcTrans.Sql & "'")
        End If

        If miUB2 = 1 Then
            sSIMLibID = UCase(Trim(mavData(1, 1)))
            sSIMID = UCase(Trim(mavData(2, 1)))
            iDays = CShort(Val(Trim(mavData(3, 1))))
            dStatementLateFeePercentage = CDbl(Val(Trim(mavData(4, 1))))
        Else
            sSIMLibID = Nothing
            sSIMID = Nothing
            iDays = 0
            dStatementLateFeePercentage = 0.0
        End If

PROC_EXIT:

        mavData = Nothing
        mcTrans = Nothing

        mcMisc.ReRaiseError()

        Exit Sub

PROC_ERR:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetStatementLateFeePrefs")
        GoTo PROC_EXIT

    End Sub

End Class
