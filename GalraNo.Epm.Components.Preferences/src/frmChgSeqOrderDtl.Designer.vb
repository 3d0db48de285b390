<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChgSeqOrderDtl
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
	Public WithEvents cmdLookupFromCPT As UI.MITAREXFpBtn
    Public WithEvents txtCodeFromCpt As UI.MITAREXMaskedTextBoxEx
	Public WithEvents cmdLookupThruCpt As UI.MITAREXFpBtn
    Public WithEvents txtCodeThruCpt As UI.MITAREXMaskedTextBoxEx
	Public WithEvents lblThruCPT As System.Windows.Forms.Label
	Public WithEvents lblFromCPT As System.Windows.Forms.Label
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents imgCode As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChgSeqOrderDtl))
        Me.cmdLookupFromCPT = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtCodeFromCpt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.cmdLookupThruCpt = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.txtCodeThruCpt = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
        Me.lblThruCPT = New System.Windows.Forms.Label()
        Me.lblFromCPT = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.imgCode = New System.Windows.Forms.PictureBox()
        CType(Me.cmdLookupFromCPT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodeFromCpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLookupThruCpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodeThruCpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLookupFromCPT
        '
        Me.cmdLookupFromCPT.BorderWidth = 0
        Me.cmdLookupFromCPT.CellCount = 0
        Me.cmdLookupFromCPT.CellHeight = 0
        Me.cmdLookupFromCPT.CellIndex = 0
        Me.cmdLookupFromCPT.CellLeft = 0
        Me.cmdLookupFromCPT.CellTop = 0
        Me.cmdLookupFromCPT.CellWidth = 0
        Me.cmdLookupFromCPT.Image = CType(resources.GetObject("cmdLookupFromCPT.Image"), System.Drawing.Image)
        Me.cmdLookupFromCPT.Location = New System.Drawing.Point(56, 23)
        Me.cmdLookupFromCPT.Name = "cmdLookupFromCPT"
        Me.cmdLookupFromCPT.Size = New System.Drawing.Size(15, 18)
        Me.cmdLookupFromCPT.TabIndex = 9
        Me.cmdLookupFromCPT.ToolTipText = ""
        Me.cmdLookupFromCPT.Value = 0
        '
        'txtCodeFromCpt
        '
        Me.txtCodeFromCpt.AcceptsReturn = True
        Me.txtCodeFromCpt.AllowCharacterTableCharacters = False
        Me.txtCodeFromCpt.AllowSpaces = False
        Me.txtCodeFromCpt.AnyCharacter = False
        Me.txtCodeFromCpt.CapitalizeFirsCharacterofWords = True
        Me.txtCodeFromCpt.HidePromptOnLeave = True
        Me.txtCodeFromCpt.Location = New System.Drawing.Point(8, 22)
        Me.txtCodeFromCpt.LowerCaseathruz = False
        Me.txtCodeFromCpt.Name = "txtCodeFromCpt"
        Me.txtCodeFromCpt.Numeric0thru9 = False
        Me.txtCodeFromCpt.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCodeFromCpt.Size = New System.Drawing.Size(65, 20)
        Me.txtCodeFromCpt.TabIndex = 10
        Me.txtCodeFromCpt.UpperCaseAthruZ = False
        '
        'cmdLookupThruCpt
        '
        Me.cmdLookupThruCpt.BorderWidth = 0
        Me.cmdLookupThruCpt.CellCount = 0
        Me.cmdLookupThruCpt.CellHeight = 0
        Me.cmdLookupThruCpt.CellIndex = 0
        Me.cmdLookupThruCpt.CellLeft = 0
        Me.cmdLookupThruCpt.CellTop = 0
        Me.cmdLookupThruCpt.CellWidth = 0
        Me.cmdLookupThruCpt.Image = CType(resources.GetObject("cmdLookupThruCpt.Image"), System.Drawing.Image)
        Me.cmdLookupThruCpt.Location = New System.Drawing.Point(125, 23)
        Me.cmdLookupThruCpt.Name = "cmdLookupThruCpt"
        Me.cmdLookupThruCpt.Size = New System.Drawing.Size(15, 18)
        Me.cmdLookupThruCpt.TabIndex = 12
        Me.cmdLookupThruCpt.ToolTipText = ""
        Me.cmdLookupThruCpt.Value = 0
        '
        'txtCodeThruCpt
        '
        Me.txtCodeThruCpt.AcceptsReturn = True
        Me.txtCodeThruCpt.AllowCharacterTableCharacters = False
        Me.txtCodeThruCpt.AllowSpaces = False
        Me.txtCodeThruCpt.AnyCharacter = False
        Me.txtCodeThruCpt.CapitalizeFirsCharacterofWords = True
        Me.txtCodeThruCpt.HidePromptOnLeave = True
        Me.txtCodeThruCpt.Location = New System.Drawing.Point(77, 22)
        Me.txtCodeThruCpt.LowerCaseathruz = False
        Me.txtCodeThruCpt.Name = "txtCodeThruCpt"
        Me.txtCodeThruCpt.Numeric0thru9 = False
        Me.txtCodeThruCpt.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCodeThruCpt.Size = New System.Drawing.Size(65, 20)
        Me.txtCodeThruCpt.TabIndex = 13
        Me.txtCodeThruCpt.UpperCaseAthruZ = False
        '
        'lblThruCPT
        '
        Me.lblThruCPT.AutoSize = True
        Me.lblThruCPT.BackColor = System.Drawing.SystemColors.Control
        Me.lblThruCPT.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblThruCPT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblThruCPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThruCPT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblThruCPT.Location = New System.Drawing.Point(77, 8)
        Me.lblThruCPT.Name = "lblThruCPT"
        Me.lblThruCPT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblThruCPT.Size = New System.Drawing.Size(59, 13)
        Me.lblThruCPT.TabIndex = 14
        Me.lblThruCPT.Text = "Thru CPT4"
        '
        'lblFromCPT
        '
        Me.lblFromCPT.AutoSize = True
        Me.lblFromCPT.BackColor = System.Drawing.SystemColors.Control
        Me.lblFromCPT.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFromCPT.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblFromCPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromCPT.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFromCPT.Location = New System.Drawing.Point(8, 8)
        Me.lblFromCPT.Name = "lblFromCPT"
        Me.lblFromCPT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFromCPT.Size = New System.Drawing.Size(60, 13)
        Me.lblFromCPT.TabIndex = 11
        Me.lblFromCPT.Text = "From CPT4"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(104, 48)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(23, 48)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'imgCode
        '
        Me.imgCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCode.Location = New System.Drawing.Point(148, 6)
        Me.imgCode.Name = "imgCode"
        Me.imgCode.Size = New System.Drawing.Size(32, 32)
        Me.imgCode.TabIndex = 18
        Me.imgCode.TabStop = False
        '
        'frmChgSeqOrderDtl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(191, 82)
        Me.Controls.Add(Me.imgCode)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdLookupFromCPT)
        Me.Controls.Add(Me.txtCodeFromCpt)
        Me.Controls.Add(Me.cmdLookupThruCpt)
        Me.Controls.Add(Me.txtCodeThruCpt)
        Me.Controls.Add(Me.lblThruCPT)
        Me.Controls.Add(Me.lblFromCPT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChgSeqOrderDtl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CPT4 Range"
        CType(Me.cmdLookupFromCPT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodeFromCpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLookupThruCpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodeThruCpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
