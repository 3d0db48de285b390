#Region " Option Statements "
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports System.Windows.Forms


#End Region
Partial Friend Class frmAMSigEvents
    Inherits NGEPMBaseHelpForm

#Region "Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstSigEventsAdmin = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.imgForm = New System.Windows.Forms.PictureBox
        Me.lblSigEventsMaint = New System.Windows.Forms.Label
        CType(Me.lstSigEventsAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSigEventsAdmin
        '
        Me.lstSigEventsAdmin.AutoKeySearch = False
        Me.lstSigEventsAdmin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstSigEventsAdmin.IgnoreSearchEvents = False
        Me.lstSigEventsAdmin.Location = New System.Drawing.Point(8, 24)
        Me.lstSigEventsAdmin.Name = "lstSigEventsAdmin"
        Me.lstSigEventsAdmin.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstSigEventsAdmin.Size = New System.Drawing.Size(419, 190)
        Me.lstSigEventsAdmin.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(312, 224)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(392, 224)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Location = New System.Drawing.Point(435, 8)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 3
        Me.imgForm.TabStop = False
        '
        'lblSigEventsMaint
        '
        Me.lblSigEventsMaint.BackColor = System.Drawing.SystemColors.Control
        Me.lblSigEventsMaint.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSigEventsMaint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSigEventsMaint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSigEventsMaint.Location = New System.Drawing.Point(8, 8)
        Me.lblSigEventsMaint.Name = "lblSigEventsMaint"
        Me.lblSigEventsMaint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSigEventsMaint.Size = New System.Drawing.Size(169, 13)
        Me.lblSigEventsMaint.TabIndex = 3
        Me.lblSigEventsMaint.Text = "Significant Events Administration"
        '
        'frmAMSigEvents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(476, 256)
        Me.Controls.Add(Me.lstSigEventsAdmin)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.imgForm)
        Me.Controls.Add(Me.lblSigEventsMaint)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAMSigEvents"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Significant Event Information"
        CType(Me.lstSigEventsAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lstSigEventsAdmin As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents imgForm As System.Windows.Forms.PictureBox
    Public WithEvents lblSigEventsMaint As System.Windows.Forms.Label

#End Region

End Class
