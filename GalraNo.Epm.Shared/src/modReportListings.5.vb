' Builds and shows six listing reports, one public sub each, all following the same fixed
' sequence. A report source object runs a call specific to that report and then hands over its
' SQL, temp tables, columns, filter fields, filter SQL types and transaction type. Payments and
' adjustments use MITAREXFinancialRpts as the source; the two eligibility reports use
' MITAREXGeneralRpts. Those outputs go to a SydeNia designer together with a locally filled
' MITAREXRptProperties, and the designer's Go call comes last. MMUseReportServer can end a sub
' before any of this, and MMStartReport decides whether the local build runs. The subs share
' nothing with each other beyond the gc-prefixed objects every constructor receives.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings


    '**************************************************************
    'Rev 1.90.2
    'Payments - Primary Payer
    '05/26/2005
    '***************************************************************
    Public Sub MMRptPaymentsPrimaryPayer()

        ' The source object and the designer are both constructed here, before the report-server
        ' and start checks. They therefore exist even on the paths that exit early or skip the
        ' build.
        Dim lcRptFinance As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim laTransSQL() As MITAREXTransTSType = Nothing
        Dim laTempTables() As TempTables.BelraVo = Nothing
        Dim laReportColumns() As Columns.MITAREXReportColumns = Nothing
        Dim laFilterFields() As FilterFields.MITAREXRptFilterFields = Nothing

        ' The designer takes the same gc objects plus gcODBCRS. It also gets a Nothing typed as
        ' ZENREROLicense for the license argument and a plain Nothing for the last argument.
        Dim lcRptDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim lcTrans As New MITAREXTransType
        Dim lcRptProp As New MITAREXRptProperties

        Dim laFilterSQLType() As Byte = Nothing

        ' The report type number and name go to MMUseReportServer first. When it returns True the
        ' sub leaves at once, skipping the start check and the clearing of locals at the end.
        If MMUseReportServer(5, "Payments - Primary Payer") Then
            Exit Sub
        End If

        If MMStartReport("Payments - Primary Payer") Then

            ' InitPass prepares the source object before its report-specific call. The designer
            ' gets its own InitPass further down.
            InitPass(lcRptFinance)

            '    'Get Security and SQL Info
            With lcRptFinance
                ' The report-specific call comes first, so the getters below are only called after
                ' it has run. The "C" argument is passed exactly as written.
                .MMRptTransactionEncounterPayer("C")
                ' Each array starts as Nothing and is handed to its getter here. Whatever the
                ' getter leaves in it is what the designer receives later.
                .TransSQL(laTransSQL)
                .TempTables(laTempTables)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .ReportFilterSQLType(laFilterSQLType)
                ' This replaces the MITAREXTransType created at declaration with the source
                ' object's TransType. The designer's Trans therefore comes from the
                ' report-specific call.
                lcTrans = .TransType
            End With

            '    'Setup Report Properties
            With lcRptProp
                ' Apart from the names, these values are the same in all four financial listings
                ' in this module: pre-filter on, DrillType 9, subtotal counts, the same total
                ' labels, report type 5 and transaction-level detail.
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Payments - Primary Payer"
                .ReportOrigName = "Payments - Primary Payer"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                ' ReportType 5 matches the number given to MMUseReportServer above, but the two
                ' are written separately and must be kept in step by hand.
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.Transaction ' normally the first step
            End With

            ' The designer is initialised only after the source object has produced its outputs
            ' and the properties are set. This happens before anything is assigned to the
            ' designer.
            InitPass(lcRptDesign)

            '   'Design Report
            With lcRptDesign
                .MDIParent = GetParentForm()
                .Trans = lcTrans
                .ReportProperties = lcRptProp
                .SetReportTempTable(laTempTables)
                .ReportSQL(laTransSQL)
                .ReportFilterSQLType(laFilterSQLType)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .SetReportHeader(1, "Payments - Primary Payer", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                ' Only the financial listings set this "Confidential" footer; the two eligibility
                ' subs make no footer call.
                .SetReportFooter(1, "Confidential", 0)
                ' Go is the last designer call, made after every setting above is in place.
                .Go()
            End With

            ' The mouse pointer is reset only on the path where MMStartReport returned True and Go
            ' has returned.
            SetMousePointer("UNSET")
        End If
        ' Every local is set to Nothing on both the built and the skipped path. The early
        ' report-server exit above never reaches this block.
        lcRptDesign = Nothing
        lcRptProp = Nothing
        lcTrans = Nothing
        lcRptFinance = Nothing
        laReportColumns = Nothing
        laTransSQL = Nothing
        laTempTables = Nothing
        laFilterFields = Nothing
        laFilterSQLType = Nothing

    End Sub

    '********************************************************
    'Eligibility Referral Listing 
    '********************************************************
    Public Sub MMRptEligReferral()
        ' Eligibility Referral Listing uses MITAREXGeneralRpts rather than the financial object. It
        ' uses report type 7 and DrillType 41, the same as the reconciliation below.
        Dim lcRptReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        ' The arrays are declared as in the financial subs. They are filled by the general
        ' object's getters, which have the same names as the financial ones.
        Dim laTransSQL() As MITAREXTransTSType = Nothing
        Dim laTempTables() As TempTables.BelraVo = Nothing
        Dim laReportColumns() As Columns.MITAREXReportColumns = Nothing
        Dim laFilterFields() As FilterFields.MITAREXRptFilterFields = Nothing

        Dim lcRptDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim lcTrans As New MITAREXTransType
        Dim lcRptProp As New MITAREXRptProperties

        Dim laFilterSQLType() As Byte = Nothing

        ' Report type 7 is given here and set again as ReportType in the properties below; the two
        ' must stay equal by hand.
        If MMUseReportServer(7, "Eligibility Referral Listing") Then
            Exit Sub
        End If

        If MMStartReport("Eligibility Referral Listing") Then

            ' The general report object gets the same InitPass step before its report-specific
            ' call as the financial object does in the other subs.
            InitPass(lcRptReports)

            '    'Get Security and SQL Info
            With lcRptReports
                ' Inside the With block, this calls the source object's method of the same name,
                ' not this sub. It takes no argument.
                .MMRptEligReferral()
                .TransSQL(laTransSQL)
                .TempTables(laTempTables)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .ReportFilterSQLType(laFilterSQLType)
                lcTrans = .TransType
            End With


            '    'Setup Report Properties
            With lcRptProp
                .ReportPreFilter = True
                .DrillType = 41
                .ReportName = "Eligibility Referral Listing"
                .ReportOrigName = "Eligibility Referral Listing"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 7
            End With

            InitPass(lcRptDesign)

            '   'Design Report
            With lcRptDesign
                .MDIParent = GetParentForm()
                .Trans = lcTrans
                .ReportProperties = lcRptProp
                .SetReportTempTable(laTempTables)
                .ReportSQL(laTransSQL)
                .ReportFilterSQLType(laFilterSQLType)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                ' No footer is set in this report, so Go follows the two header lines directly.
                .SetReportHeader(1, "Eligibility Referral Listing", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .Go()
            End With

            SetMousePointer("UNSET")
        End If
        lcRptDesign = Nothing
        lcRptProp = Nothing
        lcTrans = Nothing
        lcRptReports = Nothing
        laReportColumns = Nothing
        laTransSQL = Nothing
        laTempTables = Nothing
        laFilterFields = Nothing
        laFilterSQLType = Nothing


    End Sub


    '********************************************************
    'Eligibility Referral Reconciliation 
    '********************************************************
    Public Sub MMRptEligRefRecon()
        ' Follows the same sequence as the referral listing. The only differences are the report
        ' name and MMRptEligRefRecon as the report-specific call.
        Dim lcRptReports As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim laTransSQL() As MITAREXTransTSType = Nothing
        Dim laTempTables() As TempTables.BelraVo = Nothing
        Dim laReportColumns() As Columns.MITAREXReportColumns = Nothing
        Dim laFilterFields() As FilterFields.MITAREXRptFilterFields = Nothing

        Dim lcRptDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim lcTrans As New MITAREXTransType
        Dim lcRptProp As New MITAREXRptProperties

        Dim laFilterSQLType() As Byte = Nothing

        ' Uses the same report type 7 as the referral listing; the name literal here must match
        ' the four later uses in this sub.
        If MMUseReportServer(7, "Eligibility Referral Reconciliation") Then
            Exit Sub
        End If

        If MMStartReport("Eligibility Referral Reconciliation") Then

            InitPass(lcRptReports)

            '    'Get Security and SQL Info
            With lcRptReports
                ' As in the referral listing, this goes to the source object's method of the same
                ' name, not back into this sub.
                .MMRptEligRefRecon()
                .TransSQL(laTransSQL)
                .TempTables(laTempTables)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .ReportFilterSQLType(laFilterSQLType)
                lcTrans = .TransType
            End With


            '    'Setup Report Properties
            With lcRptProp
                ' These properties match the referral listing value for value except the two
                ' names, and ReportLevel is again left unset.
                .ReportPreFilter = True
                .DrillType = 41
                .ReportName = "Eligibility Referral Reconciliation"
                .ReportOrigName = "Eligibility Referral Reconciliation"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 7
            End With

            InitPass(lcRptDesign)

            '   'Design Report
            With lcRptDesign
                .MDIParent = GetParentForm()
                .Trans = lcTrans
                .ReportProperties = lcRptProp
                .SetReportTempTable(laTempTables)
                .ReportSQL(laTransSQL)
                .ReportFilterSQLType(laFilterSQLType)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .SetReportHeader(1, "Eligibility Referral Reconciliation", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                ' No footer call precedes Go, matching the referral listing.
                .Go()
            End With

            SetMousePointer("UNSET")
        End If
        lcRptDesign = Nothing
        lcRptProp = Nothing
        lcTrans = Nothing
        lcRptReports = Nothing
        laReportColumns = Nothing
        laTransSQL = Nothing
        laTempTables = Nothing
        laFilterFields = Nothing
        laFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' This is the plain financial case: its report-specific call MMRptPayments takes no argument,
    ''' and all its properties match the primary-payer listing except the name.
    ''' </summary>
    Public Sub MMRptPayments()
        Dim lcRptFinance As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim laTransSQL() As MITAREXTransTSType = Nothing
        Dim laTempTables() As TempTables.BelraVo = Nothing
        Dim laReportColumns() As Columns.MITAREXReportColumns = Nothing
        Dim laFilterFields() As FilterFields.MITAREXRptFilterFields = Nothing

        Dim lcRptDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim lcTrans As New MITAREXTransType
        Dim lcRptProp As New MITAREXRptProperties

        Dim laFilterSQLType() As Byte = Nothing

        ' Report type 5 here and ReportType 5 below must stay equal by hand, as in the other
        ' financial subs.
        If MMUseReportServer(5, "Payments") Then
            Exit Sub
        End If

        If MMStartReport("Payments") Then

            InitPass(lcRptFinance)

            '    'Get Security and SQL Info
            With lcRptFinance
                ' The getters below are called after this call, in the same order as in the other
                ' financial subs.
                .MMRptPayments()
                .TransSQL(laTransSQL)
                .TempTables(laTempTables)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .ReportFilterSQLType(laFilterSQLType)
                lcTrans = .TransType
            End With

            '    'Setup Report Properties
            With lcRptProp
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Payments"
                .ReportOrigName = "Payments"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                ' Transaction-level detail is set here as in every financial listing; the
                ' eligibility subs omit it.
                .ReportLevel = ReportLevelOfDetail.Transaction ' normally the first step
            End With

            InitPass(lcRptDesign)

            '   'Design Report
            With lcRptDesign
                .MDIParent = GetParentForm()
                .Trans = lcTrans
                .ReportProperties = lcRptProp
                .SetReportTempTable(laTempTables)
                .ReportSQL(laTransSQL)
                .ReportFilterSQLType(laFilterSQLType)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .SetReportHeader(1, "Payments", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                ' The footer text and position arguments are identical across the four financial
                ' listings.
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With

            SetMousePointer("UNSET")
        End If
        lcRptDesign = Nothing
        lcRptProp = Nothing
        lcTrans = Nothing
        lcRptFinance = Nothing
        laReportColumns = Nothing
        laTransSQL = Nothing
        laTempTables = Nothing
        laFilterFields = Nothing
        laFilterSQLType = Nothing
    End Sub

    '**************************************************************
    'Rev 1.90.1 08/31/04
    'Adjustments With Reason Code By Line Item
    '***************************************************************
    Public Sub MMRptAdjustmentsWithLnItmRsnCd()
        ' This is the line-item variant of the adjustment reason-code listings. Only the source
        ' call MMRptReasonCodesByLineItem and the name differ from the other financial subs.
        Dim lcRptFinance As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim laTransSQL() As MITAREXTransTSType = Nothing
        Dim laTempTables() As TempTables.BelraVo = Nothing
        Dim laReportColumns() As Columns.MITAREXReportColumns = Nothing
        Dim laFilterFields() As FilterFields.MITAREXRptFilterFields = Nothing

        Dim lcRptDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim lcTrans As New MITAREXTransType
        Dim lcRptProp As New MITAREXRptProperties

        Dim laFilterSQLType() As Byte = Nothing

        If MMUseReportServer(5, "Adjustments With Reason Code By Line Item") Then
            Exit Sub
        End If

        If MMStartReport("Adjustments With Reason Code By Line Item") Then

            InitPass(lcRptFinance)

            '    'Get Security and SQL Info
            With lcRptFinance
                ' The "A" argument is passed exactly as written. The by-transaction sub below
                ' passes the same letter to MMRptReasonCodesByTransaction instead.
                .MMRptReasonCodesByLineItem("A")
                .TransSQL(laTransSQL)
                .TempTables(laTempTables)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .ReportFilterSQLType(laFilterSQLType)
                lcTrans = .TransType
            End With

            '    'Setup Report Properties
            With lcRptProp
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Adjustments With Reason Code By Line Item"
                .ReportOrigName = "Adjustments With Reason Code By Line Item"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                ' The property block is identical to the by-transaction variant apart from the two
                ' name strings.
                .ReportLevel = ReportLevelOfDetail.Transaction ' normally the first step
            End With

            InitPass(lcRptDesign)

            '   'Design Report
            With lcRptDesign
                .MDIParent = GetParentForm()
                .Trans = lcTrans
                .ReportProperties = lcRptProp
                .SetReportTempTable(laTempTables)
                .ReportSQL(laTransSQL)
                .ReportFilterSQLType(laFilterSQLType)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .SetReportHeader(1, "Adjustments With Reason Code By Line Item", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With

            SetMousePointer("UNSET")
        End If
        lcRptDesign = Nothing
        lcRptProp = Nothing
        lcTrans = Nothing
        lcRptFinance = Nothing
        laReportColumns = Nothing
        laTransSQL = Nothing
        laTempTables = Nothing
        laFilterFields = Nothing
        laFilterSQLType = Nothing


    End Sub


    '**************************************************************
    'Rev 1.90.1 08/31/04
    'Adjustments With Reason Code By Transaction
    '***************************************************************
    Public Sub MMRptAdjustmentsWithTransRsnCd()
        ' This is the by-transaction counterpart of the sub above. The only changes are its
        ' report-specific call and its name literal.
        Dim lcRptFinance As MITAREXFinancialRpts = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)

        Dim laTransSQL() As MITAREXTransTSType = Nothing
        Dim laTempTables() As TempTables.BelraVo = Nothing
        Dim laReportColumns() As Columns.MITAREXReportColumns = Nothing
        Dim laFilterFields() As FilterFields.MITAREXRptFilterFields = Nothing

        Dim lcRptDesign As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)

        Dim lcTrans As New MITAREXTransType
        Dim lcRptProp As New MITAREXRptProperties

        Dim laFilterSQLType() As Byte = Nothing

        If MMUseReportServer(5, "Adjustments With Reason Code By Transaction") Then
            Exit Sub
        End If

        If MMStartReport("Adjustments With Reason Code By Transaction") Then

            InitPass(lcRptFinance)

            '    'Get Security and SQL Info
            With lcRptFinance
                ' The same "A" argument as the line-item variant. Changing it in one sub leaves
                ' the other unchanged, because each passes its own literal.
                .MMRptReasonCodesByTransaction("A")
                .TransSQL(laTransSQL)
                .TempTables(laTempTables)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .ReportFilterSQLType(laFilterSQLType)
                lcTrans = .TransType
            End With

            '    'Setup Report Properties
            With lcRptProp
                .ReportPreFilter = True
                .DrillType = 9
                .ReportName = "Adjustments With Reason Code By Transaction"
                .ReportOrigName = "Adjustments With Reason Code By Transaction"
                .SubTotalCount = True
                .SubTotalText = "Totals for"
                .ReportTotalText = "TOTALS"
                .ReportType = 5
                .ReportLevel = ReportLevelOfDetail.Transaction ' normally the first step
            End With

            InitPass(lcRptDesign)

            '   'Design Report
            With lcRptDesign
                .MDIParent = GetParentForm()
                .Trans = lcTrans
                .ReportProperties = lcRptProp
                .SetReportTempTable(laTempTables)
                .ReportSQL(laTransSQL)
                .ReportFilterSQLType(laFilterSQLType)
                .ReportColumns(laReportColumns)
                .ReportFilterFields(laFilterFields)
                .SetReportHeader(1, "Adjustments With Reason Code By Transaction", 1, Nothing)
                .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
                ' As in the other financial listings, the footer is set after both header lines
                ' and just before Go.
                .SetReportFooter(1, "Confidential", 0)
                .Go()
            End With

            SetMousePointer("UNSET")
        End If
        lcRptDesign = Nothing
        lcRptProp = Nothing
        lcTrans = Nothing
        lcRptFinance = Nothing
        laReportColumns = Nothing
        laTransSQL = Nothing
        laTempTables = Nothing
        laFilterFields = Nothing
        ' This is the last local cleared; as in the other subs, the report-server exit never
        ' reaches this block.
        laFilterSQLType = Nothing
    End Sub

End Module
