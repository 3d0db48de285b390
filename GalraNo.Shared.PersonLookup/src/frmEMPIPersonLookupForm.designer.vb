<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEMPIPersonLookupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents fraSearchResults As System.Windows.Forms.GroupBox
    Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
    Public WithEvents lblNumRecs As System.Windows.Forms.Label
    Public WithEvents imgLookup As System.Windows.Forms.PictureBox
    Public WithEvents cmdIgnore As System.Windows.Forms.Button
    Public WithEvents cmdNoMatch As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ctlHelpResolve As GalraNo.Epm.Components.UI.TALBETRAHelp
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.fraSearchResults = New System.Windows.Forms.GroupBox()
        Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me._lblLabel_15 = New System.Windows.Forms.Label()
        Me.lblNumRecs = New System.Windows.Forms.Label()
        Me.imgLookup = New System.Windows.Forms.PictureBox()
        Me.cmdIgnore = New System.Windows.Forms.Button()
        Me.cmdNoMatch = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.ctlHelpResolve = New GalraNo.Epm.Components.UI.TALBETRAHelp()
        Me.fraSearchResults.SuspendLayout()
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraSearchResults
        '
        Me.fraSearchResults.BackColor = System.Drawing.SystemColors.Control
        Me.fraSearchResults.Controls.Add(Me.lstListing)
        Me.fraSearchResults.Controls.Add(Me._lblLabel_15)
        Me.fraSearchResults.Controls.Add(Me.lblNumRecs)
        Me.fraSearchResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearchResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchResults.Location = New System.Drawing.Point(8, 8)
        Me.fraSearchResults.Name = "fraSearchResults"
        Me.fraSearchResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSearchResults.Size = New System.Drawing.Size(650, 410)
        Me.fraSearchResults.TabIndex = 15
        Me.fraSearchResults.TabStop = False
        Me.fraSearchResults.Text = "Matching Records"
        '
        'lstListing
        '
        Me.lstListing.AutoIndexResetTopDown = True
        Me.lstListing.AutoKeySearch = False
        Me.lstListing.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstListing.CellEditLimit = -1
        Me.lstListing.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstListing.HotTracking = False
        Me.lstListing.IgnoreSearchEvents = False
        Me.lstListing.IsSizing = False
        Me.lstListing.Location = New System.Drawing.Point(10, 17)
        Me.lstListing.Name = "lstListing"
        Me.lstListing.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstListing.ScrollTips = False
        Me.lstListing.Size = New System.Drawing.Size(631, 366)
        Me.lstListing.TabIndex = 15
        Me.lstListing.UseManualScrolls = False
        '
        '_lblLabel_15
        '
        Me._lblLabel_15.BackColor = System.Drawing.Color.Transparent
        Me._lblLabel_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblLabel_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblLabel_15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._lblLabel_15.Location = New System.Drawing.Point(481, 389)
        Me._lblLabel_15.Name = "_lblLabel_15"
        Me._lblLabel_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblLabel_15.Size = New System.Drawing.Size(107, 13)
        Me._lblLabel_15.TabIndex = 17
        Me._lblLabel_15.Text = "Records Found:"
        Me._lblLabel_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumRecs
        '
        Me.lblNumRecs.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRecs.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumRecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRecs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNumRecs.Location = New System.Drawing.Point(600, 389)
        Me.lblNumRecs.Name = "lblNumRecs"
        Me.lblNumRecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumRecs.Size = New System.Drawing.Size(25, 13)
        Me.lblNumRecs.TabIndex = 16
        Me.lblNumRecs.Text = "23"
        '
        'imgLookup
        '
        Me.imgLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgLookup.Location = New System.Drawing.Point(664, 8)
        Me.imgLookup.Name = "imgLookup"
        Me.imgLookup.Size = New System.Drawing.Size(32, 32)
        Me.imgLookup.TabIndex = 135
        Me.imgLookup.TabStop = False
        '
        'cmdIgnore
        '
        Me.cmdIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIgnore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIgnore.Location = New System.Drawing.Point(540, 457)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIgnore.Size = New System.Drawing.Size(75, 27)
        Me.cmdIgnore.TabIndex = 138
        Me.cmdIgnore.Text = "Ignore"
        Me.cmdIgnore.UseVisualStyleBackColor = False
        '
        'cmdNoMatch
        '
        Me.cmdNoMatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNoMatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNoMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNoMatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNoMatch.Location = New System.Drawing.Point(459, 457)
        Me.cmdNoMatch.Name = "cmdNoMatch"
        Me.cmdNoMatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNoMatch.Size = New System.Drawing.Size(75, 27)
        Me.cmdNoMatch.TabIndex = 137
        Me.cmdNoMatch.Text = "No Matches"
        Me.cmdNoMatch.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(621, 457)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 136
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'ctlHelpResolve
        '
        Me.ctlHelpResolve.HelpText = Nothing
        Me.ctlHelpResolve.Location = New System.Drawing.Point(8, 424)
        Me.ctlHelpResolve.Mode = 0
        Me.ctlHelpResolve.Name = "ctlHelpResolve"
        Me.ctlHelpResolve.Size = New System.Drawing.Size(427, 60)
        Me.ctlHelpResolve.TabIndex = 452
        Me.ctlHelpResolve.TitleText = Nothing
        '
        'frmEMPIPersonLookupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(705, 506)
        Me.Controls.Add(Me.ctlHelpResolve)
        Me.Controls.Add(Me.cmdIgnore)
        Me.Controls.Add(Me.cmdNoMatch)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.imgLookup)
        Me.Controls.Add(Me.fraSearchResults)
        Me.Name = "frmEMPIPersonLookupForm"
        Me.Text = "EMPI Search"
        Me.fraSearchResults.ResumeLayout(False)
        CType(Me.lstListing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
