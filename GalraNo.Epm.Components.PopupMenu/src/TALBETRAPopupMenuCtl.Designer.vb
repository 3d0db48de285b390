<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class TALBETRAPopupMenuCtl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'mnuContextMenuStrip
        '
        Me.mnuContextMenuStrip.Name = "mnuContextMenuStrip"
        Me.mnuContextMenuStrip.Size = New System.Drawing.Size(61, 4)
        '
        'TALBETRAPopupMenuCtl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "TALBETRAPopupMenuCtl"
        Me.Size = New System.Drawing.Size(62, 17)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuContextMenu As System.Windows.Forms.ContextMenu

End Class
