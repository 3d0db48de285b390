Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Shared.ReportSnapshot
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Shared.MemClean
Imports GalraNo.Epm.Base

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Const mmMsgSubScript As String = "Internal reporting error.  Attempting to set SQL type with invalid subscript." & vbCrLf & "Please contact technical support."

    'TFS Bug 325 missing filter and saving of template and the filter options

    ' TFS 11041

    ' Bug 19167

    Private Sub MMCreateReportToolbar()
        Dim mlctr As Short
        Dim iLine As System.Windows.Forms.Label
        Dim MySmallTool As MITAREXToolButton


        DestroyToolbar() 'will destroy all tool buttons if more than one exists

        If gbLowRes = False Then
            pnlSmallTool.BackgroundImage = MITAREXImages.GetImage("TRANSACTIONS", "TOOLBAR", "BACKGROUND")
            pnlSmallTool.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Else
            pnlSmallTool.BackgroundImage = Nothing
        End If

        ' Load buttons onto tool bar
        For mlctr = 0 To 19
            If mlctr > 0 Then
                cmdSmallTool.Load(mlctr)
            End If
            MySmallTool = cmdSmallTool.Item(mlctr)
            MySmallTool.Visible = True
            '  the visibility of the account summary button is based on selection on the filter screen for the checkbox "with summary box" - (Account Summary report only)
            If mlctr = 17 AndAlso mcRptProps.ReportName = "Account Summary" Then MySmallTool.Visible = False
            MySmallTool.Top = VB6.TwipsToPixelsY(60)
            If mlctr > 0 Then
                MySmallTool.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdSmallTool.Item(mlctr - 1).Left) + VB6.PixelsToTwipsX(cmdSmallTool.Item(mlctr - 1).Width) + 2)
            End If

            Select Case mlctr
                Case 0
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "PRINT ENABLED") 'Print button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Print Report")
                Case 2
                    MySmallTool.Picture = MITAREXImages.GetImage("REPORT DESIGNER", "TOOLBAR", "PREVIEW ENABLED") 'Preview button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Preview Report")
                Case 4
                    MySmallTool.Picture = MITAREXImages.GetImage("REPORT DESIGNER", "TOOLBAR", "FILTER ENABLED") 'Filter button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Report Filter")
                    MySmallTool.Enabled = mbDisplayFilter
                Case 6
                    MySmallTool.Picture = MITAREXImages.GetImage("REPORT DESIGNER", "TOOLBAR", "HEADER ENABLED") 'Header/Footer button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Customize Header/Footer")
                Case 5
                    MySmallTool.Picture = MITAREXImages.GetImage("REPORT DESIGNER", "TOOLBAR", "OPTIONS ENABLED") 'Options button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Report Options")
                Case 3
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "SAVE ENABLED") 'Memorize button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Memorize Report")
                    mcReportMisc.MemReportSecurityAllowedType = "SAVE"
                    MySmallTool.Enabled = mbDisplayFilter And (mcReportMisc.UserModifyMemReportSecurity(mcRptProps.ReportID) Or mcReportMisc.AccessAllMemReports) 'sets enabled based on the filter button
                    If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                         meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
                        MySmallTool.Enabled = mbDisplaySave
                    End If
                Case 8
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "SEARCH ENABLED") 'Search button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Search for Text")
                Case 7
                    MySmallTool.Picture = MITAREXImages.GetImage("REPORT DESIGNER", "TOOLBAR", "RESIZE ENABLED") 'Resize columns/rows button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Autosize Columns")
                Case 9
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "REFRESH ENABLED") 'Refresh button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Refresh")
                Case 11
                    MySmallTool.Picture = MITAREXImages.GetImage("REPORT DESIGNER", "TOOLBAR", "GRAPH ENABLED") 'Graph button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Graph Report")
                Case 12
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "REPORT EXPORT EXCEL") 'Excel button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Export to Excel")
                Case 13
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "REPORT EXPORT HTML") 'HTML button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Export to HTML")
                Case 14
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "REPORT EXPORT ASCII") 'ASCII button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Export to ASCII")
                Case 16
                    '  the  form templates enabled/disabled
                    If mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailTransaction And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailPracticeTransaction And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailScheduler And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailSchedulerPractice Or mcRptProps.ReportType = 12 Then
                        MySmallTool.Enabled = False
                    Else
                        MySmallTool.Enabled = True
                    End If
                    '  the  form templates disabled if its report EMR
                    If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                         meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
                        MySmallTool.Enabled = False
                    End If
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "FORM TEMPLATES")
                    MySmallTool.PictureDisabled = MITAREXImages.GetImage("SHARED", "TOOLBAR", "FORM TEMPLATES DISABLED")
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Print Form Templates")
                Case 17
                    '  the  label templates enabled/disabled
                    If mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailTransaction And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailPracticeTransaction And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailScheduler And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailSchedulerPractice Or mcRptProps.ReportType = 12 Then
                        MySmallTool.Enabled = False
                    Else
                        MySmallTool.Enabled = True
                    End If
                    '  the  label templates disabled if its report EMR
                    If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                         meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
                        MySmallTool.Enabled = False
                    End If
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "LABEL TEMPLATES")
                    MySmallTool.PictureDisabled = MITAREXImages.GetImage("SHARED", "TOOLBAR", "LABEL TEMPLATES DISABLED")
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Print Label Templates")
                Case 18

                    '  the  letters enabled/disabled
                    If mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailTransaction And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailPracticeTransaction And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailScheduler And mcRptProps.ReportLevel <> ReportLevelOfDetail.ngeRptDetailSchedulerPractice Or mcRptProps.ReportType = 12 Then
                        MySmallTool.Enabled = False
                    Else
                        MySmallTool.Enabled = True
                    End If
                    '  the  letters disabled if its report EMR
                    If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                         meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
                        MySmallTool.Enabled = False
                    End If

                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "LETTERS")
                    MySmallTool.PictureDisabled = MITAREXImages.GetImage("SHARED", "TOOLBAR", "LETTERS DISABLED")
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Print Letters")
                Case 19
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "CLOSE ENABLED") 'Close button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Close Report")
                Case 10
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "TASKS") 'Tasks button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Assign Tasks")

                    If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer Or
                        meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then


                        MySmallTool.Enabled = True
                    Else

                        MySmallTool.Enabled = mcSecurity.CheckModuleAddAccess(PermPosModule.ngReportTasks)
                    End If

                Case 15
                    MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "SNAPSHOT TOOLBAR") 'Save as Snapshot button
                    ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Save As Snapshot")
                    mcReportMisc.MemReportSecurityAllowedType = "SAVE"
                Case 1
                    If Not IsReportSnapshot Then
                        MySmallTool.Picture = MITAREXImages.GetImage("SHARED", "TOOLBAR", "ANES PRINT RPT ENABLED")
                        MySmallTool.PictureDisabled = MITAREXImages.GetImage("SHARED", "TOOLBAR", "ANES PRINT RPT DISABLED")
                        ToolTip1.SetToolTip(cmdSmallTool.Item(mlctr), "Anesthesia Audit Print Options")
                        If mcRptProps.ReportOrigName.Trim = "Anesthesia Concurrency Audit" Then
                            If gcSecurity.CheckOperation(PermPosOperation.ngPrintAnesthesiaConcurrencyAudit) Then
                                MySmallTool.Enabled = (gcODBC.GetPracticePref(PreferenceKeyID.SPFReportAnestheiaConcurrencyAuditProviderID, False) <> Nothing)
                            Else
                                MySmallTool.Enabled = False
                            End If
                        Else
                            MySmallTool.Enabled = False
                        End If
                    Else
                        MySmallTool.Visible = False
                    End If
            End Select
            'adds space and a separator line in between icons
            If mlctr = 4 Or mlctr = 3 Or mlctr = 9 Or mlctr = 11 Or mlctr = 19 Or mlctr = 10 Or mlctr = 16 Or mlctr = 15 Then
                MySmallTool.Left = MySmallTool.Left + 6
                iLine = New System.Windows.Forms.Label
                iLine.Width = 1
                iLine.BorderStyle = System.Windows.Forms.BorderStyle.None
                iLine.Text = ""
                iLine.BackColor = System.Drawing.Color.LightGray
                iLine.Height = pnlSmallTool.Height - 8
                iLine.Top = 4
                pnlSmallTool.Controls.Add(iLine)
                iLine.Left = MySmallTool.Left - 3
                iLine.BringToFront()
            End If

            MySmallTool = Nothing
        Next mlctr


        ' Tool bar buttons for flow
        If Not mcMisc.IsReportServer Then
            If mbAutoFlow Then
                Select Case mbAutoFlow
                    Case False
                        cmdFlow.Visible = False
                        cmdArrow.Visible = False
                    Case Else
                        MITAREXImages.SetupCommandButton(cmdArrow, "")

                        If msButtonType = vbNullString Then
                            MITAREXImages.SetupCommandButton(cmdFlow, "")
                        Else
                            MITAREXImages.SetupCommandButton(cmdFlow, msButtonType)
                        End If

                        cmdFlow.SetBounds(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(pnlSmallTool.Left) + VB6.PixelsToTwipsX(pnlSmallTool.Width) - VB6.PixelsToTwipsX(cmdFlow.Width) - VB6.PixelsToTwipsX(cmdArrow.Width) - 4), cmdSmallTool.Item(1).Top, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
                        cmdArrow.SetBounds(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdFlow.Left) + VB6.PixelsToTwipsX(cmdFlow.Width) - 1), cmdFlow.Top, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
                        cmdFlow.Visible = True
                        cmdArrow.Visible = True
                        cmdFlow.BringToFront()
                        cmdArrow.BringToFront()
                End Select
            End If
        Else
            cmdFlow.Visible = False
            cmdArrow.Visible = False
        End If

        'assigns the icon picture to the icon image control collection
        MITAREXImages.SetupImage(imgIcon, "REPORTS")
        Me.Icon = GraphicsHelper.ImageToIcon(imgIcon.Image)

    End Sub


    Public Sub SetReportSQLType(ByVal iSQL As Short,
                                ByVal yType As Byte)
        If iSQL > UBound(mayFilterSQLType) Then
            mcMisc.ShowMessageBox(mmMsgSubScript, MsgBoxStyle.Exclamation, "")
        Else
            mayFilterSQLType(iSQL) = yType
        End If
    End Sub

    Public Sub ReportFilterSQLType(ByVal ayFilterSQLType() As Byte)
        mayFilterSQLType = VB6.CopyArray(ayFilterSQLType)
    End Sub

    Public Sub ReportSQL(ByVal acReportSQL() As MITAREXTransTSType)
        Dim iSQL As Short

        ReDim macFilterSQL(Microsoft.VisualBasic.UBound(acReportSQL))
        ReDim mayFilterSQLType(Microsoft.VisualBasic.UBound(acReportSQL))
        For iSQL = 1 To Microsoft.VisualBasic.UBound(acReportSQL)
            macFilterSQL(iSQL) = New MITAREXTransTSType
            macFilterSQL(iSQL) = acReportSQL(iSQL)
        Next iSQL
    End Sub

    Public Sub ReportFilterFields(ByVal acFilterFields As MITAREXRptFilterFields())
        Dim isRange As Boolean
        Dim iFields As Short
        Dim bodd As Integer
        Dim sAsOf As String
        Dim sAsOfPlusOne As String
        Dim sBrace As String = vbNullString

        isRange = False
        bodd = 0
        On Error GoTo MyErrorHandler


        ReDim macFilterFields(Microsoft.VisualBasic.UBound(acFilterFields))
        ReDim masFilterWhere(Microsoft.VisualBasic.UBound(acFilterFields))
        For iFields = 1 To Microsoft.VisualBasic.UBound(acFilterFields)
            macFilterFields(iFields) = New MITAREXRptFilterFields
            macFilterFields(iFields) = acFilterFields(iFields)
            If VB.Trim(macFilterFields(iFields).SQLInfo) <> vbNullString Then
                Select Case macFilterFields(iFields).DataType
                    Case ngeDate

                        ' Grab the date range and convert it to yyyymmdd format for the sql where clause
                        If Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).DefaultData) = "'__/__/____' and '__/__/____'" Then
                            sAsOf = "__/__/____"
                            sAsOfPlusOne = "__/__/____"
                        Else

                            sAsOf = VB.Right(VB.Left(macFilterFields(iFields).DefaultData, 9), 8)
                            If VB.Right(VB.Trim(macFilterFields(iFields).DefaultData), 12) = "'__/__/____'" Then
                                sAsOfPlusOne = "__/__/____"
                            Else
                                sAsOfPlusOne = VB6.Format(VB6.Format(VB.Left(VB.Right(macFilterFields(iFields).DefaultData, 9), 8), "####/##/##"), "mm/dd/yyyy")
                                sAsOfPlusOne = VB6.Format(DateAdd(DateInterval.Day, 1, CDate(sAsOfPlusOne)), "mm/dd/yyyy")
                                sAsOfPlusOne = VB.Right(sAsOfPlusOne, 4) & VB.Left(sAsOfPlusOne, 2) & VB.Mid(sAsOfPlusOne, 4, 2)
                            End If
                        End If

                        masFilterWhere(iFields) = " and " & Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " >= '" & sAsOf & "' and " & Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " < '" & sAsOfPlusOne & "' " & macFilterFields(iFields).SpecialtyString & " "

                    Case ngeIcd9, ngeYesNo, ngeString, ngeListBox, ngeIcd10, ngeTos, ngeDcode, ngeProcedure, ngeProvID, ngeCpt, ngeCptNonUb,
                         ngeInsuranceCode, ngeCptModifier, ngeInsGrp, ngeNumeric, ngeDateRange, ngeFacility, ngeDcogsCode, ngeNdc, ngeCptNonUBMOD, ngeRvCode,
                         ngeMSDRG, ngent, ngeMnc, ngeNcci, ngeApc

                        masFilterWhere(iFields) = Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " " & macFilterFields(iFields).DefaultData & " " & macFilterFields(iFields).SpecialtyString & " "
                    Case ngeDxFacByRange
                        If macFilterFields(iFields).DefaultData = vbNullString Then
                            masFilterWhere(iFields) = vbNullString
                        Else
                            masFilterWhere(iFields) = Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " " & macFilterFields(iFields).DefaultData
                        End If
                    Case ngeSpecialtyUDF
                        masFilterWhere(iFields) = vbNullString
                    Case ngeCheckbox
                        If InStr(1, macFilterFields(iFields).CaptionInfo, "Task") = 0 Then
                            If macFilterFields(iFields).DefaultData = "'Y'" Then
                                masFilterWhere(iFields) = Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & "  " & macFilterFields(iFields).SpecialtyString & " "
                            Else
                                masFilterWhere(iFields) = vbNullString
                            End If
                        Else
                            masFilterWhere(iFields) = Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " " & macFilterFields(iFields).DefaultData & " " & macFilterFields(iFields).SpecialtyString & " "
                        End If
                    Case ngeCurrency
                        masFilterWhere(iFields) = Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " " & macFilterFields(iFields).DefaultData & " "

                    Case Else
                        masFilterWhere(iFields) = Microsoft.VisualBasic.Strings.Trim(macFilterFields(iFields).SQLInfo) & " '" & macFilterFields(iFields).DefaultData & "' "
                End Select
            Else
                masFilterWhere(iFields) = vbNullString
            End If
        Next iFields

MyExit:
        mcMisc.ReRaiseError()
        Exit Sub

MyErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ReportFilterFields")
        GoTo MyExit
    End Sub

End Class
