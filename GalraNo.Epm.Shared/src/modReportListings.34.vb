' Launches listing and productivity reports, one public Sub per report, all following the same
' sequence. Each first offers the request to MMUseReportServer with a report type and name, then
' requires MMStartReport to succeed, and stops quietly if either check says so. A query builder
' from the Ics, Claims or FileMaintenance SQL namespaces is set up with InitPass, told which
' report to build, and read back into local arrays and a trans object. Those pieces, a properties
' object, headers and a footer are then handed to a SydeNia designer built from the shared gc
' globals, and Go is called last.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.[Shared].Licensing

Partial Public Module modReportListings

    ''' <summary>
    ''' Builds the filed-documents productivity report from
    ''' NGICSCReports.MMRptProductivityFilingReport. It shares report type 28 with the scanned
    ''' variant below and differs from it only in the builder call, the names and the total texts.
    ''' </summary>
    Public Sub MMRptICSProductivityFiled()
        ' Both the builder and the designer are created here, at declaration and before either
        ' gate is checked, so they exist even when the Sub leaves early.
        Dim m_objReports As New Sql.Ics.NGICSCReports(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTransSQL As Components.Odbc.MITAREXTransTSType()
        Dim intZ As Int32
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        ' The license argument is Nothing typed as ZENREROLicense. Giving Nothing a static type
        ' settles which constructor parameter type it matches, and no license object is passed.
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim sngStartTimer As Single
        Dim strTemp As String
        Dim lngGetCount As Int32
        Dim lngTempTableIDX As Int32

        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(28, "Productivity - Filed") Then
            ' On this path no builder output is read and the designer never runs. The mouse
            ' pointer reset near the end is also skipped.
            Exit Sub
        End If


        ' MMStartReport is the second gate and is keyed by the same report name. The 28 given
        ' above reappears as ReportType further down, so both carry 28 for this report.
        If Not MMStartReport("Productivity - Filed") Then Exit Sub

        ' InitPass is applied to the builder before its report-specific method runs, and to the
        ' designer before its setters are used. Every Sub here calls it at those two points.
        Call InitPass(m_objReports)
        ' This call comes before the accessor calls that read the builder's output.
        m_objReports.MMRptProductivityFilingReport()
        ' Each accessor receives a local array that has not been assigned yet. The same variables
        ' are later handed to the designer, so whatever the designer sees in them comes from these
        ' calls.
        m_objReports.TransSQL(strTransSQL)
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        ' TransType is read before the builder reference is dropped on the next line. After that,
        ' only the local arrays and m_oTrans hold what the builder returned.
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        With m_oReportProperties
            .ReportPreFilter = True
            .ReportName = "Productivity - Filed"
            .ReportOrigName = "Productivity - Filed"
            ' Counting subtotals is turned on here and in the scanned variant only. The listing
            ' Subs further down leave SubTotalCount unset.
            .SubTotalCount = True
            .SubTotalText = "Total Documents for "
            .ReportTotalText = "Total Documents "
            .ReportType = 28
        End With

        Call InitPass(m_oReport)
        With m_oReport
            ' MDIParent comes from GetParentForm, so the designer is attached to the application's
            ' current parent form and not to a form created here.
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            ' ReportSQL receives the TransSQL array only in Subs that read it. Of the listings,
            ' only the statement parameter mappings does so.
            .ReportSQL(strTransSQL)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            ' Slot 1 carries the report title. Slot 2 holds a From/To line whose two ^1 markers
            ' are passed through as written. The trailing arguments 1 and Nothing are the same for
            ' both slots.
            .SetReportHeader(1, "Filed Documents", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            ' OverrideMaxAgeNbr is set only by the two productivity reports. The listing Subs
            ' leave it at the designer's default.
            .OverrideMaxAgeNbr = True
            ' Go is called after every setter, so the designer already has the trans, properties,
            ' temp tables, SQL, columns, filter fields, headers and footer when it runs.
            .Go()
        End With
        ' This line runs only when both gates passed and Go returned. If Go throws, neither this
        ' line nor the cleanup below runs.
        Call SetMousePointer("UNSET")

        ' Setting the references to Nothing and erasing the arrays only releases them before the
        ' Sub ends. Erase also sets each array variable back to Nothing.
        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        Erase strReportColumns
        Erase strTransSQL
        Erase strTempTables
        Erase strReportFilterFields
        Erase bytFilterSQLType
    End Sub

    ''' <summary>
    ''' Scanned-pages variant of the filed report above. It keeps type 28, the pre-filter, the
    ''' footer and OverrideMaxAgeNbr, but is built by MMRptScanFilingProductivityReport and totals
    ''' pages instead of documents.
    ''' </summary>
    Public Sub MMRptICSProductivityScanned()
        Dim m_objReports As New Sql.Ics.NGICSCReports(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTransSQL As Components.Odbc.MITAREXTransTSType()
        Dim intZ As Int32
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim sngStartTimer As Single
        Dim strTemp As String
        Dim lngGetCount As Int32
        Dim lngTempTableIDX As Int32

        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(28, "Productivity - Scanned") Then
            ' Same early exit as in the filed report: on a True result nothing below runs,
            ' including the mouse pointer reset.
            Exit Sub
        End If


        If Not MMStartReport("Productivity - Scanned") Then Exit Sub

        Call InitPass(m_objReports)
        ' This builder method is the only query-side difference from the filed report. The outputs
        ' read back afterwards are the same set, in the same order.
        m_objReports.MMRptScanFilingProductivityReport()
        m_objReports.TransSQL(strTransSQL)
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        With m_oReportProperties
            .ReportPreFilter = True
            .ReportName = "Productivity - Scanned"
            .ReportOrigName = "Productivity - Scanned"
            .SubTotalCount = True
            ' The subtotal and report total texts say Pages here and Documents in the filed
            ' report. Apart from the titles, the designer gets no other wording change.
            .SubTotalText = "Total Pages for "
            .ReportTotalText = "Total Pages "
            .ReportType = 28
        End With

        Call InitPass(m_oReport)
        With m_oReport
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            .ReportSQL(strTransSQL)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            ' Slot 1 names the scanned pages. Slot 2 uses the same From ^1 to ^1 text as the filed
            ' report.
            .SetReportHeader(1, "Scanned Pages", 1, Nothing)
            .SetReportHeader(2, "From ^1 to ^1", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .OverrideMaxAgeNbr = True
            .Go()
        End With
        Call SetMousePointer("UNSET")

        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        Erase strReportColumns
        Erase strTransSQL
        Erase strTempTables
        Erase strReportFilterFields
        Erase bytFilterSQLType

    End Sub


    ''' <summary>
    ''' Launches the remittance profile listing from MITAREXClaimRpts. TransSQL is never read, so
    ''' the designer gets no ReportSQL call.
    ''' </summary>
    Public Sub MMRptRemittanceProfile()
        ' MITAREXClaimRpts builds this listing and the eligibility listing below. Both use report
        ' type 10 and DrillType 33, and they differ only in the builder method and the titles.
        Dim m_objReports As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim lngTempTableIDX As Int32
        Dim strTemp As String


        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(10, "Remittance Profiles Listing") Then
            ' Every listing in this module passes 10 to MMUseReportServer, so among them only the
            ' name argument varies.
            Exit Sub
        End If

        If Not MMStartReport("Remittance Profiles Listing") Then Exit Sub

        Call InitPass(m_objReports)
        m_objReports.MMRptRemittanceProfile()
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        With m_oReportProperties
            .ReportPreFilter = True
            ' DrillType 33 is shared with the eligibility and statement library listings, while
            ' statement messages use 99 and parameter mappings use 100. The number is passed on
            ' without being interpreted here.
            .DrillType = 33
            .ReportName = "Remittance Profiles Listing"
            .ReportOrigName = "Remittance Profiles Listing"
            .ReportType = 10
        End With

        Call InitPass(m_oReport)
        With m_oReport
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            ' Header slot 6 is filled from the practice preference pkid1984, read with False as
            ' its second argument and converted with CType. A Nothing result converts to a Nothing
            ' string.
            .SetReportHeader(6, CType(gcODBC.GetPracticePref(PreferenceKeyID.pkid1984, False), String), 1, Nothing)
            ' Slot 1 names the category and slot 2 repeats the report name. Slot 6 is set before
            ' both, and the designer receives them in that order.
            .SetReportHeader(1, "Library Listing", 1, Nothing)
            .SetReportHeader(2, "Remittance Profiles Listing", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        Call SetMousePointer("UNSET")

        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        Erase strReportColumns
        Erase strTempTables
        Erase bytFilterSQLType
        Erase strReportFilterFields
    End Sub


    ''' <summary>
    ''' Follows the same sequence as the remittance listing above, with MMRptEligibilityProfile as
    ''' the builder method and eligibility titles. Like that listing, it reads no SQL array and
    ''' never calls ReportSQL.
    ''' </summary>
    Public Sub MMRptEligibilityProfile()
        Dim m_objReports As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim lngTempTableIDX As Int32
        Dim strTemp As String


        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(10, "Eligibility Profiles Listing") Then
            Exit Sub
        End If

        If Not MMStartReport("Eligibility Profiles Listing") Then Exit Sub

        Call InitPass(m_objReports)
        ' Only this builder call and the names differ from the remittance listing. The accessor
        ' sequence and its order are the same.
        m_objReports.MMRptEligibilityProfile()
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        With m_oReportProperties
            .ReportPreFilter = True
            .DrillType = 33
            .ReportName = "Eligibility Profiles Listing"
            .ReportOrigName = "Eligibility Profiles Listing"
            .ReportType = 10
        End With

        Call InitPass(m_oReport)
        With m_oReport
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            ' Header slot 6 again comes from preference pkid1984, and all five listings in the
            ' module fill slot 6 from that same preference.
            .SetReportHeader(6, CType(gcODBC.GetPracticePref(PreferenceKeyID.pkid1984, False), String), 1, Nothing)
            .SetReportHeader(1, "Library Listing", 1, Nothing)
            .SetReportHeader(2, "Eligibility Profiles Listing", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        Call SetMousePointer("UNSET")

        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        Erase strReportColumns
        Erase strTempTables
        Erase bytFilterSQLType
        Erase strReportFilterFields
    End Sub

    ''' <summary>
    ''' Launches the statement messages listing from MITAREXFileMaintRpts. Header 1 reads "Master
    ''' File" rather than "Library Listing".
    ''' </summary>
    Public Sub MMRptStatementMessages()
        ' MITAREXFileMaintRpts is the builder for this Sub and for the two statement Subs below
        ' it.
        Dim m_objReports As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim lngTempTableIDX As Int32
        Dim strTemp As String


        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(10, "Statement Messages Listing") Then
            Exit Sub
        End If

        If Not MMStartReport("Statement Messages Listing") Then Exit Sub

        Call InitPass(m_objReports)
        m_objReports.MMRptStatementMessages()
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        With m_oReportProperties
            .ReportPreFilter = True
            ' DrillType is 99 here, unlike the 33 used by the library listings. The rest of the
            ' property set matches theirs.
            .DrillType = 99
            .ReportName = "Statement Messages Listing"
            .ReportOrigName = "Statement Messages Listing"
            .ReportType = 10
        End With

        Call InitPass(m_oReport)
        With m_oReport
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            .SetReportHeader(6, CType(gcODBC.GetPracticePref(PreferenceKeyID.pkid1984, False), String), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Statement Messages Listing", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        Call SetMousePointer("UNSET")

        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        Erase strReportColumns
        Erase strTempTables
        Erase bytFilterSQLType
        Erase strReportFilterFields
    End Sub

    ''' <summary>
    ''' Builds the statement libraries listing by calling the builder's MMRptStatementLibraries. Its
    ''' builder is MITAREXFileMaintRpts, yet it uses DrillType 33 and the Library Listing header
    ''' like the claim listings.
    ''' </summary>
    Public Sub MMRptStatementLibrary()
        Dim m_objReports As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim lngTempTableIDX As Int32
        Dim strTemp As String


        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(10, "Statement Libraries") Then
            Exit Sub
        End If

        If Not MMStartReport("Statement Libraries") Then Exit Sub

        Call InitPass(m_objReports)
        m_objReports.MMRptStatementLibraries()
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        With m_oReportProperties
            .ReportPreFilter = True
            .DrillType = 33
            .ReportName = "Statement Libraries"
            .ReportOrigName = "Statement Libraries"
            .ReportType = 10
        End With

        Call InitPass(m_oReport)
        With m_oReport
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            .SetReportHeader(6, CType(gcODBC.GetPracticePref(PreferenceKeyID.pkid1984, False), String), 1, Nothing)
            ' Slot 1 reads Library Listing here, while the other two file maintenance Subs use
            ' Master File.
            .SetReportHeader(1, "Library Listing", 1, Nothing)
            .SetReportHeader(2, "Statement Libraries", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        Call SetMousePointer("UNSET")

        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        Erase strReportColumns
        Erase strTempTables
        Erase bytFilterSQLType
        Erase strReportFilterFields
    End Sub

    ''' <summary>
    ''' This is the one listing that also reads TransSQL and passes it to ReportSQL, as the
    ''' productivity reports do. Its builder method is MMRptStmtParmMappings and its DrillType is
    ''' 100.
    ''' </summary>
    Public Sub MMRptStatementParameterMappings()
        Dim m_objReports As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim strTransSQL As Components.Odbc.MITAREXTransTSType()
        Dim intZ As Int32
        Dim strTempTables() As BelraVo
        Dim strReportColumns() As MITAREXReportColumns
        Dim strReportFilterFields() As MITAREXRptFilterFields
        Dim bytFilterSQLType() As Byte
        Dim m_oReport As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim m_oTrans As New MITAREXTransType
        Dim m_oReportProperties As New MITAREXRptProperties
        Dim bytReportSQL() As Byte
        Dim sngStartTimer As Single
        Dim strTemp As String
        Dim lngGetCount As Int32
        Dim lngTempTableIDX As Int32

        'set up to use report server if reporting requirements exceed limits
        'original report request if returned from this function the integer cast of theReportType (report server template)

        If MMUseReportServer(10, "Statement Parameter Mappings") Then
            Exit Sub
        End If

        If Not MMStartReport("Statement Parameter Mappings") Then Exit Sub

        Call InitPass(m_objReports)
        ' After this call all six outputs are read, including TransSQL, which the other listings
        ' skip.
        m_objReports.MMRptStmtParmMappings()
        m_objReports.TransSQL(strTransSQL)
        m_objReports.TempTables(strTempTables)
        m_objReports.ReportColumns(strReportColumns)
        m_objReports.ReportFilterFields(strReportFilterFields)
        m_objReports.ReportFilterSQLType(bytFilterSQLType)
        m_oTrans = m_objReports.TransType
        m_objReports = Nothing

        ' Uses the same properties as the other listings, set in a different order, with a
        ' DrillType of 100 used by no other report here.
        With m_oReportProperties
            .ReportName = "Statement Parameter Mappings"
            .ReportOrigName = "Statement Parameter Mappings"
            .ReportType = 10
            .ReportPreFilter = True
            .DrillType = 100
        End With

        Call InitPass(m_oReport)
        With m_oReport
            .MDIParent = GetParentForm()
            .Trans = m_oTrans
            .ReportProperties = m_oReportProperties
            .SetReportTempTable(strTempTables)
            ' ReportSQL gets the TransSQL array here, between the temp tables and the filter SQL
            ' types, at the same point as in the productivity reports.
            .ReportSQL(strTransSQL)
            .ReportFilterSQLType(bytFilterSQLType)
            .ReportColumns(strReportColumns)
            .ReportFilterFields(strReportFilterFields)
            .SetReportHeader(6, CType(gcODBC.GetPracticePref(PreferenceKeyID.pkid1984, False), String), 1, Nothing)
            .SetReportHeader(1, "Master File", 1, Nothing)
            .SetReportHeader(2, "Statement Parameter Mappings", 1, Nothing)
            .SetReportFooter(1, "Confidential", 0)
            .Go()
        End With
        Call SetMousePointer("UNSET")

        m_oReport = Nothing
        m_oReportProperties = Nothing
        m_oTrans = Nothing
        m_objReports = Nothing
        ' Only the SQL, temp table and column arrays are erased here. The filter field and filter
        ' SQL type arrays are released when the Sub returns and its locals go out of scope.
        Erase strTransSQL
        Erase strTempTables
        Erase strReportColumns
    End Sub

End Module
