Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.UI.Utilities
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm


    Private Const mmMsgReportLoad As String = "Report failed to receive correct parameters and will not load." & vbCrLf & "Please contact technical support."
    Private Const mmMsgMemorize As String = "You do not have the appropriate security level to memorize reports."
    Private Const mmMsgInvalidMemorize As String = "This type of report cannot be memorized."
    Private Sub MMUpdateReportFilterData()
        Dim i As Short
        Dim tData As String = Nothing
        Dim lStatusCode As Boolean = False
        Dim iInProgressCode As Integer = 0

        On Error GoTo ERROR_HANDLER

        Dim stData As String
        Dim edData As String
        For i = 1 To UBound(macFilterFields)
            With macFilterFields(i)
                If masFilterWhere(i) <> Nothing Or (.DataType = 12 Or .DataType = 16 Or .DataType = 22 Or .DataType = 44 Or .DataType = 45 Or .DataType = 46 Or .DataType = 3) Then
                    Select Case .DataType
                        Case 1
                            'access doesn't like '' for 8 digit number (for example int) & leaves null for datetype
                            If UCase(Trim(.DefaultData)) = "'__/__/____' AND '__/__/____'" Or UCase(Trim(.DefaultData)) = "'' AND ''" Then
                                stData = "__/__/____"
                                edData = "__/__/____"
                            Else
                                stData = Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Left(.DefaultData, 9), 8)
                                If Microsoft.VisualBasic.Right(Trim(.DefaultData), 12) = "'__/__/____'" Then
                                    edData = "__/__/____"
                                Else
                                    edData = Support.Format(Support.Format(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(.DefaultData, 9), 8), "####/##/##"), "mm/dd/yyyy")
                                    ' ** add 1 so that the 12:00 am will be included.
                                    edData = Support.Format(DateAdd(DateInterval.Day, 1, CDate(edData)), "mm/dd/yyyy")
                                    edData = CStr(Microsoft.VisualBasic.Right(edData, 4) & Microsoft.VisualBasic.Left(edData, 2) & Mid(edData, 4, 2))
                                End If
                            End If

                            If mcODBC.DBMS = DBMSList.ORACLE Then
                                If Microsoft.VisualBasic.InStr(macFilterFields(i).SQLInfo, "_timestamp") > 0 Or Microsoft.VisualBasic.InStr(macFilterFields(i).SQLInfo, "tran_date") > 0 Then
                                    stData = "to_timestamp('" & stData & "', 'YYYYMMDD') "
                                    edData = "to_timestamp('" & edData & "', 'YYYYMMDD') "
                                End If
                            End If

                            'special handling for provider effective/expiration dates
                            If macFilterFields(i).CaptionInfo = "Prov Eff Date" Then
                                '** Along with the changes made with TFS#10857 <Patch release 6.2.24 Items>
                                '** When is Prov_Exp_Date lte Right(.DefaultData, 9) and Prov_Eff_Date is empty(Null or blank) is evaluated as valid.
                                masFilterWhere(i) = " and ((" & Trim(.SQLInfo) & " >= '" & stData & "' and " & Trim(.SQLInfo) & " < '" & edData & "') OR (" & mcODBC.GetDBIsBlankOrNull("prov_eff_date") & " and prov_exp_date >= '" & Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(.DefaultData, 9), 8) & "') OR (" & mcODBC.GetDBIsBlankOrNull("prov_eff_date") & " and " & mcODBC.GetDBIsBlankOrNull("prov_exp_date") & ")) " & .SpecialtyString & " "
                            Else
                                If mcODBC.DBMS = DBMSList.ORACLE Then
                                    masFilterWhere(i) = " and " & Trim(.SQLInfo) & " >= " & stData & " and " & Trim(.SQLInfo) & " < " & edData & " " & .SpecialtyString & " "
                                Else
                                    masFilterWhere(i) = " and " & Trim(.SQLInfo) & " >= '" & stData & "' and " & Trim(.SQLInfo) & " < '" & edData & "' " & .SpecialtyString & " "
                                End If
                            End If

                        Case 2, 4, 7, 10, 14, 17, 20, 23, 24, 25, 26, 27, 29, 30, 31, 36, 38, 40, 49, 50
                            masFilterWhere(i) = .SQLInfo & " " & .DefaultData & " " & .SpecialtyString
                        Case 3          'Filterfields holds values for the dropdown.

                            masFilterWhere(i) = .SQLInfo & " " & .DefaultData & " " & .SpecialtyString
                        Case 9

                            tData = Nothing
                            iInProgressCode = 0
                            lStatusCode = InProgressStatus(iInProgressCode, i, tData)
                            If iInProgressCode = 1 Or iInProgressCode = 2 Then
                                '- No filter since it will be a procedure call(Tlocation information) or Anyone has Null value on that location. 
                            Else
                                masFilterWhere(i) = .SQLInfo & " " & .DefaultData & " " & .SpecialtyString
                            End If
                        Case 12, 16, 44, 46

                            If Len(Trim(.DefaultData)) > 0 Then
                                masFilterWhere(i) = .SQLInfo & " " & .DefaultData & " " & .SpecialtyString
                            Else
                                masFilterWhere(i) = Nothing
                            End If
                        Case 45
                            'SEE if Multi location 2 in not progress status.
                            If lStatusCode = True And iInProgressCode = 1 Then
                                tData = Nothing
                                iInProgressCode = 0
                                lStatusCode = InProgressStatus(iInProgressCode, i, tData)
                                If Not tData = Nothing Then
                                    macFilterFields(i).IncludeFilter = True
                                    masFilterWhere(i) = tData
                                End If

                            Else
                                masFilterWhere(i) = Nothing
                            End If

                        Case 22
                            If InStr(1, macFilterFields(i).CaptionInfo, "Task") = 0 Then
                                If .DefaultData = "'N'" Then
                                    masFilterWhere(i) = Nothing
                                Else
                                    masFilterWhere(i) = .SQLInfo
                                End If
                            Else
                                If Len(Trim(.DefaultData)) > 0 Then
                                    masFilterWhere(i) = .SQLInfo & " " & .DefaultData & " " & .SpecialtyString
                                Else
                                    masFilterWhere(i) = Nothing
                                End If
                            End If


                        Case 18
                            masFilterWhere(i) = .SQLInfo & " " & .DefaultData & " "
                        Case 21
                            masFilterWhere(i) = Nothing
                        Case Else
                            masFilterWhere(i) = .SQLInfo & " '" & .DefaultData & "'"
                    End Select
                End If
            End With
        Next

