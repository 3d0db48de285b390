<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPeopleAddressChange
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
	Public WithEvents lstPeopAddr As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents picConvert As System.Windows.Forms.PictureBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstPeopAddr = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.picConvert = New System.Windows.Forms.PictureBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.ctlHelp = New GalraNo.Epm.Components.UI.TALBETRAHelp
        CType(Me.lstPeopAddr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstPeopAddr
        '
        Me.lstPeopAddr.AutoKeySearch = False
        Me.lstPeopAddr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstPeopAddr.IgnoreSearchEvents = False
        Me.lstPeopAddr.Location = New System.Drawing.Point(8, 8)
        Me.lstPeopAddr.Name = "lstPeopAddr"
        Me.lstPeopAddr.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.None
        Me.lstPeopAddr.Size = New System.Drawing.Size(527, 157)
        Me.lstPeopAddr.TabIndex = 9
        '
        'picConvert
        '
        Me.picConvert.BackColor = System.Drawing.SystemColors.Control
        Me.picConvert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picConvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.picConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picConvert.Location = New System.Drawing.Point(349, 232)
        Me.picConvert.Name = "picConvert"
        Me.picConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picConvert.Size = New System.Drawing.Size(17, 17)
        Me.picConvert.TabIndex = 8
        Me.picConvert.TabStop = False
        Me.picConvert.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(461, 224)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(381, 224)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'ctlHelp
        '
        Me.ctlHelp.HelpText = ""
        Me.ctlHelp.Location = New System.Drawing.Point(8, 171)
        Me.ctlHelp.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpModes.ListBoxHelp
        Me.ctlHelp.Name = "ctlHelp"
        Me.ctlHelp.Size = New System.Drawing.Size(335, 80)
        Me.ctlHelp.TabIndex = 11
        Me.ctlHelp.TitleText = ""
        '
        'frmPeopleAddressChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(546, 259)
        Me.Controls.Add(Me.ctlHelp)
        Me.Controls.Add(Me.lstPeopAddr)
        Me.Controls.Add(Me.picConvert)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(322, 340)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPeopleAddressChange"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "People Address Change"
        CType(Me.lstPeopAddr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConvert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlHelp As GalraNo.Epm.Components.UI.TALBETRAHelp
#End Region
End Class
