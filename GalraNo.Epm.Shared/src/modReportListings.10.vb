' Launches a set of master-file and rental listing reports, each through the same two-stage
' pattern. A report-definition object (MITAREXFileMaintRpts or MITAREXGeneralRpts) is told to
' build one report, and its outputs (SQL, temp tables, columns, filter fields, filter SQL types
' and the TransType) are read into local variables. Those are handed to a SydeNia viewer together
' with a MITAREXRptProperties block, headers and a footer, and Go runs it. Five of the seven entry
' points first let MMUseReportServer take the report and return early; all of them gate the local
' run on MMStartReport. The same shared gc* objects go to every constructor, so both stages work
' against the same connections and settings.
Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.MainApplication.Common

Partial Public Module modReportListings

  ''' <summary>
  ''' Smallest variant. The definition object supplies only temp tables and columns, so the viewer
  ''' gets no report SQL, filter fields or filter SQL types. No ReportType is set and there is no
  ''' report-server check before the local run.
  ''' </summary>
  Public Sub MMRptRoleListing()
    Dim tmpReports As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    ' Casting Nothing to the license type gives that argument a definite type for overload
    ' resolution. MMRptProvLicense is the one entry point here that passes gcLicense instead.
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    ' The whole build-and-show sequence runs only when MMStartReport returns True. Otherwise the
    ' method skips straight to releasing its locals.
    If MMStartReport("Role Listing") Then

      ' Each object gets InitPass before its With block uses it: here the definition object, and
      ' at the viewer step the SydeNia instance.
      InitPass(tmpReports)

      With tmpReports
        ' The report method runs before the getters below. The arrays read next start as Nothing,
        ' so whatever the viewer receives comes from these calls.
        .MMRptRoleListing(Nothing, Nothing)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        ' TransType replaces the MITAREXTransType created at declaration, so that first instance
        ' only holds the place until a report starts.
        tmpReportTrans = .TransType
      End With

      ' ReportName and ReportOrigName get the same string, and it matches the title given to
      ' MMStartReport and header slot 2.
      With tmpReportProperties
        .ReportPreFilter = True
        .ReportName = "Role Listing"
        .ReportOrigName = "Role Listing"
      End With

      InitPass(tmpript)

      With tmpript
        ' Ties the viewer to the form returned by GetParentForm. Every entry point here sets this
        ' first.
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        ' The first argument picks a header slot. In this module, 6 carries the practice-name
        ' preference (converted with CStr), 1 the section text and 2 the report title.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.NGP_PRACTICE_NAME, False)), 1, Nothing)
        .SetReportHeader(1, "Master File", 1, Nothing)
        .SetReportHeader(2, "Role Listing", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        ' Go is called last, after every input, header and footer has been set on the viewer.
        .Go()
      End With

      ' Resetting the pointer sits inside the If, so it happens only when the report actually
      ' started.
      SetMousePointer("UNSET")

    End If

    ' Drops the local references on both branches of the MMStartReport check. The early-return
    ' paths in the other subs never reach this point.
    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpReportTempTable = Nothing

  End Sub

  ''' <summary>
  ''' Adds report SQL, filter SQL types and filter fields to the role-listing pattern and sets
  ''' ReportType 7. It still has no report-server check and no practice-name header.
  ''' </summary>
  Public Sub MMRptGroupList()
    Dim tmpReports As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
    Dim tmpTransSQL() As MITAREXTransTSType = Nothing
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    Dim tmpReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim tmpReportSQLType() As Byte = Nothing
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    If MMStartReport("Group Listing") Then

      InitPass(tmpReports)

      With tmpReports
        ' The definition method is MMRptGroupListing, while this entry point is MMRptGroupList;
        ' the two names differ.
        .MMRptGroupListing()
        .TransSQL(tmpTransSQL)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportFilterFields(tmpReportFilterFields)
        tmpReportTrans = .TransType
      End With

      With tmpReportProperties
        .ReportPreFilter = True
        .ReportName = "Group Listing"
        .ReportOrigName = "Group Listing"
        ' ReportType is set only after the definition object has been read, so it plays no part in
        ' building the report SQL above.
        .ReportType = 7
      End With

      InitPass(tmpript)

      With tmpript
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        ' Report SQL and filter SQL types go to the viewer before columns and filter fields, in
        ' the same order as most entries here.
        .ReportSQL(tmpTransSQL)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportColumns(tmpReportColumns)
        .ReportFilterFields(tmpReportFilterFields)
        .SetReportHeader(1, "Master File", 1, Nothing)
        .SetReportHeader(2, "Group Listing", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With

      SetMousePointer("UNSET")

    End If

    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpTransSQL = Nothing
    tmpReportTempTable = Nothing
    tmpReportSQLType = Nothing
    tmpReportFilterFields = Nothing

  End Sub

  ''' <summary>
  ''' Full pattern: report-server check, SQL, filters, ReportType 10 and all three header slots.
  ''' </summary>
  Public Sub MMRptUserList()
    Dim tmpReports As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
    Dim tmpTransSQL() As MITAREXTransTSType = Nothing
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    Dim tmpReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim tmpReportSQLType() As Byte = Nothing
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    ' When MMUseReportServer returns True, the sub returns before MMStartReport. The objects
    ' constructed above are then never passed to InitPass, and the cleanup at the end is skipped.
    ' The key 10 is the same value this sub later sets as ReportType.
    If MMUseReportServer(10, "User Listing") Then Return


    If MMStartReport("User Listing") Then

      InitPass(tmpReports)

      With tmpReports
        .MMRptUserList()
        .TransSQL(tmpTransSQL)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportFilterFields(tmpReportFilterFields)
        ' The TransType read here goes to the viewer's Trans property below.
        tmpReportTrans = .TransType
      End With

      With tmpReportProperties
        .ReportPreFilter = True
        .ReportName = "User Listing"
        .ReportOrigName = "User Listing"
        .ReportType = 10
      End With

      InitPass(tmpript)

      With tmpript
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        .ReportSQL(tmpTransSQL)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportColumns(tmpReportColumns)
        .ReportFilterFields(tmpReportFilterFields)
        ' The practice name is fetched at header time, so the header shows the preference value
        ' current when this line runs.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.NGP_PRACTICE_NAME, False)), 1, Nothing)
        .SetReportHeader(1, "Master File", 1, Nothing)
        .SetReportHeader(2, "User Listing", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With

      SetMousePointer("UNSET")

    End If

    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpReportFilterFields = Nothing
    tmpReportTempTable = Nothing
    tmpTransSQL = Nothing

  End Sub

  ''' <summary>
  ''' Provider listing. It is the only entry point that gives the viewer gcLicense, and it sets
  ''' DrillType 16. It has no practice-name header slot.
  ''' </summary>
  Public Sub MMRptProvLicense()
    Dim tmpReports As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
    Dim tmpTransSQL() As MITAREXTransTSType = Nothing
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    Dim tmpReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim tmpReportSQLType() As Byte = Nothing
    Dim tmpParaFilter(,) As String = Nothing
    ' gcLicense replaces the typed Nothing used by the other entry points.
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, gcLicense, Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    ' Same early return as the user listing, with key 10 matching ReportType 10 below.
    If MMUseReportServer(10, "Provider Information Listing") Then Return

    If MMStartReport("Provider Information Listing") Then

      InitPass(tmpReports)

      With tmpReports
        .MMrptProvLicenseList()
        .TransSQL(tmpTransSQL)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportFilterFields(tmpReportFilterFields)
        tmpReportTrans = .TransType
      End With

      With tmpReportProperties
        .ReportPreFilter = True
        ' DrillType is set only on the entries that have one: 16 here, 46 for sliding fee, 107 for
        ' both rental reports. Role, group and user listings leave it unset.
        .DrillType = 16
        .ReportName = "Provider Information Listing"
        .ReportOrigName = "Provider Information Listing"
        .ReportType = 10
      End With

      InitPass(tmpript)

      With tmpript
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        .ReportSQL(tmpTransSQL)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportColumns(tmpReportColumns)
        .ReportFilterFields(tmpReportFilterFields)
        .SetReportHeader(1, "Master File", 1, Nothing)
        .SetReportHeader(2, "Provider Information Listing", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With

      SetMousePointer("UNSET")

    End If

    ' tmpReportFilterFields is not among the references released here.
    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpTransSQL = Nothing
    tmpReportTempTable = Nothing
    tmpReportSQLType = Nothing

  End Sub

  ''' <summary>
  ''' Same shape as the user listing, with DrillType 46. Here filter fields are fetched and set
  ''' before filter SQL types, the reverse of the other subs.
  ''' </summary>
  Public Sub MMRptSlidingFeeMstr()
    Dim tmpReports As MITAREXFileMaintRpts = New MITAREXFileMaintRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity)
    Dim tmpTransSQL() As MITAREXTransTSType = Nothing
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    Dim tmpReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim tmpReportSQLType() As Byte = Nothing
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    If MMUseReportServer(10, "Sliding Fee Schedule Master") Then Return

    If MMStartReport("Sliding Fee Schedule Master") Then

      InitPass(tmpReports)

      With tmpReports
        .MMRptSlidingFeeMstr()
        .TransSQL(tmpTransSQL)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        ' Filter fields are read before filter SQL types here; the viewer calls below keep that
        ' same order.
        .ReportFilterFields(tmpReportFilterFields)
        .ReportFilterSQLType(tmpReportSQLType)
        tmpReportTrans = .TransType
      End With

      With tmpReportProperties
        .ReportPreFilter = True
        .DrillType = 46
        .ReportName = "Sliding Fee Schedule Master"
        .ReportOrigName = "Sliding Fee Schedule Master"
        .ReportType = 10
      End With

      InitPass(tmpript)

      With tmpript
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        .ReportSQL(tmpTransSQL)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportFilterFields(tmpReportFilterFields)
        .ReportColumns(tmpReportColumns)
        ' All three header slots are used, as in the user listing.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.NGP_PRACTICE_NAME, False)), 1, Nothing)
        .SetReportHeader(1, "Master File", 1, Nothing)
        .SetReportHeader(2, "Sliding Fee Schedule Master", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With

      SetMousePointer("UNSET")

    End If

    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpTransSQL = Nothing
    tmpReportTempTable = Nothing
    tmpReportSQLType = Nothing
    tmpReportFilterFields = Nothing

  End Sub

  ''' <summary>
  ''' Uses MITAREXGeneralRpts, whose constructor additionally takes gcTransMisc. It pairs
  ''' report-server key 7 with ReportType 7 and DrillType 107.
  ''' </summary>
  Public Sub MMRptPendingRentalEncounter()
    Dim tmpReports As MITAREXGeneralRpts = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim tmpTransSQL() As MITAREXTransTSType = Nothing
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    Dim tmpReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim tmpReportSQLType() As Byte = Nothing
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    ' Key 7 here matches ReportType 7 set below, just as key 10 pairs with ReportType 10 in the
    ' file-maintenance entries.
    If MMUseReportServer(7, "Pending Rental Encounter") Then Return

    If MMStartReport("Pending Rental Encounter") Then

      InitPass(tmpReports)

      With tmpReports
        ' The definition method carries a Process suffix, unlike the other report calls in this
        ' module.
        .MMRptPendingRentalEncounterProcess()
        .TransSQL(tmpTransSQL)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        .ReportFilterFields(tmpReportFilterFields)
        .ReportFilterSQLType(tmpReportSQLType)
        tmpReportTrans = .TransType
      End With

      With tmpReportProperties
        .ReportPreFilter = True
        .DrillType = 107
        .ReportName = "Pending Rental Encounter"
        .ReportOrigName = "Pending Rental Encounter"
        .ReportType = 7
      End With

      InitPass(tmpript)

      With tmpript
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        .ReportSQL(tmpTransSQL)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportFilterFields(tmpReportFilterFields)
        .ReportColumns(tmpReportColumns)
        ' Header slot 1 is not set for the rental reports, so the only headers are the practice
        ' name and the title.
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.NGP_PRACTICE_NAME, False)), 1, Nothing)
        .SetReportHeader(2, "Pending Rental Encounter", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With

      SetMousePointer("UNSET")

    End If

    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpTransSQL = Nothing
    tmpReportTempTable = Nothing
    tmpReportSQLType = Nothing
    tmpReportFilterFields = Nothing

  End Sub

  ''' <summary>
  ''' Matches the pending-rental entry except for the report method called and the name strings.
  ''' Both share DrillType 107 and ReportType 7, so compare the two when changing either.
  ''' </summary>
  Public Sub MMRptRentalInfoTracking()
    Dim tmpReports As MITAREXGeneralRpts = New MITAREXGeneralRpts(gcMisc, gcODBC, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc)
    Dim tmpTransSQL() As MITAREXTransTSType = Nothing
    Dim tmpReportTempTable() As BelraVo = Nothing
    Dim tmpReportColumns() As MITAREXReportColumns = Nothing
    Dim tmpReportFilterFields() As MITAREXRptFilterFields = Nothing
    Dim tmpReportSQLType() As Byte = Nothing
    Dim tmpript As SydeNia = New SydeNia(gcMisc, gcODBC, gcODBCRS, gcPlayBook, gcEventSettings, gcSecurity, gcTransMisc, CType(Nothing, Global.GalraNo.[Shared].Licensing.License.ZENREROLicense), Nothing)
    Dim tmpReportTrans As MITAREXTransType = New MITAREXTransType()
    Dim tmpReportProperties As MITAREXRptProperties = New MITAREXRptProperties()

    ' Returns early when MMUseReportServer accepts key 7, before any InitPass call.
    If MMUseReportServer(7, "Rental Information Tracking") Then Return

    If MMStartReport("Rental Information Tracking") Then

      InitPass(tmpReports)

      With tmpReports
        ' MMRptRentalInfoTracking on the definition object shares its name with this entry point,
        ' but it is a member of MITAREXGeneralRpts, not this module.
        .MMRptRentalInfoTracking()
        .TransSQL(tmpTransSQL)
        .TempTables(tmpReportTempTable)
        .ReportColumns(tmpReportColumns)
        .ReportFilterFields(tmpReportFilterFields)
        .ReportFilterSQLType(tmpReportSQLType)
        tmpReportTrans = .TransType
      End With

      With tmpReportProperties
        .ReportPreFilter = True
        .DrillType = 107
        .ReportName = "Rental Information Tracking"
        .ReportOrigName = "Rental Information Tracking"
        .ReportType = 7
      End With

      InitPass(tmpript)

      With tmpript
        .MDIParent = GetParentForm()
        .Trans = tmpReportTrans
        .ReportProperties = tmpReportProperties
        .SetReportTempTable(tmpReportTempTable)
        .ReportSQL(tmpTransSQL)
        .ReportFilterSQLType(tmpReportSQLType)
        .ReportFilterFields(tmpReportFilterFields)
        .ReportColumns(tmpReportColumns)
        .SetReportHeader(6, CStr(gcODBC.GetPracticePref(PreferenceKeyID.NGP_PRACTICE_NAME, False)), 1, Nothing)
        ' As in the pending-rental entry, only slots 6 and 2 are filled.
        .SetReportHeader(2, "Rental Information Tracking", 1, Nothing)
        .SetReportFooter(1, "Confidential", 0)
        .Go()
      End With

      SetMousePointer("UNSET")

    End If

    ' Releases every local array and object, including the filter fields, once the report has run
    ' or been declined by MMStartReport.
    tmpript = Nothing
    tmpReportProperties = Nothing
    tmpReportTrans = Nothing
    tmpReports = Nothing
    tmpReportColumns = Nothing
    tmpTransSQL = Nothing
    tmpReportTempTable = Nothing
    tmpReportSQLType = Nothing
    tmpReportFilterFields = Nothing

  End Sub

End Module
