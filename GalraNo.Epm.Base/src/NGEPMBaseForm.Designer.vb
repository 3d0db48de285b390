Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NGEPMBaseForm 
    Inherits NGEPMBaseHelpForm 

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            GalraNo.[Shared].MemClean.Forms.Clean(Me, disposing)
            GalraNo.[Shared].MemClean.Products.Clean("Infragistics", "AccessibleTextManager", "StyleManager", "Office2007ColorTable", "XPThemes")
            GalraNo.[Shared].MemClean.Products.Clean("FarPoint", "b0")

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
    Me.components = New System.ComponentModel.Container()
    Me.tmrShow = New System.Windows.Forms.Timer(Me.components)
    Me.SuspendLayout()
    '
    'NGEPMBaseForm
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Name = "NGEPMBaseForm"
    Me.Text = "NGEPMBaseForm"
    Me.ResumeLayout(False)

End Sub
Friend WithEvents tmrShow As System.Windows.Forms.Timer
End Class
