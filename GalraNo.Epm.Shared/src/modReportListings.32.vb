' Runs claims-related listings (acknowledgement, claim status and eligibility submit), one public
' routine per listing, each following the same path. MMStartReport must return True first. A
' MITAREXClaimRpts object then builds the report's SQL, temp tables, columns, filter types and
' transaction for the named temp table. Report properties are filled, including any BBP output
' settings, and everything goes to a SydeNia designer, which gets headers and a footer before Go
' runs it. The routines share no module-level state, only the global gc objects passed to the
' constructors. Every exit, normal or after an error, passes through ExitRoutine, where locals are
' cleared and gcMisc.ReRaiseError is called.
Imports ImageGear21.Windows.Forms
Imports ImageGear21.Core
Imports ImageGear21.Formats.Common
Imports GalraNo.[Shared]
Imports GalraNo.Epm
Imports GalraNo.[Shared].Licensing
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.MainApplication
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Printer

Partial Public Module modReportListings

#Region " Claims "

#Region "Claims Acknowledgement Import"

    ''' <summary>
    ''' Builds and shows the acknowledgement listing for rows already placed in sTempTableName. When
    ''' oBBPReportSettings is supplied, its printer and export choices are copied into the report
    ''' properties and also handed to the designer directly; when it is omitted, both keep their own
    ''' values.
    ''' </summary>
    Public Sub MMRptElectAcknowledgementList(ByRef sTitle As String, ByRef sTempTableName As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        ' Rpt only supplies the report definition; the SydeNia instance below is what receives it
        ' and runs it.
        Dim Rpt As MITAREXClaimRpts = New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        ' These arrays start as Nothing. Whatever the Rpt calls below leave in them is exactly
        ' what the designer receives, so they carry data from the first With block to the second.
        Dim mvarReportSQL() As MITAREXTransTSType = Nothing
        Dim mvarTempTables() As BelraVo = Nothing
        Dim mvarReportColumns() As MITAREXReportColumns = Nothing
        Dim mvarReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        ' This fresh instance is overwritten by Rpt.TransType before it is used; only the object
        ' returned there reaches the designer.
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim oProp As MITAREXRptProperties = New MITAREXRptProperties
        ' Filter types are kept as raw bytes and passed through untouched from Rpt to the
        ' designer.
        Dim mvarReportFilterSQLType() As Byte = Nothing

        'Turn on error trapping
        On Error GoTo ErrorHandler

        ' A False result skips straight to ExitRoutine. No SQL is built, no designer is shown, and
        ' the mouse-pointer reset further down is also skipped.
        If MMStartReport("Claims Acknowledgement Import") = False Then GoTo ExitRoutine

        ' InitPass runs on Rpt before any of its members are touched, the same step the designer
        ' gets before its own setup.
        InitPass(Rpt)

        ' TempTable has to be set before the build call so that the build works on the caller's
        ' table. Only after the build call do the four getters have anything to copy out.
        With Rpt
            .TempTable = sTempTableName
            .MMRptElectAcknowledgementList(sTitle)
            ' The getters are called in a fixed order after the build, and their results are not
            ' checked; an empty array reaches the designer as it is.
            .TransSQL(mvarReportSQL)
            .TempTables(mvarTempTables)
            .ReportColumns(mvarReportColumns)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            ' This replaces the placeholder created at declaration, tying the designer to the
            ' transaction the build call produced.
            oTrans = .TransType
        End With

        ' The original name is set to the same text as ReportName, so both start out identical for
        ' this listing.
        With oProp
            .ReportName = "Claims Acknowledgement Import"
            .ReportOrigName = "Claims Acknowledgement Import"
            ' Both acknowledgement routines and both claim-status routines use this same report
            ' type, so they differ only in what the Rpt build call produces and in their titles.
            .ReportType = NGEDT.Claims_Elect_AckImport
            .DrillType = NGRDT.ePayment
            ' The caller's temp table is recorded here as well as on Rpt, so the properties and
            ' the SQL builder both know which table was preprocessed.
            .PreProcessingTempTable = sTempTableName

            'BBP Changes
            If (oBBPReportSettings IsNot Nothing) Then
                ' Each printer and export field is copied one by one from the BBP settings. This
                ' block runs only when settings were passed, so a run without them leaves every
                ' Setting property at its default.
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                '-------------------------------------------------------------------
                .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                ' CShort raises an overflow when the value lies outside -32768 to 32767. For
                ' example, a tray value of 40000 would jump to ErrorHandler before the designer is
                ' built, and the report would not run.
                .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                '-------------------------------------------------------------------
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                ' Format and file name are copied without conversion, unlike the numeric codes
                ' around them.
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                '-------------------------------------------------------------------
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                '-------------------------------------------------------------------
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        ' The designer is initialised the same way as Rpt, and only after Rpt has finished
        ' building, so nothing from the build is missing when the designer is set up.
        InitPass(mvarReportDesigner)

        ' All inputs (transaction, properties, temp tables, SQL, filter types, columns) are
        ' assigned before Go. Go is the only call that acts on them.
        With mvarReportDesigner
            ' The designer is parented to whatever form GetParentForm returns at this moment.
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProp
            .SetReportTempTable(mvarTempTables)
            .ReportSQL(mvarReportSQL)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            ' The settings object is given to the designer as well as copied into oProp above, so
            ' the designer can read it in either form.
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .ReportColumns(mvarReportColumns)

            ' Header slot 1 carries the fixed report name and slot 2 the caller's title; the
            ' footer's slot 1 carries the fixed "Confidential" text.
            .SetReportHeader(1, "Claims Acknowledgement Import", 1)
            .SetReportHeader(2, sTitle, 1)
            .SetReportFooter(1, "Confidential", 0)

            ' If Go raises an error, control goes to ErrorHandler and the mouse pointer reset
            ' below is not reached.
            .Go()
        End With

        ' Reached only when every step above completed without error.
        SetMousePointer("UNSET")
' Every path ends here. The locals are released, then ReRaiseError is called, both after a clean
' run and after an error has already been reported.
ExitRoutine:
        mvarReportDesigner = Nothing
        oProp = Nothing
        oTrans = Nothing
        Rpt = Nothing
        mvarReportColumns = Nothing
        mvarReportSQL = Nothing
        mvarTempTables = Nothing
        mvarReportFilterSQLType = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
' The error is reported with the module and routine name, and control then rejoins the shared
' cleanup at ExitRoutine rather than leaving the routine directly.
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptElectAcknowledgementList")
        GoTo ExitRoutine
    End Sub

#End Region

#Region "Claims Acknowledgement 5010 Import"

    ''' <summary>
    ''' Same flow as MMRptElectAcknowledgementList, but the build call is the 5010 variant. The
    ''' start check, properties and headers use the same text as the non-5010 listing.
    ''' </summary>
    Public Sub MMRptElectAcknowledgement5010List(ByRef sTitle As String, ByRef sTempTableName As String, _
                                              Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        Dim Rpt As MITAREXClaimRpts = New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim mvarReportSQL() As MITAREXTransTSType = Nothing
        Dim mvarTempTables() As BelraVo = Nothing
        Dim mvarReportColumns() As MITAREXReportColumns = Nothing
        Dim mvarReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim oProp As MITAREXRptProperties = New MITAREXRptProperties
        Dim mvarReportFilterSQLType() As Byte = Nothing

        'Turn on error trapping
        On Error GoTo ErrorHandler

        ' This uses the same start name as the non-5010 listing, so MMStartReport cannot tell the
        ' two apart by name.
        If MMStartReport("Claims Acknowledgement Import") = False Then GoTo ExitRoutine

        InitPass(Rpt)

        With Rpt
            .TempTable = sTempTableName
            ' This build call is the only step that differs from the non-5010 routine; everything
            ' downstream consumes its output the same way.
            .MMRptElectAcknowledgement5010List(sTitle)
            .TransSQL(mvarReportSQL)
            .TempTables(mvarTempTables)
            .ReportColumns(mvarReportColumns)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            oTrans = .TransType
        End With

        With oProp
            .ReportName = "Claims Acknowledgement Import"
            .ReportOrigName = "Claims Acknowledgement Import"
            ' The report type is the same as the non-5010 listing, so the designer treats both as
            ' one type.
            .ReportType = NGEDT.Claims_Elect_AckImport
            .DrillType = NGRDT.ePayment
            .PreProcessingTempTable = sTempTableName

            'BBP Changes
            If (oBBPReportSettings IsNot Nothing) Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                '-------------------------------------------------------------------
                .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                '-------------------------------------------------------------------
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                '-------------------------------------------------------------------
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                '-------------------------------------------------------------------
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        InitPass(mvarReportDesigner)

        With mvarReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProp
            .SetReportTempTable(mvarTempTables)
            .ReportSQL(mvarReportSQL)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .ReportColumns(mvarReportColumns)

            .SetReportHeader(1, "Claims Acknowledgement Import", 1)
            .SetReportHeader(2, sTitle, 1)
            .SetReportFooter(1, "Confidential", 0)

            .Go()
        End With

        SetMousePointer("UNSET")
ExitRoutine:
        mvarReportDesigner = Nothing
        oProp = Nothing
        oTrans = Nothing
        Rpt = Nothing
        mvarReportColumns = Nothing
        mvarReportSQL = Nothing
        mvarTempTables = Nothing
        mvarReportFilterSQLType = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptElectAcknowledgement5010List")
        GoTo ExitRoutine
    End Sub

#End Region
#Region "Claim Status"

    ''' <summary>
    ''' Builds the claim status listing from sTempTable. Unlike the acknowledgement routines, it
    ''' also sets a report level on the properties.
    ''' </summary>
    Public Sub MMRptClaimStatus(ByRef sTitle As String, ByRef sTempTable As String, _
                                                      Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        Dim Rpt As MITAREXClaimRpts = New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim mvarReportSQL() As MITAREXTransTSType = Nothing
        Dim mvarTempTables() As BelraVo = Nothing
        Dim mvarReportColumns() As MITAREXReportColumns = Nothing
        Dim mvarReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim oProp As MITAREXRptProperties = New MITAREXRptProperties
        Dim mvarReportFilterSQLType() As Byte = Nothing

        'Turn on error trapping
        On Error GoTo ErrorHandler

        ' The start name here is "Claims Status Import", while header slot 1 below reads "Claim
        ' Status Import"; each string is used only where it appears.
        If MMStartReport("Claims Status Import") = False Then GoTo ExitRoutine

        InitPass(Rpt)

        With Rpt
            .TempTable = sTempTable
            ' The title is passed into the build call as well as into header slot 2, so both the
            ' SQL builder and the printed header see it.
            .MMRptClaimStatus(sTitle)
            .TransSQL(mvarReportSQL)
            .TempTables(mvarTempTables)
            .ReportColumns(mvarReportColumns)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            oTrans = .TransType
        End With

        With oProp
            .ReportName = "Claims Status Import"
            .ReportOrigName = "Claims Status Import"
            .ReportType = NGEDT.Claims_Elect_AckImport
            .PreProcessingTempTable = sTempTable
            ' This routine sets ReportLevel; the 4050 variant does not.
            .ReportLevel = NGEEDL.Sdp
            .DrillType = NGRDT.ePayment

            'BBP Changes
            If (oBBPReportSettings IsNot Nothing) Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                '-------------------------------------------------------------------
                .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                '-------------------------------------------------------------------
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                '-------------------------------------------------------------------
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                '-------------------------------------------------------------------
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        InitPass(mvarReportDesigner)

        With mvarReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProp
            .SetReportTempTable(mvarTempTables)
            .ReportSQL(mvarReportSQL)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .ReportColumns(mvarReportColumns)

            ' Slot numbers and the footer match the acknowledgement listings; only the header text
            ' differs.
            .SetReportHeader(1, "Claim Status Import", 1)
            .SetReportHeader(2, sTitle, 1)
            .SetReportFooter(1, "Confidential", 0)

            .Go()
        End With

        SetMousePointer("UNSET")
ExitRoutine:
        mvarReportDesigner = Nothing
        oProp = Nothing
        oTrans = Nothing
        Rpt = Nothing
        mvarReportColumns = Nothing
        mvarReportSQL = Nothing
        mvarTempTables = Nothing
        mvarReportFilterSQLType = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptClaimStatus")
        GoTo ExitRoutine
    End Sub

#End Region
#Region "Claim Status 4050"

    ''' <summary>
    ''' Claim status 4050 listing, built by the 4050 variant of the status build call. Its
    ''' properties carry less setup than MMRptClaimStatus, as the comment in its With block
    ''' explains.
    ''' </summary>
    Public Sub MMRptClaimStatus4050(ByRef sTitle As String, ByRef sTempTable As String, _
                                                      Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        Dim Rpt As MITAREXClaimRpts = New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim mvarReportSQL() As MITAREXTransTSType = Nothing
        Dim mvarTempTables() As BelraVo = Nothing
        Dim mvarReportColumns() As MITAREXReportColumns = Nothing
        Dim mvarReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim oProp As MITAREXRptProperties = New MITAREXRptProperties
        Dim mvarReportFilterSQLType() As Byte = Nothing

        'Turn on error trapping
        On Error GoTo ErrorHandler

        ' The start name includes "4050", so this check is made under a different name than the
        ' plain claim status listing.
        If MMStartReport("Claims Status 4050 Import") = False Then GoTo ExitRoutine

        InitPass(Rpt)

        With Rpt
            .TempTable = sTempTable
            ' sTempTable is still set on Rpt just above, even though the properties below do not
            ' record it.
            .MMRptClaimStatus4050(sTitle)
            .TransSQL(mvarReportSQL)
            .TempTables(mvarTempTables)
            .ReportColumns(mvarReportColumns)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            oTrans = .TransType
        End With

        With oProp
            .ReportName = "Claims Status 4050 Import"
            .ReportOrigName = "Claims Status 4050 Import"
            ' Only the name and type are set here. DrillType, ReportLevel and
            ' PreProcessingTempTable keep whatever a new MITAREXRptProperties holds, unlike in
            ' MMRptClaimStatus.
            .ReportType = NGEDT.Claims_Elect_AckImport

            'BBP Changes
            If (oBBPReportSettings IsNot Nothing) Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                '-------------------------------------------------------------------
                .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                '-------------------------------------------------------------------
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                '-------------------------------------------------------------------
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                '-------------------------------------------------------------------
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        InitPass(mvarReportDesigner)

        With mvarReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProp
            .SetReportTempTable(mvarTempTables)
            .ReportSQL(mvarReportSQL)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .ReportColumns(mvarReportColumns)

            ' The header text differs from ReportName ("Claim" against "Claims"); each string goes
            ' only where it is used.
            .SetReportHeader(1, "Claim Status 4050 Import", 1)
            .SetReportHeader(2, sTitle, 1)
            .SetReportFooter(1, "Confidential", 0)

            .Go()
        End With

        SetMousePointer("UNSET")
ExitRoutine:
        mvarReportDesigner = Nothing
        oProp = Nothing
        oTrans = Nothing
        Rpt = Nothing
        mvarReportColumns = Nothing
        mvarReportSQL = Nothing
        mvarTempTables = Nothing
        mvarReportFilterSQLType = Nothing
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptClaimStatus4050")
        GoTo ExitRoutine
    End Sub

#End Region
#Region "Eligibility Submit"

    ''' <summary>
    ''' Eligibility submit listing. Unlike the routines above, it passes a practice identifier from
    ''' the BBP session into the build call instead of the title and temp table, and it fills header
    ''' slot 6 from a practice preference.
    ''' </summary>
    Public Sub MMRptEligibilitySubmit(ByRef sTitle As String, ByRef sTempTable As String, Optional ByRef oBBPReportSettings As NGCBBPReportSettings = Nothing)

        Dim Rpt As MITAREXClaimRpts = New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim mvarReportSQL() As MITAREXTransTSType = Nothing
        Dim mvarTempTables() As BelraVo = Nothing
        Dim mvarReportColumns() As MITAREXReportColumns = Nothing
        Dim mvarReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim oProp As MITAREXRptProperties = New MITAREXRptProperties
        Dim mvarReportFilterSQLType() As Byte = Nothing

        'Turn on error trapping
        On Error GoTo ErrorHandler

        ' If the start check fails, none of the session lookups below are made.
        If MMStartReport("Eligibility Submit") = False Then GoTo ExitRoutine

        InitPass(Rpt)

        With Rpt
            ' With an active BBP session, the build call receives that session's job practice ID.
            ' Without one it receives an empty string; Rpt.TempTable is not set in either case.
            If (Not gcBBPSupport Is Nothing) Then
                .MMRptEligibilitySubmit(gcBBPSupport.RunSessionInfo.JobPracticeID)
            Else
                ' This branch runs whenever gcBBPSupport is Nothing, such as when the listing is
                ' started outside a BBP run.
                .MMRptEligibilitySubmit("")
            End If
            .TransSQL(mvarReportSQL)
            .TempTables(mvarTempTables)
            .ReportColumns(mvarReportColumns)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            oTrans = .TransType
        End With

        With oProp
            .ReportName = "Eligibility Submit"
            .ReportOrigName = "Eligibility Submit"
            ' This is the only routine here that uses a non-claims report type, and it sets no
            ' DrillType, ReportLevel or PreProcessingTempTable.
            .ReportType = NGEDT.Benefits_Lookup
            If (oBBPReportSettings IsNot Nothing) Then
                .SettingIsOutputToPrinter = oBBPReportSettings.IsOutputToPrinter
                .SettingPrinterName = oBBPReportSettings.PrinterName
                '-------------------------------------------------------------------
                .SettingPrinterOrientation = CShort(oBBPReportSettings.PrinterOrientation)
                .SettingPrinterTray = CShort(oBBPReportSettings.PrinterTray)
                .SettingPrinterSize = CShort(oBBPReportSettings.PrinterSize)
                .SettingPrinterCopies = CShort(oBBPReportSettings.PrinterCopies)
                '-------------------------------------------------------------------
                .SettingIsOutputToExportFile = oBBPReportSettings.IsOutputToExportFile
                .SettingExportFormat = oBBPReportSettings.ExportFormat
                .SettingExportFileName = oBBPReportSettings.ExportFileName
                '-------------------------------------------------------------------
                .SettingExportOverwriteCode = CShort(oBBPReportSettings.ExportOverwriteCode)
                '-------------------------------------------------------------------
                .SettingExcelExportProcessCode = CShort(oBBPReportSettings.ExcelExportProcessCode)
            End If
        End With

        InitPass(mvarReportDesigner)

        With mvarReportDesigner
            .MDIParent = GetParentForm()
            .Trans = oTrans
            .ReportProperties = oProp
            .SetReportTempTable(mvarTempTables)
            .ReportSQL(mvarReportSQL)
            .ReportFilterSQLType(mvarReportFilterSQLType)
            If oBBPReportSettings IsNot Nothing Then .BBPReportSettings = oBBPReportSettings
            .ReportColumns(mvarReportColumns)

            ' The preference value is read at run time and converted with CStr. For example, a
            ' stored value of 30 becomes the text "30" in header slot 6. Header slot 2 is not set,
            ' so sTitle does not appear in the headers.
            .SetReportHeader(6, CStr(gcODBC.GetPracticePref(NGEPREFKEY.Benefits_Lookup_ENBsplitDays)), 1)
            ' Header 1 is set after header 6; each call names its own slot, so the order of the
            ' two calls does not change which slot holds which text.
            .SetReportHeader(1, "Eligibility Submit", 1)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With

        ' As in the other routines, this runs only on a clean pass; an early exit or an error goes
        ' straight to ExitRoutine.
        SetMousePointer("UNSET")

ExitRoutine:

        mvarReportDesigner = Nothing
        oProp = Nothing
        oTrans = Nothing
        Rpt = Nothing
        mvarReportColumns = Nothing
        mvarReportSQL = Nothing
        mvarTempTables = Nothing
        mvarReportFilterSQLType = Nothing
        ' ReRaiseError runs after the locals are released, so whatever it does happens after
        ' cleanup, the same as in every other routine here.
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:

        gcMisc.MMErrorMsg(Err, "modReportListings", "MMRptEligibilitySubmit")
        GoTo ExitRoutine
    End Sub

#End Region

#End Region

End Module
