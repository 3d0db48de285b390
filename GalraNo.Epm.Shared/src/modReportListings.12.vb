' Builds several practice management and file maintenance listings for the Report Designer, with
' one public Sub per report and nearly the same sequence in each. Each Sub except MMRptWaitListSys
' first lets MMUseReportServer take the request, then lets MMStartReport cancel it. A
' report-specific engine (MITAREXGeneralRpts, MITAREXFileMaintRpts, MITAREXClaimRpts or
' MITAREXSchedRpts) then prepares the report and hands back its SQL, temp tables, columns, filter
' fields, filter SQL types and TransType. These pieces, together with a MITAREXRptProperties
' holding the drill type, names and report type, go to a SydeNia instance, which gets headers and
' a confidential footer before Go is called. Engines and designers are all built from the same
' module-level gc objects.
Imports GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns

Imports GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields

Imports GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties

Imports GalraNo.Epm.Components.Odbc.MITAREXTransType

Imports GalraNo.Epm.Components.Odbc.MITAREXTransTSType

Imports GalraNo.Epm.Components.Reports.TempTables.BelraVo

Imports GalraNo.Epm.Components.Reports.Sql.General.MITAREXGeneralRpts

Imports GalraNo.Epm.Components.Reports.Sql.Claims.MITAREXClaimRpts
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts
Imports GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinanRpts
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
Imports GalraNo.Epm.Components.Reports.Sql.Ics.MITAREXIcsRpts
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Shared.ReportDesigner
Partial Public Module modReportListings
#Region "Appointment Reports"

#End Region

