Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

' Routines frmReportFilter calls and no file of it holds (written from their callers).
Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Shows indicator filter iIndex (types 12, 16, 44) on the label row iNumFields - 1: the
    ''' group's panel beside the label and, of its three options at iIndex * 3, the one the saved
    ''' filter text names, the way MMGetIndicatorFilterData reads them back (Y / not null, N / null,
    ''' else both).
    ''' </summary>
    Private Sub MMFormatIndicator(ByRef iFilterIndex As Short, ByVal iIndex As Short, ByRef iNumFields As Short, ByRef sFillField As String)
        Dim iOpt As Short = CShort(iIndex * 3)

        If iNumFields > 1 Then
            lblFilterField.Load(iNumFields - 1)
            lblFilterField(iNumFields - 1).Visible = True
            lblFilterField(iNumFields - 1).Top = lblFilterField(iNumFields - 2).Top + 26
        End If
        lblFilterField(iNumFields - 1).Text = macFilterFields(iFilterIndex).CaptionInfo

        If iIndex > 0 Then
            pnlIndicator.Load(iIndex)
            For i As Short = 0 To 2
                optIndicator.Load(iOpt + i)
                optIndicator(iOpt + i).Text = optIndicator(i).Text
                pnlIndicator(iIndex).Controls.Add(optIndicator(iOpt + i))
                optIndicator(iOpt + i).Location = optIndicator(i).Location
            Next i
        End If

        With pnlIndicator(iIndex)
            .Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblFilterField(iNumFields - 1).Top) - 45)
            .Visible = True
        End With

        If InStr(sFillField, "not null") > 0 Or InStr(sFillField, "'Y'") > 0 Then
            optIndicator(iOpt).Checked = True
        ElseIf InStr(sFillField, "null") > 0 Or InStr(sFillField, "'N'") > 0 Then
            optIndicator(iOpt + 1).Checked = True
        Else
            optIndicator(iOpt + 2).Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Called last by InitControls. No file of this part says what it set up beyond the control
    ''' arrays InitControls and the designer already index, so it has nothing left to do.
    ''' </summary>
    Private Sub InitCMUIControls()
    End Sub
End Class
