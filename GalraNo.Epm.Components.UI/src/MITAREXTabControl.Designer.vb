<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXTabControl
    Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl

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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.mTabControl = New MITAREXTabControl.MITAREXTabControlBase
        Me.mPage = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        CType(Me.mTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mTabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'mTabControl
        '
        Appearance1.FontData.BoldAsString = "True"
        Me.mTabControl.ActiveTabAppearance = Appearance1
        Me.mTabControl.Controls.Add(Me.mPage)
        Me.mTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mTabControl.ImageSize = New System.Drawing.Size(24, 24)
        Me.mTabControl.InterTabSpacing = New Infragistics.Win.DefaultableInteger(0)
        Me.mTabControl.Location = New System.Drawing.Point(0, 0)
        Me.mTabControl.MinTabWidth = 60
        Me.mTabControl.Name = "mTabControl"
        Me.mTabControl.NavigationStyle = CType(1, Infragistics.Win.UltraWinTabControl.NavigationStyle)
        Me.mTabControl.ScaleImages = CType(0, Infragistics.Win.ScaleImage)
        Me.mTabControl.ScrollButtons = CType(0, Infragistics.Win.UltraWinTabs.TabScrollButtons)
        Me.mTabControl.SharedControlsPage = Me.mPage
        Me.mTabControl.Size = New System.Drawing.Size(150, 150)
        Me.mTabControl.TabIndex = 0
        Me.mTabControl.TabLayoutStyle = CType(9, Infragistics.Win.UltraWinTabs.TabLayoutStyle)
        Me.mTabControl.TabPadding = New System.Drawing.Size(0, 0)
        Me.mTabControl.TabSize = New System.Drawing.Size(0, 18)
        Me.mTabControl.UseAppStyling = False
        Me.mTabControl.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'mtmrFocus
        '
        Me.mtmrFocus = New System.Windows.Forms.Timer
        '
        'mPage
        '
        Me.mPage.Location = New System.Drawing.Point(2, 21)
        Me.mPage.Name = "mPage"
        Me.mPage.Size = New System.Drawing.Size(146, 127)
        '
        'MITAREXTabControl
        '
        Me.Name = "MITAREXTabControl"
        CType(Me.mTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mTabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mPage As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents mTabControl As MITAREXTabControl.MITAREXTabControlBase
    Friend WithEvents mtmrFocus As System.Windows.Forms.Timer
End Class