#Region "Authorization Reports"


    ''' ************************************************************************************************
    ''' <summary>
    ''' Displays the Authorization report in Report Designer
    ''' </summary>
    ''' <remarks>
    ''' Date Created: 
    ''' </remarks>
    ''' <history>
    ''' 
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptAuthorizations()
        ' Every object is built up front, before the two early-exit checks below, so on an early
        ' exit the engine and designer are created and then simply dropped without being used.
        Dim cRptSQLEngine As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim sRptSQL() As MITAREXTransTSType = Nothing
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim sRptFilterFields() As MITAREXRptFilterFields = Nothing
        ' CType gives the Nothing the static type ZENREROLicense, so overload resolution sees a
        ' license-typed argument rather than an untyped Nothing. The last argument is a plain
        ' Nothing, and every SydeNia in this module is built with the same arguments.
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing

        ' The report title passed here is reused for MMStartReport, ReportName, ReportOrigName and
        ' the report-name header. Renaming a report means changing every one of those strings
        ' together. This Sub and MMRptReferrals pass RPT_MM, while the listings further down pass
        ' RPT_FM.
        If (MMUseReportServer(RPT_MM, "Authorizations")) Then
            'They have selected the Visual Reporting System, so start the Visual report
            Exit Sub
        End If

        ' A False result ends the Sub before InitPass or any engine work, and this path never
        ' reaches the SetMousePointer("UNSET") call near the end.
        If Not MMStartReport("Authorizations") Then Exit Sub

        ' InitPass runs on the engine before its report method. The designer gets its own InitPass
        ' later, after the properties object is filled and before any designer property is
        ' assigned.
        Call InitPass(cRptSQLEngine)

        ' The report method runs before every getter below, so the getters read back the state
        ' this call leaves in the engine for the authorizations report.
        Call cRptSQLEngine.MMRptAuthorizations()

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TransSQL(sRptSQL)
        ' Each array starts as Nothing and is passed to a getter. Whatever it holds afterwards
        ' goes to the designer without any check here, so an empty or Nothing result is passed on
        ' as it is.
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)
        Call cRptSQLEngine.ReportFilterFields(sRptFilterFields)
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        ' This replaces the MITAREXTransType created at declaration, so only the engine's instance
        ' reaches the designer.
        cTransType = cRptSQLEngine.TransType

        ' ReportName and ReportOrigName both get the same title, so the two are equal when the
        ' designer starts. ReportPreFilter is True, and the drill type selects eptAuthorizations.
        With cReportProperties
            .ReportPreFilter = True
            .DrillType = ePMDrillDownTypes.eptAuthorizations
            .ReportName = "Authorizations"
            .ReportOrigName = "Authorizations"
            .ReportType = eRptType.ertMMPracMgmt
        End With

        ' The designer is initialized only after the engine has produced its pieces, and before
        ' MDIParent, Trans and the arrays are given to it.
        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            ' GetParentForm supplies the MDI parent window for the designer. Trans gets the
            ' TransType taken from the engine.
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties

            ' Temp tables, SQL, filter SQL types, filter fields and columns all come unchanged
            ' from the engine getters above.
            Call .SetReportTempTable(sRptTempTables)
            Call .ReportSQL(sRptSQL)
            Call .ReportFilterSQLType(sSQLFilterTypes)
            Call .ReportFilterFields(sRptFilterFields)
            Call .ReportColumns(sRptColumns)
            ' The practice-name header text is the gsPRACTICE_GROUP practice preference converted
            ' with CStr. Every SetReportHeader call in this module passes 1 and Nothing as its
            ' last two arguments, and every footer call passes 0.
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            Call .SetReportHeader(ehlReportName, "Authorizations", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            ' Go comes after every property, array, header and footer has been set, so any new
            ' setting must be placed before this call.
            Call .Go()
        End With

        ' This line is reached only after both early-exit checks have passed and Go has returned.
        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptSQL = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
        sRptFilterFields = Nothing
    End Sub
#End Region

#Region "ClaimEdits"

    ''' ************************************************************************************************
    ''' <summary>
    ''' Displays the Referral report in Report Designer
    ''' </summary>
    ''' <remarks>
    ''' Date Created: 02/22/2012
    ''' </remarks>
    ''' <history>
    ''' 
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptReferrals()
        ' Follows the same steps as MMRptAuthorizations with MITAREXGeneralRpts. It differs only
        ' in the engine method, the "Referrals" title and the eptReferrals drill type.
        Dim cRptSQLEngine As New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim sRptSQL() As MITAREXTransTSType = Nothing
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim sRptFilterFields() As MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing

        ' "Referrals" is reused as written in the start check, both report names and the
        ' report-name header.
        If (MMUseReportServer(RPT_MM, "Referrals")) Then
            'They have selected the Visual Reporting System, so start the Visual report
            Exit Sub
        End If

        If Not MMStartReport("Referrals") Then Exit Sub

        Call InitPass(cRptSQLEngine)

        ' Prepares the engine for the referrals report before the getters below read its state
        ' back.
        Call cRptSQLEngine.MMRptReferrals()

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TransSQL(sRptSQL)
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)
        Call cRptSQLEngine.ReportFilterFields(sRptFilterFields)
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        ' As in MMRptAuthorizations, the engine's TransType replaces the instance created at
        ' declaration.
        cTransType = cRptSQLEngine.TransType

        With cReportProperties
            .ReportPreFilter = True
            ' The drill type eptReferrals is the only property value here that differs from
            ' MMRptAuthorizations apart from the names.
            .DrillType = ePMDrillDownTypes.eptReferrals
            .ReportName = "Referrals"
            .ReportOrigName = "Referrals"
            .ReportType = eRptType.ertMMPracMgmt
        End With

        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            ' The designer setup matches MMRptAuthorizations. The only difference is the
            ' report-name header text.
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties

            Call .SetReportTempTable(sRptTempTables)
            Call .ReportSQL(sRptSQL)
            Call .ReportFilterSQLType(sSQLFilterTypes)
            Call .ReportFilterFields(sRptFilterFields)
            Call .ReportColumns(sRptColumns)
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            Call .SetReportHeader(ehlReportName, "Referrals", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            Call .Go()
        End With


        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptSQL = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
        sRptFilterFields = Nothing
    End Sub

#End Region

#Region "Contract"
    ''' ************************************************************************************************
    ''' <summary>
    ''' Displays the Contract List report in the new Report designer
    ''' </summary>
    ''' <remarks>
    ''' Date Created: 02/16/2012
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptContractList()
        ' MITAREXFileMaintRpts is constructed from five gc objects, without the gcTransMisc that
        ' MITAREXGeneralRpts receives.
        Dim cRptSQLEngine As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim sRptSQL() As MITAREXTransTSType = Nothing
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim sRptFilterFields() As MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing

        ' File maintenance listings check the report server under RPT_FM, using the same title
        ' that every later name and header uses.
        If (MMUseReportServer(RPT_FM, "Contract Maintenance Listing")) Then
            'They have selected the Visual Reporting System, so start the Visual report
            Exit Sub
        End If

        If Not MMStartReport("Contract Maintenance Listing") Then Exit Sub

        Call InitPass(cRptSQLEngine)

        ' Prepares the contract list in the engine before the getters below copy its SQL, temp
        ' tables, columns, filter fields and filter types out.
        Call cRptSQLEngine.MMRptContractList()

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TransSQL(sRptSQL)
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)
        Call cRptSQLEngine.ReportFilterFields(sRptFilterFields)
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        cTransType = cRptSQLEngine.TransType

        With cReportProperties
            .ReportPreFilter = True
            .DrillType = 26
            .ReportName = "Contract Maintenance Listing"
            .ReportOrigName = "Contract Maintenance Listing"
            ' Marks this as a file maintenance report, unlike the two RPT_MM reports above, which
            ' use ertMMPracMgmt.
            .ReportType = eRptType.ertFileMaintenance
        End With

        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties

            Call .SetReportTempTable(sRptTempTables)
            Call .ReportSQL(sRptSQL)
            Call .ReportFilterSQLType(sSQLFilterTypes)
            Call .ReportFilterFields(sRptFilterFields)
            Call .ReportColumns(sRptColumns)
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            ' A "Library Listing" library-name header sits between the practice-name header and
            ' the report-name header.
            Call .SetReportHeader(ehlLibraryName, "Library Listing", 1, Nothing)
            Call .SetReportHeader(ehlReportName, "Contract Maintenance Listing", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            Call .Go()
        End With

        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptSQL = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
        sRptFilterFields = Nothing
    End Sub

#End Region

#Region "ClaimEditReports"

    ''' ************************************************************************************************
    ''' <summary>
    ''' Displays the Listing report in the new ReportDesigner
    ''' </summary>
    ''' <remarks>
    ''' Date Created: 02/23/2012
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptSubmitterProfile()

        ' Uses MITAREXClaimRpts, built from the same five gc objects as MITAREXFileMaintRpts.
        Dim cRptSQLEngine As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim sRptFilterFields() As MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing

        ' Checked under RPT_FM, and "Submitter Profiles Listing" is reused in every name and
        ' header below.
        If (MMUseReportServer(RPT_FM, "Submitter Profiles Listing")) Then
            'They have selected the Visual Reporting System, so start the Visual report
            Exit Sub
        End If

        If Not MMStartReport("Submitter Profiles Listing") Then Exit Sub

        Call InitPass(cRptSQLEngine)

        'call the Report procedure
        Call cRptSQLEngine.MMRptSubmitterProfile()

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)
        Call cRptSQLEngine.ReportFilterFields(sRptFilterFields)
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        ' The engine's TransType replaces the instance made at declaration before it is handed to
        ' the designer.
        cTransType = cRptSQLEngine.TransType

        With cReportProperties
            .ReportPreFilter = True
            ' The drill type is eptSubmitterProfiles, and ReportPreFilter is True as in the
            ' listings above.
            .DrillType = ePMDrillDownTypes.eptSubmitterProfiles
            .ReportName = "Submitter Profiles Listing"
            .ReportOrigName = "Submitter Profiles Listing"
            .ReportType = eRptType.ertFileMaintenance
        End With

        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties
            ' Here the filter SQL types are passed before the columns, and the filter fields are
            ' passed last.
            Call .SetReportTempTable(sRptTempTables)
            Call .ReportFilterSQLType(sSQLFilterTypes)
            Call .ReportColumns(sRptColumns)
            Call .ReportFilterFields(sRptFilterFields)
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            ' As in the contract list, "Library Listing" is the library-name header above the
            ' report-name header.
            Call .SetReportHeader(ehlLibraryName, "Library Listing", 1, Nothing)
            Call .SetReportHeader(ehlReportName, "Submitter Profiles Listing", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            Call .Go()
        End With


        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
        sRptFilterFields = Nothing
    End Sub


    ''' ************************************************************************************************
    ''' <summary>
    ''' Displays the ClaimEditList report in Report Designer
    ''' </summary>
    ''' <remarks>
    ''' Date Created: 02/23/2012
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptClaimEditMstr()
        ' Also built on MITAREXClaimRpts, and this Sub fetches the SQL array along with the other
        ' pieces.
        Dim cRptSQLEngine As New MITAREXClaimRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim sRptSQL() As MITAREXTransTSType = Nothing
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim sRptFilterFields() As MITAREXRptFilterFields = Nothing
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing

        ' Checked under RPT_FM, and the same "Claim Edits Listing" title is used for MMStartReport
        ' and both report names.
        If (MMUseReportServer(RPT_FM, "Claim Edits Listing")) Then
            'They have selected the Visual Reporting System, so start the Visual report
            Exit Sub
        End If

        If Not MMStartReport("Claim Edits Listing") Then Exit Sub

        Call InitPass(cRptSQLEngine)

        ' Prepares the claim edit report in the engine before any getter reads it back.
        Call cRptSQLEngine.MMRptClaimEditMstr()

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TransSQL(sRptSQL)
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)
        Call cRptSQLEngine.ReportFilterFields(sRptFilterFields)
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        cTransType = cRptSQLEngine.TransType

        With cReportProperties
            .ReportPreFilter = True
            ' The drill type is eptClaimEdits, and the report type groups this listing with the
            ' file maintenance reports.
            .DrillType = ePMDrillDownTypes.eptClaimEdits
            .ReportName = "Claim Edits Listing"
            .ReportOrigName = "Claim Edits Listing"
            .ReportType = eRptType.ertFileMaintenance
        End With

        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties

            ' The pieces are passed in the same order as in MMRptAuthorizations: temp tables, SQL,
            ' filter types, filter fields, then columns.
            Call .SetReportTempTable(sRptTempTables)
            Call .ReportSQL(sRptSQL)
            Call .ReportFilterSQLType(sSQLFilterTypes)
            Call .ReportFilterFields(sRptFilterFields)
            Call .ReportColumns(sRptColumns)
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            Call .SetReportHeader(ehlLibraryName, "Claim Edits Listing", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            Call .Go()
        End With

        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptSQL = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
        sRptFilterFields = Nothing

    End Sub
#End Region

#Region "FileMaintenceReport"
    ''' ************************************************************************************************
    ''' <summary>
    ''' Displays the dunning report in the new Report designer
    ''' </summary>
    ''' <remarks>
    ''' Date Created: 02/22/2012
    ''' </remarks>
    ''' <history>
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptDunningMsgMst()
        ' No filter field array is declared for this listing, so ReportFilterFields is called
        ' neither on the engine nor on the designer.
        Dim cRptSQLEngine As New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        Dim sRptSQL() As MITAREXTransTSType = Nothing
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing

        ' Checked under RPT_FM with "Dunning Message Master", the title reused for MMStartReport,
        ' both names and the report-name header.
        If (MMUseReportServer(RPT_FM, "Dunning Message Master")) Then
            'They have selected the Visual Reporting System, so start the Visual report
            Exit Sub
        End If

        If Not MMStartReport("Dunning Message Master") Then Exit Sub

        Call InitPass(cRptSQLEngine)

        ' Prepares the dunning message report in the engine before the getters below read its
        ' state.
        Call cRptSQLEngine.MMRptDunningMsgMst()

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TransSQL(sRptSQL)
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        ' The engine's TransType replaces the declared instance before the designer receives it.
        cTransType = cRptSQLEngine.TransType

        ' ReportPreFilter is not set here, so it keeps whatever value MITAREXRptProperties starts
        ' with.
        With cReportProperties
            ' The drill type is eptDunningMessages, and the report type is file maintenance.
            .DrillType = ePMDrillDownTypes.eptDunningMessages
            .ReportName = "Dunning Message Master"
            .ReportOrigName = "Dunning Message Master"
            .ReportType = eRptType.ertFileMaintenance
        End With

        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties

            Call .SetReportTempTable(sRptTempTables)
            Call .ReportSQL(sRptSQL)
            Call .ReportFilterSQLType(sSQLFilterTypes)
            Call .ReportColumns(sRptColumns)
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            ' The library-name header here reads "Master File" rather than the "Library Listing"
            ' used by the contract and submitter listings.
            Call .SetReportHeader(ehlLibraryName, "Master File", 1, Nothing)
            Call .SetReportHeader(ehlReportName, "Dunning Message Master", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            Call .Go()
        End With


        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptSQL = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
    End Sub

#End Region

#Region "Financial"

#End Region

#Region "Significant Events"


#End Region

#Region "Whiteboard"
    ''' ************************************************************************************************
    ''' <summary>
    ''' Manages Appointment Wait List Report
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' 15 Jan 2009	Created.
    ''' </history>
    ''' *************************************************************************************************
    Public Sub MMRptWaitListSys(ByRef sTempTable As String)

        ' MITAREXSchedRpts is constructed with gcODBCRS and gcTransMisc as well as the five gc
        ' objects the file maintenance engines take.
        Dim cRptSQLEngine As New MITAREXSchedRpts(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        Dim sRptSQL() As MITAREXTransTSType = Nothing
        Dim sRptTempTables() As BelraVo = Nothing
        Dim sRptColumns() As MITAREXReportColumns = Nothing
        Dim cReportDesigner As New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
        Dim cTransType As New MITAREXTransType
        Dim cReportProperties As New MITAREXRptProperties
        Dim sSQLFilterTypes() As Byte = Nothing


        ' There is no MMUseReportServer check here, so this report always goes to MMStartReport
        ' and, if that passes, to the Report Designer.
        If Not MMStartReport("Appointment Wait List Process") Then Exit Sub

        Call InitPass(cRptSQLEngine)

        ' The caller's sTempTable is passed straight to the engine's report method. This Sub
        ' itself neither reads nor changes it.
        Call cRptSQLEngine.MMRptWaitListSys(sTempTable)

        'Get the SQL information that will be used to create the report
        Call cRptSQLEngine.TransSQL(sRptSQL)
        Call cRptSQLEngine.TempTables(sRptTempTables)
        Call cRptSQLEngine.ReportColumns(sRptColumns)

        ' Only the filter SQL types are fetched for this report. No filter fields are requested
        ' from the engine or given to the designer.
        Call cRptSQLEngine.ReportFilterSQLType(sSQLFilterTypes)

        cTransType = cRptSQLEngine.TransType

        With cReportProperties
            ' This is the only Sub in this module that sets ReportPreFilter to False. The others
            ' set it True or leave it unset.
            .ReportPreFilter = False
            .DrillType = ePMDrillDownTypes.eptWaitListDrill
            .ReportName = "Appointment Wait List Process"
            .ReportOrigName = "Appointment Wait List Process"
            ' The drill type is eptWaitListDrill, and the whiteboard report type sets this report
            ' apart from the practice management and file maintenance listings.
            .ReportType = eRptType.ertWhiteboard
        End With

        Call InitPass(cReportDesigner)

        'Pass the report information back to Report Designer
        With cReportDesigner
            .MDIParent = GetParentForm()
            .Trans = cTransType
            .ReportProperties = cReportProperties
            Call .SetReportTempTable(sRptTempTables)
            Call .ReportSQL(sRptSQL)
            Call .ReportFilterSQLType(sSQLFilterTypes)

            Call .ReportColumns(sRptColumns)
            Call .SetReportHeader(ehlPracticeName, CStr(gcODBC.GetPracticePref(gsPRACTICE_GROUP, False)), 1, Nothing)
            ' "Appointment Wait List Process" is used as the library-name header, and no separate
            ' report-name header is set.
            Call .SetReportHeader(ehlLibraryName, "Appointment Wait List Process", 1, Nothing)
            Call .SetReportFooter(ehlFooterConfidential, "Confidential", 0)
            Call .Go()
        End With

        ' This line is reached only when MMStartReport has allowed the report and Go has returned.
        SetMousePointer("UNSET")

        cReportDesigner = Nothing
        cReportProperties = Nothing
        cTransType = Nothing
        cRptSQLEngine = Nothing
        sRptColumns = Nothing
        sRptSQL = Nothing
        sRptTempTables = Nothing
        sSQLFilterTypes = Nothing
    End Sub


#End Region

End Module
