<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDupePayer
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New(ByVal mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
		MyBase.New(mcMisc, mcODBC, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdIgnore As System.Windows.Forms.Button
	Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
	Public WithEvents lblNumRecs As System.Windows.Forms.Label
	Public WithEvents fraRecords As System.Windows.Forms.GroupBox
	Public WithEvents _lblHelpText_1 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_1 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_0 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_0 As System.Windows.Forms.Label
	Public WithEvents _lblHelpText_2 As System.Windows.Forms.Label
	Public WithEvents _linHelpNote_3 As System.Windows.Forms.Label
	Public WithEvents pnlInfo As GalraNo.Epm.Components.UI.MITAREXPanel
	Public WithEvents lblMessage As System.Windows.Forms.Label
	Public WithEvents imgLookup As System.Windows.Forms.PictureBox
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdIgnore = New System.Windows.Forms.Button
        Me.fraRecords = New System.Windows.Forms.GroupBox
        Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me._lblLabel_15 = New System.Windows.Forms.Label
        Me.lblNumRecs = New System.Windows.Forms.Label
        Me.pnlInfo = New GalraNo.Epm.Components.UI.MITAREXPanel
        Me._lblHelpText_1 = New System.Windows.Forms.Label
        Me._linHelpNote_1 = New System.Windows.Forms.Label
        Me._lblHelpText_0 = New System.Windows.Forms.Label
        Me._linHelpNote_0 = New System.Windows.Forms.Label
        Me._lblHelpText_2 = New System.Windows.Forms.Label
        Me._linHelpNote_3 = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.imgLookup = New System.Windows.Forms.PictureBox
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.fraRecords.SuspendLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfo.SuspendLayout()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdIgnore
        '
        Me.cmdIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIgnore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIgnore.Location = New System.Drawing.Point(556, 335)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIgnore.Size = New System.Drawing.Size(75, 27)
        Me.cmdIgnore.TabIndex = 4
        Me.cmdIgnore.Text = "Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = False
        '
        'fraRecords
        '
        Me.fraRecords.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecords.Controls.Add(Me.lstListing)
        Me.fraRecords.Controls.Add(Me._lblLabel_15)
        Me.fraRecords.Controls.Add(Me.lblNumRecs)
        Me.fraRecords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecords.Location = New System.Drawing.Point(8, 44)
        Me.fraRecords.Name = "fraRecords"
        Me.fraRecords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRecords.Size = New System.Drawing.Size(623, 283)
        Me.fraRecords.TabIndex = 0
        Me.fraRecords.TabStop = False
        Me.fraRecords.Text = "Matching Records"
        '
        'lstListing
        '
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.Location = New System.Drawing.Point(10, 17)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.RowColTextStyle = CType(0, Global.GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstListing.Size = New System.Drawing.Size(597, 239)
        Me.lstListing.TabIndex = 1
        '
        '_lblLabel_15
        '
        Me._lblLabel_15.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLabel.SetIndex(Me._lblLabel_15, CType(15, Short))
        Me._lblLabel_15.Location = New System.Drawing.Point(464, 262)
        Me._lblLabel_15.Name = "_lblLabel_15"
        Me._lblLabel_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_15.Size = New System.Drawing.Size(107, 13)
        Me._lblLabel_15.TabIndex = 3
        Me._lblLabel_15.Text = "Records Found:"
        Me._lblLabel_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumRecs
        '
        Me.lblNumRecs.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumRecs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRecs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNumRecs.Location = New System.Drawing.Point(583, 262)
        Me.lblNumRecs.Name = "lblNumRecs"
        Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumRecs.Size = New System.Drawing.Size(25, 13)
        Me.lblNumRecs.TabIndex = 2
        Me.lblNumRecs.Text = "23"
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlInfo.BevelInner = Global.GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlInfo.BevelOuter = Global.GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.Flat
        Me.pnlInfo.BorderWidth = 0
        Me.pnlInfo.Controls.Add(Me._lblHelpText_1)
        Me.pnlInfo.Controls.Add(Me._linHelpNote_1)
        Me.pnlInfo.Controls.Add(Me._lblHelpText_0)
        Me.pnlInfo.Controls.Add(Me._linHelpNote_0)
        Me.pnlInfo.Controls.Add(Me._lblHelpText_2)
        Me.pnlInfo.Controls.Add(Me._linHelpNote_3)
        Me.pnlInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlInfo.FloodType = 0
        Me.pnlInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.pnlInfo.Location = New System.Drawing.Point(8, 335)
        Me.pnlInfo.MousePointer = System.Windows.Forms.Cursors.Default
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Picture = Nothing
        Me.pnlInfo.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlInfo.PictureUseMask = False
        Me.pnlInfo.RoundedCorners = False
        Me.pnlInfo.ShowBackground = True
        Me.pnlInfo.Size = New System.Drawing.Size(520, 59)
        Me.pnlInfo.TabIndex = 5
        Me.pnlInfo.TagVariant = Nothing
        '
        '_lblHelpText_1
        '
        Me._lblHelpText_1.AutoSize = True
        Me._lblHelpText_1.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_1.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_1, CType(1, Short))
        Me._lblHelpText_1.Location = New System.Drawing.Point(26, 42)
        Me._lblHelpText_1.Name = "_lblHelpText_1"
        Me._lblHelpText_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_1.Size = New System.Drawing.Size(442, 15)
        Me._lblHelpText_1.TabIndex = 8
        Me._lblHelpText_1.Text = "the existing records either double click or right click on one of the matching re" & _
            "cords."
        '
        '_linHelpNote_1
        '
        Me._linHelpNote_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_1, CType(1, Short))
        Me._linHelpNote_1.Location = New System.Drawing.Point(0, 40)
        Me._linHelpNote_1.Name = "_linHelpNote_1"
        Me._linHelpNote_1.Size = New System.Drawing.Size(522, 1)
        Me._linHelpNote_1.TabIndex = 9
        '
        '_lblHelpText_0
        '
        Me._lblHelpText_0.AutoSize = True
        Me._lblHelpText_0.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_0.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_0, CType(0, Short))
        Me._lblHelpText_0.Location = New System.Drawing.Point(26, 22)
        Me._lblHelpText_0.Name = "_lblHelpText_0"
        Me._lblHelpText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_0.Size = New System.Drawing.Size(479, 15)
        Me._lblHelpText_0.TabIndex = 7
        Me._lblHelpText_0.Text = "above.  To continue with editing the current payer, click the Ignore button.  To " & _
            "select one of "
        '
        '_linHelpNote_0
        '
        Me._linHelpNote_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_0, CType(0, Short))
        Me._linHelpNote_0.Location = New System.Drawing.Point(0, 19)
        Me._linHelpNote_0.Name = "_linHelpNote_0"
        Me._linHelpNote_0.Size = New System.Drawing.Size(522, 1)
        Me._linHelpNote_0.TabIndex = 10
        '
        '_lblHelpText_2
        '
        Me._lblHelpText_2.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_2.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_2, CType(2, Short))
        Me._lblHelpText_2.Location = New System.Drawing.Point(26, 2)
        Me._lblHelpText_2.Name = "_lblHelpText_2"
        Me._lblHelpText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_2.Size = New System.Drawing.Size(469, 15)
        Me._lblHelpText_2.TabIndex = 6
        Me._lblHelpText_2.Text = "Potential existing payer records have been found and are listed in the Matching R" & _
            "ecords list"
        '
        '_linHelpNote_3
        '
        Me._linHelpNote_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_3, CType(3, Short))
        Me._linHelpNote_3.Location = New System.Drawing.Point(20, 0)
        Me._linHelpNote_3.Name = "_linHelpNote_3"
        Me._linHelpNote_3.Size = New System.Drawing.Size(1, 56)
        Me._linHelpNote_3.TabIndex = 11
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(8, 18)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage.Size = New System.Drawing.Size(581, 26)
        Me.lblMessage.TabIndex = 9
        Me.lblMessage.Text = "The Payer Name, Address, or Contact Phone match one or more existing payer entrie" & _
            "s."
        '
        'imgLookup
        '
        Me.imgLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLookup.Location = New System.Drawing.Point(596, 8)
        Me.imgLookup.Name = "imgLookup"
        Me.imgLookup.Size = New System.Drawing.Size(32, 32)
        Me.imgLookup.TabIndex = 10
        Me.imgLookup.TabStop = False
        '
        'frmDupePayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(644, 404)
        Me.Controls.Add(Me.cmdIgnore)
        Me.Controls.Add(Me.fraRecords)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.imgLookup)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDupePayer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Potential Existing Payer(s)"
        Me.fraRecords.ResumeLayout(False)
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region 
End Class
