<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXMonthView
    Inherits MITAREXReleaserControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMonthYear = New System.Windows.Forms.Label()
        Me.tblMonth = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSaturday = New System.Windows.Forms.Label()
        Me.lblFriday = New System.Windows.Forms.Label()
        Me.lblThursday = New System.Windows.Forms.Label()
        Me.lblWednesday = New System.Windows.Forms.Label()
        Me.lblTuesday = New System.Windows.Forms.Label()
        Me.lblMonday = New System.Windows.Forms.Label()
        Me.lblSunday = New System.Windows.Forms.Label()
        Me.tblMonth.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMonthYear
        '
        Me.lblMonthYear.BackColor = System.Drawing.Color.White
        Me.lblMonthYear.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMonthYear.Location = New System.Drawing.Point(0, 0)
        Me.lblMonthYear.Name = "lblMonthYear"
        Me.lblMonthYear.Size = New System.Drawing.Size(750, 23)
        Me.lblMonthYear.TabIndex = 0
        Me.lblMonthYear.Text = "Month Year"
        Me.lblMonthYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblMonth
        '
        Me.tblMonth.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tblMonth.ColumnCount = 7
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.tblMonth.Controls.Add(Me.lblSaturday, 6, 0)
        Me.tblMonth.Controls.Add(Me.lblFriday, 5, 0)
        Me.tblMonth.Controls.Add(Me.lblThursday, 4, 0)
        Me.tblMonth.Controls.Add(Me.lblWednesday, 3, 0)
        Me.tblMonth.Controls.Add(Me.lblTuesday, 2, 0)
        Me.tblMonth.Controls.Add(Me.lblMonday, 1, 0)
        Me.tblMonth.Controls.Add(Me.lblSunday, 0, 0)
        Me.tblMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMonth.Location = New System.Drawing.Point(0, 23)
        Me.tblMonth.Margin = New System.Windows.Forms.Padding(0)
        Me.tblMonth.Name = "tblMonth"
        Me.tblMonth.RowCount = 7
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblMonth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tblMonth.Size = New System.Drawing.Size(750, 627)
        Me.tblMonth.TabIndex = 1
        '
        'lblSaturday
        '
        Me.lblSaturday.BackColor = System.Drawing.Color.White
        Me.lblSaturday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSaturday.Location = New System.Drawing.Point(640, 1)
        Me.lblSaturday.Name = "lblSaturday"
        Me.lblSaturday.Size = New System.Drawing.Size(106, 20)
        Me.lblSaturday.TabIndex = 6
        Me.lblSaturday.Text = "Saturday"
        Me.lblSaturday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFriday
        '
        Me.lblFriday.BackColor = System.Drawing.Color.White
        Me.lblFriday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFriday.Location = New System.Drawing.Point(534, 1)
        Me.lblFriday.Name = "lblFriday"
        Me.lblFriday.Size = New System.Drawing.Size(99, 20)
        Me.lblFriday.TabIndex = 5
        Me.lblFriday.Text = "Friday"
        Me.lblFriday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblThursday
        '
        Me.lblThursday.BackColor = System.Drawing.Color.White
        Me.lblThursday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblThursday.Location = New System.Drawing.Point(428, 1)
        Me.lblThursday.Name = "lblThursday"
        Me.lblThursday.Size = New System.Drawing.Size(99, 20)
        Me.lblThursday.TabIndex = 4
        Me.lblThursday.Text = "Thursday"
        Me.lblThursday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWednesday
        '
        Me.lblWednesday.BackColor = System.Drawing.Color.White
        Me.lblWednesday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWednesday.Location = New System.Drawing.Point(322, 1)
        Me.lblWednesday.Name = "lblWednesday"
        Me.lblWednesday.Size = New System.Drawing.Size(99, 20)
        Me.lblWednesday.TabIndex = 3
        Me.lblWednesday.Text = "Wednesday"
        Me.lblWednesday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTuesday
        '
        Me.lblTuesday.BackColor = System.Drawing.Color.White
        Me.lblTuesday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTuesday.Location = New System.Drawing.Point(216, 1)
        Me.lblTuesday.Name = "lblTuesday"
        Me.lblTuesday.Size = New System.Drawing.Size(99, 20)
        Me.lblTuesday.TabIndex = 2
        Me.lblTuesday.Text = "Tuesday"
        Me.lblTuesday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMonday
        '
        Me.lblMonday.BackColor = System.Drawing.Color.White
        Me.lblMonday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMonday.Location = New System.Drawing.Point(110, 1)
        Me.lblMonday.Name = "lblMonday"
        Me.lblMonday.Size = New System.Drawing.Size(99, 20)
        Me.lblMonday.TabIndex = 1
        Me.lblMonday.Text = "Monday"
        Me.lblMonday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunday
        '
        Me.lblSunday.BackColor = System.Drawing.Color.White
        Me.lblSunday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSunday.Location = New System.Drawing.Point(4, 1)
        Me.lblSunday.Name = "lblSunday"
        Me.lblSunday.Size = New System.Drawing.Size(99, 20)
        Me.lblSunday.TabIndex = 0
        Me.lblSunday.Text = "Sunday"
        Me.lblSunday.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MITAREXMonthView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tblMonth)
        Me.Controls.Add(Me.lblMonthYear)
        Me.Name = "MITAREXMonthView"
        Me.Size = New System.Drawing.Size(750, 650)
        Me.tblMonth.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMonthYear As System.Windows.Forms.Label
    Friend WithEvents tblMonth As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSaturday As System.Windows.Forms.Label
    Friend WithEvents lblFriday As System.Windows.Forms.Label
    Friend WithEvents lblThursday As System.Windows.Forms.Label
    Friend WithEvents lblWednesday As System.Windows.Forms.Label
    Friend WithEvents lblTuesday As System.Windows.Forms.Label
    Friend WithEvents lblMonday As System.Windows.Forms.Label
    Friend WithEvents lblSunday As System.Windows.Forms.Label

End Class
