<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXMaskedNumericBoxEx
    Inherits MITAREXReleaserControl

    'Control overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.txtMaskedTextBoxEx = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
    CType(Me.txtMaskedTextBoxEx, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'txtMaskedTextBoxEx
    '
    Me.txtMaskedTextBoxEx.BorderEffect = GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx.BorderEffectType.[Default]
    Me.txtMaskedTextBoxEx.Casing = GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx.CasingType.NormalCase
    Me.txtMaskedTextBoxEx.Characters = GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx.CharactersType.Original
    Me.txtMaskedTextBoxEx.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtMaskedTextBoxEx.FillChar = Nothing
    Me.txtMaskedTextBoxEx.HidePromptOnLeave = True
    Me.txtMaskedTextBoxEx.Justification = GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx.JustificationType.Left
    Me.txtMaskedTextBoxEx.Location = New System.Drawing.Point(0, 0)
    Me.txtMaskedTextBoxEx.MaxCharacters = 255
    Me.txtMaskedTextBoxEx.Name = "txtMaskedTextBoxEx"
    Me.txtMaskedTextBoxEx.RawData = ""
    Me.txtMaskedTextBoxEx.Size = New System.Drawing.Size(150, 20)
    Me.txtMaskedTextBoxEx.TabIndex = 0
    Me.txtMaskedTextBoxEx.TextMaskFormat = System.Windows.Forms.MaskFormat.ExcludePromptAndLiterals
    Me.txtMaskedTextBoxEx.UseUnderline = False
    '
    'MITAREXMaskedNumericBoxEx
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.txtMaskedTextBoxEx)
    Me.Name = "MITAREXMaskedNumericBoxEx"
    Me.Size = New System.Drawing.Size(150, 20)
    CType(Me.txtMaskedTextBoxEx, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents txtMaskedTextBoxEx As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx

End Class
