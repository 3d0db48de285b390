<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXMonthViewDay
    Inherits MITAREXReleaserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnlDay = New System.Windows.Forms.Panel()
        Me.lblSlotsOpen = New System.Windows.Forms.Label()
        Me.lblSlotsBooked = New System.Windows.Forms.Label()
        Me.lblSlotsAvail = New System.Windows.Forms.Label()
        Me.lblSlots = New System.Windows.Forms.Label()
        Me.lblAvail = New System.Windows.Forms.Label()
        Me.pbUtilization = New GalraNo.Epm.Components.UI.MITAREXMonthViewDay.MITAREXProgressBar()
        Me.lblOpen = New System.Windows.Forms.Label()
        Me.lblBooked = New System.Windows.Forms.Label()
        Me.lblNumAppts = New System.Windows.Forms.Label()
        Me.lblDay = New System.Windows.Forms.Label()
        Me.pnlDay.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDay
        '
        Me.pnlDay.BackColor = System.Drawing.Color.White
        Me.pnlDay.Controls.Add(Me.lblSlotsOpen)
        Me.pnlDay.Controls.Add(Me.lblSlotsBooked)
        Me.pnlDay.Controls.Add(Me.lblSlotsAvail)
        Me.pnlDay.Controls.Add(Me.lblSlots)
        Me.pnlDay.Controls.Add(Me.lblAvail)
        Me.pnlDay.Controls.Add(Me.pbUtilization)
        Me.pnlDay.Controls.Add(Me.lblOpen)
        Me.pnlDay.Controls.Add(Me.lblBooked)
        Me.pnlDay.Controls.Add(Me.lblNumAppts)
        Me.pnlDay.Controls.Add(Me.lblDay)
        Me.pnlDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDay.Location = New System.Drawing.Point(0, 0)
        Me.pnlDay.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDay.Name = "pnlDay"
        Me.pnlDay.Size = New System.Drawing.Size(150, 150)
        Me.pnlDay.TabIndex = 1
        '
        'lblSlotsOpen
        '
        Me.lblSlotsOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSlotsOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSlotsOpen.Location = New System.Drawing.Point(90, 118)
        Me.lblSlotsOpen.Name = "lblSlotsOpen"
        Me.lblSlotsOpen.Size = New System.Drawing.Size(24, 13)
        Me.lblSlotsOpen.TabIndex = 9
        Me.lblSlotsOpen.Text = "50"
        Me.lblSlotsOpen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSlotsOpen.Visible = False
        '
        'lblSlotsBooked
        '
        Me.lblSlotsBooked.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSlotsBooked.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSlotsBooked.Location = New System.Drawing.Point(90, 106)
        Me.lblSlotsBooked.Name = "lblSlotsBooked"
        Me.lblSlotsBooked.Size = New System.Drawing.Size(24, 13)
        Me.lblSlotsBooked.TabIndex = 8
        Me.lblSlotsBooked.Text = "50"
        Me.lblSlotsBooked.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSlotsBooked.Visible = False
        '
        'lblSlotsAvail
        '
        Me.lblSlotsAvail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSlotsAvail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSlotsAvail.Location = New System.Drawing.Point(90, 93)
        Me.lblSlotsAvail.Name = "lblSlotsAvail"
        Me.lblSlotsAvail.Size = New System.Drawing.Size(24, 13)
        Me.lblSlotsAvail.TabIndex = 7
        Me.lblSlotsAvail.Text = "100"
        Me.lblSlotsAvail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSlotsAvail.Visible = False
        '
        'lblSlots
        '
        Me.lblSlots.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSlots.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSlots.Location = New System.Drawing.Point(5, 93)
        Me.lblSlots.Name = "lblSlots"
        Me.lblSlots.Size = New System.Drawing.Size(30, 13)
        Me.lblSlots.TabIndex = 6
        Me.lblSlots.Text = "Slots -"
        Me.lblSlots.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSlots.Visible = False
        '
        'lblAvail
        '
        Me.lblAvail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAvail.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAvail.Location = New System.Drawing.Point(40, 93)
        Me.lblAvail.Name = "lblAvail"
        Me.lblAvail.Size = New System.Drawing.Size(48, 13)
        Me.lblAvail.TabIndex = 5
        Me.lblAvail.Text = "Available:"
        Me.lblAvail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAvail.Visible = False
        '
        'pbUtilization
        '
        Me.pbUtilization.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbUtilization.ForeColor = System.Drawing.Color.Orange
        Me.pbUtilization.Location = New System.Drawing.Point(5, 135)
        Me.pbUtilization.Maximum = 1000000
        Me.pbUtilization.Name = "pbUtilization"
        Me.pbUtilization.Size = New System.Drawing.Size(142, 14)
        Me.pbUtilization.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbUtilization.TabIndex = 4
        Me.pbUtilization.Tag = ""
        Me.pbUtilization.Value = 58
        Me.pbUtilization.Visible = False
        '
        'lblOpen
        '
        Me.lblOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblOpen.Location = New System.Drawing.Point(40, 118)
        Me.lblOpen.Name = "lblOpen"
        Me.lblOpen.Size = New System.Drawing.Size(48, 13)
        Me.lblOpen.TabIndex = 3
        Me.lblOpen.Text = "Open:"
        Me.lblOpen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOpen.Visible = False
        '
        'lblBooked
        '
        Me.lblBooked.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBooked.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblBooked.Location = New System.Drawing.Point(40, 106)
        Me.lblBooked.Name = "lblBooked"
        Me.lblBooked.Size = New System.Drawing.Size(48, 13)
        Me.lblBooked.TabIndex = 2
        Me.lblBooked.Text = "Booked:"
        Me.lblBooked.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBooked.Visible = False
        '
        'lblNumAppts
        '
        Me.lblNumAppts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNumAppts.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblNumAppts.Location = New System.Drawing.Point(6, 78)
        Me.lblNumAppts.Name = "lblNumAppts"
        Me.lblNumAppts.Size = New System.Drawing.Size(68, 13)
        Me.lblNumAppts.TabIndex = 1
        Me.lblNumAppts.Text = "Appts:"
        Me.lblNumAppts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNumAppts.Visible = False
        '
        'lblDay
        '
        Me.lblDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDay.Location = New System.Drawing.Point(2, 4)
        Me.lblDay.Name = "lblDay"
        Me.lblDay.Size = New System.Drawing.Size(23, 13)
        Me.lblDay.TabIndex = 0
        Me.lblDay.Text = "31"
        Me.lblDay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MITAREXMonthViewDay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlDay)
        Me.Name = "MITAREXMonthViewDay"
        Me.pnlDay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDay As System.Windows.Forms.Panel
    Friend WithEvents lblOpen As System.Windows.Forms.Label
    Friend WithEvents lblBooked As System.Windows.Forms.Label
    Friend WithEvents lblNumAppts As System.Windows.Forms.Label
    Friend WithEvents lblDay As System.Windows.Forms.Label
    Friend WithEvents pbUtilization As MITAREXProgressBar
    Friend WithEvents lblAvail As System.Windows.Forms.Label
    Friend WithEvents lblSlots As System.Windows.Forms.Label
    Friend WithEvents lblSlotsAvail As System.Windows.Forms.Label
    Friend WithEvents lblSlotsBooked As System.Windows.Forms.Label
    Friend WithEvents lblSlotsOpen As System.Windows.Forms.Label

End Class
