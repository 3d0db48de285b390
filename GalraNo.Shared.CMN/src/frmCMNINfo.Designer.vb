<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCMNINfo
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListboxCMN = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        CType(Me.ListboxCMN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListboxCMN
        '
        Me.ListboxCMN.AutoIndexResetTopDown = True
        Me.ListboxCMN.AutoKeySearch = False
        Me.ListboxCMN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ListboxCMN.CellEditLimit = -1
        Me.ListboxCMN.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.ListboxCMN.HotTracking = False
        Me.ListboxCMN.IgnoreSearchEvents = False
        Me.ListboxCMN.IsSizing = False
        Me.ListboxCMN.Location = New System.Drawing.Point(12, 12)
        Me.ListboxCMN.Name = "ListboxCMN"
        Me.ListboxCMN.Parent = Me
        Me.ListboxCMN.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.ListboxCMN.ScrollTips = False
        Me.ListboxCMN.Size = New System.Drawing.Size(405, 84)
        Me.ListboxCMN.TabIndex = 132
        Me.ListboxCMN.UseManualScrolls = False
        '
        'frmCMNINfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(429, 145)
        Me.Controls.Add(Me.ListboxCMN)
        Me.Name = "frmCMNINfo"
        Me.Text = "Certificates of Medical Necessity "
        CType(Me.ListboxCMN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListboxCMN As GalraNo.Epm.Components.ListBox.MITAREXListBox

End Class
