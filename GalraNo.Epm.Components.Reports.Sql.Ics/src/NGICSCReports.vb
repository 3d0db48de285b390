' Runs a chosen report setup routine and hands the report definition it builds back to the caller.
' The caller first supplies the shared Misc, ODBC, playbook, event-settings and security objects,
' either through the five-argument constructor or through the empty constructor followed by
' InitCom. Both paths store these objects in module-level globals and reset the shared definition
' arrays. An MMRpt method then fills those globals. The caller reads the result through TransType,
' TransSQL, TempTables, ReportFilterFields, ReportColumns and ReportFilterSQLType. The arrays are
' shared module state, so they only hold the definition from the most recent setup call.
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class NGICSCReports

    Public gcTransMisc As BusinessModel.MITAREXTransMisc

    ''' <summary>
    ''' Stores the collaborators in module-level globals and builds the shared report helper from
    ''' them, with Nothing in its third argument. It then empties the five shared definition arrays
    ''' so no rows from an earlier report remain. gcTrans is not reset here.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oPlaybook As Playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings, ByVal oSecurity As Security.MITAREXSecurity)
        'Initialize global variables
        gcMisc = oMisc
        gcODBC = oODBC

        '05.16.07 - added for passing playbook object to report object
        '08.25.10 - added EventSettings object
        gcReportMisc = New Components.Reports.Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)

        'Clear global objects
        Erase gacColumns
        ' Erase followed by ReDim(0) leaves one Nothing slot at index 0. The reader methods below
        ' and the shown setup routine use indexes from 1 up, so an upper bound of 0 means an empty
        ' definition.
        ReDim gacColumns(0)

        Erase gacTransTS
        ReDim gacTransTS(0)

        Erase gayFilterSQLType
        ReDim gayFilterSQLType(0)

        Erase gacFilterFields
        ReDim gacFilterFields(0)

        Erase gacTempTbls
        ReDim gacTempTbls(0)
    End Sub

    ''' <summary>
    ''' Sets nothing, so InitCom must run before any MMRpt method or reader is used.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Does the same work as the five-argument constructor, for callers that created the object
    ''' with the empty one.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As Playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings, ByVal oSecurity As Security.MITAREXSecurity)
        gcMisc = oMisc
        gcODBC = oODBC

        '05.16.07 - added for passing playbook object to report object
        '08.25.10 - added EventSettings object
        gcReportMisc = New Components.Reports.Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)

        Erase gacColumns
        ReDim gacColumns(0)

        Erase gacTransTS
        ReDim gacTransTS(0)

        Erase gayFilterSQLType
        ReDim gayFilterSQLType(0)

        Erase gacFilterFields
        ReDim gacFilterFields(0)

        Erase gacTempTbls
        ReDim gacTempTbls(0)
    End Sub

    Public ReadOnly Property TransType() As Odbc.MITAREXTransType
        Get
            TransType = gcTrans
        End Get
    End Property

    Public Sub ReportFilterSQLType(ByRef ayFilterSQLType() As Byte)
        ' Returns the result of CopyArray on the global per-statement type array. Entry i lines up
        ' with statement i from TransSQL.
        ayFilterSQLType = CopyArray(gayFilterSQLType)
    End Sub

    Public Sub ReportColumns(ByRef acColumns() As Columns.MITAREXReportColumns)
        'Initialize the array and pass back
        Dim i As Short
        Dim iUBound As Short
        ' Sizes the output to the global's upper bound and fills indexes 1 through that bound,
        ' leaving index 0 empty as in the global. Right after a reset the bound is 0, so the loop
        ' does not run and the caller gets a one-slot array holding Nothing. ReportFilterFields,
        ' TempTables and TransSQL follow the same pattern.
        iUBound = UBound(gacColumns)
        ReDim acColumns(iUBound)
        For i = 1 To iUBound
            acColumns(i) = New Components.Reports.Columns.MITAREXReportColumns
            acColumns(i) = gacColumns(i)
        Next
    End Sub

    Public Sub ReportFilterFields(ByRef acFilterFields() As FilterFields.MITAREXRptFilterFields)
        'Initialize the array and pass back
        Dim i As Short
        Dim iUBound As Short
        iUBound = UBound(gacFilterFields)
        ReDim acFilterFields(iUBound)
        For i = 1 To iUBound
            acFilterFields(i) = New FilterFields.MITAREXRptFilterFields
            acFilterFields(i) = gacFilterFields(i)
        Next
    End Sub

    Public Sub TempTables(ByRef acTempTbls() As TempTables.BelraVo)
        'Initialize the array and pass back
        Dim i As Short
        Dim iUBound As Short
        iUBound = UBound(gacTempTbls)
        ReDim acTempTbls(iUBound)
        For i = 1 To iUBound
            acTempTbls(i) = New TempTables.BelraVo
            acTempTbls(i) = gacTempTbls(i)
        Next
    End Sub

    Public Sub TransSQL(ByRef acTransTS() As Odbc.MITAREXTransTSType)
        'Initialize the array and pass back
        Dim i As Short
        Dim iUBound As Short
        iUBound = UBound(gacTransTS)
        ReDim acTransTS(iUBound)
        For i = 1 To iUBound
            acTransTS(i) = New Odbc.MITAREXTransTSType
            acTransTS(i) = gacTransTS(i)
        Next
    End Sub

    Public WriteOnly Property NGTransMisc() As BusinessModel.MITAREXTransMisc
        Set(ByVal value As BusinessModel.MITAREXTransMisc)
            gcTransMisc = value
        End Set
    End Property

    Public Sub MMRptBatchStatusReport()
        NGSetupBatchStatusReport()
    End Sub

    Public Sub MMRptUnfiledDocumentsReport()
        NGSetupUnFiledDocumentsReport()
    End Sub

    Public Sub MMRptScanFilingProductivityReport()
        NGSetupProductivityScannedReport()
    End Sub

    Public Sub MMRptProductivityFilingReport()
        NGSetupProductivityFilingReport()
    End Sub

    Public Sub MMRptProviderSignatureReport()
        NGSetupProviderSignatureReport()
    End Sub

    Public Sub MMRptICSSigEventsReport(Optional ByRef sMode As String = Nothing, Optional ByRef sSource1ID As String = Nothing, Optional ByRef sSource2ID As String = Nothing)
        ' Forwards the three optional arguments in order. Any that the caller omits arrive as
        ' Nothing.
        NGSetupICSSigEvents(sMode, sSource1ID, sSource2ID)
    End Sub

End Class
