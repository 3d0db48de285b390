' Loads the header, footer, miscellaneous and addendum choices held in the form's fields into its
' controls, and copies addendum lines into and out of the form. MMSelectOptions sets each checkbox
' from the stored settings, fills the matching text box or combo and alignment for lines that are
' on, switches off lines that are off, and then calls MMLoadAddendumOptions. ReportAddendum must
' run before the form shows so that macAddendum has entries, and GetAddendum hands them back after
' editing.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmReportHeadFoot
    Inherits NGEPMBaseForm


#Region "Member Variables"
#End Region

#Region "Windows Form Designer generated code "
#End Region

#Region "Methods"
	''' <summary>
	''' chkHeader indexes 0 to 6 map to the seven header lines and index 7 to the always-print flag;
	''' chkFooter uses 0 to 2 for lines and 3 for its flag.
	''' </summary>
	Private Sub MMSelectOptions()
		Dim lsDate As String = String.Empty
		Dim lsTime As String = String.Empty
		Dim lsFormatDate As String = String.Empty

        If mbAlwaysPrintHdr = True Then
            Me.chkHeader(7).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.chkHeader(7).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' In VB, comparing with vbNullString treats both Nothing and an empty string as equal, so
        ' either one leaves the line unchecked and disabled through MMToggleHeaderLine.
        If mcHeader.MainTitle = vbNullString Then
            Me.chkHeader(0).CheckState = System.Windows.Forms.CheckState.Unchecked
            Call MMToggleHeaderLine(0, 1)
        Else
            Me.chkHeader(0).CheckState = System.Windows.Forms.CheckState.Checked
            Me.txtHeaderMain.Text = mcHeader.MainTitle
            Call MMSelectHeaderAlign(0, mcHeader.MainTitleAlign)
        End If

        If mcHeader.ReportTitle = vbNullString Then
            Me.chkHeader(1).CheckState = System.Windows.Forms.CheckState.Unchecked
            Call MMToggleHeaderLine(1, 1)
        Else
            Me.chkHeader(1).CheckState = System.Windows.Forms.CheckState.Checked
            Me.txtHeaderReport.Text = mcHeader.ReportTitle
            Call MMSelectHeaderAlign(1, mcHeader.ReportTitleAlign)
        End If

        If mcHeader.SubTitle = vbNullString Then
            Me.chkHeader(2).CheckState = System.Windows.Forms.CheckState.Unchecked
            Call MMToggleHeaderLine(2, 1)
        Else
            Me.chkHeader(2).CheckState = System.Windows.Forms.CheckState.Checked
            Me.txtHeaderSubtitle.Text = mcHeader.SubTitle
            Call MMSelectHeaderAlign(2, mcHeader.SubTitleAlign)
        End If

        ' The date line has no stored text, so a sample is built instead: the database's current
        ' date and time, formatted with the saved format, is split by MMFormatDateTime into its
        ' date and time parts. Each part then selects its matching combo entry.
        If mcHeader.DatePreparedFormat = vbNullString Then
            Me.chkHeader(3).CheckState = CheckState.Unchecked
            Call MMToggleHeaderLine(3, 1)
        Else
            Me.chkHeader(3).CheckState = System.Windows.Forms.CheckState.Checked
            lsFormatDate = VB6.Format(mcODBC.DBGetDateTime("MM/DD/YY"), mcHeader.DatePreparedFormat)
            Call mcReportFunctions.MMFormatDateTime(lsFormatDate, vbNullString, mcHeader.DatePreparedFormat, False, lsDate, lsTime)
            Call mcMisc.ComboFindString(Me.cboHeaderDate, Trim(lsDate), 1)
            Call mcMisc.ComboFindString(Me.cboHeaderDateTime, Trim(lsTime), 1)
            Call MMSelectHeaderAlign(3, mcHeader.DatePreparedAlign)
        End If

        If mcHeader.PageNumFormat = vbNullString Then
            Me.chkHeader(4).CheckState = System.Windows.Forms.CheckState.Unchecked
            Call MMToggleHeaderLine(4, 1)
        Else
            Me.chkHeader(4).CheckState = System.Windows.Forms.CheckState.Checked
            Call mcMisc.ComboFindString(Me.cboHeaderPage, mcHeader.PageNumFormat, 1)
            Call MMSelectHeaderAlign(4, mcHeader.PageNumAlign)
        End If

        ' Practice name and logo are Boolean settings rather than strings, so the on and off
        ' branches are the reverse of the text lines above.
        If mcHeader.PracticeName = True Then
            Me.chkHeader(5).CheckState = CheckState.Checked
            Call MMSelectHeaderAlign(5, mcHeader.PracticeNameAlign)
        Else
            Me.chkHeader(5).CheckState = CheckState.Unchecked
            Call MMToggleHeaderLine(5, 1)
        End If

        If mcHeader.PracticeLogo = True Then
            Me.chkHeader(6).CheckState = CheckState.Checked
            Call MMSelectHeaderAlign(6, mcHeader.PracticeLogoAlign)
        Else
            Me.chkHeader(6).CheckState = CheckState.Unchecked
            Call MMToggleHeaderLine(6, 1)
        End If

        If mbAlwaysPrintFoot = True Then
            Me.chkFooter(3).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.chkFooter(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If mcFooter.FreeForm = vbNullString Then
            Me.chkFooter(0).CheckState = System.Windows.Forms.CheckState.Unchecked
            Call MMToggleFooterLine(0, 1)
        Else
            Me.chkFooter(0).CheckState = System.Windows.Forms.CheckState.Checked
            Me.txtFooterFreeForm.Text = mcFooter.FreeForm
            Call MMSelectFooterAlign(0, mcFooter.FreeFormAlign)
        End If


        ' lsDate and lsTime are reused from the header date and are overwritten here through
        ' MMFormatDateTime's output parameters.
        If mcFooter.DatePreparedFormat = vbNullString Then
            Me.chkFooter(1).CheckState = CheckState.Unchecked
            Call MMToggleFooterLine(1, 1)
        Else
            Me.chkFooter(1).CheckState = CheckState.Checked
            lsFormatDate = VB6.Format(mcODBC.DBGetDateTime("MM/DD/YY"), mcFooter.DatePreparedFormat)
            Call mcReportFunctions.MMFormatDateTime(lsFormatDate, vbNullString, mcFooter.DatePreparedFormat, False, lsDate, lsTime)
            Call mcMisc.ComboFindString(Me.cboFooterDate, Trim(lsDate), 1)
            Call mcMisc.ComboFindString(Me.cboFooterDateTime, Trim(lsTime), 1)
            Call MMSelectFooterAlign(1, mcFooter.DatePreparedAlign)
        End If


        If mcFooter.PageNumFormat = vbNullString Then
            Me.chkFooter(2).CheckState = CheckState.Unchecked
            Call MMToggleFooterLine(2, 1)
        Else
            Me.chkFooter(2).CheckState = System.Windows.Forms.CheckState.Checked
            Call mcMisc.ComboFindString(Me.cboFooterPage, mcFooter.PageNumFormat, 1)
            Call MMSelectFooterAlign(2, mcFooter.PageNumAlign)
        End If

        If mbPrintRptDefinitions = True Then
            Me.chkMisc.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.chkMisc.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' Addendum options come last, after all header and footer controls are set.
        Call MMLoadAddendumOptions()

	End Sub

    Private Sub MMLoadAddendumOptions()
        Dim liLine As Short
        Dim liLast As Short
        Dim lbStart As Boolean
        Dim liAlign As Byte

        liLast = UBound(macAddendum)
        lbStart = False
        
        If liLast > 0 Then
            Me.txtAddendum.Text = macAddendum(1).TextInfo
        End If
        Me.optAddendumLine1.Checked = True
        liAlign = MMGetAddendumAlign(1)
        Call MMSetAddendumAlign(liAlign)


    End Sub

    ''' <summary>
    ''' Resizes macAddendum to mmAddendumSpacing and creates a new object in each slot from 1 up, so
    ''' no used slot is Nothing. The caller's entries from index 1 then replace the matching slots.
    ''' acAddendum's upper bound must not exceed mmAddendumSpacing, because the same index is used
    ''' on both arrays.
    ''' </summary>
    Public Sub ReportAddendum(ByRef acAddendum() As MITAREXRptAddendum)
        Dim i As Short

        Erase macAddendum
        ReDim macAddendum(mcReportFunctions.mmAddendumSpacing)

        For i = 1 To CType(mcReportFunctions.mmAddendumSpacing, Short)
            macAddendum(i) = New MITAREXRptAddendum()
        Next i

        For i = 1 To UBound(acAddendum)
            macAddendum(i) = acAddendum(i)
        Next i
    End Sub
    ''' <summary>
    ''' Replaces the caller's array with one of the same upper bound as macAddendum and fills
    ''' indexes 1 and up from it. Index 0 stays Nothing, as in ReportAddendum.
    ''' </summary>
    Public Sub GetAddendum(ByRef acAddendum() As MITAREXRptAddendum)
        Dim i As Short

        Erase acAddendum
        ReDim acAddendum(UBound(macAddendum))

        For i = 1 To UBound(macAddendum)
            acAddendum(i) = New MITAREXRptAddendum()
            acAddendum(i) = macAddendum(i)
        Next i
    End Sub

#End Region


End Class
