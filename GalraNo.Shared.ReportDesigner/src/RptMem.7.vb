' Each public routine prepares one report by asking the supplied SQL object to build that report's
' query and then setting its name, type and filter flags on the supplied properties object. The
' five ICS routines share one error pattern: On Error sends any failure to ErrorHandler, which
' passes the error to MMErrorMsg on the misc object and then jumps to ExitHandler. Normal
' completion also falls through into ExitHandler, so ReRaiseError runs on both paths. The
' send-file routine has no handler, so its errors go straight to the caller. The constructor hands
' the misc object, the database object and the optional services to the base class.
Option Strict Off
Option Explicit On 

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security


Partial Friend Class RptMem
  Inherits NGEPMBase

  Public Sub MMRptMemICSUnfiledDocumentsReport(ByVal cRptSQL As NGICSCReports, ByVal cRptProperties As MITAREXRptProperties)
    '^^
    '^^  Purpose:    Generic - Preview and Print Member data
    '^^------------------------------------------------------------------
    On Error GoTo ErrorHandler

    'Set report SQL string
    With cRptSQL
      ' The query is built before any properties are set, so a failure here skips all of the
      ' property assignments.
      .MMRptUnfiledDocumentsReport()
    End With

    'Set report properties
    With cRptProperties
      .ReportPreFilter = True
      .ReportName = "Lost Documents"
      ' All five ICS routines here use type 28.
      .ReportType = 28
    End With

    ' The cursor is reset only on the success path, because an error jumps past this line.
    Cursor.Current = Cursors.Default

' Both the normal path and ErrorHandler end here, so ReRaiseError runs on every exit from the
' routine.
ExitHandler:
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    ' The module and routine names passed here are labels for the error message.
    mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemICSUnfiledDocuments")
    GoTo ExitHandler
  End Sub

  Public Sub MMRptMemICSProviderSigReport(ByVal cRptSQL As NGICSCReports, ByVal cRptProperties As MITAREXRptProperties)
    '^^
    '^^  Purpose:    Generic - Preview and Print Member data
    '^^------------------------------------------------------------------
    On Error GoTo ErrorHandler

    'Set report SQL string
    With cRptSQL
      .MMRptProviderSignatureReport()
    End With

    'Set report properties
    With cRptProperties
      .ReportPreFilter = True
      .ReportName = "Provider Signature"
      .ReportType = 28
    End With

    Cursor.Current = Cursors.Default

ExitHandler:
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemICSProviderSig")
    GoTo ExitHandler
  End Sub

  Public Sub MMRptMemICSSigEventsReport(ByVal cRptSQL As NGICSCReports, ByVal cRptProperties As MITAREXRptProperties)
    '^^
    '^^  Purpose:    Generic - Preview and Print Member data
    '^^------------------------------------------------------------------
    On Error GoTo ErrorHandler

    ' sModPath and sFilter start as Nothing before they are passed to the builder, and sModPath is
    ' tested again after the call.
    Dim sModPath As String = Nothing
    Dim sFields As String
    Dim sFilter As String = Nothing
    'Set report SQL string
    sFields = CStr(57) & "," & CStr(58) & "," & CStr(59) & "," & CStr(60) & "," & CStr(61)
    sFields = sFields & "," & CStr(62) & "," & CStr(63) & "," & CStr(64) & "," & CStr(65)
    sFields = sFields & "," & CStr(66) & "," & CStr(77) & "," & CStr(85)
    With cRptSQL
      .MMRptICSSigEventsReport(sModPath, sFields, sFilter)
    End With

    'Set report properties
    With cRptProperties
      ' The = operator treats a Nothing string and an empty string as equal, so pre-filtering is
      ' turned on when sModPath is either one after the call. Otherwise ReportPreFilter keeps
      ' whatever value it already had.
      If sModPath = Nothing Then .ReportPreFilter = True
      .ReportName = "Document Management Significant Events"
      ' Of the routines here, only this one sets ReportOrigName and DrillType.
      .ReportOrigName = "Document Management Significant Events"
      .ReportType = 28
      .DrillType = 35
    End With

    Cursor.Current = Cursors.Default

ExitHandler:
    gcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    gcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemICSSigEvents")
    GoTo ExitHandler
  End Sub

  Public Sub MMRptMemICSProductivityFiled(ByVal cRptSQL As NGICSCReports, ByVal cRptProperties As MITAREXRptProperties)
    '^^
    '^^  Purpose:    Generic - Preview and Print Member data
    '^^------------------------------------------------------------------
    On Error GoTo ErrorHandler

    'Set report SQL string
    With cRptSQL
      .MMRptProductivityFilingReport()
    End With

    'Set report properties
    With cRptProperties
      .ReportPreFilter = True
      .ReportName = "Productivity Filed"
      .ReportType = 28
    End With

    Cursor.Current = Cursors.Default

ExitHandler:
    gcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    gcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemICSProductivityFiled")
    GoTo ExitHandler
  End Sub

  Public Sub MMRptMemICSProductivityScanned(ByVal cRptSQL As NGICSCReports, ByVal cRptProperties As MITAREXRptProperties)
    '^^
    '^^  Purpose:    Generic - Preview and Print Member data
    '^^------------------------------------------------------------------
    On Error GoTo ErrorHandler

    'Set report SQL string
    With cRptSQL
      .MMRptScanFilingProductivityReport()
    End With

    'Set report properties
    With cRptProperties
      .ReportPreFilter = True
      .ReportName = "Productivity Scanned"
      .ReportType = 28
    End With

    Cursor.Current = Cursors.Default

ExitHandler:
    gcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    gcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemICSProductivityScanned")
    GoTo ExitHandler
  End Sub


  ''' <summary>
  ''' There is no error handler here, so any failure in the SQL object goes straight to the caller
  ''' and the cursor is not reset.
  ''' </summary>
  Public Sub MMRptMemElectSendfile(ByVal sTempTable As String, ByVal cRptSQL As MITAREXClaimRpts, ByVal bRunReport As Boolean, ByVal cRptProperties As MITAREXRptProperties)
    '^^
    '^^  Purpose:    EDI Send file
    '^^  Params:     bRunReport   Designates Pre/Post filter or none
    '^^------------------------------------------------------------------

    With cRptSQL
      ' The temp table name is assigned before MMRptElectronicSend is called.
      .TempTable = sTempTable
      .MMRptElectronicSend()
    End With

    'Set report properties
    With cRptProperties
      ' The flag is inverted: True turns pre-filtering off and False turns it on.
      If bRunReport Then
        .ReportPreFilter = False
      Else
        .ReportPreFilter = True
      End If
      .ReportName = "Electronic Send File"
      ' This is the only report here with type 32.
      .ReportType = 32
    End With

    Cursor.Current = Cursors.Default
  End Sub

  Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing)
    ' Nothing is passed for the base constructor's third, seventh and eighth arguments.
    MyBase.New(oMisc, oODBC, Nothing, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
  End Sub

End Class