ERROR_GONE:
        mcMisc.ReRaiseError()
        Exit Sub

ERROR_HANDLER:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMUpdateReportFilterData")
        GoTo ERROR_GONE

    End Sub

    Public Sub SetReportCustomFilterData(ByVal iIndex As Short, ByVal sData As String, ByVal yExp As Byte)
        With macColumns(iIndex)
            .FilterData = sData
            .FilterExp = yExp
        End With
    End Sub

    '- Check for unique column aliases
    Private Function MMCheckForDuplicateColumnAlias() As String
        Dim i As Short
        Dim j As Short
        Dim sColData As String = String.Empty
        Dim sReturn As String
        Dim sColAlias() As String = Nothing

        ReDim sColAlias(miColumns)
        sReturn = Nothing

        For i = 1 To miColumns
            sColAlias(i) = CStr(macColumns(i).ColumnAlias)
        Next

        For i = 1 To miColumns
            For j = 1 To miColumns
                If Not i = j AndAlso sColAlias(j) = macColumns(i).ColumnAlias Then
                    sColData = sColData & macColumns(i).ColumnName & "(" & CStr(i) & "), "
                End If
            Next j
        Next

        If Len(sColData) > 0 Then
            sColData = Microsoft.VisualBasic.Left(sColData, Len(Trim(sColData)) - 1)
            sReturn = sColData
        End If

        MMCheckForDuplicateColumnAlias = sReturn

    End Function

    Private Function MMCheckForColumnAlias() As String
        Dim i As Short
        Dim sColData As String = String.Empty
        Dim sReturn As String

        sReturn = Nothing

        For i = 1 To miColumns
            If macColumns(i).ColumnAlias <= 0 Then
                sColData = sColData & macColumns(i).ColumnName & "(" & CStr(i) & "), "
            End If
        Next i

        If Len(sColData) > 0 Then
            sColData = Microsoft.VisualBasic.Left(sColData, Len(Trim(sColData)) - 1)
            sReturn = sColData
        End If

        MMCheckForColumnAlias = sReturn

    End Function

    Private Sub CheckAddPrefLocationsTempTable()
        Dim i As Integer
        Dim lPrefLocTT As Boolean = False
        Dim sPrefLocTT As String

        If UBound(macTempTbls) > 0 And _
           gcSecurity.LimitEPMReportLocations = True And _
           Not (mcRptProps.ReportOrigName = "Task Approval" Or _
                mcRptProps.ReportOrigName = "Task Details") Then

            For i = 1 To UBound(macTempTbls)
                If macTempTbls(i).TempTblType = CType(SydeNia.NGEPMFilterType.ngefPrefLocation, SydeNia.EPMFilterType) Then
                    lPrefLocTT = True
                    Exit For
                End If
            Next
            '- Add pref locations temp table
            If Not lPrefLocTT Then
                For i = 1 To UBound(macTempTbls)
                    If macTempTbls(i).TempTblType = CType(SydeNia.NGEPMFilterType.ngefLocation, SydeNia.EPMFilterType) Then
                        sPrefLocTT = "#" & mcODBC.DBGetKey2("PL")
                        mcReportMisc.CreateRptTempTable(CType(SydeNia.NGEPMFilterType.ngefPrefLocation, SydeNia.EPMFilterType), sPrefLocTT)
                        SetReportTempTable(sPrefLocTT, CType(SydeNia.NGEPMFilterType.ngefPrefLocation, SydeNia.EPMFilterType), True, False, "Preferred Locations", True)
                        Exit For
                    End If
                Next
                For i = 1 To UBound(macTempTbls)
                    If macTempTbls(i).TempTblType = CType(SydeNia.NGEPMFilterType.ngefPrefLocation, SydeNia.EPMFilterType) Then
                        macTempTbls(i).TempTblFilter = False
                    End If
                Next
            End If
        End If
    End Sub

    Public Sub Go(Optional ByRef isReportMemorized As Boolean = False)

        Dim i As Short
        Dim iMaxSortOrder As Short = 0
        Dim sInvalidColAlias As String = String.Empty

        sInvalidColAlias = String.Empty


        On Error GoTo ERROR_HANDLER

        ' ** Make sure all the ColumnAlias values are set **
        If Not mbIsReportSnapshot Then
            sInvalidColAlias = MMCheckForColumnAlias()
            If sInvalidColAlias <> Nothing Then
                Dim asMsg As String = "Internal Error:  All columns must have a ColumnAlias property set." & vbCrLf & _
                                      "The following column(s) did not have a ColumnAlias property:  " & sInvalidColAlias
                mcMisc.ShowMessageBox(asMsg, MsgBoxStyle.Exclamation, "")
                GoTo ERROR_GONE
            End If
            ' ** Check if they are all unique
            sInvalidColAlias = MMCheckForDuplicateColumnAlias()
            If sInvalidColAlias <> Nothing Then
                Dim asMsg As String = "Internal Error:  All columns must have a unique ColumnAlias." & vbCrLf & _
                                      "The following column(s) share the same ColumnAlias as another column on the report:  " & sInvalidColAlias
                mcMisc.ShowMessageBox(asMsg, MsgBoxStyle.Exclamation, "")
                GoTo ERROR_GONE
            End If
        End If

        If mcRptProps.ReportName = Nothing Or miColumns < 1 Then
            If mcMisc.SilentMode Then
                Err.Raise(vbObjectError, TypeName(Me), mmMsgReportLoad)
            Else
                mcMisc.ShowMessageBox(mmMsgReportLoad, MsgBoxStyle.Exclamation, "")
                GoTo ERROR_GONE 'New report not loading correctly and instead of being cancelled is being done for none emr 4-16-2003
            End If
        End If

        If mcRptProps.ReportMemorized Then
            '- Check if any columns are group by and find out the highest sort order
            For i = 1 To UBound(macColumns)
                If Val(macColumns(i).SortOrder) > iMaxSortOrder Then
                    iMaxSortOrder = Val(macColumns(i).SortOrder)
                End If
            Next

            Dim iordercorrect As Boolean
            If isReportMemorized AndAlso mcRptProps.ReportOrigName.Contains("Statistical Analysis") Then
                iordercorrect = False
                For i = 1 To UBound(macColumns)
                    If macColumns(i).ColumnGroupBy = True Then
                        If macColumns(i).ColumnGroupByName = "appt_date" OrElse macColumns(i).ColumnGroupByName = "begintime" OrElse macColumns(i).ColumnGroupByName = "endtime" Then
                            iordercorrect = False
                            Exit For
                        ElseIf macColumns(i).ColumnGroupByName = "duration" Then
                            iordercorrect = False
                            Exit For
                        End If
                    End If
                    iordercorrect = True
                Next
                'As per TFS #14504 ,The statistical analysis report with Provider status as caption running blank report
                If iordercorrect Then
                    MMReorderGroupByCols(iMaxSortOrder, True)
                End If
            Else
                MMReorderGroupByCols(iMaxSortOrder, True)
            End If


        End If

        mbLargeRptBypass = CType(gcODBC.GetPracticePref(PreferenceKeyID.LargeReportsBypass, False), Boolean)

        '- Check for large report floor
        If Trim(gcODBC.GetPracticePref(PreferenceKeyID.LargeReportsFloor, False).ToString) <> Nothing Then
            miLargeRptFloor = CType(gcODBC.GetPracticePref(PreferenceKeyID.LargeReportsFloor, False), Integer)
        End If

        If Not mbIsReportSnapshot Then CheckAddPrefLocationsTempTable()

        mbDisplayFilter = True

        If mcRptProps.ReportPreFilter = True Then
            If mcMisc.IsReportServer Then
                If Not mcMisc.SilentMode Then
                    moStatusInfo.MenuEnabled = False
                End If
                moStatusInfo.IsReporting = True
                mcMisc.SendStatusInfo(Me, moStatusInfo)
                Application.DoEvents()
                Cursor.Current = Cursors.Default
            End If

            mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- CALLING Call MMLoadFilterDialog(False)")
            Call MMLoadFilterDialog(False)
            mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- BACK FROM Call MMLoadFilterDialog(False)")

            If mcReportFilter.Cancelled And Not (gcMisc.SilentMode) Then
                If UBound(macTempTbls) > 0 Then
                    For i = 1 To UBound(macTempTbls)
                        ' ** Skip the account temp table
                        If macTempTbls(i).TempTblType <> 1 Then
                            Call DropTempTable(macTempTbls(i).TempTblName)
                        End If
                    Next
                End If

                bDMrptCancel = True
                GoTo ERROR_GONE
            Else
                ' ** Retrieve return info from Filter Dialog.
                ' ** Go to Main Form and display report.
                If mcRptProps.ReportMemorized = True And mcRptProps.ReportVersion < "251c" Then
                    mbReSaveReport = True
                Else
                    mbReSaveReport = mcReportFilter.ReportReMemorize
                End If
                If Not (mcMisc.IsReportServer) Then
                    Cursor.Current = Cursors.WaitCursor
                End If
                Application.DoEvents()
            End If
        End If

        If ReportServerEXE = True Then
            mcMisc.IsReportServer = True
        Else
            mcMisc.IsReportServer = mbRunFromReportServer
        End If

        If mcMisc.IsReportServer = True Then
            If Not gcActiveStations Is Nothing Then
                With gcActiveStations
                    .UserID = mcMisc.User
                    .PracticeID = mcMisc.PracticeID
                    .EnterpriseID = mcMisc.EnterpriseID
                    .StationID = gcSecurity.GetStationID
                    .Activated = True
                    .Delete()
                    .Save()
                End With
            End If
        End If

        sStartTime = DBGetDate()

        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMRSigEvent) Then

            If Not (mcMisc.IsReportServer) Then
                Call mcPlaybook.MMPostMessage(CType(QBCalls.TimerEnabled, QBCalls), Me, True)
            End If
        End If

        mcMisc.WriteToDebugLogFile("      In frmReportDesigner::Go -- CALLING Me.Show vbModeless")

        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMRSigEvent) Then

            If Not mcMisc.SilentMode Then

                Dim Frm As Form
                Frm = Application.OpenForms(0)

                Dim cntrl As Control

                For Each cntrl In Frm.Controls
                    If TypeOf cntrl Is MdiClient Then
                        SetParent(Me.Handle.ToInt32, cntrl.Handle.ToInt32)
                    End If
                Next

            End If
        End If


        Me.Left = -9999

        Call LockWindowUpdateSafe(Me.Handle.ToInt32)


        If mcODBC.SourceApp = SourceApplication.PlayBook Then
            Me.ShowDialog()
        Else
            Me.Visible = True

            Call CompleteReport(bDMrptCancel, sStartTime)

            If gcMisc.SilentMode = True Then
                Me.Close()
            End If

            If Me.mbExitOnCSVExport Then
                Me.Close()
            End If

        End If


