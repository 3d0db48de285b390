<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDupePerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents lstListing As Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lblNumRecs As System.Windows.Forms.Label
    Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
    Public WithEvents fraRecords As System.Windows.Forms.GroupBox
    Public WithEvents cmdIgnore As System.Windows.Forms.Button
    Public WithEvents imgLookup As System.Windows.Forms.PictureBox
    Public WithEvents lblMessage As System.Windows.Forms.Label
    Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Me.fraRecords = New System.Windows.Forms.GroupBox()
        Me.lstListing = New Epm.Components.ListBox.MITAREXListBox()
        Me.lblNumRecs = New System.Windows.Forms.Label()
        Me._lblLabel_15 = New System.Windows.Forms.Label()
        Me.cmdIgnore = New System.Windows.Forms.Button()
        Me.imgLookup = New System.Windows.Forms.PictureBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblLabel = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ctlHelp = New Epm.Components.UI.TALBETRAHelp()
        Me.cmdOverride = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.fraRecords.SuspendLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraRecords
        '
        Me.fraRecords.BackColor = System.Drawing.SystemColors.Control
        Me.fraRecords.Controls.Add(Me.lstListing)
        Me.fraRecords.Controls.Add(Me.lblNumRecs)
        Me.fraRecords.Controls.Add(Me._lblLabel_15)
        Me.fraRecords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRecords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRecords.Location = New System.Drawing.Point(8, 44)
        Me.fraRecords.Name = "fraRecords"
        Me.fraRecords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRecords.Size = New System.Drawing.Size(623, 283)
        Me.fraRecords.TabIndex = 2
        Me.fraRecords.TabStop = False
        Me.fraRecords.Text = "Matching Records"
        '
        'lstListing
        '
        Me.lstListing.AutoIndexResetTopDown = True
        Me.lstListing.AutoKeySearch = False
        Me.lstListing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstListing.CellEditLimit = 0
        Me.lstListing.HotTracking = False
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.IsSizing = False
        Me.lstListing.Location = New System.Drawing.Point(10, 17)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstListing.ScrollTips = False
        Me.lstListing.Size = New System.Drawing.Size(597, 239)
        Me.lstListing.TabIndex = 3
        Me.lstListing.UseManualScrolls = False
        '
        'lblNumRecs
        '
        Me.lblNumRecs.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumRecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRecs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumRecs.Location = New System.Drawing.Point(584, 262)
        Me.lblNumRecs.Name = "lblNumRecs"
        Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumRecs.Size = New System.Drawing.Size(25, 13)
        Me.lblNumRecs.TabIndex = 5
        Me.lblNumRecs.Text = "23"
        '
        '_lblLabel_15
        '
        Me._lblLabel_15.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.SetIndex(Me._lblLabel_15, CType(15, Short))
        Me._lblLabel_15.Location = New System.Drawing.Point(464, 262)
        Me._lblLabel_15.Name = "_lblLabel_15"
        Me._lblLabel_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_15.Size = New System.Drawing.Size(107, 13)
        Me._lblLabel_15.TabIndex = 4
        Me._lblLabel_15.Text = "Records Found:"
        Me._lblLabel_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdIgnore
        '
        Me.cmdIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIgnore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIgnore.Location = New System.Drawing.Point(556, 335)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIgnore.Size = New System.Drawing.Size(75, 27)
        Me.cmdIgnore.TabIndex = 0
        Me.cmdIgnore.Text = "Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = False
        '
        'imgLookup
        '
        Me.imgLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLookup.Location = New System.Drawing.Point(596, 8)
        Me.imgLookup.Name = "imgLookup"
        Me.imgLookup.Size = New System.Drawing.Size(32, 32)
        Me.imgLookup.TabIndex = 8
        Me.imgLookup.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(8, 18)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage.Size = New System.Drawing.Size(581, 26)
        Me.lblMessage.TabIndex = 1
        '
        'ctlHelp
        '
        Me.ctlHelp.HelpText = Nothing
        Me.ctlHelp.Location = New System.Drawing.Point(8, 335)
        Me.ctlHelp.Mode = 0
        Me.ctlHelp.Name = "ctlHelp"
        Me.ctlHelp.Size = New System.Drawing.Size(458, 76)
        Me.ctlHelp.TabIndex = 9
        Me.ctlHelp.TitleText = Nothing
        '
        'cmdOverride
        '
        Me.cmdOverride.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOverride.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOverride.Location = New System.Drawing.Point(475, 335)
        Me.cmdOverride.Name = "cmdOverride"
        Me.cmdOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOverride.Size = New System.Drawing.Size(75, 27)
        Me.cmdOverride.TabIndex = 10
        Me.cmdOverride.Text = "Override"
        Me.cmdOverride.UseVisualStyleBackColor = False
        Me.cmdOverride.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(556, 335)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'frmDupePerson
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(645, 418)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOverride)
        Me.Controls.Add(Me.ctlHelp)
        Me.Controls.Add(Me.fraRecords)
        Me.Controls.Add(Me.cmdIgnore)
        Me.Controls.Add(Me.imgLookup)
        Me.Controls.Add(Me.lblMessage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDupePerson"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Potential Duplicate Person(s)"
        Me.fraRecords.ResumeLayout(False)
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlHelp As GalraNo.Epm.Components.UI.TALBETRAHelp
    Public WithEvents cmdOverride As Button
    Public WithEvents cmdCancel As Button
End Class
