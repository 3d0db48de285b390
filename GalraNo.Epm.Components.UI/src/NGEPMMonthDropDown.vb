Option Strict On

Imports System.Windows.Forms
''' <summary>
''' A borderless form with no taskbar entry, placed under the owner's text box. It closes when it
''' loses activation or when a date is picked.
''' </summary>
Public Class NGEPMMonthDropDown
    Inherits Form

#Region "Member Variables"
    Private Const DATE_FORMAT As String = "MM/dd/yyyy"
#End Region

    Private dtOwner As MaskedTextBox
    Private mnthCal As New MonthCalendar
    Public Property Calendar() As Windows.Forms.MonthCalendar
        Get
            If (mnthCal Is Nothing) Then
                mnthCal = New System.Windows.Forms.MonthCalendar
            End If

            Return (mnthCal)
        End Get
        Set(ByVal Value As Windows.Forms.MonthCalendar)
            mnthCal = Value
        End Set
    End Property

    Public Sub New(ByVal owner As MaskedTextBox)
        Dim oLoc As Point
        dtOwner = owner
        'Position the form to the lower left corner of the owner
        'PointToScreen converts local coordinates to screen coordinates
        oLoc = owner.PointToScreen(New Point(0, 0))
        mnthCal.Location = New System.Drawing.Point(0, 0)
        mnthCal.Name = "mnthCal"
        mnthCal.ShowToday = False
        mnthCal.ShowTodayCircle = False
        mnthCal.TabIndex = 1
        mnthCal.Visible = True
        mnthCal.MaxSelectionCount = 1
        mnthCal.Margin = New System.Windows.Forms.Padding(0)
        mnthCal.BackColor = Color.WhiteSmoke
        With Me
            .Padding = New System.Windows.Forms.Padding(0)
            .StartPosition = System.Windows.Forms.FormStartPosition.Manual
            .ShowInTaskbar = False
            .FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            ' Placed one owner height lower, so the calendar opens just below the box.
            .Top = oLoc.Y + dtOwner.Height
            .Left = oLoc.X
            mnthCal.Dock = DockStyle.None


        End With

        'Add the calendar
        Me.Controls.Add(mnthCal)
        'Show the calendar
        Dim selDate As Date
        If (Date.TryParseExact(dtOwner.Text, DATE_FORMAT, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, selDate)) Then
            ' The owner's text is parsed in the same format the drop-down writes. Text that is not
            ' a date falls back to today.
            mnthCal.SelectionStart = selDate
            mnthCal.SelectionEnd = selDate
        Else
            mnthCal.SelectionStart = Date.Today
            mnthCal.SelectionEnd = Date.Today

        End If
        'Add the Handler for setting the calendars date back to the text box on a date selected.
        AddHandler Me.Deactivate, AddressOf MonthDropDown_Deactivated
        AddHandler Me.FormClosed, AddressOf MonthDropDown_FormClosed
        AddHandler mnthCal.Resize, AddressOf mnthCal_Resize
        AddHandler mnthCal.DateSelected, AddressOf mnthCal_DateSelected

    End Sub

    ''' <summary>
    ''' Clicking elsewhere closes the drop-down without writing anything back.
    ''' </summary>
    Private Sub MonthDropDown_Deactivated(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub MonthDropDown_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        'set focus to the mask text box that owned this calendar
        dtOwner.Focus()

    End Sub

    Private Sub mnthCal_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs)
        'date is selected set date back to owner 
        dtOwner.Text = CType(e.Start.ToString(DATE_FORMAT), String)
        Me.Close()
    End Sub

    Private Sub mnthCal_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The calendar picks its own size, so the form follows it to avoid clipping or empty
        ' margins.
        Me.Size = mnthCal.Size
    End Sub
End Class
