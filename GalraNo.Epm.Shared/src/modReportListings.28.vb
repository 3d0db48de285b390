Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings

    ''' <summary>
    ''' Opens the override closing date report for rows already staged in the table named by
    ''' sTransTmpTbl. The same name is used twice: as the select statement's source and as the
    ''' designer's PreProcessingTempTable, so both read one table. Unlike the other reports here,
    ''' this one sets no pre-filter, adds no practice name or "Confidential" footer, and passes no
    ''' filter fields.
    ''' </summary>
    Public Sub MMRptTransactionOverride(ByRef sTransTmpTbl As String)

        ' Financial report set. Its constructor also takes gcTransMisc, like the general set and
        ' unlike the file maintenance set.
        Dim oRpts As Components.Reports.Sql.Financial.MITAREXFinancialRpts = New Components.Reports.Sql.Financial.MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        ' The designer is built with the same shared components as the report set, plus gcODBCRS.
        ' The last two arguments are Nothing in every report here.
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        ' Filled by ReportFilterSQLType on the report set and passed to the designer as it comes
        ' back, without being changed here.
        Dim oReportFilterSQLType() As Byte = Nothing

        ' The report type passed here (27) is the same value set as ReportType below, and the name
        ' matches ReportName. If a configured report server takes the report, the sub returns
        ' before anything is built; the objects created above are simply left unused.
        If MMUseReportServer(27, "Transaction Override Closing Date") = True Then
            Exit Sub
        End If

        ' A False result ends the sub with no designer shown.
        If MMStartReport("Transaction Override Closing Date") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        ' The table name goes to the select builder before TransSQL, TempTables, ReportColumns and
        ' ReportFilterSQLType read from oRpts, so each of those reads what this call set up.
        oRpts.MMRptTransactionOverride(sTransTmpTbl)  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type
        ' Replaces the instance created at the Dim with the one oRpts built for this select.
        oTransType = oRpts.TransType

        With oRptProps                                  ' set report options (MITAREXRptProperties)
            .DrillType = 2
            .ReportName = "Transaction Override Closing Date"
            .ReportOrigName = "Transaction Override Closing Date"
            .SubTotalCount = True
            .ReportType = 27
            ' Level of detail is shared with the miscellaneous transaction report, as the enum
            ' name shows.
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.pnMMRptTransactionMiscandOverrideLOD
            .PreProcessingTempTable = sTransTmpTbl
        End With

        InitPass(oReportDesigner)
        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        ' Temp table info is optional, so whatever TempTables returned is forwarded as is.
        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(2, "Transaction Override Closing Date", 1, Nothing)
        ' The help notes carry their own numbers in the text. If steps are added, removed or
        ' reordered, renumber the strings and keep the calls in the same order.
        oReportDesigner.SetReportAddendum("1.  Void/Delete the associated charge.", 0)
        oReportDesigner.SetReportAddendum("2.  Delete the transaction from the batch.", 0)
        oReportDesigner.SetReportAddendum("3.  Enter new charge, override the proc date to the desired transaction proc date.", 0)
        oReportDesigner.SetReportAddendum("4.  Add a new transaction to the new charge, be sure to use a valid override proc date.", 0)
        oReportDesigner.SetReportAddendum("5.  Or, change batch header proc date to be greater than or equal to charge proc date.", 0)

        oReportDesigner.Go()

        ' Runs only after Go returns; both early exits above leave the sub before this line.
        SetMousePointer("UNSET")

        ' Only these five references are cleared here. The other subs also clear the SQL, temp
        ' table and filter type arrays.
        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing

    End Sub

    ''' <summary>
    ''' Payer master file listing with contract details. It is built from the file maintenance
    ''' report set, so no filter fields are fetched or passed.
    ''' </summary>
    Public Sub MMRptPayerWithContractInfo()

        Dim oRpts As Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts = New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterSQLType() As Byte = Nothing

        ' Type 10 matches ReportType below. The name here is written "With", while ReportName and
        ' ReportOrigName use "with"; keep that in mind when matching names.
        If MMUseReportServer(10, "Payer With Contract Information") = True Then
            Exit Sub
        End If

        If MMStartReport("Payer With Contract Information") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        ' Must run before the getters below, since each of them returns what this call prepared.
        oRpts.MMRptPayerWithContractInfo()  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type

        oTransType = oRpts.TransType
        '  Start setting the report properties
        '  Set some initial defaults.
        With oRptProps                                  ' set report options (MITAREXRptProperties)
            ' Pre-filter is turned on for every report in this module except the transaction
            ' override one.
            .ReportPreFilter = True
            .DrillType = 11
            .ReportOrigName = "Payer with Contract Information" ' report name where the report is coming from
            ' Set after ReportOrigName and then ReportOrigName is set again with the same text, so
            ' the resulting values are unchanged by this order.
            .ReportName = "Payer with Contract Information" ' report name that need to know where the report from for security
            .ReportOrigName = "Payer with Contract Information" ' set the report orig name
            .ReportType = 10
        End With

        InitPass(oReportDesigner)

        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(6, gcODBC.GetPracticePref(Components.App.PreferenceKeyID.pnPracticeName, False), 1, Nothing)
        ' Header levels run 6, then 1, then 2 here: practice name, "Master File", then the report
        ' title.
        oReportDesigner.SetReportHeader(1, "Master File", 1, Nothing)
        oReportDesigner.SetReportHeader(2, "Payer With Contract Information", 1, Nothing)

        ' The footer is added after the headers and before Go, like the header and addendum calls;
        ' all of them must come before Go.
        oReportDesigner.SetReportFooter(1, "Confidential", 0)

        oReportDesigner.Go()

        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing
        oTransSQLType = Nothing
        oTempTblDef = Nothing
        oReportFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Plain payer listing. It uses the same file maintenance report set, drill type and report
    ''' type 10 as the contract version; only the select call and titles differ.
    ''' </summary>
    Public Sub MMRptPayerList()

        Dim oRpts As Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts = New Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(10, "Payer Listing") = True Then
            Exit Sub
        End If

        If MMStartReport("Payer Listing") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        ' Selects the payer listing query. The remaining calls are identical to the contract
        ' version, so each report is told apart by this call and the names below.
        oRpts.MMRptPayerList()  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type

        oTransType = oRpts.TransType
        '  Start setting the report properties
        '  Set some initial defaults.
        With oRptProps                                  ' set report options (MITAREXRptProperties)
            .ReportPreFilter = True
            .DrillType = 11
            .ReportName = "Payer Listing"
            .ReportOrigName = "Payer Listing"
            .ReportType = 10
        End With

        InitPass(oReportDesigner)

        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(6, gcODBC.GetPracticePref(Components.App.PreferenceKeyID.pnPracticeName, False), 1, Nothing)
        oReportDesigner.SetReportHeader(1, "Master File", 1, Nothing)
        oReportDesigner.SetReportHeader(2, "Payer Listing", 1, Nothing)

        oReportDesigner.SetReportFooter(1, "Confidential", 0)

        oReportDesigner.Go()

        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing
        oTransSQLType = Nothing
        oTempTblDef = Nothing
        oReportFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Policy holder listing built from the general report set. Reports from that set here also
    ''' fetch and pass filter fields.
    ''' </summary>
    Public Sub MMRptPersonPayerList()

        Dim oRpts As Components.Reports.Sql.General.MITAREXGeneralRpts = New Components.Reports.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        Dim oReportFilterFields As Components.Reports.FilterFields.MITAREXRptFilterFields() = Nothing
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterSQLType() As Byte = Nothing

        ' Type 7 is shared by the policy holder, patient insurance, recall and external charge
        ' import reports; the name string is what sets them apart for the server.
        If MMUseReportServer(7, "Policy Holder Listing") = True Then
            Exit Sub
        End If

        If MMStartReport("Policy Holder Listing") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        oRpts.MMRptPersonPayerList()  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        ' Filter fields are read after ReportColumns, in the same order they are later handed to
        ' the designer.
        oRpts.ReportFilterFields(oReportFilterFields)  ' get the report filter fields
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type

        oTransType = oRpts.TransType
        '  Start setting the report properties
        '  Set some initial defaults.
        With oRptProps                                  ' set report options (MITAREXRptProperties)
            .ReportPreFilter = True
            .DrillType = 3
            .ReportName = "Policy Holder Listing"
            .ReportOrigName = "Policy Holder Listing"
            .ReportType = 7
        End With

        InitPass(oReportDesigner)

        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        ' Passed after the columns. The header comment below applies to columns only; filter
        ' fields come before the headers in every report here.
        oReportDesigner.ReportFilterFields(oReportFilterFields)   ' set filter fields info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(6, gcODBC.GetPracticePref(Components.App.PreferenceKeyID.pnPracticeName, False), 1, Nothing)
        ' Only levels 6 and 1 are used, so there is no separate "Master File" line as in the payer
        ' reports.
        oReportDesigner.SetReportHeader(1, "Policy Holder Listing", 1, Nothing)

        oReportDesigner.SetReportFooter(1, "Confidential", 0)

        oReportDesigner.Go()

        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing
        oTransSQLType = Nothing
        oTempTblDef = Nothing
        oReportFilterSQLType = Nothing
        oReportFilterFields = Nothing

    End Sub

    ''' <summary>
    ''' Patient insurance listing. The public sub name drops "List", but it calls
    ''' MMRptPatientInsuranceList on the report set.
    ''' </summary>
    Public Sub MMRptPatientInsurance()

        Dim oRpts As Components.Reports.Sql.General.MITAREXGeneralRpts = New Components.Reports.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        Dim oReportFilterFields As Components.Reports.FilterFields.MITAREXRptFilterFields() = Nothing
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(7, "Patient Insurance Listing") = True Then
            Exit Sub
        End If

        If MMStartReport("Patient Insurance Listing") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        ' The select call differs in name from this sub; search for MMRptPatientInsuranceList when
        ' tracing the query.
        oRpts.MMRptPatientInsuranceList()  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        oRpts.ReportFilterFields(oReportFilterFields)  ' get the report filter fields
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type

        oTransType = oRpts.TransType
        '  Start setting the report properties
        '  Set some initial defaults.
        With oRptProps                                  ' set report options (MITAREXRptProperties)
            .ReportPreFilter = True
            .DrillType = 2
            .ReportName = "Patient Insurance Listing"
            .ReportOrigName = "Patient Insurance Listing"
            .ReportType = 7
            ' A report-specific level of detail, unlike the policy holder listing, which sets
            ' none.
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.pnMMRptPatientInsuranceLOD
        End With

        InitPass(oReportDesigner)

        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        oReportDesigner.ReportFilterFields(oReportFilterFields)   ' set filter fields info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(6, gcODBC.GetPracticePref(Components.App.PreferenceKeyID.pnPracticeName, False), 1, Nothing)
        oReportDesigner.SetReportHeader(1, "Patient Insurance Listing", 1, Nothing)

        oReportDesigner.SetReportFooter(1, "Confidential", 0)

        oReportDesigner.Go()

        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing
        oTransSQLType = Nothing
        oTempTblDef = Nothing
        oReportFilterSQLType = Nothing
        oReportFilterFields = Nothing

    End Sub

    ''' <summary>
    ''' Patient recall listing from the general report set, with its own drill type and level of
    ''' detail.
    ''' </summary>
    Public Sub MMRptPatientRecall()

        Dim oRpts As Components.Reports.Sql.General.MITAREXGeneralRpts = New Components.Reports.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        Dim oReportFilterFields As Components.Reports.FilterFields.MITAREXRptFilterFields() = Nothing
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(7, "Patient Recall") = True Then
            Exit Sub
        End If

        If MMStartReport("Patient Recall") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        oRpts.MMRptPatientRecall()  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        oRpts.ReportFilterFields(oReportFilterFields)  ' get the report filter fields
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type

        oTransType = oRpts.TransType
        '  Start setting the report properties
        '  Set some initial defaults.
        With oRptProps                                  ' set report options (MITAREXRptProperties)
            .ReportPreFilter = True
            ' The drill type differs from every other report here; copy the value exactly when
            ' cloning this sub.
            .DrillType = 106
            .ReportName = "Patient Recall"
            .ReportOrigName = "Patient Recall"
            .ReportType = 7
            .ReportLevel = Components.Reports.Properties.ReportLevelOfDetail.pnMMRptPatientRecallLOD
        End With

        InitPass(oReportDesigner)

        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        oReportDesigner.ReportFilterFields(oReportFilterFields)   ' set filter fields info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(6, gcODBC.GetPracticePref(Components.App.PreferenceKeyID.pnPracticeName, False), 1, Nothing)
        oReportDesigner.SetReportHeader(1, "Patient Recall", 1, Nothing)

        oReportDesigner.SetReportFooter(1, "Confidential", 0)

        oReportDesigner.Go()

        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing
        oTransSQLType = Nothing
        oTempTblDef = Nothing
        oReportFilterSQLType = Nothing
        oReportFilterFields = Nothing

    End Sub

    ''' <summary>
    ''' Opened under the title "External Charge Import", but it calls NGRptDocuscanList. The sub
    ''' name, select call and titles do not share a word, so search by each of them separately.
    ''' </summary>
    Public Sub MMRptDocuscanSummary()

        Dim oRpts As Components.Reports.Sql.General.MITAREXGeneralRpts = New Components.Reports.Sql.General.MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim oTransSQLType As Components.Odbc.MITAREXTransTSType() = Nothing
        Dim oTempTblDef As Components.Reports.TempTables.BelraVo() = Nothing
        Dim oReportColumns As Components.Reports.Columns.MITAREXReportColumns() = Nothing
        Dim oReportFilterFields As Components.Reports.FilterFields.MITAREXRptFilterFields() = Nothing
        Dim oReportDesigner As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim oTransType As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType
        Dim oRptProps As Components.Reports.Properties.MITAREXRptProperties = New Components.Reports.Properties.MITAREXRptProperties
        Dim oReportFilterSQLType() As Byte = Nothing

        If MMUseReportServer(7, "External Charge Import") = True Then
            Exit Sub
        End If

        If MMStartReport("External Charge Import") = False Then
            Exit Sub
        End If

        InitPass(oRpts)
        ' The only select call in this module with the NG prefix rather than MMRpt.
        oRpts.NGRptDocuscanList()  '  Always set the select statement first
        oRpts.TransSQL(oTransSQLType)
        oRpts.TempTables(oTempTblDef)                  '  Get temp table information, it is optional
        oRpts.ReportColumns(oReportColumns)            ' get the report columns
        oRpts.ReportFilterFields(oReportFilterFields)  ' get the report filter fields
        oRpts.ReportFilterSQLType(oReportFilterSQLType)  ' get report filter sql type

        oTransType = oRpts.TransType
        '  Start setting the report properties
        '  Set some initial defaults.
        With oRptProps                                  ' set report options (MITAREXRptProperties)
            .ReportPreFilter = True
            .ReportName = "External Charge Import"
            .ReportOrigName = "External Charge Import"
            .ReportType = 7
            ' Set last in the block. The order of property assignments inside a With block does
            ' not matter here, since none of them depends on another.
            .DrillType = 9
        End With

        InitPass(oReportDesigner)

        oReportDesigner.MDIParent = GetParentForm
        oReportDesigner.Trans = oTransType              ' pass the MITAREXTransType to report designer
        oReportDesigner.ReportProperties = oRptProps    ' pass the report options to report designer (MITAREXRptProperties)

        oReportDesigner.SetReportTempTable(oTempTblDef)    ' set the temp table info in report designer
        oReportDesigner.ReportSQL(oTransSQLType)           ' set the sql transaction types
        oReportDesigner.ReportFilterSQLType(oReportFilterSQLType) ' set the report filter sql type
        oReportDesigner.ReportColumns(oReportColumns)      ' set columns info in report designer
        oReportDesigner.ReportFilterFields(oReportFilterFields)   ' set filter fields info in report designer
        '******   Add the report header after the columns are added so that the proper header group level are enforced
        oReportDesigner.SetReportHeader(6, gcODBC.GetPracticePref(Components.App.PreferenceKeyID.pnPracticeName, False), 1, Nothing)
        ' The title string appears four times in this sub (server call, start call, two
        ' properties, header). Change all of them together.
        oReportDesigner.SetReportHeader(1, "External Charge Import", 1, Nothing)

        oReportDesigner.SetReportFooter(1, "Confidential", 0)

        ' Every report reaches Go only after the properties, SQL, filter type, columns, filter
        ' fields and headers are set, in that order.
        oReportDesigner.Go()

        SetMousePointer("UNSET")

        oReportDesigner = Nothing
        oRptProps = Nothing
        oTransType = Nothing
        oRpts = Nothing
        oReportColumns = Nothing
        oTransSQLType = Nothing
        oTempTblDef = Nothing
        oReportFilterSQLType = Nothing
        oReportFilterFields = Nothing

    End Sub

End Module
