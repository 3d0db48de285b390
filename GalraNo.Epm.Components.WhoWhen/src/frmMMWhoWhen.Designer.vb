<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMMWhoWhen
    Inherits System.Windows.Forms.Form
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
    Public WithEvents lblModifyDate As System.Windows.Forms.Label
    Public WithEvents lblModifyName As System.Windows.Forms.Label
    Public WithEvents lblCreateDate As System.Windows.Forms.Label
    Public WithEvents lblCreateName As System.Windows.Forms.Label
    Public WithEvents picClose As UI.ImageHoverButton
    Public WithEvents picWhoWhen As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents picCloseStatic As System.Windows.Forms.PictureBox
	Public WithEvents picCloseHigh As System.Windows.Forms.PictureBox
    Public WithEvents picCloseDown As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblModifyDate = New System.Windows.Forms.Label()
        Me.lblModifyName = New System.Windows.Forms.Label()
        Me.lblCreateDate = New System.Windows.Forms.Label()
        Me.lblCreateName = New System.Windows.Forms.Label()
        Me.picClose = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.picWhoWhen = New System.Windows.Forms.Panel()
        Me.picCloseStatic = New System.Windows.Forms.PictureBox()
        Me.picCloseHigh = New System.Windows.Forms.PictureBox()
        Me.picCloseDown = New System.Windows.Forms.PictureBox()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picWhoWhen.SuspendLayout()
        CType(Me.picCloseStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCloseHigh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCloseDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblModifyDate
        '
        Me.lblModifyDate.BackColor = System.Drawing.Color.White
        Me.lblModifyDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblModifyDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifyDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModifyDate.Location = New System.Drawing.Point(36, 264)
        Me.lblModifyDate.Name = "lblModifyDate"
        Me.lblModifyDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblModifyDate.Size = New System.Drawing.Size(375, 18)
        Me.lblModifyDate.TabIndex = 3
        '
        'lblModifyName
        '
        Me.lblModifyName.BackColor = System.Drawing.Color.White
        Me.lblModifyName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblModifyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModifyName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModifyName.Location = New System.Drawing.Point(36, 217)
        Me.lblModifyName.Name = "lblModifyName"
        Me.lblModifyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblModifyName.Size = New System.Drawing.Size(375, 18)
        Me.lblModifyName.TabIndex = 2
        '
        'lblCreateDate
        '
        Me.lblCreateDate.BackColor = System.Drawing.Color.White
        Me.lblCreateDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreateDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreateDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCreateDate.Location = New System.Drawing.Point(36, 146)
        Me.lblCreateDate.Name = "lblCreateDate"
        Me.lblCreateDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreateDate.Size = New System.Drawing.Size(375, 18)
        Me.lblCreateDate.TabIndex = 1
        '
        'lblCreateName
        '
        Me.lblCreateName.BackColor = System.Drawing.Color.White
        Me.lblCreateName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCreateName.Font = New System.Drawing.Font("Arial", 9.5!)
        Me.lblCreateName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCreateName.Location = New System.Drawing.Point(36, 99)
        Me.lblCreateName.Name = "lblCreateName"
        Me.lblCreateName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCreateName.Size = New System.Drawing.Size(375, 18)
        Me.lblCreateName.TabIndex = 0
        '
        'picClose
        '
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClose.Image = Nothing
        Me.picClose.ImageForeground = Nothing
        Me.picClose.ImageHover = Nothing
        Me.picClose.ImageReg = Nothing
        Me.picClose.Location = New System.Drawing.Point(405, 27)
        Me.picClose.Name = "picClose"
        Me.picClose.OffsetX = -1
        Me.picClose.OffsetY = 2
        Me.picClose.Size = New System.Drawing.Size(37, 34)
        Me.picClose.TabIndex = 4
        Me.picClose.TabStop = False
        '
        'picWhoWhen
        '
        Me.picWhoWhen.BackColor = System.Drawing.Color.Transparent
        Me.picWhoWhen.Controls.Add(Me.lblModifyDate)
        Me.picWhoWhen.Controls.Add(Me.lblModifyName)
        Me.picWhoWhen.Controls.Add(Me.lblCreateDate)
        Me.picWhoWhen.Controls.Add(Me.lblCreateName)
        Me.picWhoWhen.Controls.Add(Me.picClose)
        Me.picWhoWhen.Controls.Add(Me.picCloseStatic)
        Me.picWhoWhen.Controls.Add(Me.picCloseHigh)
        Me.picWhoWhen.Controls.Add(Me.picCloseDown)
        Me.picWhoWhen.Cursor = System.Windows.Forms.Cursors.Default
        Me.picWhoWhen.Location = New System.Drawing.Point(0, 0)
        Me.picWhoWhen.Name = "picWhoWhen"
        Me.picWhoWhen.Size = New System.Drawing.Size(449, 315)
        Me.picWhoWhen.TabIndex = 5
        '
        'picCloseStatic
        '
        Me.picCloseStatic.BackColor = System.Drawing.Color.Transparent
        Me.picCloseStatic.Cursor = System.Windows.Forms.Cursors.Default
        Me.picCloseStatic.Location = New System.Drawing.Point(405, 27)
        Me.picCloseStatic.Name = "picCloseStatic"
        Me.picCloseStatic.Size = New System.Drawing.Size(37, 34)
        Me.picCloseStatic.TabIndex = 6
        Me.picCloseStatic.TabStop = False
        Me.picCloseStatic.Visible = False
        '
        'picCloseHigh
        '
        Me.picCloseHigh.BackColor = System.Drawing.Color.Transparent
        Me.picCloseHigh.Cursor = System.Windows.Forms.Cursors.Default
        Me.picCloseHigh.Location = New System.Drawing.Point(405, 27)
        Me.picCloseHigh.Name = "picCloseHigh"
        Me.picCloseHigh.Size = New System.Drawing.Size(37, 34)
        Me.picCloseHigh.TabIndex = 7
        Me.picCloseHigh.TabStop = False
        Me.picCloseHigh.Visible = False
        '
        'picCloseDown
        '
        Me.picCloseDown.BackColor = System.Drawing.Color.Transparent
        Me.picCloseDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.picCloseDown.Location = New System.Drawing.Point(405, 27)
        Me.picCloseDown.Name = "picCloseDown"
        Me.picCloseDown.Size = New System.Drawing.Size(37, 34)
        Me.picCloseDown.TabIndex = 8
        Me.picCloseDown.TabStop = False
        Me.picCloseDown.Visible = False
        '
        'frmMMWhoWhen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Magenta
        Me.ClientSize = New System.Drawing.Size(445, 321)
        Me.Controls.Add(Me.picWhoWhen)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(173, 217)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMMWhoWhen"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Modification Information"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picWhoWhen.ResumeLayout(False)
        CType(Me.picCloseStatic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCloseHigh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCloseDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
