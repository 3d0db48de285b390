<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChgSeqOrder
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChgSeqOrder))
        Me.lstCPT4Codes = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn
        Me.imgIcon = New System.Windows.Forms.PictureBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        CType(Me.lstCPT4Codes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstCPT4Codes
        '
        Me.lstCPT4Codes.AutoKeySearch = False
        Me.lstCPT4Codes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstCPT4Codes.CellEditLimit = 0
        Me.lstCPT4Codes.HotTracking = False
        Me.lstCPT4Codes.IgnoreSearchEvents = False
        Me.lstCPT4Codes.IsSizing = False
        Me.lstCPT4Codes.Location = New System.Drawing.Point(34, 8)
        Me.lstCPT4Codes.Name = "lstCPT4Codes"
        Me.lstCPT4Codes.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.SS_CELL_ALIGN_RIGHT_VCENTER
        Me.lstCPT4Codes.ScrollTips = False
        Me.lstCPT4Codes.Size = New System.Drawing.Size(278, 106)
        Me.lstCPT4Codes.TabIndex = 0
        Me.lstCPT4Codes.UseManualScrolls = False
        '
        'cmdDrill
        '
        Me.cmdDrill.BorderWidth = 0
        Me.cmdDrill.CellCount = 0
        Me.cmdDrill.CellHeight = 0
        Me.cmdDrill.CellIndex = 0
        Me.cmdDrill.CellLeft = 0
        Me.cmdDrill.CellTop = 0
        Me.cmdDrill.CellWidth = 0
        Me.cmdDrill.Image = CType(resources.GetObject("cmdDrill.Image"), System.Drawing.Image)
        Me.cmdDrill.Location = New System.Drawing.Point(8, 8)
        Me.cmdDrill.Name = "cmdDrill"
        Me.cmdDrill.Size = New System.Drawing.Size(20, 20)
        Me.cmdDrill.TabIndex = 1
        Me.cmdDrill.ToolTipText = ""
        Me.cmdDrill.UseVisualStyleBackColor = True
        Me.cmdDrill.Value = 0
        '
        'imgIcon
        '
        Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIcon.Location = New System.Drawing.Point(318, 8)
        Me.imgIcon.Name = "imgIcon"
        Me.imgIcon.Size = New System.Drawing.Size(32, 32)
        Me.imgIcon.TabIndex = 17
        Me.imgIcon.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(237, 122)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(156, 122)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "Close"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmChgSeqOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 156)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.imgIcon)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDrill)
        Me.Controls.Add(Me.lstCPT4Codes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChgSeqOrder"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CPT4 Code Ranges"
        CType(Me.lstCPT4Codes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstCPT4Codes As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents imgIcon As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
#End Region
End Class
