<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXDateCombo
    Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MITAREXDateCombo))
        Me.mnthCal = New System.Windows.Forms.MonthCalendar()
        Me.cmdDate = New System.Windows.Forms.Button()
        Me.mtxtDate = New GalraNo.Epm.Components.UI.MITAREXBaseMaskedTextBox()
        Me.SuspendLayout()
        '
        'mnthCal
        '
        Me.mnthCal.Location = New System.Drawing.Point(74, 28)
        Me.mnthCal.MaxSelectionCount = 1
        Me.mnthCal.Name = "mnthCal"
        Me.mnthCal.ShowToday = False
        Me.mnthCal.ShowTodayCircle = False
        Me.mnthCal.TabIndex = 3
        Me.mnthCal.Visible = False
        '
        'cmdDate
        '
        Me.cmdDate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdDate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdDate.FlatAppearance.BorderSize = 0
        Me.cmdDate.Image = CType(resources.GetObject("cmdDate.Image"), System.Drawing.Image)
        Me.cmdDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdDate.Location = New System.Drawing.Point(80, 1)
        Me.cmdDate.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdDate.Name = "cmdDate"
        Me.cmdDate.Size = New System.Drawing.Size(18, 18)
        Me.cmdDate.TabIndex = 2
        Me.cmdDate.TabStop = False
        Me.cmdDate.UseVisualStyleBackColor = True
        '
        'mtxtDate
        '
        Me.mtxtDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mtxtDate.Location = New System.Drawing.Point(0, 0)
        Me.mtxtDate.Margin = New System.Windows.Forms.Padding(0)
        Me.mtxtDate.Mask = "00/00/0000"
        Me.mtxtDate.Name = "mtxtDate"
        Me.mtxtDate.Size = New System.Drawing.Size(99, 20)
        Me.mtxtDate.TabIndex = 1
        Me.mtxtDate.ValidatingType = GetType(Date)
        '
        'MITAREXDateCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.mnthCal)
        Me.Controls.Add(Me.cmdDate)
        Me.Controls.Add(Me.mtxtDate)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "MITAREXDateCombo"
        Me.Size = New System.Drawing.Size(99, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mtxtDate As GalraNo.Epm.Components.UI.MITAREXBaseMaskedTextBox
    Friend WithEvents cmdDate As System.Windows.Forms.Button
    Friend WithEvents mnthCal As System.Windows.Forms.MonthCalendar


End Class
