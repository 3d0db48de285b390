<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSlidingFeeVerification
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public WithEvents lstFamilyInfo As Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdMenu As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents fraFamilyInfo As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cboSlidingFeeSched As Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtEffectiveDate As Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtExpirationDate As Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cmdWhoWhen As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents imgCoach As System.Windows.Forms.PictureBox
    Public WithEvents lblExpirationDate As System.Windows.Forms.Label
    Public WithEvents lblSlidingFeeSchedule As System.Windows.Forms.Label
    Public WithEvents lblEffectiveDate As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSlidingFeeVerification))
        Me.fraFamilyInfo = New System.Windows.Forms.GroupBox()
        Me.lstFamilyInfo = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cmdMenu = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cboSlidingFeeSched = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.txtEffectiveDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.txtExpirationDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
        Me.cmdWhoWhen = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        Me.imgCoach = New System.Windows.Forms.PictureBox()
        Me.lblExpirationDate = New System.Windows.Forms.Label()
        Me.lblSlidingFeeSchedule = New System.Windows.Forms.Label()
        Me.lblEffectiveDate = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.fraFamilyInfo.SuspendLayout()
        CType(Me.lstFamilyInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSlidingFeeSched, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEffectiveDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExpirationDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraFamilyInfo
        '
        Me.fraFamilyInfo.BackColor = System.Drawing.SystemColors.Control
        Me.fraFamilyInfo.Controls.Add(Me.lstFamilyInfo)
        Me.fraFamilyInfo.Controls.Add(Me.cmdMenu)
        Me.fraFamilyInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFamilyInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFamilyInfo.Location = New System.Drawing.Point(8, 87)
        Me.fraFamilyInfo.Name = "fraFamilyInfo"
        Me.fraFamilyInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFamilyInfo.Size = New System.Drawing.Size(558, 95)
        Me.fraFamilyInfo.TabIndex = 9
        Me.fraFamilyInfo.TabStop = False
        Me.fraFamilyInfo.Text = "Head of Household Family Information"
        '
        'lstFamilyInfo
        '
        Me.lstFamilyInfo.AutoIndexResetTopDown = True
        Me.lstFamilyInfo.AutoKeySearch = False
        Me.lstFamilyInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstFamilyInfo.CellEditLimit = -1
        Me.lstFamilyInfo.CharMode = GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes.OneCharacter
        Me.lstFamilyInfo.HotTracking = False
        Me.lstFamilyInfo.IgnoreSearchEvents = False
        Me.lstFamilyInfo.IsSizing = False
        Me.lstFamilyInfo.Location = New System.Drawing.Point(32, 18)
        Me.lstFamilyInfo.Name = "lstFamilyInfo"
        Me.lstFamilyInfo.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstFamilyInfo.ScrollTips = False
        Me.lstFamilyInfo.Size = New System.Drawing.Size(520, 63)
        Me.lstFamilyInfo.TabIndex = 10
        Me.lstFamilyInfo.UseManualScrolls = False
        '
        'cmdMenu
        '
        Me.cmdMenu.BorderWidth = 0
        Me.cmdMenu.CellCount = 0
        Me.cmdMenu.CellHeight = 0
        Me.cmdMenu.CellIndex = 0
        Me.cmdMenu.CellLeft = 0
        Me.cmdMenu.CellTop = 0
        Me.cmdMenu.CellWidth = 0
        Me.cmdMenu.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdMenu.Image = CType(resources.GetObject("cmdMenu.Image"), System.Drawing.Image)
        Me.cmdMenu.IsComboButton = False
        Me.cmdMenu.Location = New System.Drawing.Point(8, 18)
        Me.cmdMenu.Name = "cmdMenu"
        Me.cmdMenu.Size = New System.Drawing.Size(20, 20)
        Me.cmdMenu.TabIndex = 11
        Me.cmdMenu.ToolTipText = ""
        Me.cmdMenu.Value = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(491, 188)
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
        Me.cmdOK.Location = New System.Drawing.Point(410, 188)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cboSlidingFeeSched
        '
        Me.cboSlidingFeeSched.AddSelectedItemTextToCombo = True
        Me.cboSlidingFeeSched.AutoKeySearch = True
        Me.cboSlidingFeeSched.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboSlidingFeeSched.BulkUpdate = False
        Me.cboSlidingFeeSched.CheckList = False
        Me.cboSlidingFeeSched.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
        Me.cboSlidingFeeSched.Indented = False
        Me.cboSlidingFeeSched.Location = New System.Drawing.Point(8, 22)
        Me.cboSlidingFeeSched.MaxDropDownLines = 8
        Me.cboSlidingFeeSched.MaxListItems = 2147483647
        Me.cboSlidingFeeSched.MultiSelect = False
        Me.cboSlidingFeeSched.Name = "cboSlidingFeeSched"
        Me.cboSlidingFeeSched.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboSlidingFeeSched.Separator = ";"
        Me.cboSlidingFeeSched.Size = New System.Drawing.Size(389, 21)
        Me.cboSlidingFeeSched.TabIndex = 2
        '
        'txtEffectiveDate
        '
        Me.txtEffectiveDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtEffectiveDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEffectiveDate.Location = New System.Drawing.Point(8, 61)
        Me.txtEffectiveDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtEffectiveDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtEffectiveDate.Name = "txtEffectiveDate"
        Me.txtEffectiveDate.Size = New System.Drawing.Size(84, 21)
        Me.txtEffectiveDate.TabIndex = 3
        '
        'txtExpirationDate
        '
        Me.txtExpirationDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtExpirationDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtExpirationDate.Location = New System.Drawing.Point(100, 61)
        Me.txtExpirationDate.MaxDate = New Date(2199, 12, 31, 0, 0, 0, 0)
        Me.txtExpirationDate.MinDate = New Date(1850, 1, 1, 0, 0, 0, 0)
        Me.txtExpirationDate.Name = "txtExpirationDate"
        Me.txtExpirationDate.Size = New System.Drawing.Size(84, 21)
        Me.txtExpirationDate.TabIndex = 6
        '
        'cmdWhoWhen
        '
        Me.cmdWhoWhen.BorderWidth = 0
        Me.cmdWhoWhen.CellCount = 0
        Me.cmdWhoWhen.CellHeight = 0
        Me.cmdWhoWhen.CellIndex = 0
        Me.cmdWhoWhen.CellLeft = 0
        Me.cmdWhoWhen.CellTop = 0
        Me.cmdWhoWhen.CellWidth = 0
        Me.cmdWhoWhen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdWhoWhen.Image = CType(resources.GetObject("cmdWhoWhen.Image"), System.Drawing.Image)
        Me.cmdWhoWhen.IsComboButton = False
        Me.cmdWhoWhen.Location = New System.Drawing.Point(8, 190)
        Me.cmdWhoWhen.Name = "cmdWhoWhen"
        Me.cmdWhoWhen.Size = New System.Drawing.Size(79, 27)
        Me.cmdWhoWhen.TabIndex = 8
        Me.cmdWhoWhen.ToolTipText = ""
        Me.cmdWhoWhen.Value = 0
        '
        'imgCoach
        '
        Me.imgCoach.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCoach.Location = New System.Drawing.Point(534, 8)
        Me.imgCoach.Name = "imgCoach"
        Me.imgCoach.Size = New System.Drawing.Size(32, 32)
        Me.imgCoach.TabIndex = 10
        Me.imgCoach.TabStop = False
        '
        'lblExpirationDate
        '
        Me.lblExpirationDate.AutoSize = True
        Me.lblExpirationDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblExpirationDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExpirationDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblExpirationDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpirationDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblExpirationDate.Location = New System.Drawing.Point(100, 47)
        Me.lblExpirationDate.Name = "lblExpirationDate"
        Me.lblExpirationDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExpirationDate.Size = New System.Drawing.Size(79, 13)
        Me.lblExpirationDate.TabIndex = 7
        Me.lblExpirationDate.Text = "Expiration Date"
        '
        'lblSlidingFeeSchedule
        '
        Me.lblSlidingFeeSchedule.AutoSize = True
        Me.lblSlidingFeeSchedule.BackColor = System.Drawing.SystemColors.Control
        Me.lblSlidingFeeSchedule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSlidingFeeSchedule.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblSlidingFeeSchedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlidingFeeSchedule.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblSlidingFeeSchedule.Location = New System.Drawing.Point(8, 8)
        Me.lblSlidingFeeSchedule.Name = "lblSlidingFeeSchedule"
        Me.lblSlidingFeeSchedule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSlidingFeeSchedule.Size = New System.Drawing.Size(107, 13)
        Me.lblSlidingFeeSchedule.TabIndex = 5
        Me.lblSlidingFeeSchedule.Text = "Sliding Fee Schedule"
        '
        'lblEffectiveDate
        '
        Me.lblEffectiveDate.AutoSize = True
        Me.lblEffectiveDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEffectiveDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEffectiveDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblEffectiveDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblEffectiveDate.Location = New System.Drawing.Point(8, 47)
        Me.lblEffectiveDate.Name = "lblEffectiveDate"
        Me.lblEffectiveDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEffectiveDate.Size = New System.Drawing.Size(75, 13)
        Me.lblEffectiveDate.TabIndex = 4
        Me.lblEffectiveDate.Text = "Effective Date"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(329, 190)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(75, 27)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&Ok"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Location = New System.Drawing.Point(248, 188)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(75, 27)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&Cancel"
        Me.Button2.UseVisualStyleBackColor = False
        Me.Button2.Visible = False
        '
        'frmSlidingFeeVerification
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(578, 234)
        Me.Controls.Add(Me.fraFamilyInfo)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboSlidingFeeSched)
        Me.Controls.Add(Me.txtEffectiveDate)
        Me.Controls.Add(Me.txtExpirationDate)
        Me.Controls.Add(Me.cmdWhoWhen)
        Me.Controls.Add(Me.imgCoach)
        Me.Controls.Add(Me.lblExpirationDate)
        Me.Controls.Add(Me.lblSlidingFeeSchedule)
        Me.Controls.Add(Me.lblEffectiveDate)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(370, 224)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSlidingFeeVerification"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sliding Fee Schedule Verification"
        Me.fraFamilyInfo.ResumeLayout(False)
        CType(Me.lstFamilyInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSlidingFeeSched, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEffectiveDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExpirationDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCoach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Button2 As System.Windows.Forms.Button
End Class
