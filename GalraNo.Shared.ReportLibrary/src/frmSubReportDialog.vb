' Collects a report name for a numerator or denominator report. The caller sets MainReport before
' showing the form, so that Load picks the captions. OK rejects an empty name or one that matches
' an existing report, stores the accepted name in msReportName and closes the form. The caller
' then reads ReportName. Cancel closes the form without changing ReportName.
Option Strict Off
Option Explicit On

Friend Class frmSubReportDialog
    Inherits System.Windows.Forms.Form
    Private msReportName As String
    Private mbMainReport As Boolean
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Me.Close()
	End Sub
	
	Private Sub frmSubReportDialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Call CenterForm(Me)
		
		' MainReport must already be set when Load runs; True gives the Denominator captions, and
		' False gives the Numerator ones.
		If mbMainReport Then
			Me.Text = "Denominator"
			lblReportName.Text = "Denominator Report Name"
		Else
			Me.Text = "Numerator"
			lblReportName.Text = "Numerator Report Name"
		End If
		
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		
		Dim xRpt As ZALRONIXReport
		
		If Len(txtReportName.Text) = 0 Then
			MsgBox("Please provide report name!", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Report Name")
		Else
			' The check for duplicate names runs only when gcTopReport.Reports holds more than one
			' report. A duplicate keeps the dialog open with the name selected.
			If gcTopReport.Reports.Count > 1 Then
				For	Each xRpt In gcTopReport.Reports
					If xRpt.ReportName = txtReportName.Text Then
						MsgBox("Please change report name!" & vbNewLine & "Report name already exists", MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, "Report Name")
						txtReportName.Focus()
						txtReportName.SelectionStart = 0
						txtReportName.SelectionLength = Len(txtReportName.Text)
						Exit Sub
					End If
				Next xRpt
			End If
			' The name is stored only after it passes both checks, so ReportName keeps its earlier
			' value if the user cancels.
			msReportName = txtReportName.Text
			Me.Close()
		End If
		
	End Sub
	
	Public Property ReportName() As String
        Get
            ReportName = msReportName
        End Get
        Set(ByVal value As String)
            msReportName = value
        End Set
    End Property

    Public Property MainReport() As Boolean
        Get
            MainReport = mbMainReport
        End Get
        Set(ByVal Value As Boolean)
            mbMainReport = Value
        End Set
    End Property
	
	Private Sub txtReportName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtReportName.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter (13) in the text box runs the same checks as clicking OK.
		If KeyAscii = 13 Then
			OKButton_Click(OKButton, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
