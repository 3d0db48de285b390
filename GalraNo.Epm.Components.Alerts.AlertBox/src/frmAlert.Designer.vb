Imports GalraNo.Epm.Components.ListBox

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlert
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents lstAlertsTree As MITAREXListBox
    Public WithEvents txtDummyInput As System.Windows.Forms.TextBox
    Public WithEvents picCloseButton As System.Windows.Forms.PictureBox
    Public WithEvents lblCaption As System.Windows.Forms.Label
    Public WithEvents picCloseButtonStatic As System.Windows.Forms.PictureBox
    Public WithEvents picCloseButtonHigh As System.Windows.Forms.PictureBox
    Public WithEvents picCloseButtonDown As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtDummyInput = New System.Windows.Forms.TextBox
		Me.picCloseButton = New System.Windows.Forms.PictureBox
		Me.lblCaption = New System.Windows.Forms.Label
		Me.picCloseButtonStatic = New System.Windows.Forms.PictureBox
		Me.picCloseButtonHigh = New System.Windows.Forms.PictureBox
		Me.picCloseButtonDown = New System.Windows.Forms.PictureBox
		Me.pnlAlert = New System.Windows.Forms.Panel
		Me.lstAlertsTree = New MITAREXListBox
		CType(Me.picCloseButton, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picCloseButtonStatic, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picCloseButtonHigh, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picCloseButtonDown, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlAlert.SuspendLayout()
		CType(Me.lstAlertsTree, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtDummyInput
		'
		Me.txtDummyInput.AcceptsReturn = True
		Me.txtDummyInput.BackColor = System.Drawing.SystemColors.Window
		Me.txtDummyInput.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDummyInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDummyInput.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDummyInput.Location = New System.Drawing.Point(8, 336)
		Me.txtDummyInput.MaxLength = 0
		Me.txtDummyInput.Name = "txtDummyInput"
		Me.txtDummyInput.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDummyInput.Size = New System.Drawing.Size(81, 20)
		Me.txtDummyInput.TabIndex = 0
		Me.txtDummyInput.Text = "Text1"
		'
		'picCloseButton
		'
		Me.picCloseButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.picCloseButton.Location = New System.Drawing.Point(546, 6)
		Me.picCloseButton.Name = "picCloseButton"
		Me.picCloseButton.Size = New System.Drawing.Size(31, 31)
		Me.picCloseButton.TabIndex = 2
		Me.picCloseButton.TabStop = False
		Me.picCloseButton.Visible = False
		'
		'lblCaption
		'
		Me.lblCaption.BackColor = System.Drawing.Color.Transparent
		Me.lblCaption.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblCaption.Location = New System.Drawing.Point(170, 4)
		Me.lblCaption.Name = "lblCaption"
		Me.lblCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCaption.Size = New System.Drawing.Size(311, 38)
		Me.lblCaption.TabIndex = 2
		Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'picCloseButtonStatic
		'
		Me.picCloseButtonStatic.Cursor = System.Windows.Forms.Cursors.Default
		Me.picCloseButtonStatic.Location = New System.Drawing.Point(546, 6)
		Me.picCloseButtonStatic.Name = "picCloseButtonStatic"
		Me.picCloseButtonStatic.Size = New System.Drawing.Size(31, 31)
		Me.picCloseButtonStatic.TabIndex = 4
		Me.picCloseButtonStatic.TabStop = False
		Me.picCloseButtonStatic.Visible = False
		'
		'picCloseButtonHigh
		'
		Me.picCloseButtonHigh.Cursor = System.Windows.Forms.Cursors.Default
		Me.picCloseButtonHigh.Location = New System.Drawing.Point(546, 6)
		Me.picCloseButtonHigh.Name = "picCloseButtonHigh"
		Me.picCloseButtonHigh.Size = New System.Drawing.Size(31, 31)
		Me.picCloseButtonHigh.TabIndex = 5
		Me.picCloseButtonHigh.TabStop = False
		Me.picCloseButtonHigh.Visible = False
		'
		'picCloseButtonDown
		'
		Me.picCloseButtonDown.Cursor = System.Windows.Forms.Cursors.Default
		Me.picCloseButtonDown.Location = New System.Drawing.Point(546, 6)
		Me.picCloseButtonDown.Name = "picCloseButtonDown"
		Me.picCloseButtonDown.Size = New System.Drawing.Size(31, 31)
		Me.picCloseButtonDown.TabIndex = 6
		Me.picCloseButtonDown.TabStop = False
		Me.picCloseButtonDown.Visible = False
		'
		'pnlAlert
		'
		Me.pnlAlert.BackColor = System.Drawing.Color.Transparent
		Me.pnlAlert.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.pnlAlert.Controls.Add(Me.lblCaption)
		Me.pnlAlert.Controls.Add(Me.picCloseButtonDown)
		Me.pnlAlert.Controls.Add(Me.picCloseButtonHigh)
		Me.pnlAlert.Controls.Add(Me.picCloseButton)
		Me.pnlAlert.Controls.Add(Me.picCloseButtonStatic)
		Me.pnlAlert.Location = New System.Drawing.Point(0, 0)
		Me.pnlAlert.Name = "pnlAlert"
		Me.pnlAlert.Size = New System.Drawing.Size(586, 48)
		Me.pnlAlert.TabIndex = 7
		'
		'lstAlertsTree
		'
		Me.lstAlertsTree.AutoIndexResetTopDown = True
		Me.lstAlertsTree.AutoKeySearch = False
		Me.lstAlertsTree.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstAlertsTree.CellEditLimit = -1
		Me.lstAlertsTree.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.cmChar
		Me.lstAlertsTree.HotTracking = False
		Me.lstAlertsTree.IgnoreSearchEvents = False
		Me.lstAlertsTree.IsSizing = False
		Me.lstAlertsTree.Location = New System.Drawing.Point(0, 48)
		Me.lstAlertsTree.Name = "lstAlertsTree"
		Me.lstAlertsTree.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.cmLeftTop
		Me.lstAlertsTree.ScrollTips = False
		Me.lstAlertsTree.Size = New System.Drawing.Size(585, 281)
		Me.lstAlertsTree.TabIndex = 1
		Me.lstAlertsTree.UseManualScrolls = False
		'
		'frmAlert
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(586, 330)
		Me.Controls.Add(Me.pnlAlert)
		Me.Controls.Add(Me.lstAlertsTree)
		Me.Controls.Add(Me.txtDummyInput)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.Location = New System.Drawing.Point(222, 304)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAlert"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "GalraNo EPM Alert"
		CType(Me.picCloseButton, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picCloseButtonStatic, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picCloseButtonHigh, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picCloseButtonDown, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlAlert.ResumeLayout(False)
		CType(Me.lstAlertsTree, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents pnlAlert As System.Windows.Forms.Panel
#End Region
End Class
