<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptList
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		mcRptICSSQL = New Epm.Components.Reports.Sql.Ics.NGICSCReports(Me.mcMisc, Me.mcODBC, Me.mcPlaybook, Me.mcEventSettings, Me.mcSecurity)
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			Me.Location = New Point(-9999, -9999)

			GalraNo.[Shared].MemClean.Statics.Clean(GetType(modDesigner), Me)

            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents lstSelect As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cboType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents imgIcon As System.Windows.Forms.PictureBox
    Public WithEvents lblType As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstSelect = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cboType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.imgIcon = New System.Windows.Forms.PictureBox()
        Me.lblType = New System.Windows.Forms.Label()
        CType(Me.lstSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSelect
        '
        Me.lstSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSelect.AutoKeySearch = False
        Me.lstSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSelect.CellEditLimit = 0
        Me.lstSelect.HotTracking = False
        Me.lstSelect.IgnoreSearchEvents = False
        Me.lstSelect.IsSizing = False
        Me.lstSelect.Location = New System.Drawing.Point(8, 49)
        Me.lstSelect.Name = "lstSelect"
        Me.lstSelect.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftJustify
        Me.lstSelect.ScrollTips = False
        Me.lstSelect.Size = New System.Drawing.Size(677, 199)
        Me.lstSelect.TabIndex = 1
        Me.lstSelect.UseManualScrolls = False
        '
        'cboType
        '
        Me.cboType.AddSelectedItemTextToCombo = True
        Me.cboType.AutoKeySearch = True
        Me.cboType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboType.BulkUpdate = False
        Me.cboType.CheckList = False
        Me.cboType.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.zenreroDropDownList
        Me.cboType.Indented = False
        Me.cboType.Location = New System.Drawing.Point(8, 22)
        Me.cboType.MaxDropDownLines = 8
        Me.cboType.MaxListItems = 2147483647
        Me.cboType.MultiSelect = False
        Me.cboType.Name = "cboType"
        Me.cboType.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboType.Separator = ";"
        Me.cboType.Size = New System.Drawing.Size(190, 21)
        Me.cboType.TabIndex = 3
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(610, 256)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'imgIcon
        '
        Me.imgIcon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIcon.Location = New System.Drawing.Point(652, 8)
        Me.imgIcon.Name = "imgIcon"
        Me.imgIcon.Size = New System.Drawing.Size(32, 32)
        Me.imgIcon.TabIndex = 4
        Me.imgIcon.TabStop = False
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.SystemColors.Control
        Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.ForeColor = System.Drawing.Color.Black
        Me.lblType.Location = New System.Drawing.Point(8, 8)
        Me.lblType.Name = "lblType"
        Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblType.Size = New System.Drawing.Size(66, 13)
        Me.lblType.TabIndex = 0
        Me.lblType.Text = "Report Type"
        '
        'frmRptList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(692, 291)
        Me.Controls.Add(Me.lstSelect)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.imgIcon)
        Me.Controls.Add(Me.lblType)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Location = New System.Drawing.Point(148, 136)
        Me.Name = "frmRptList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Memorized Reports"
        CType(Me.lstSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
