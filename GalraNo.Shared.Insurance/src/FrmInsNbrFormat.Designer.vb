<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmInsNbrFormat
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents txtNote As System.Windows.Forms.TextBox
    Public WithEvents txtFormatName As System.Windows.Forms.TextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents _lblHelpText_6 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_4 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_3 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_1 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_7 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_6 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_5 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_4 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_0 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_0 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_1 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_2 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_3 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_2 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_5 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_7 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_8 As System.Windows.Forms.Label
    Public WithEvents pnlHelpNote As GalraNo.Epm.Components.UI.MITAREXPanel
    Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lblNote As System.Windows.Forms.Label
    Public WithEvents lblFormatName As System.Windows.Forms.Label
    Public WithEvents recHelpShadow As System.Windows.Forms.Label
    Public WithEvents lblFormats As System.Windows.Forms.Label
    Public WithEvents imgFormat As System.Windows.Forms.PictureBox
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsNbrFormat))
        Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.txtFormatName = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlHelpNote = New GalraNo.Epm.Components.UI.MITAREXPanel()
        Me._lblHelpText_6 = New System.Windows.Forms.Label()
        Me._lblHelpText_4 = New System.Windows.Forms.Label()
        Me._lblHelpText_3 = New System.Windows.Forms.Label()
        Me._lblHelpText_1 = New System.Windows.Forms.Label()
        Me._linHelpNote_7 = New System.Windows.Forms.Label()
        Me._linHelpNote_6 = New System.Windows.Forms.Label()
        Me._linHelpNote_5 = New System.Windows.Forms.Label()
        Me._linHelpNote_4 = New System.Windows.Forms.Label()
        Me._lblHelpText_0 = New System.Windows.Forms.Label()
        Me._linHelpNote_0 = New System.Windows.Forms.Label()
        Me._linHelpNote_1 = New System.Windows.Forms.Label()
        Me._lblHelpText_2 = New System.Windows.Forms.Label()
        Me._linHelpNote_3 = New System.Windows.Forms.Label()
        Me._linHelpNote_2 = New System.Windows.Forms.Label()
        Me._lblHelpText_5 = New System.Windows.Forms.Label()
        Me._lblHelpText_7 = New System.Windows.Forms.Label()
        Me._lblHelpText_8 = New System.Windows.Forms.Label()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.lblFormatName = New System.Windows.Forms.Label()
        Me.recHelpShadow = New System.Windows.Forms.Label()
        Me.lblFormats = New System.Windows.Forms.Label()
        Me.imgFormat = New System.Windows.Forms.PictureBox()
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHelpNote.SuspendLayout()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstListing
        '
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.Location = New System.Drawing.Point(8, 62)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstListing.Size = New System.Drawing.Size(369, 164)
        Me.lstListing.TabIndex = 2
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.BackColor = System.Drawing.SystemColors.Window
        Me.txtNote.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNote.Location = New System.Drawing.Point(8, 344)
        Me.txtNote.MaxLength = 0
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNote.Size = New System.Drawing.Size(369, 42)
        Me.txtNote.TabIndex = 16
        '
        'txtFormatName
        '
        Me.txtFormatName.AcceptsReturn = True
        Me.txtFormatName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFormatName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFormatName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormatName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFormatName.Location = New System.Drawing.Point(8, 22)
        Me.txtFormatName.MaxLength = 0
        Me.txtFormatName.Name = "txtFormatName"
        Me.txtFormatName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFormatName.Size = New System.Drawing.Size(271, 20)
        Me.txtFormatName.TabIndex = 15
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(304, 396)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'pnlHelpNote
        '
        Me.pnlHelpNote.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlHelpNote.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.NoneBevel
        Me.pnlHelpNote.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.NoneBevel
        Me.pnlHelpNote.BorderWidth = 0
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_6)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_4)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_3)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_1)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_7)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_6)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_5)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_4)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_0)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_0)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_1)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_2)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_3)
        Me.pnlHelpNote.Controls.Add(Me._linHelpNote_2)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_5)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_7)
        Me.pnlHelpNote.Controls.Add(Me._lblHelpText_8)
        Me.pnlHelpNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlHelpNote.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pnlHelpNote.FloodType = 0
        Me.pnlHelpNote.Location = New System.Drawing.Point(8, 233)
        Me.pnlHelpNote.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlHelpNote.Name = "pnlHelpNote"
        Me.pnlHelpNote.Picture = Nothing
        Me.pnlHelpNote.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlHelpNote.PictureUseMask = False
        Me.pnlHelpNote.RoundedCorners = False
        Me.pnlHelpNote.ShowBackground = True
        Me.pnlHelpNote.Size = New System.Drawing.Size(365, 88)
        Me.pnlHelpNote.TabIndex = 3
        Me.pnlHelpNote.TagVariant = Nothing
        '
        '_lblHelpText_6
        '
        Me._lblHelpText_6.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_6.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_6, CType(6, Short))
        Me._lblHelpText_6.Location = New System.Drawing.Point(26, 71)
        Me._lblHelpText_6.Name = "_lblHelpText_6"
        Me._lblHelpText_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_6.Size = New System.Drawing.Size(205, 15)
        Me._lblHelpText_6.TabIndex = 12
        Me._lblHelpText_6.Text = "D       Letter (A to Z) or Digit (0 to 9)"
        '
        '_lblHelpText_4
        '
        Me._lblHelpText_4.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_4.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_4, CType(4, Short))
        Me._lblHelpText_4.Location = New System.Drawing.Point(3, 71)
        Me._lblHelpText_4.Name = "_lblHelpText_4"
        Me._lblHelpText_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_4.Size = New System.Drawing.Size(17, 15)
        Me._lblHelpText_4.TabIndex = 11
        Me._lblHelpText_4.Text = "4."
        Me._lblHelpText_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblHelpText_3
        '
        Me._lblHelpText_3.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_3.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_3, CType(3, Short))
        Me._lblHelpText_3.Location = New System.Drawing.Point(26, 55)
        Me._lblHelpText_3.Name = "_lblHelpText_3"
        Me._lblHelpText_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_3.Size = New System.Drawing.Size(169, 15)
        Me._lblHelpText_3.TabIndex = 10
        Me._lblHelpText_3.Text = "C        Digit (0 to 9)"
        '
        '_lblHelpText_1
        '
        Me._lblHelpText_1.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_1.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_1, CType(1, Short))
        Me._lblHelpText_1.Location = New System.Drawing.Point(3, 55)
        Me._lblHelpText_1.Name = "_lblHelpText_1"
        Me._lblHelpText_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_1.Size = New System.Drawing.Size(17, 15)
        Me._lblHelpText_1.TabIndex = 9
        Me._lblHelpText_1.Text = "3."
        Me._lblHelpText_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_linHelpNote_7
        '
        Me._linHelpNote_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_7, CType(7, Short))
        Me._linHelpNote_7.Location = New System.Drawing.Point(0, 118)
        Me._linHelpNote_7.Name = "_linHelpNote_7"
        Me._linHelpNote_7.Size = New System.Drawing.Size(318, 1)
        Me._linHelpNote_7.TabIndex = 13
        '
        '_linHelpNote_6
        '
        Me._linHelpNote_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_6, CType(6, Short))
        Me._linHelpNote_6.Location = New System.Drawing.Point(0, 102)
        Me._linHelpNote_6.Name = "_linHelpNote_6"
        Me._linHelpNote_6.Size = New System.Drawing.Size(318, 1)
        Me._linHelpNote_6.TabIndex = 14
        '
        '_linHelpNote_5
        '
        Me._linHelpNote_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_5, CType(5, Short))
        Me._linHelpNote_5.Location = New System.Drawing.Point(0, 86)
        Me._linHelpNote_5.Name = "_linHelpNote_5"
        Me._linHelpNote_5.Size = New System.Drawing.Size(365, 1)
        Me._linHelpNote_5.TabIndex = 15
        '
        '_linHelpNote_4
        '
        Me._linHelpNote_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_4, CType(4, Short))
        Me._linHelpNote_4.Location = New System.Drawing.Point(0, 70)
        Me._linHelpNote_4.Name = "_linHelpNote_4"
        Me._linHelpNote_4.Size = New System.Drawing.Size(365, 1)
        Me._linHelpNote_4.TabIndex = 16
        '
        '_lblHelpText_0
        '
        Me._lblHelpText_0.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_0.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_0, CType(0, Short))
        Me._lblHelpText_0.Location = New System.Drawing.Point(24, 2)
        Me._lblHelpText_0.Name = "_lblHelpText_0"
        Me._lblHelpText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_0.Size = New System.Drawing.Size(225, 17)
        Me._lblHelpText_0.TabIndex = 8
        Me._lblHelpText_0.Text = "Format Code Definitions:"
        '
        '_linHelpNote_0
        '
        Me._linHelpNote_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_0, CType(0, Short))
        Me._linHelpNote_0.Location = New System.Drawing.Point(0, 22)
        Me._linHelpNote_0.Name = "_linHelpNote_0"
        Me._linHelpNote_0.Size = New System.Drawing.Size(365, 1)
        Me._linHelpNote_0.TabIndex = 17
        '
        '_linHelpNote_1
        '
        Me._linHelpNote_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_1, CType(1, Short))
        Me._linHelpNote_1.Location = New System.Drawing.Point(0, 38)
        Me._linHelpNote_1.Name = "_linHelpNote_1"
        Me._linHelpNote_1.Size = New System.Drawing.Size(365, 1)
        Me._linHelpNote_1.TabIndex = 18
        '
        '_lblHelpText_2
        '
        Me._lblHelpText_2.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_2.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_2, CType(2, Short))
        Me._lblHelpText_2.Location = New System.Drawing.Point(26, 24)
        Me._lblHelpText_2.Name = "_lblHelpText_2"
        Me._lblHelpText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_2.Size = New System.Drawing.Size(204, 15)
        Me._lblHelpText_2.TabIndex = 7
        Me._lblHelpText_2.Text = "A       Any character or a space"
        '
        '_linHelpNote_3
        '
        Me._linHelpNote_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_3, CType(3, Short))
        Me._linHelpNote_3.Location = New System.Drawing.Point(20, 0)
        Me._linHelpNote_3.Name = "_linHelpNote_3"
        Me._linHelpNote_3.Size = New System.Drawing.Size(1, 140)
        Me._linHelpNote_3.TabIndex = 19
        '
        '_linHelpNote_2
        '
        Me._linHelpNote_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_2, CType(2, Short))
        Me._linHelpNote_2.Location = New System.Drawing.Point(0, 54)
        Me._linHelpNote_2.Name = "_linHelpNote_2"
        Me._linHelpNote_2.Size = New System.Drawing.Size(365, 1)
        Me._linHelpNote_2.TabIndex = 20
        '
        '_lblHelpText_5
        '
        Me._lblHelpText_5.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_5.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_5, CType(5, Short))
        Me._lblHelpText_5.Location = New System.Drawing.Point(26, 40)
        Me._lblHelpText_5.Name = "_lblHelpText_5"
        Me._lblHelpText_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_5.Size = New System.Drawing.Size(176, 15)
        Me._lblHelpText_5.TabIndex = 6
        Me._lblHelpText_5.Text = "B        Letter (A to Z)"
        '
        '_lblHelpText_7
        '
        Me._lblHelpText_7.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_7.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_7, CType(7, Short))
        Me._lblHelpText_7.Location = New System.Drawing.Point(4, 24)
        Me._lblHelpText_7.Name = "_lblHelpText_7"
        Me._lblHelpText_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_7.Size = New System.Drawing.Size(15, 15)
        Me._lblHelpText_7.TabIndex = 5
        Me._lblHelpText_7.Text = "1."
        Me._lblHelpText_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblHelpText_8
        '
        Me._lblHelpText_8.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_8.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_8, CType(8, Short))
        Me._lblHelpText_8.Location = New System.Drawing.Point(3, 40)
        Me._lblHelpText_8.Name = "_lblHelpText_8"
        Me._lblHelpText_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_8.Size = New System.Drawing.Size(17, 15)
        Me._lblHelpText_8.TabIndex = 4
        Me._lblHelpText_8.Text = "2."
        Me._lblHelpText_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 396)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 14
        Me.cmdWhoWhen.ToolTipText = ""
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.BackColor = System.Drawing.Color.Transparent
        Me.lblNote.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblNote.Location = New System.Drawing.Point(8, 330)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNote.Size = New System.Drawing.Size(30, 13)
        Me.lblNote.TabIndex = 17
        Me.lblNote.Text = "Note"
        '
        'lblFormatName
        '
        Me.lblFormatName.AutoSize = True
        Me.lblFormatName.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFormatName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFormatName.Location = New System.Drawing.Point(8, 8)
        Me.lblFormatName.Name = "lblFormatName"
        Me.lblFormatName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFormatName.Size = New System.Drawing.Size(70, 13)
        Me.lblFormatName.TabIndex = 13
        Me.lblFormatName.Text = "Format Name"
        '
        'recHelpShadow
        '
        Me.recHelpShadow.BackColor = System.Drawing.Color.Black
        Me.recHelpShadow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.recHelpShadow.Location = New System.Drawing.Point(8, 233)
        Me.recHelpShadow.Name = "recHelpShadow"
        Me.recHelpShadow.Size = New System.Drawing.Size(369, 90)
        Me.recHelpShadow.TabIndex = 18
        '
        'lblFormats
        '
        Me.lblFormats.AutoSize = True
        Me.lblFormats.BackColor = System.Drawing.Color.Transparent
        Me.lblFormats.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFormats.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormats.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFormats.Location = New System.Drawing.Point(8, 48)
        Me.lblFormats.Name = "lblFormats"
        Me.lblFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFormats.Size = New System.Drawing.Size(141, 13)
        Me.lblFormats.TabIndex = 1
        Me.lblFormats.Text = "Acceptable Number Formats"
        '
        'imgFormat
        '
        Me.imgFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgFormat.Location = New System.Drawing.Point(344, 8)
        Me.imgFormat.Name = "imgFormat"
        Me.imgFormat.Size = New System.Drawing.Size(32, 32)
        Me.imgFormat.TabIndex = 19
        Me.imgFormat.TabStop = False
        '
        'frmInsNbrFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(393, 431)
        Me.Controls.Add(Me.lstListing)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.txtFormatName)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.pnlHelpNote)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.lblFormatName)
        Me.Controls.Add(Me.recHelpShadow)
        Me.Controls.Add(Me.lblFormats)
        Me.Controls.Add(Me.imgFormat)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(310, 249)
        Me.MaximizeBox = False
        Me.Name = "frmInsNbrFormat"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formats"
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHelpNote.ResumeLayout(False)
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgFormat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