ERROR_GONE:

        ' ** Clear out the report generation message in status bar
        moStatusInfo = New MITAREXStatusInfo
        With moStatusInfo
            .IsReporting = False
            .AppendTitle = String.Empty
            .MenuEnabled = True
            .ProgressPanelVisible = False
            .ProgressPercentage = 0
            .StatusMsgNumber = 0
            .StatusMsgMessage = String.Empty
        End With
        mcMisc.SendStatusInfo(Me, moStatusInfo)

        Erase masSQLData
        Erase masCalcData


        If Not (meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
            Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML) Then

            If Not mcPlaybook Is Nothing Then mcPlaybook.MMStatusMsg(-1, Nothing)

            If Not mcMisc.IsReportServer Then
                Call mcPlaybook.MMPostMessage(CType(QBCalls.TimerEnabled, QBCalls), Me, True)
            End If
        End If

        sStartTime = Nothing
        bDMrptCancel = False

        mcMisc.ReRaiseError()

        Exit Sub

ERROR_HANDLER:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Go")
        GoTo ERROR_GONE

    End Sub


    Private Function SaveReport() As Boolean

        Dim lStatus As Boolean

        lStatus = False

        If Not (mcSecurity.CheckOperation(PermPosOperation.SaveData) = True) Then
            mcMisc.ShowMessageBox(mmMsgMemorize, MsgBoxStyle.Information, "")
            GoTo ERROR_GONE
        End If

        If mcReportMisc.ProcessSystemReport((mcRptProps.ReportType)) = True Then
            If Not (mcSecurity.CheckOperation(PermPosOperation.MaintainSystemReports) = True) Then
                mcMisc.ShowMessageBox("You do not have the appropriate security level to memorize system level reports.", MsgBoxStyle.Information, "")
                GoTo ERROR_GONE
            End If
        End If

        If mcRptProps.ReportName = "Role Listing" Or mcRptProps.ReportType = 18 Or mcRptProps.ReportType = 19 And mcRptProps.ReportParam = True Then
            mcMisc.ShowMessageBox(mmMsgInvalidMemorize, MsgBoxStyle.Information, "")
            GoTo ERROR_GONE
        End If

        MMCopyReportColumnsBack()

        With mcReportMisc

            'TFS Bug#19454 : Cursor hangs when Memorizing the EMR report . Added the Check EHRReport is turned on.
            If mcRptProps.ReportName = "Patient" Then
                .EHRReport = True
            End If
            .ReportProperties = mcRptProps
            .ReportTempTables(macTempTbls)
            .ReportColumns(macColumns)
            .ReportFilterFields(macFilterFields)
            .ReportAddendum(macAddendum)
            .ReportHeader = mcHeader
            .ReportFooter = mcFooter
            If mcMisc.IsReportServer = True Then
                .MMODBCRS = mcODBCRS
            End If

            If .PromptSaveReport = True Then
                mbReSaveReport = False

                'TFS Bug#19454 : Cursor hangs when Memorizing the EMR report .
                If mcRptProps.ReportName = "Patient" Then
                    gcEMRReportGlobal.GlobalReport.NotificationReport = .Notification
                End If
                mcRptProps.ReportMemorized = True
                lStatus = True
            End If
        End With

ERROR_GONE:

        SaveReport = lStatus

    End Function

End Class
