Imports System.Drawing.Color
Imports Microsoft.VisualBasic.Compatibility.VB6.Support
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Shared.MemClean
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Utilities

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

#Region "Members"

    ''' <summary>
    ''' Shown when MMChangeReportFont gets a location it has no block rule for.
    ''' </summary>
    Private Const mmMsgFontChange As String = "Internal reporting error.  Unable to set report font." & vbCrLf & "Please contact technical support."

#End Region


#Region "Properites"

    ''' <summary>
    ''' This works in two passes. The first Select moves the active cell for the bottom,
    ''' subtotal and indent sections before the dialog opens. The active cell stays moved even
    ''' if the dialog is cancelled. The second Select builds the block the new font is written
    ''' to.
    ''' </summary>
    Private Sub MMChangeReportFont(ByVal lCol As Integer, ByVal lRow As Integer, ByVal iLocation As Short)
        ' mmChangeReportFont()
        ' Desc:     This will change the font of the report.
        '           The location of the report can be: entire report, column, row, cell
        ' Parms:    lCol - The column of the spread to start from.
        '           lRow - The row of the spread to start from.
        '           iLocation - The location of the frmRptDesigner to make font changes.

        Dim bChangeFont As Boolean, lColor As Color
        Dim hFont As New MITAREXCommonDialog(Me)
        Dim i As Integer
        Dim oTempFont As Font = DefaultFont
        Dim iMaxRows As Integer
        Dim iMinRows As Integer
        Dim sName As Object
        With sprReport
            .Col = lCol
            .Row = lRow
            ' iMaxRows holds the frozen row count, so iMaxRows + 1 is the first body row.
            ' iMinRows holds MaxRows, the last row. The section scans stop at iMinRows - 1, so
            ' the last row is never scanned.
            iMaxRows = .RowsFrozen
            iMinRows = .MaxRows

            ' set the beginning and ending row and column to blocks

            Select Case iLocation

                Case RectLocation.mmLeftWithoutLayout

                    ' This scans upward, so the active cell lands on the lowest subtotal row.
                    ' If there is no subtotal row, the cell stays at lCol, lRow.
                    For i = iMinRows - 1 To (iMaxRows + 1) Step -1
                        sName = Nothing
                        ' The row type is read from the text in the last column.
                        .GetText(.MaxCols, i, sName)
                        If sName = mcReportFunctions.mmSubTotalRow Then
                            .Col = ColLocation.mmPrimary
                            .Row = i
                            Exit For
                        End If
                    Next

                ' The bottom section is taken to be the row just above MaxRows.
                Case RectLocation.mmBottom
                    .Col = ColLocation.mmPrimary
                    .Row = iMinRows - 1

                Case RectLocation.mmTopWithoutLayout

                    ' This scans downward, so the active cell lands on the first indent row
                    ' below the frozen rows.
                    For i = iMaxRows + 1 To iMinRows - 1
                        sName = Nothing
                        .GetText(.MaxCols, i, sName)
                        If sName = mcReportFunctions.mmIndentRow Then
                            .Col = ColLocation.mmPrimary
                            .Row = i
                            Exit For
                        End If
                    Next

            End Select


            ' show font menu
            bChangeFont = True

            ' The dialog is seeded with the spread's current font and colour, so pressing OK
            ' without changes writes the same values back.
            With hFont
                .Caller = Me
                ' Default
                .FntName = sprReport.Font.Name ' set the default font to the first 
                .FntSize = CInt(sprReport.Font.SizeInPoints)
                .FntBold = sprReport.Font.Bold
                .FntUnderline = sprReport.Font.Underline
                .FntStrikeThru = sprReport.Font.Strikeout
                .FntItalic = sprReport.Font.Italic
                .FntForeColor = sprReport.ForeColor
                .MMFontDialog()
                If .Cancelled Then
                    bChangeFont = False
                Else
                    ' Each FontChange call returns a Font that the next call builds on. The
                    ' chain starts from the form's DefaultFont, not the spread's font.
                    oTempFont = FontChangeName(oTempFont, .FntName)
                    oTempFont = FontChangeSize(oTempFont, .FntSize)
                    oTempFont = FontChangeBold(oTempFont, .FntBold)
                    oTempFont = FontChangeUnderline(oTempFont, .FntUnderline)
                    oTempFont = FontChangeStrikeout(oTempFont, .FntStrikeThru)
                    oTempFont = FontChangeItalic(oTempFont, .FntItalic)
                    lColor = .FntForeColor
                End If
            End With

            ' On cancel the spread is left untouched.
            If Not (bChangeFont) Then
                hFont = Nothing
                oTempFont = Nothing
            Else
                Dim bFontHandled As Boolean = False

                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                ' turn off the redraw
                With sprReport
                    ' Redraw stays off while rows are changed one at a time, so the grid
                    ' repaints once at the end.
                    .Redraw = False

                    ' Added in .BlockMode setting to true as the following code does
                    ' not change the desired cells grey when under (Edit-Locks (Fonts)).. And
                    ' then change the Font color of current selected cells j which needs (BlockMode=True)
                    .BlockMode = True
                    ' This is set back to True after the change, not to whatever it was
                    ' before.
                    .AllowCellOverflow = False

                    ' Let's set the cells to the given block.
                    Select Case iLocation

                        Case RectLocation.mmWholeCell          ' just the cell
                            .Col = lCol
                            .Col2 = lCol
                            .Row = lRow
                            .Row2 = lRow

                        Case RectLocation.mmWholeRow          ' just the row
                            .Col = -1
                            .Row = lRow
                            .Row2 = lRow

                        Case RectLocation.mmWholeColumn          ' the whole column
                            .Col = lCol
                            .Col2 = lCol
                            ' Unlike the section cases, the column block starts at row 1. It
                            ' therefore takes in the frozen row and also the last row
                            ' (MaxRows).
                            .Row = 1
                            .Row2 = iMinRows

                        Case RectLocation.mmLeft          ' the left rectangle

                            .Col = -1
                            .Row = iMaxRows + 1

                            ' check if there are sub-totals to change.
                            For i = (iMaxRows + 1) To (iMinRows - 1)
                                sName = Nothing
                                .GetText(.MaxCols, i, sName)
                                If sName <> mcReportFunctions.mmSubTotalRow And sName <> mcReportFunctions.mmIndentRow And sName <> mcReportFunctions.mmRptTotalRow Then
                                    .Row = i
                                    .Row2 = i
                                    SetSpreadFont(oTempFont, lColor)
                                End If
                            Next i

                            ' This stops the block-wide call below from applying the font
                            ' again to the block left over from the last loop row.
                            bFontHandled = True

                        Case RectLocation.mmBottom          ' the bottom rectangle

                            .Col = -1
                            .Row = iMinRows - 1
                            .Row2 = iMinRows - 1

                        Case RectLocation.mmLeftWithoutLayout          ' the left rectangle

                            .Col = -1

                            ' check if there are sub-totals to change.
                            For i = (iMaxRows + 1) To (iMinRows - 1)
                                sName = Nothing
                                .GetText(.MaxCols, i, sName)
                                If sName = mcReportFunctions.mmSubTotalRow Then
                                    .Row = i
                                    .Row2 = i
                                    SetSpreadFont(oTempFont, lColor)
                                End If
                            Next

                            bFontHandled = True

                        Case RectLocation.mmTopWithoutLayout          ' the top rectangle

                            .Col = -1

                            ' check if there are totals to change.
                            For i = (iMaxRows + 1) To iMinRows - 1
                                sName = Nothing
                                .GetText(.MaxCols, i, sName)
                                If sName = mcReportFunctions.mmIndentRow Then
                                    .Row = i
                                    .Row2 = i
                                    SetSpreadFont(oTempFont, lColor)
                                End If
                            Next

                            bFontHandled = True

                        ' bFontHandled stays False here, so after the message the font is
                        ' still applied to whatever block is current.
                        Case Else
                            mcMisc.ShowMessageBox(mmMsgFontChange, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")

                    End Select

                    ' if we are in the left mmRectangle and there are no sub-totals make the whole column in the mmRectangle.
                    If Not bFontHandled Then
                        ' For cell, row, column and bottom, this single call covers the block
                        ' set above.
                        SetSpreadFont(oTempFont, lColor)
                    End If

                    ' set the block mode to false
                    .AllowCellOverflow = True
                    .BlockMode = False

                    ' redraw the spread
                    .Redraw = True
                End With ' spread

                hFont = Nothing
                oTempFont = Nothing
                ' change the cursor back to the default
                System.Windows.Forms.Cursor.Current = Cursors.Default

            End If

        End With

    End Sub


    ''' <summary>
    ''' This writes to the spread's current block. The caller must turn BlockMode on and set
    ''' Col/Row (and Col2/Row2) first. Size is passed as SizeInPoints.
    ''' </summary>
    Private Sub SetSpreadFont(ByVal oFont As Font, ByVal lColor As Color)
        ' SetSpreadFont()
        ' Description:  This function changes the spread's font object from the given parameters
        '               and sets forecolor of the spread block.
        ' Parms:    oFont - Font Object which contains the necessary parameters
        '           lColor - Color to set the spread block to

        Dim oReportSpread As MITAREXSpread = sprReport
        With oReportSpread
            .Font = FontChangeName(.Font, oFont.Name)
            .Font = FontChangeSize(.Font, oFont.SizeInPoints)
            .Font = FontChangeBold(.Font, oFont.Bold)
            .Font = FontChangeUnderline(.Font, oFont.Underline)
            .Font = FontChangeStrikeout(.Font, oFont.Strikeout)
            .Font = FontChangeItalic(.Font, oFont.Italic)
            .ForeColor = lColor

        End With

    End Sub

    Public Property RptDesignerHookEnabled() As Boolean
        Get
            Return mbRptDesignerHookEnabled
        End Get
        Set(ByVal pbHookEnabled As Boolean)
            mbRptDesignerHookEnabled = pbHookEnabled
        End Set
    End Property

#End Region



#Region "Methods"

    ''' <summary>
    ''' The order matters. The form is sized before pnlReport, and pnlReport is sized before the
    ''' report spread, because each reads the size of the one before. miColumns is read to set
    ''' MaxCols only after MMCopyReportColumns and MMReduceReportColumns have run.
    ''' </summary>
    Private Sub MMSetupReportForm()
        Dim lWidth As Integer, lHeight As Integer

        ' In silent mode the window is minimized but still set up in full.
        If mcMisc.SilentMode Then
            'In the silent mode hide the window
            Me.WindowState = FormWindowState.Minimized
        End If

        With Me
            .Text = mcRptProps.ReportName
            'Tag - Report ID
            'Allows Report Writer to remember the ID of the last population called

            ' During silent mode, also treat the report as a standard report.
            If mcReportMisc.ProcessSystemReport(mcRptProps.ReportType) Then
                .Tag = mcRptProps.ReportOrigName
            Else
                .Tag = mcRptProps.ReportName
            End If
            ' The hook is enabled only when an MDI parent exists.
            If goMDIParent Is Nothing Then
                RptDesignerHookEnabled = False
            Else
                RptDesignerHookEnabled = True
            End If
        End With

        With Me
            ' In the memorized and report EMR modes the form keeps its current size, and
            ' lWidth/lHeight stay 0.
            If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Then

                ' This is the first open form, bound late as Object. ClientRectangleAdjusted
                ' is tried only for the worksheet app. If that call throws, the plain
                ' ClientRectangle is used instead.
                Dim appObject As Object = Application.OpenForms(0)

                If mcODBC.SourceApp = Epm.Components.Misc.SourceApplication.eWorksheet Then
                    Try
                        lWidth = appObject.ClientRectangleAdjusted.Width
                        lHeight = appObject.ClientRectangleAdjusted.Height
                    Catch ex As Exception
                        lWidth = appObject.ClientRectangle.Width
                        lHeight = appObject.ClientRectangle.Height
                    End Try


                Else
                    lWidth = appObject.ClientRectangle.Width
                    lHeight = appObject.ClientRectangle.Height
                End If

                ' Significant events and the sig-event EMR mode always size to the primary
                ' screen's working area, whatever the main window reports.
                If mcODBC.SourceApp = SourceApplication.eSignificantEvents Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMRSigEvent Then
                    lWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
                    lHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
                End If

                ' If either size is 0, a 350 by 350 fallback is used.
                If lWidth > 0 And lHeight > 0 Then
                    If mcMisc.IsReportServer Then
                        ' The report server leaves 5 pixels of width and the toolbar height
                        ' plus 25 of height unused.
                        .SetBounds(0, 0, lWidth - 5, lHeight - (pnlSmallTool.Height + 25))
                    Else
                        .SetBounds(0, 0, lWidth, lHeight)
                    End If
                Else
                    .SetBounds(0, 0, 350, 350)
                End If

            End If
        End With

        ' set the spread size to full screen
        With Me
            ' In the EMR modes the panel always follows the client area, because the 0 sizes
            ' from above do not apply there.
            If Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR And Not meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR Then
                If lWidth > 0 And lHeight > 0 Then
                    pnlReport.SetBounds(0, 30, .ClientRectangle.Width, .ClientRectangle.Height - pnlSmallTool.Height)
                Else
                    pnlReport.SetBounds(0, 30, 350, 350 - pnlSmallTool.Height)
                End If
            Else
                pnlReport.SetBounds(0, 30, .ClientRectangle.Width, .ClientRectangle.Height - pnlSmallTool.Height)
            End If
        End With
        ' set the pictures for the drill, split and point work
        With mcMisc
            Call MITAREXImages.SetupImage(pDrill, "REPORTDRILL")
            Call MITAREXImages.SetupImage(pSplit, "REPORTCOLUMN")
            Call MITAREXImages.SetupImage(pPoint, "REPORTCURSOR")
        End With

        '  setup the header spread both spread are almost identical
        With sprHeader
            .UnitType = SS_CELL_UNIT_TWIPS

            ' At 96 DPI, 1440 twips make an inch, so 1270 twips is about 85 pixels. The report
            ' spread starts at the same offset, directly below the header.
            .SetBounds(0, 0, ClientRectangle.Width, CInt(TwipsToPixelsY(1270)))
            .AutoClipboard = False
            .GridShowVert = False
            .GridShowHoriz = False
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .BackColor = White
            .BackColorStyle = SS_BACKCOLORSTYLE_UNDERGRID      '  total screen or spread
            .GrayAreaBackColor = White      '  total screen or spread
            .CursorType = SS_CURSOR_TYPE_DEFAULT
            .CursorStyle = SS_CURSOR_STYLE_ARROW
            .Font = FontChangeName(.Font, "Arial")
            .Font = FontChangeBold(.Font, False)
            .ForeColor = Black
            .Font = FontChangeUnderline(.Font, False)
            .SelectBlockOptions = 0
            .MaxCols = 3
            .MaxRows = 4
            ' A silent run can leave the header at width 0. In that case each column gets a
            ' fixed 60 instead of a share of 0.
            If gcMisc.SilentMode And .Width = 0 Then
                .ColWidth(1) = 10.0! * 6.0!
                .ColWidth(2) = 10.0! * 6.0!
                .ColWidth(3) = 10.0! * 6.0!
            Else
                ' Widths are a quarter, a half and a quarter of .Width, with about 6.67 taken
                ' off the outer two. For example, a width of 1200 gives 293, 600 and 293.
                .ColWidth(1) = CInt((.Width / 4) - (40 / 6))
                .ColWidth(2) = CInt((.Width / 2))
                .ColWidth(3) = CInt((.Width / 4) - (40 / 6))
            End If


            .RowsFrozen = 0
            .ScrollBars = 0 ' No longer shows the '+ marks
            .NoBorder = True
            .AllowCellOverflow = True
            .OperationMode = 1
            .BorderStyle = BorderStyle.None
            .CtlAutoSize = False
        End With

        '  Added in the BuildExport spread here.
        '  let's set up the export spread.  The export spread is used invisibly to cut down
        '  on GPF`s and how the report field widths `should`be done.  It` a viewing work
        '  area only and does not communicate with the cache.
        With sprExport

            .BorderStyle = BorderStyle.None
            .AutoClipboard = False
            '  This may not work
            If mcRptProps.ReportType = 15 Or mcRptProps.ReportType = 7 Then
                .TypeMaxEditLen = 3000
            End If
            .GridShowVert = False
            .GridShowHoriz = False
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .BackColor = White
            .BackColorStyle = SS_BACKCOLORSTYLE_UNDERGRID    '  total screen or spread
            .GrayAreaBackColor = White    '  total screen or spread
            .CursorType = SS_CURSOR_TYPE_DEFAULT
            .CursorStyle = SS_CURSOR_STYLE_ARROW
            .Font = FontChangeName(.Font, "Arial")
            .Font = FontChangeBold(.Font, False)
            .ForeColor = Black
            .Font = FontChangeUnderline(.Font, False)
            .SelectBlockOptions = 0
            .MaxCols = 1
            .ScrollBarExtMode = True
            .NoBorder = True
            .AllowCellOverflow = False
            .OperationMode = 1
            .CtlAutoSize = False

        End With

        ' set up the report spread in the Header information for the new get
        'spread stuff w/reportconfig setup now since they were separate before
        'on the form themselves.
        MMCopyReportColumns()
        MMReduceReportColumns()

        ' set up the report in the Report information for the new Report customization
        With sprReport
            .UnitType = SS_CELL_UNIT_TWIPS
            .BorderStyle = BorderStyle.None
            ' The height is pnlReport's height less the header's height, so both spreads fit
            ' in the panel.
            .SetBounds(0, CInt(TwipsToPixelsY(1270)), ClientRectangle.Width, pnlReport.Height - sprHeader.Height)
            .AutoClipboard = False
            .GridShowVert = False
            .GridShowHoriz = False
            .DisplayColHeaders = False
            .DisplayRowHeaders = False
            .BackColor = White
            .BackColorStyle = SS_BACKCOLORSTYLE_UNDERGRID      '  total screen or spread
            .GrayAreaBackColor = White      '  total screen or spread
            .CursorType = SS_CURSOR_TYPE_DEFAULT
            .CursorStyle = SS_CURSOR_STYLE_ARROW
            .Font = FontChangeName(.Font, "Arial")
            .Font = FontChangeBold(.Font, False)
            .ForeColor = Black
            .Font = FontChangeUnderline(.Font, False)
            .SelectBlockOptions = 0
            ' For example, 5 report columns give 11 spread columns.
            .MaxCols = miColumns * 2 + 1 'needed so that picking the properties button is vaild
            ' ReDim throws away any earlier contents, so column data is rebuilt on every
            ' setup.
            ReDim maiSpreadCols(.MaxCols)
            ' With one frozen row, MMChangeReportFont's section scans start at row 2.
            .RowsFrozen = 1
            .ScrollBarExtMode = True
            .NoBorder = True
            ' This runs after MaxCols is set so that every column gets a width and alignment.
            MMSetupReportColWidths(False)
            MMSetupReportColAlign()
            .AllowCellOverflow = False
            .OperationMode = 1
            .CtlAutoSize = False
        End With

        ' set up the picture resize cntrl
        With picResize
            ' Positions go through twips. The bar starts 500 twips (about 33 pixels at 96 DPI)
            ' below the report's top, is 45 twips wide and is 200 twips shorter than the
            ' report.
            .SetBounds(0, CInt(TwipsToPixelsY(PixelsToTwipsY(sprReport.Top) + 500)), CInt(TwipsToPixelsX(45)), CInt(TwipsToPixelsY(PixelsToTwipsY(sprReport.Height) - 200)))
            .BackColor = SystemColors.ControlDarkDark
            ' The bar starts hidden and behind the spreads.
            .SendToBack()
            .Visible = False
        End With
    End Sub

#End Region

End Class
