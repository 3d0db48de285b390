<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSubReportDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtReportName As System.Windows.Forms.TextBox
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents lblReportName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSubReportDialog))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtReportName = New System.Windows.Forms.TextBox()
		Me.CancelButton_Renamed = New System.Windows.Forms.Button()
		Me.OKButton = New System.Windows.Forms.Button()
		Me.lblReportName = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'ToolTip1
		'
		Me.ToolTip1.Active = True
		'
		'frmSubReportDialog
		'
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.ClientSize = New System.Drawing.Size(402, 75)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmSubReportDialog"
		'
		'txtReportName
		'
		Me.txtReportName.AutoSize = False
		Me.txtReportName.Size = New System.Drawing.Size(261, 21)
		Me.txtReportName.Location = New System.Drawing.Point(12, 28)
		Me.txtReportName.TabIndex = 0
		Me.txtReportName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtReportName.AcceptsReturn = True
		Me.txtReportName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtReportName.BackColor = System.Drawing.SystemColors.Window
		Me.txtReportName.CausesValidation = True
		Me.txtReportName.Enabled = True
		Me.txtReportName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtReportName.HideSelection = True
		Me.txtReportName.ReadOnly = False
		Me.txtReportName.MaxLength = 0
		Me.txtReportName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtReportName.MultiLine = False
		Me.txtReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtReportName.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtReportName.TabStop = True
		Me.txtReportName.Visible = True
		Me.txtReportName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtReportName.Name = "txtReportName"
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton_Renamed.Text = "Cancel"
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(312, 40)
		Me.CancelButton_Renamed.TabIndex = 2
		Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton_Renamed.CausesValidation = True
		Me.CancelButton_Renamed.Enabled = True
		Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.TabStop = True
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		'
		'OKButton
		'
		Me.OKButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.OKButton.Text = "OK"
		Me.OKButton.Size = New System.Drawing.Size(81, 25)
		Me.OKButton.Location = New System.Drawing.Point(312, 8)
		Me.OKButton.TabIndex = 1
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.CausesValidation = True
		Me.OKButton.Enabled = True
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.TabStop = True
		Me.OKButton.Name = "OKButton"
		'
		'lblReportName
		'
		Me.lblReportName.Size = New System.Drawing.Size(257, 17)
		Me.lblReportName.Location = New System.Drawing.Point(14, 8)
		Me.lblReportName.TabIndex = 3
		Me.lblReportName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReportName.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblReportName.BackColor = System.Drawing.SystemColors.Control
		Me.lblReportName.Enabled = True
		Me.lblReportName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReportName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReportName.UseMnemonic = True
		Me.lblReportName.Visible = True
		Me.lblReportName.AutoSize = False
		Me.lblReportName.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblReportName.Name = "lblReportName"
		'
		'frmSubReportDialog
		'
		Me.Controls.Add(txtReportName)
		Me.Controls.Add(CancelButton_Renamed)
		Me.Controls.Add(OKButton)
		Me.Controls.Add(lblReportName)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
End Class
