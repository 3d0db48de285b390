Option Strict Off
Option Explicit On

Imports GalraNo.[Shared]
Imports GalraNo.[Shared].ReportDesigner
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Ics

Partial Module modReportListings
    ''' <summary>
    ''' Lists diagnosis categories. Like the four master-file listings below, it first offers report
    ''' type 10 to the report server. Only when that declines does it get the columns from
    ''' MITAREXFileMaintRpts and show them in the report designer.
    ''' </summary>
    Public Sub MMRptICDCategoryMst()
        Dim oRpt As MITAREXFileMaintRpts
        Dim oCol() As MITAREXReportColumns
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' dimension arrays
        oCol = Nothing

        ' The same 10 is assigned to ReportType below. All five master-file listings use 10, so
        ' the type alone does not say which listing is asked for; the caption passed with it is
        ' what differs.
        Dim currentReportType As Short = 10
        Dim reportCaption As String = "Diagnosis Categories"

        ' set flag to call ReportServer
        If (MMUseReportServer(currentReportType, reportCaption)) Then

            ' When the report server takes the report, the sub returns at once. No SQL is
            ' prepared, no designer is shown, and the clean-up at the end is not reached.
            Return
        Else
            ' The caption is set again to the same literal before MMStartReport, so that call does
            ' not depend on anything MMUseReportServer did with the variable.
            reportCaption = "Diagnosis Categories"

            ' start the report
            If (Not MMStartReport(reportCaption)) Then Exit Sub

            ' initialize the SQL
            InitPass(oRpt)

            ' call the reports main entry point
            With oRpt
                ' get report info
                .MMRptICDCategoryMst()
                ' oCol is Nothing until this call, and the same array is then passed unchanged to
                ' the designer.
                .ReportColumns(oCol)
                ' This replaces the MITAREXTransType created above with the one the report object
                ' exposes after its entry point has run. The designer gets this instance.
                oTrans = .TransType
            End With

            ' set DrillType
            With oProp
                ' set report information
                .DrillType = ntPlaybookDrill.pbNA
                .ReportName = "Diagnosis Categories"
                .ReportOrigName = "Diagnosis Categories"
                ' Keep this equal to currentReportType above, the value that decided whether the
                ' report server took the report.
                .ReportType = 10
            End With

            ' initialize the report designer
            InitPass(oRDR)

            With oRDR
                ' set the designers MDI parent form
                .MDIParent = GetParentForm()

                .Trans = oTrans
                .ReportProperties = oProp

                ' set report information
                .ReportColumns(oCol)

                ' set the report headers and footers
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
                ' Slot 6, set just above, holds the facility name from practice preferences. Slots
                ' 1 and 2 hold the fixed section and listing titles.
                .SetReportHeader(1, "Master File", ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(2, "Diagnosis Categories", ntFontAlignment.faCenter, Nothing)

                ' The "Confidential" footer is set for the master-file listings and Reverse Auto
                ' Adjustments. Bad Address and Address Change set no footer.
                .SetReportFooter(1, "Confidential", 0)

                ' generate the report
                .Go()
            End With

            ' set the mouse pointer back
            SetMousePointer("UNSET")
        End If

        ' clean up
        oRDR = Nothing
        ' This is not reached when the report server takes the report or MMStartReport declines.
        ' The locals go out of scope on return either way.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
    End Sub
    ''' <summary>
    ''' Lists lab result notifications. It follows the diagnosis category flow, with drill type
    ''' pbLabResultNotify.
    ''' </summary>
    Public Sub MMRptLabResultNotifyMst()
        Dim oRpt As MITAREXFileMaintRpts
        Dim oCol() As MITAREXReportColumns
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' dimension arrays
        oCol = Nothing

        Dim currentReportType As Short = 10
        Dim reportCaption As String = "Lab Result"

        ' set flag to call ReportServer
        If (MMUseReportServer(currentReportType, reportCaption)) Then

            Return
        Else
            reportCaption = "Lab Result"

            ' start the report
            If (Not MMStartReport(reportCaption)) Then Exit Sub

            ' initialize the SQL
            InitPass(oRpt)

            ' call the reports main entry point
            With oRpt
                ' get report info
                .MMRptLabResultNotify()
                .ReportColumns(oCol)
                oTrans = .TransType
            End With

            ' set DrillType
            With oProp
                ' set report information
                .DrillType = ntPlaybookDrill.pbLabResultNotify
                ' The printed name differs from the caption here. ReportName and the second header
                ' read "Result Notification", while ReportOrigName keeps "Lab Result", the caption
                ' given to MMUseReportServer and MMStartReport.
                .ReportName = "Result Notification"
                .ReportOrigName = "Lab Result"
                .ReportType = 10
            End With

            ' initialize the report designer
            InitPass(oRDR)

            With oRDR
                ' set the designers MDI parent form
                .MDIParent = GetParentForm()

                .Trans = oTrans
                .ReportProperties = oProp

                ' set report information
                .ReportColumns(oCol)

                ' set the report headers and footers
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(1, "Master File", ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(2, "Result Notification", ntFontAlignment.faCenter, Nothing)

                .SetReportFooter(1, "Confidential", 0)

                ' generate the report
                .Go()
            End With

            ' set the mouse pointer back
            SetMousePointer("UNSET")
        End If

        ' clean up
        oRDR = Nothing
        ' This is not reached when the report server takes the report or MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
    End Sub
    ''' <summary>
    ''' Lists lab components. It follows the diagnosis category flow, with drill type
    ''' pbLabTestComponent.
    ''' </summary>
    Public Sub MMRptLabComponentMst()
        Dim oRpt As MITAREXFileMaintRpts
        Dim oCol() As MITAREXReportColumns
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' dimension arrays
        oCol = Nothing

        Dim currentReportType As Short = 10
        Dim reportCaption As String = "Lab Component"

        ' set flag to call ReportServer
        If (MMUseReportServer(currentReportType, reportCaption)) Then

            Return
        Else
            reportCaption = "Lab Component"

            ' start the report
            If (Not MMStartReport(reportCaption)) Then Exit Sub

            ' initialize the SQL
            InitPass(oRpt)

            ' call the reports main entry point
            With oRpt
                ' get report info
                .MMRptLabComponentMst()
                .ReportColumns(oCol)
                oTrans = .TransType
            End With

            ' set DrillType
            With oProp
                ' set report information
                .DrillType = ntPlaybookDrill.pbLabTestComponent
                .ReportName = "Lab Component"
                .ReportOrigName = "Lab Component"
                .ReportType = 10
            End With

            ' initialize the report designer
            InitPass(oRDR)

            With oRDR
                ' set the designers MDI parent form
                .MDIParent = GetParentForm()

                .Trans = oTrans
                .ReportProperties = oProp

                ' set report information
                .ReportColumns(oCol)

                ' set the report headers and footers
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(1, "Master File", ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(2, "Lab Component", ntFontAlignment.faCenter, Nothing)

                .SetReportFooter(1, "Confidential", 0)

                ' generate the report
                .Go()
            End With

            ' set the mouse pointer back
            SetMousePointer("UNSET")
        End If

        ' clean up
        oRDR = Nothing
        ' This is not reached when the report server takes the report or MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
    End Sub
    ''' <summary>
    ''' Lists pharmacies. It follows the diagnosis category flow, with drill type pbPharmacy.
    ''' </summary>
    Public Sub MMRptPharmacyMst()
        Dim oRpt As MITAREXFileMaintRpts
        Dim oCol() As MITAREXReportColumns
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' dimension arrays
        oCol = Nothing

        Dim currentReportType As Short = 10
        Dim reportCaption As String = "Pharmacy Master"

        ' set flag to call ReportServer
        If (MMUseReportServer(currentReportType, reportCaption)) Then

            Return
        Else
            reportCaption = "Pharmacy Master"

            ' start the report
            If (Not MMStartReport(reportCaption)) Then Exit Sub

            ' initialize the SQL
            InitPass(oRpt)

            ' call the reports main entry point
            With oRpt
                ' get report info
                .MMRptPharmacyMst()
                .ReportColumns(oCol)
                oTrans = .TransType
            End With

            ' set DrillType
            With oProp
                ' set report information
                .DrillType = ntPlaybookDrill.pbPharmacy
                .ReportName = "Pharmacy Master"
                .ReportOrigName = "Pharmacy Master"
                .ReportType = 10
            End With

            ' initialize the report designer
            InitPass(oRDR)

            With oRDR
                ' set the designers MDI parent form
                .MDIParent = GetParentForm()

                .Trans = oTrans
                .ReportProperties = oProp

                ' set report information
                .ReportColumns(oCol)

                ' set the report headers and footers
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(1, "Master File", ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(2, "Pharmacy Master", ntFontAlignment.faCenter, Nothing)

                .SetReportFooter(1, "Confidential", 0)

                ' generate the report
                .Go()
            End With

            ' set the mouse pointer back
            SetMousePointer("UNSET")
        End If

        ' clean up
        oRDR = Nothing
        ' This is not reached when the report server takes the report or MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
    End Sub
    ''' <summary>
    ''' Lists taxonomies. It follows the diagnosis category flow, with drill type pbTaxonomyMaster.
    ''' </summary>
    Public Sub MMRptTaxonomyMst()
        Dim oRpt As MITAREXFileMaintRpts
        Dim oCol() As MITAREXReportColumns
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' dimension arrays
        oCol = Nothing

        Dim currentReportType As Short = 10
        Dim reportCaption As String = "Taxonomy Master"

        ' set flag to call ReportServer
        If (MMUseReportServer(currentReportType, reportCaption)) Then

            Return
        Else
            reportCaption = "Taxonomy Master"

            ' start the report
            If (Not MMStartReport(reportCaption)) Then Exit Sub

            ' initialize the SQL
            InitPass(oRpt)

            ' call the reports main entry point
            With oRpt
                ' get report info
                .MMRptTaxonomyMst()
                .ReportColumns(oCol)
                oTrans = .TransType
            End With

            ' set DrillType
            With oProp
                ' set report information
                .DrillType = ntPlaybookDrill.pbTaxonomyMaster
                .ReportName = "Taxonomy Master"
                .ReportOrigName = "Taxonomy Master"
                .ReportType = 10
            End With

            ' initialize the report designer
            InitPass(oRDR)

            With oRDR
                ' set the designers MDI parent form
                .MDIParent = GetParentForm()

                .Trans = oTrans
                .ReportProperties = oProp

                ' set report information
                .ReportColumns(oCol)

                ' set the report headers and footers
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(1, "Master File", ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(2, "Taxonomy Master", ntFontAlignment.faCenter, Nothing)

                .SetReportFooter(1, "Confidential", 0)

                ' generate the report
                .Go()
            End With

            ' set the mouse pointer back
            SetMousePointer("UNSET")
        End If

        ' clean up
        oRDR = Nothing
        ' This is not reached when the report server takes the report or MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
    End Sub

    ''' <summary>
    ''' Lists bad addresses. There is no report-server check here, so the report is always built in
    ''' the designer unless MMStartReport declines. sRunInfo is ByRef and goes straight to the
    ''' report object, so a change made there reaches the caller.
    ''' </summary>
    Public Sub MMRptBadAddress(ByRef sRunInfo As String)
        Dim oRpt As MITAREXGeneralRpts
        Dim oSQL() As MITAREXTransTSType
        Dim oTmpTbls() As BelraVo
        Dim oCol() As MITAREXReportColumns
        Dim aFltSQL() As Byte
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties

        ' dimension arrays
        oSQL = Nothing
        oTmpTbls = Nothing
        oCol = Nothing
        aFltSQL = Nothing


        ' start the report
        If (Not MMStartReport("Bad Address")) Then Exit Sub

        ' initialize the SQL
        InitPass(oRpt)

        ' call the reports main entry point
        With oRpt
            ' get report info
            .MMRptBadAddress(sRunInfo)

            ' These four calls follow the entry point and read into the locals that were set to
            ' Nothing above. The designer receives the same arrays below.
            .TransSQL(oSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oCol)
            .ReportFilterSQLType(aFltSQL)

            oTrans = .TransType
        End With

        ' set DrillType
        With oProp
            ' set report information
            .ReportName = "Bad Address"
            .ReportOrigName = "Bad Address"
            ' Type 34 is not offered to MMUseReportServer, and no DrillType is set for this
            ' listing.
            .ReportType = 34
        End With

        ' initialize the report designer
        InitPass(oRDR)

        With oRDR
            ' set the designers MDI parent form
            .MDIParent = GetParentForm()

            .Trans = oTrans
            .ReportProperties = oProp

            ' set temp tables
            .SetReportTempTable(oTmpTbls)

            ' set the SQL for retrieving report info
            .ReportSQL(oSQL)

            ' set SQL to retrieve filter list data
            .ReportFilterSQLType(aFltSQL)

            ' set report information
            .ReportColumns(oCol)

            ' set the report headers
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
            .SetReportHeader(1, "Bad Address", ntFontAlignment.faCenter, Nothing)

            ' generate the report
            .Go()
        End With

        ' set the mouse pointer back
        SetMousePointer("UNSET")

        ' clean up
        oRDR = Nothing
        ' This is not reached when MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
        oSQL = Nothing
        oTmpTbls = Nothing
        aFltSQL = Nothing
    End Sub

    ''' <summary>
    ''' Lists reversed automatic adjustments. Like the master-file listings, it first offers type 36
    ''' to the report server and only otherwise builds the report with MITAREXFinancialRpts. sTmpTbl
    ''' is ByRef and goes straight to MMRptReverseAADJ, so a change made there reaches the caller.
    ''' </summary>
    Public Sub MMRptReverseAutoAdjustments(ByRef sTmpTbl As String)
        Dim oRpt As MITAREXFinancialRpts
        Dim oSQL() As MITAREXTransTSType
        Dim oTmpTbls() As BelraVo
        Dim oCol() As MITAREXReportColumns
        Dim aFltSQL() As Byte
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oRpt = New MITAREXFinancialRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)


        ' dimension arrays
        oSQL = Nothing
        oTmpTbls = Nothing
        oCol = Nothing
        aFltSQL = Nothing

        ' The same 36 is assigned to ReportType below, so change both together.
        Dim currentReportType As Short = 36
        Dim reportCaption As String = "Reverse Auto Adjustments"

        ' set flag to call ReportServer
        If (MMUseReportServer(currentReportType, reportCaption)) Then

            Return
        Else
            reportCaption = "Reverse Auto Adjustments"

            ' start the report
            If (Not MMStartReport(reportCaption)) Then Exit Sub

            ' initialize the SQL
            InitPass(oRpt)

            ' call the reports main entry point
            With oRpt
                ' get report info
                .MMRptReverseAADJ(sTmpTbl)

                ' These four calls follow the entry point and read into the locals that were set
                ' to Nothing above. The designer receives the same arrays below.
                .TransSQL(oSQL)
                .TempTables(oTmpTbls)
                .ReportColumns(oCol)
                .ReportFilterSQLType(aFltSQL)

                oTrans = .TransType
            End With

            ' set DrillType
            With oProp
                .DrillType = ntPlaybookDrill.pbAutoAdjust
                ' set report information
                .ReportName = "Reverse Auto Adjustments"
                .ReportOrigName = "Reverse Auto Adjustments"
                ' Keep this equal to currentReportType above.
                .ReportType = 36
                ' Only this listing sets a level of detail. The others leave ReportLevel as
                ' MITAREXRptProperties has it.
                .ReportLevel = ReportLevelOfDetail.levelDetail
            End With

            ' initialize the report designer
            InitPass(oRDR)

            With oRDR
                ' set the designers MDI parent form
                .MDIParent = GetParentForm()

                .Trans = oTrans
                .ReportProperties = oProp

                ' set temp tables
                .SetReportTempTable(oTmpTbls)

                ' set the SQL for retrieving report info
                .ReportSQL(oSQL)

                ' set SQL to retrieve filter list data
                .ReportFilterSQLType(aFltSQL)

                ' set report information
                .ReportColumns(oCol)

                ' set the facility name
                .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
                .SetReportHeader(1, "Reverse Auto Adjustments", ntFontAlignment.faCenter, Nothing)

                ' set report footer
                .SetReportFooter(1, "Confidential", 0)

                ' generate the report
                .Go()
            End With

            ' set the mouse pointer back
            SetMousePointer("UNSET")
        End If

        ' clean up
        oRDR = Nothing
        ' This is not reached when the report server takes the report or MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
        oSQL = Nothing
        oTmpTbls = Nothing
        aFltSQL = Nothing
    End Sub

    ''' <summary>
    ''' Lists address changes. There is no report-server check here, so the report is always built
    ''' in the designer unless MMStartReport declines. sRunInfo is ByRef and goes straight to the
    ''' report object, so a change made there reaches the caller.
    ''' </summary>
    Public Sub MMRptAddressChange(ByRef sRunInfo As String)
        Dim oRpt As MITAREXGeneralRpts
        Dim oSQL() As MITAREXTransTSType
        Dim oTmpTbls() As BelraVo
        Dim oCol() As MITAREXReportColumns
        Dim aFltSQL() As Byte
        Dim oRDR As SydeNia
        Dim oProp As MITAREXRptProperties
        Dim oTrans As MITAREXTransType

        ' create desired class variables
        oRpt = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oRDR = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
        oTrans = New MITAREXTransType
        oProp = New MITAREXRptProperties


        ' dimension arrays
        oSQL = Nothing
        oTmpTbls = Nothing
        oCol = Nothing
        aFltSQL = Nothing

        ' This caption is used only for MMStartReport. The report names and header repeat the
        ' literal, so change them together.
        Dim reportCaption As String = "Address Change"

        ' start the report
        If (Not MMStartReport(reportCaption)) Then Exit Sub

        ' initialize the SQL
        InitPass(oRpt)

        ' call the reports main entry point
        With oRpt
            ' get report info
            .MMRptAddressChange(sRunInfo)

            ' These four calls follow the entry point and read into the locals that were set to
            ' Nothing above. The designer receives the same arrays below.
            .TransSQL(oSQL)
            .TempTables(oTmpTbls)
            .ReportColumns(oCol)
            .ReportFilterSQLType(aFltSQL)

            oTrans = .TransType
        End With

        ' set DrillType
        With oProp
            ' set report information
            .ReportName = "Address Change"
            .ReportOrigName = "Address Change"
            ' Type 16 is not offered to MMUseReportServer, and no DrillType is set for this
            ' listing.
            .ReportType = 16
        End With

        ' initialize the report designer
        InitPass(oRDR)

        With oRDR
            ' set the designers MDI parent form
            .MDIParent = GetParentForm()

            .Trans = oTrans
            .ReportProperties = oProp

            ' set temp tables
            .SetReportTempTable(oTmpTbls)

            ' set the SQL for retrieving report info
            .ReportSQL(oSQL)

            ' set SQL to retrieve filter list data
            .ReportFilterSQLType(aFltSQL)

            ' set report information
            .ReportColumns(oCol)

            ' set the report headers
            .SetReportHeader(6, gcODBC.GetPracticePref(PreferenceKeyID.FACILITY_NAME, False), ntFontAlignment.faCenter, Nothing)
            .SetReportHeader(1, "Address Change", ntFontAlignment.faCenter, Nothing)

            ' generate the report
            .Go()
        End With

        ' set the mouse pointer back
        SetMousePointer("UNSET")

        ' clean up
        oRDR = Nothing
        ' This is not reached when MMStartReport declines.
        oProp = Nothing
        oTrans = Nothing
        oRpt = Nothing
        oCol = Nothing
        oSQL = Nothing
        oTmpTbls = Nothing
        aFltSQL = Nothing
    End Sub

End Module
