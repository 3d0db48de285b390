<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEPCSSetup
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
    Private components As System.ComponentModel.IContainer
    Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents txtCertFilePath As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cmdImportCert As System.Windows.Forms.Button
    Friend WithEvents certOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents txtCertPwd As System.Windows.Forms.TextBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents imgPayer As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCertPwd = New System.Windows.Forms.TextBox()
        Me.cmdImportCert = New System.Windows.Forms.Button()
        Me.txtCertFilePath = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.certOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.imgPayer = New System.Windows.Forms.PictureBox()
        Me.GroupBox4.SuspendLayout()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.cmdBrowse)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.txtCertPwd)
        Me.GroupBox4.Controls.Add(Me.cmdImportCert)
        Me.GroupBox4.Controls.Add(Me.txtCertFilePath)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox4.Size = New System.Drawing.Size(286, 115)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "X.509 Signature Certificate Import"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(209, 34)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(64, 27)
        Me.cmdBrowse.TabIndex = 28
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(105, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Certificate Password"
        '
        'txtCertPwd
        '
        Me.txtCertPwd.AcceptsReturn = True
        Me.txtCertPwd.AcceptsTab = True
        Me.txtCertPwd.BackColor = System.Drawing.SystemColors.Window
        Me.txtCertPwd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCertPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCertPwd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCertPwd.Location = New System.Drawing.Point(8, 77)
        Me.txtCertPwd.MaxLength = 0
        Me.txtCertPwd.Name = "txtCertPwd"
        Me.txtCertPwd.Size = New System.Drawing.Size(195, 20)
        Me.txtCertPwd.TabIndex = 26
        '
        'cmdImportCert
        '
        Me.cmdImportCert.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImportCert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImportCert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportCert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportCert.Location = New System.Drawing.Point(209, 73)
        Me.cmdImportCert.Name = "cmdImportCert"
        Me.cmdImportCert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImportCert.Size = New System.Drawing.Size(64, 27)
        Me.cmdImportCert.TabIndex = 25
        Me.cmdImportCert.Text = "Import..."
        Me.cmdImportCert.UseVisualStyleBackColor = False
        '
        'txtCertFilePath
        '
        Me.txtCertFilePath.AcceptsReturn = True
        Me.txtCertFilePath.AcceptsTab = True
        Me.txtCertFilePath.BackColor = System.Drawing.SystemColors.Window
        Me.txtCertFilePath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCertFilePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCertFilePath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCertFilePath.Location = New System.Drawing.Point(8, 38)
        Me.txtCertFilePath.MaxLength = 0
        Me.txtCertFilePath.Name = "txtCertFilePath"
        Me.txtCertFilePath.Size = New System.Drawing.Size(195, 20)
        Me.txtCertFilePath.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(105, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Certificate File Path"
        '
        'certOpenFileDialog
        '
        Me.certOpenFileDialog.FileName = "certOpenFileDialog"
        '
        'imgPayer
        '
        Me.imgPayer.Location = New System.Drawing.Point(0, 0)
        Me.imgPayer.Name = "imgPayer"
        Me.imgPayer.Size = New System.Drawing.Size(100, 50)
        Me.imgPayer.TabIndex = 0
        Me.imgPayer.TabStop = False
        '
        'frmEPCSSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 140)
        Me.Controls.Add(Me.GroupBox4)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEPCSSetup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ePCS Signature Certificate Import"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.imgPayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
