' Holds part of the report designer form: write-only settings a caller assigns before the designer
' runs, a builder for single SQL WHERE fragments, the silent-mode print and export step, a summary
' grid comparing the record counts of several EMR reports, temp table cleanup, and the reload or
' save of an EMR report. The methods share form state: mcRptProps for settings, mcTrans for the
' transaction, macColumns and macTempTbls for layout and temp tables, and the sprReport grid.
' Order matters: the ReportProperties setter reads meRDMode at assignment, so RptDesignerMode
' should be set first. BBPExport records column positions back into mcRptProps and ends by
' updating last-run info.
Imports System.IO
Imports System.Globalization
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.[Shared].ReportSnapshot
Imports GalraNo.[Shared].ReportLibrary


Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

    ' ** 12/11/2002 **

    Public WriteOnly Property OverrideMaxAgeNbr() As Boolean
        Set(ByVal Value As Boolean)
            ' Stored as given; this part of the class only writes the flag and never reads it.
            mbOverrideMaxAgeNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' This and the description below only store values in their fields for later snapshot
    ''' handling.
    ''' </summary>
    Public WriteOnly Property BBPIsSaveSnapshot() As Boolean
        Set(ByVal Value As Boolean)
            mbBBPIsSaveSnapshot = Value
        End Set
    End Property

    Public WriteOnly Property BBPSnapshotDescription() As String
        Set(ByVal value As String)
            msBBPSnapshotDescription = value
        End Set
    End Property

    ' ** 04/18/2011 **

    ' ** 05/23/2011 **

    Public WriteOnly Property ReportProperties() As MITAREXRptProperties
        Set(ByVal value As MITAREXRptProperties)
            ' meRDMode is read right after this assignment, so RptDesignerMode must already be set
            ' for the EMR modes to skip the preference lookup.
            mcRptProps = value
            ' ** 02/21/2013 Only set Text Wrapping from Call Back preference if it's not Saved Report.
            'Meaning only new report, because Saved reports use Text Wrapping from it's properties
            If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMRSigEvent Then
                ' ** DO NOT remove or expose without a GLOBAL change check.
            Else
                ' Outside the five EMR modes, a report not yet memorized takes its text wrapping
                ' from the practice preference fetched through mcODBC; in the EMR modes the
                ' incoming wrapping value is left as passed.
                If mcRptProps.ReportMemorized = False Then
                    mcRptProps.ReportTextWrapping = mcODBC.GetPracticePref(PreferenceKeyID.mmReportTextWrapping, False)
                End If

            End If
        End Set
    End Property

    Public WriteOnly Property Trans() As MITAREXTransType
        Set(ByVal value As MITAREXTransType)
            ' The field is cleared and then pointed at the caller's object, so any earlier
            ' transaction is no longer referenced here.
            mcTrans = Nothing
            mcTrans = value

            ' ** Save a copy of the Trans object immediately.
            mcOrigTrans = New MITAREXTransType
            ' mcOrigTrans is a new object built on every assignment, initialized and then filled
            ' by CopyTrans from the incoming value, so it keeps the transaction as it stood at
            ' this moment even when mcTrans is later reassigned.
            With mcOrigTrans
                .Init()
                ' ** So we don't generate another clone object, we'll pass the current trans object in.
                .CopyTrans(value)
            End With
        End Set
    End Property

    Public WriteOnly Property ReportReMemorize() As Boolean
        Set(ByVal Value As Boolean)
            ' The value lands in mbReSaveReport, whose name differs from the property's.
            mbReSaveReport = Value
        End Set
    End Property

    Public WriteOnly Property EnableMDIExtender() As Boolean
        Set(ByVal Value As Boolean)
            mbEnableMDIExtender = Value
        End Set
    End Property


    ''' <summary>
    ''' Unlike most settings here, this one can also be read back.
    ''' </summary>
    Public Property AutoFlow() As Boolean
        Get
            Return mbAutoFlow
        End Get
        Set(ByVal Value As Boolean)
            mbAutoFlow = Value

        End Set
    End Property

    ' Adding button type
    Public WriteOnly Property ButtonType() As String
        Set(ByVal value As String)
            msButtonType = value

        End Set
    End Property

    Public WriteOnly Property RptDesignerParent() As Object
        Set(ByVal Value As Object)
            ' Kept as a plain Object, so users of this field must cast it to whatever type they
            ' expect.
            moRptDesignerParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the EMR-specific branches in the ReportProperties setter and in BBPExport.
    ''' </summary>
    Private meRDMode As SydeNia.ReportDesignerMode
    Public WriteOnly Property RptDesignerMode() As SydeNia.ReportDesignerMode
        Set(ByVal value As SydeNia.ReportDesignerMode)
            meRDMode = value
        End Set
    End Property

    Public WriteOnly Property DisplayFilter() As Boolean
        Set(ByVal Value As Boolean)
            mbDisplayFilter = Value
        End Set
    End Property

    Private mbDisplaySave As Boolean
    Public WriteOnly Property DisplaySave() As Boolean
        Set(ByVal Value As Boolean)
            mbDisplaySave = Value
        End Set
    End Property


    Private ReadOnly Property ReportServerEXE() As Boolean
        Get
            ' Matches the server name anywhere in msAppName, ignoring case, so a full path or a
            ' name such as "GalraNoEpmRptSvr.exe" also counts as the report server.
            If msAppName.IndexOf("galranoepmrptSvr", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return True
            End If
            Return False
        End Get

    End Property

    Private mbSave As Boolean
    Public Property SaveFileReport() As Boolean
        Get
            Return mbSave
        End Get
        Set(ByVal Value As Boolean)
            mbSave = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds one WHERE fragment in three parts: a connector, a column expression with an operator
    ''' chosen by yType (the column kind) and yExp (the comparison), and a literal made from sData.
    ''' Example: empty mcTrans.Where, yType 2, yExp 5, sColumn "LastName", sData "Sm" gives " where
    ''' isnull(LastName,'') Like 'Sm%' ". Any unsupported type or comparison, or numeric text that
    ''' does not parse, returns Nothing. The caller is expected to append the result to the
    ''' statement.
    ''' </summary>
    Private Function EMRFormatSQLWhereExp(ByVal sData As String, ByVal yExp As Byte, ByVal yType As Byte, ByVal sColumn As String, ByVal eSQL_ANDOR As MITAREXReportColumns.SQL_ANDOR, ByVal intElementNumber As Integer) As String
        Dim sDate1 As String = Nothing
        Dim sDate2 As String = Nothing
        Dim sWhereStmt As String

        ' ** 07/19/2002 **
        EMRFormatSQLWhereExp = Nothing
        ' Doubling each single quote keeps sData inside its quoted literal, so "it's" becomes
        ' "it''s".
        sData = ReplaceAllOnce(sData, "'", "''")
        ' VB treats a Nothing string and an empty string as equal here, so an empty Where also
        ' starts a new clause with " where ".
        If mcTrans.Where = Nothing Then
            sWhereStmt = " where "
        Else
            ' Only elements after the first use the column's own AND/OR connector; the first
            ' element always joins the existing clause with " and ".
            If intElementNumber > 1 Then
                sWhereStmt = IIf(eSQL_ANDOR = MITAREXReportColumns.SQL_ANDOR.cSQL_AND, " AND ", " OR ")
            Else
                sWhereStmt = " and "
            End If
        End If

        Select Case yType
            Case 9 ' Date
                ' Dates support comparisons 1 to 4 and 6 to 8; 5 (Like) and any other code fall to
                ' Case Else and return Nothing. On SQL Server only equality converts the column
                ' with style 112 (yyyymmdd), while the other operators compare the column itself.
                ' On Oracle every operator compares the to_char yyyymmdd text.
                Select Case yExp
                    Case 1
                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            sWhereStmt = sWhereStmt & " convert(varchar,isnull(" & sColumn & ",''),112) = "
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') = "
                        End If

                    Case 2
                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') <> "
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') <> "
                        End If


                    Case 3
                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') > "
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') > "
                        End If

                    Case 4
                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') < "
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') < "
                        End If


                    Case 6
                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') >= "
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') >= "
                        End If

                    Case 7
                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & " ,'') <= "
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') <= "
                        End If

                    Case 8
                        ' ParseDate fills sDate1 and sDate2 from sData as the two range bounds,
                        ' and this case writes the whole range, so no literal is appended later.
                        ParseDate(sData, sDate1, sDate2)

                        If gcODBC.DBMS = DBMSList.SQLServer Then
                            ' The upper bound gets " 23:59:59.999" appended, so rows stamped any
                            ' time on the last day still fall inside the range.
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') >= '" & sDate1 & "' AND isnull(" & sColumn & ",'') < '" & sDate2 & " 23:59:59.999'"
                        ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                            ' Oracle compares yyyymmdd text, so both bounds go through
                            ' ConvertDateToString and the upper bound is inclusive with <=.
                            sWhereStmt = sWhereStmt & "isnull(to_char(" & sColumn & ",'yyyymmdd'),'') >= '" & ConvertDateToString(sDate1) & "' AND isnull(to_char(" & sColumn & ",'yyyymmdd'),'') <= '" & ConvertDateToString(sDate2) & "'"
                        End If

                    Case Else
                        Exit Function
                End Select

            Case 2, 4, 6 ' Character
                Select Case yExp
                    Case 1
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') = "
                    Case 2
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') <> "
                    Case 3
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') > "
                    Case 4
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') < "
                    ' Code 5 becomes a prefix match and code 11 a contains match once the literal
                    ' is added at the end of the function.
                    Case 5, 11
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') Like "
                    Case 6
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') >= "
                    Case 7
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') <= "
                    Case 8
                        ParseDate(sData, sDate1, sDate2)
                        If yType = 9 Then
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') >= '" & sDate1 & "' AND isnull(" & sColumn & ",'') <= '" & sDate2 & "'"
                        Else
                            sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') >= '" & sDate1 & "' AND isnull(" & sColumn & ",'') <= '" & sDate2 & "'"
                        End If
                    ' ParseIN turns sData into the list inside the parentheses, so codes 9 and 10
                    ' yield a complete fragment.
                    Case 9
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') IN (" & ParseIN(sData, yType) & ")"
                    Case 10
                        sWhereStmt = sWhereStmt & "isnull(" & sColumn & ",'') Not IN (" & ParseIN(sData, yType) & ")"
                    Case Else
                        Exit Function
                End Select

            ' The column is trimmed and converted with ODBC escape functions to SQL_NUMERIC, and
            ' null becomes 0, so a null value matches "= 0".
            Case 3, 5, 7 ' Numeric
                Select Case yExp
                    Case 1
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) = "
                    Case 2
                        ' When length is 0 just compare if the field is empty
                        ' Else the New format
                        If Len(sData) = 0 Then
                            ' A not-equal test with no value becomes "has any value"; the numeric
                            ' branch below adds nothing for empty sData, so this fragment stands
                            ' as is.
                            sWhereStmt = sWhereStmt & " NOT " & sColumn & " IS NULL "
                        Else
                            sWhereStmt = sWhereStmt & "isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) <> "
                        End If
                    Case 3
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) > "
                    Case 4
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) < "
                    Case 6
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) >= "
                    Case 7
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) <= "
                    Case 9
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) IN (" & ParseIN(sData, yType) & ")"
                    Case 10
                        sWhereStmt = sWhereStmt & " isnull({fn convert({fn RTRIM(" & sColumn & ")},SQL_NUMERIC)},0) Not IN (" & ParseIN(sData, yType) & ")"
                    Case Else
                        Exit Function
                End Select

            Case Else
                Exit Function
        End Select

        ' Only single-value comparisons need a literal here; range (8) and list (9, 10) fragments
        ' are already complete.
        If yExp <> 8 And yExp <> 9 And yExp <> 10 Then
            Select Case yType
                Case 2, 4, 6, 9

                    ' The operator text for codes 5 and 11 always ends in "Like", so yExp decides
                    ' which wildcard pattern is used.
                    If UCase(Strings.Right( _
                           Trim(sWhereStmt), _
                           4)) = "LIKE" And _
                           yExp = 5 Then

                        sWhereStmt = sWhereStmt & "'" & sData & "%' "

                    ElseIf UCase(Strings.Right( _
                                 Trim(sWhereStmt), _
                                 4)) = "LIKE" And _
                                 yExp = 11 Then

                        sWhereStmt = sWhereStmt & "'%" & sData & "%' "

                    Else

                        ' Character and date values are quoted as given, apart from the quote
                        ' doubling done earlier.
                        sWhereStmt = sWhereStmt & "'" & sData & "' "
                    End If

                Case 3, 5, 7
                    ' Empty numeric input adds no literal.
                    If Len(sData) > 0 Then
                        Dim dNumericValue As Decimal
                        ' Parsing uses the invariant culture and Float styles, which do not allow
                        ' thousands separators, so "1,5" fails and the function returns Nothing.
                        ' Text that parses is written back in invariant form, so "3.50" is written
                        ' as 3.50.
                        If Not Decimal.TryParse(sData, NumberStyles.Float, CultureInfo.InvariantCulture, dNumericValue) Then
                            Exit Function
                        End If
                        sWhereStmt = sWhereStmt & dNumericValue.ToString(CultureInfo.InvariantCulture) & " "
                    End If
                Case Else
                    Exit Function
            End Select
        End If

        ' The result is set only here, so every earlier Exit Function returns Nothing.
        EMRFormatSQLWhereExp = sWhereStmt

    End Function

    ''' <summary>
    ''' Used after a report has run. In silent mode it sends output to a printer and an export file
    ''' as mcRptProps directs, records where certain column types sit, and hands the grid to the
    ''' playbook. Every run then updates the last-run info.
    ''' </summary>
    Private Sub BBPExport()
        On Error GoTo ErrorHandler
        Dim bExportFileDirectoryExists As Boolean
        Dim sCurrentDirectory As String
        Dim sDestinationPathAndFileName As String
        Dim sExportFileDirectory As String
        Dim sExportFileName As String
        Dim sTemporaryPathAndFileName As String
        Dim lBoundry As Integer
        Dim lCol As Integer
        Dim sExportFormat As String

        ' When not in silent mode, everything down to the last-run update is skipped.
        If gcMisc.SilentMode Then

            ' ** 11/25/2008 **  Handle LargeReportFloor processing.
            If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then
                ' ** Don't do anything.
            Else

                ' ** Primary Printing
                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- mcRptProps.SettingIsOutputToPrinter = " & IIf(mcRptProps.SettingIsOutputToPrinter, "TRUE", "FALSE"))
                ' Large-report bypass: with the bypass flag set and a pre-query count at or above
                ' the floor, such as a count of 5000 with a floor of 5000, neither printing nor
                ' export happens.
                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- mcRptProps.SettingPrinterName = " & mcRptProps.SettingPrinterName)
                ' Printing needs both the output flag and a printer name that is not blank.
                If mcRptProps.SettingIsOutputToPrinter And Len(Trim(mcRptProps.SettingPrinterName)) > 0 Then
                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MMPreviewReport(False, 2)")
                    MMPreviewReport(False, 2)
                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MMPreviewReport(False, 2)")
                End If

                ' ** Primary Export
                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- mcRptProps.SettingIsOutputToExportFile = " & IIf(mcRptProps.SettingIsOutputToExportFile, "TRUE", "FALSE"))
                If mcRptProps.SettingIsOutputToExportFile Then
                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- (Len(Trim$(mcRptProps.SettingExportFileName)) > 0) = " & IIf((Len(Trim(mcRptProps.SettingExportFileName)) > 0), "TRUE", "FALSE"))
                    ' A blank export file name skips export even when export output is switched
                    ' on.
                    If Len(Trim(mcRptProps.SettingExportFileName)) > 0 Then
                        ' ** Determine current directory and filename.
                        sCurrentDirectory = My.Application.Info.DirectoryPath
                        If Strings.Right(sCurrentDirectory, 1) <> "\" Then
                            sCurrentDirectory = sCurrentDirectory & "\"
                        End If
                        ' ** Get export filename and directory.
                        sExportFileDirectory = Strings.Left(mcRptProps.SettingExportFileName, InStrRev(mcRptProps.SettingExportFileName, "\"))
                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- sExportFileDirectory = " & sExportFileDirectory)
                        sExportFileName = Trim(Mid(mcRptProps.SettingExportFileName, InStrRev(mcRptProps.SettingExportFileName, "\") + 1))
                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- sExportFileName = " & sExportFileName)
                        ' ** Determine if need to create a directory.
                        If Len(sExportFileDirectory) = 0 Then
                            ' The application directory replaces an empty directory part. Only the
                            ' local-copy Excel route below builds paths from it; the other exports
                            ' still use the setting exactly as written.
                            sExportFileDirectory = sCurrentDirectory
                        Else
                            gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- testing to see if export file directory exists")
                            bExportFileDirectoryExists = Directory.Exists(sExportFileDirectory)
                            gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- bExportFileDirectoryExists = " & IIf(bExportFileDirectoryExists, "TRUE", "FALSE"))
                            If Not bExportFileDirectoryExists Then
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MkDir sExportFileDirectory; where sExportFileDirectory = " & sExportFileDirectory)
                                MkDir(sExportFileDirectory)
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MkDir sExportFileDirectory; where sExportFileDirectory = " & sExportFileDirectory)

                            End If
                        End If
                        ' With overwrite code 0 an existing file is deleted first; Dir returns an
                        ' empty string for a missing file, so Delete runs only when the file is
                        ' present. Other codes leave any existing file to the export routine.
                        If mcRptProps.SettingExportOverwriteCode = 0 Then
                            gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling Kill mcRptProps.SettingExportFileName; mcRptProps.SettingExportFileName = " & mcRptProps.SettingExportFileName)
                            ' ** Change so that the file is deleted only if already exists
                            If Len(Trim(Dir(mcRptProps.SettingExportFileName))) > 0 Then
                                File.Delete(mcRptProps.SettingExportFileName)
                            End If
                            gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from Kill mcRptProps.SettingExportFileName; mcRptProps.SettingExportFileName = " & mcRptProps.SettingExportFileName)
                        End If

                        ' ** Set export format.
                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- mcRptProps.SettingExportFormat = " & Trim(UCase(mcRptProps.SettingExportFormat)))
                        ' Trimming and uppercasing let values such as " excel" match. A format
                        ' outside ASCII, EXCEL and HTML produces no export file.
                        sExportFormat = Trim(UCase(mcRptProps.SettingExportFormat))
                        Select Case sExportFormat
                            Case "ASCII"
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MMExportASCII(mcRptProps.SettingExportFileName)")
                                MMExportASCII(mcRptProps.SettingExportFileName)
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MMExportASCII(mcRptProps.SettingExportFileName)")
                            Case "EXCEL"
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- mcRptProps.SettingExcelExportProcessCode = " & CStr(mcRptProps.SettingExcelExportProcessCode) & " -- 0 = Use standard Excel process; 1 = Create locally, copy to destination")
                                ' Code 1 builds the workbook in the application directory under
                                ' the target file name, removes any existing file at the
                                ' destination, and then moves the local file there with Rename.
                                If mcRptProps.SettingExcelExportProcessCode = 1 Then
                                    ' ** Determine temporary export pathname.
                                    sTemporaryPathAndFileName = sCurrentDirectory & sExportFileName
                                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MMExportExcel(sTemporaryPathAndFileName); sTemporaryPathAndFileName = " & sTemporaryPathAndFileName)
                                    MMExportExcel(sTemporaryPathAndFileName)
                                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MMExportExcel(sTemporaryPathAndFileName); sTemporaryPathAndFileName = " & sTemporaryPathAndFileName)
                                    ' ** Determine destination pathname.
                                    If Strings.Right(sExportFileDirectory, 1) <> "\" Then
                                        sExportFileDirectory = sExportFileDirectory & "\"
                                    End If
                                    sDestinationPathAndFileName = sExportFileDirectory & sExportFileName
                                    ' ** Remove destination if it exists.
                                    If Trim(Dir(sDestinationPathAndFileName)) <> Nothing Then
                                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling Kill sDestinationPathAndFileName; sDestinationPathAndFileName = " & sDestinationPathAndFileName)
                                        File.Delete(sDestinationPathAndFileName)
                                        gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from Kill sDestinationPathAndFileName; sDestinationPathAndFileName = " & sDestinationPathAndFileName)
                                    End If
                                    ' ** Copy to destination.
                                    If Trim(Dir(sTemporaryPathAndFileName)) <> Nothing Then
                                        mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- calling Name sTemporaryPathAndFileName As sDestinationPathAndFileName; sTemporaryPathAndFileName = " & sTemporaryPathAndFileName & "; sDestinationPathAndFileName = " & sDestinationPathAndFileName)
                                        Rename(sTemporaryPathAndFileName, sDestinationPathAndFileName)
                                        mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- back from Name sTemporaryPathAndFileName As sDestinationPathAndFileName; sTemporaryPathAndFileName = " & sTemporaryPathAndFileName & "; sDestinationPathAndFileName = " & sDestinationPathAndFileName)
                                    End If

                                Else
                                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MMExportExcel(mcRptProps.SettingExportFileName)")
                                    MMExportExcel(mcRptProps.SettingExportFileName)
                                    gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MMExportExcel(mcRptProps.SettingExportFileName)")
                                End If
                            Case "HTML"
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- calling MMExportHTML(mcRptProps.SettingExportFileName)")
                                MMExportHTML(mcRptProps.SettingExportFileName)
                                gcMisc.WriteToDebugLogFile("      In frmReportDesigner::BBPExport -- back from MMExportHTML(mcRptProps.SettingExportFileName)")
                        End Select
                    End If
                End If
            End If

            ' ** 07/10/2008 **  User story 7759
            lBoundry = 1
            ' Index 0 of macColumns is skipped. For each column of type 1, 2, 6, 7 or 23, twice
            ' its index is stored in the matching Task property: column 3 of type 7 sets TaskHIN
            ' to 6. If several columns share a type, the last one wins. Properties for types not
            ' present are left as they were.
            For lCol = lBoundry To UBound(macColumns)
                If macColumns(lCol).ColumnType = 1 Then
                    mcRptProps.TaskPractice = CInt(lCol * 2)
                End If
                If macColumns(lCol).ColumnType = 2 Then
                    mcRptProps.TaskSourceType = CInt(lCol * 2)
                End If
                If macColumns(lCol).ColumnType = 6 Then
                    mcRptProps.TaskSourceID = CInt(lCol * 2)
                End If
                If macColumns(lCol).ColumnType = 7 Then
                    mcRptProps.TaskHIN = CInt(lCol * 2)
                End If
                If macColumns(lCol).ColumnType = 23 Then
                    mcRptProps.TaskGuarType = CInt(lCol * 2)
                End If
            Next lCol

            ' ** 05/20/2011: for the EMR reports we want to keep the columns in the order that user selects (spread order)
            If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML Then
                ' ** Do nothing.
            Else
                ' For the three EMR modes listed above, the playbook's spread is not replaced, so
                ' the column order chosen by the user is kept.
                mcPlayBook.SpreadControl = sprReport

            End If

        End If

        ' ** 05/23/2011 ** Moved the execution of MMUpdateLastRunInfo from Preview and BBPExport up into the Go() Process
        ' ** Preview IS part of the Go process.
        MMUpdateLastRunInfo()

' Both the normal path and the error path end here, so ReRaiseError runs after every call.
ExitHandler:
        gcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' The error is logged with this form's type name, and control then goes through
        ' ExitHandler.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "BBPExport")
        GoTo ExitHandler

    End Sub

    ''' <summary>
    ''' Re-runs the report through the shared gcEMRReportGlobal filter object, passing this form's
    ''' header, footer, addendum, columns, filter fields, properties and security. The filter dialog
    ''' is switched off and SaveReport is set, and every setting is applied before Go, which runs
    ''' the report.
    ''' </summary>
    Private Sub ReloadReport()

        ' ** Reload the current report.

        Dim oFilter As ZALRONIXReportFilter

        oFilter = gcEMRReportGlobal.ReportFilter
        With oFilter

            .DisplayFilter = False

            .SetDefaults()

            .ReportCallBack = True
            .ReportHeader = mcHeader
            .ReportFooter = mcFooter

            .ReportAddendum(macAddendum)
            .ReportColumns(macColumns)
            .ReportFilterFields(macFilterFields)
            .ReportProperties = mcRptProps

            .MMSecurity = gcSecurity

            .SaveReport = True
            .Go()

        End With

    End Sub

    ''' <summary>
    ''' Styles the header row (Row and Row2 both set to RowsFrozen) as one block in bold,
    ''' underlined, centred dark-blue Arial, then turns block mode off before writing the three
    ''' headings into columns 2, 4 and 6.
    ''' </summary>
    Private Sub SetupMultiReportColumns()
        With sprReport
            .BlockMode = True
            .Col = -1
            .Row = .RowsFrozen
            .Row2 = .RowsFrozen
            .FontName = "Arial"
            .FontBold = True
            .ForeColor = System.Drawing.Color.DarkBlue
            .FontUnderline = True
            .TypeHAlign = 2 ' Center
            .BlockMode = False
            .SetText(2, .Row, "Report Name")
            .SetText(4, .Row, "Records Number")
            .SetText(6, .Row, "Records Percent")

        End With

    End Sub

    ''' <summary>
    ''' Odd columns 1, 3, 5 and 7 of the header row become picture cells showing pSplit as
    ''' separators, leaving the even columns for the headings from SetupMultiReportColumns.
    ''' </summary>
    Private Sub SetMultiReportColumnSep()
        Dim iCol As Integer
        With sprReport
            For iCol = 1 To 8
                If iCol Mod 2 = 1 Then
                    .Col = iCol
                    .Row = .RowsFrozen
                    .CellType = 9 ' Picture
                    .TypePictPicture = pSplit
                    .TypePictCenter = False
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Lists the reports from last to first, so with n reports the last one lands in row 2 and
    ''' report 0 in row n + 1. Each percentage is relative to report 0: a base of 200 and a count of
    ''' 50 give 50 / (200 / 100) = 25, shown as "25.00%". Report 0 shows 100. When report 0 has no
    ''' records, iPercent is never assigned and every row shows "0.00%". With no reports the loop
    ''' does not run.
    ''' </summary>
    Private Sub PopulateMultiReport()
        Dim iReportIndex As Integer
        Dim iRowCount As Integer
        Dim iPercent As Double

        With sprReport
            For iReportIndex = gcEMRReportGlobal.TopReport.Reports.Count - 1 To 0 Step -1
                iRowCount += 1
                .SetText(2, iRowCount + 1, gcEMRReportGlobal.TopReport.Reports(iReportIndex).ReportName)
                .SetText(4, iRowCount + 1, gcEMRReportGlobal.TopReport.Reports(iReportIndex).RecordCount)
                If gcEMRReportGlobal.TopReport.Reports(0).RecordCount > 0 Then
                    If iReportIndex > 0 Then
                        iPercent = (gcEMRReportGlobal.TopReport.Reports(iReportIndex).RecordCount / (gcEMRReportGlobal.TopReport.Reports(0).RecordCount / 100))
                    Else
                        iPercent = 100
                    End If
                End If
                .SetText(6, iRowCount + 1, Format$(iPercent, "0.00") & "%")
            Next
        End With
    End Sub

    ''' <summary>
    ''' Drops every temp table in macTempTbls, from index 1 to GetUpper, whose type is 1. On Error
    ''' Resume Next lets the loop continue past a failed statement, such as a table that is already
    ''' gone.
    ''' </summary>
    Public Sub DropTempTables()
        On Error Resume Next
        Dim lCtr As Integer
        Dim lUpper As Integer
        Dim lBoundry As Integer
        Dim cTransSql As MITAREXTransTSType()

        lUpper = GetUpper(macTempTbls)
        lBoundry = 1
        For lCtr = lBoundry To lUpper
            ' ** 12/03/2002 **  Process only client temp tables.
            If macTempTbls(lCtr).TempTblType = 1 Then
                cTransSql = Nothing
                ' Each statement goes in its own array with only element 1 filled, matching the
                ' 1-based use in DBExecManyTS calls here.
                cTransSql = New MITAREXTransTSType(1) {}
                cTransSql(1) = New MITAREXTransTSType
                If gcODBC.DBMS = DBMSList.SQLServer Then
                    cTransSql(1).Sql = "Drop Table " & macTempTbls(lCtr).TempTblName
                    gcODBC.DBExecManyTS(cTransSql, False, False)
                ElseIf gcODBC.DBMS = DBMSList.Oracle Then
                    ' On Oracle the table is truncated and then dropped in two separate calls. For
                    ' a DBMS that is neither SQL Server nor Oracle, no statement runs.
                    cTransSql(1).Sql = "truncate table " & macTempTbls(lCtr).TempTblName & ";"
                    gcODBC.DBExecManyTS(cTransSql, False, False)
                    cTransSql(1).Sql = "Drop Table " & macTempTbls(lCtr).TempTblName & ";"
                    gcODBC.DBExecManyTS(cTransSql, False, False)
                End If
                cTransSql = Nothing
            End If
        Next lCtr

    End Sub

    ''' <summary>
    ''' With more than one report in TopReport, the report is run again through ReloadReport, which
    ''' saves it. Otherwise, including when there are no reports, it is renamed "Patient" and saved.
    ''' Only a successful save links it through SavePatientReportEMR, using the ReportID held in
    ''' mcRptProps after SaveReport returns.
    ''' </summary>
    Private Sub SaveEMRReport()

        If gcEMRReportGlobal.TopReport.Reports.Count > 1 Then
            ReloadReport()
        Else
            mcRptProps.ReportName = "Patient"
            If SaveReport() Then
                gcEMRReportGlobal.TopReport.SavePatientReportEMR(mcRptProps.ReportID)
            End If
        End If

    End Sub

End Class
