' Designer half of a user control that lays an Infragistics UltraCombo over the whole control and
' places a hidden UltraGrid, a hidden highlighted label, a tooltip and a 200 ms timer alongside
' it. InitializeComponent wraps all property setup in BeginInit/EndInit and
' SuspendLayout/ResumeLayout, so each setting applies without intermediate layout passes. Dispose
' frees the designer container, then a separately held form, then the base control.
Imports Infragistics.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MITAREXComboEx
    Inherits BaseUserControl
    Implements System.ComponentModel.ISupportInitialize

#Region "Class Scope Variables"
    ''' <summary>
    ''' Declared WithEvents so Handles clauses can attach to them; mcbo is docked to fill the
    ''' control, while mgrid starts invisible at (3, 28).
    ''' </summary>
    Private WithEvents mcbo As UltraWinGrid.UltraCombo
    Private WithEvents mgrid As UltraWinGrid.UltraGrid
    Private mDataChild As DataTable
    Private mData As DataTable
    Private mcboData As DataTable
    Private mDS As DataSet
    Private moTagVariant As Object
    Public mbLoading As Boolean
    Private mbAddSelected As Boolean

    Private moCreationFilter As NGCreationFilter
    Private mshtPrevSelIndex As Int16
    Private mbCalledFromTasking As Boolean

    'TFS 12802
    Public mbImage As Boolean
    'END TFS 12802 
    Private mbSorted As Boolean
    Dim mfrmGrid As System.Windows.Forms.Form
    Private mrowLastSelectedWithoutShiftKey As UltraWinGrid.UltraGridRow
    Public moBounds As System.Drawing.Rectangle
#End Region

#Region "SubClassing "

    ''' <summary>
    ''' Shadows hides any same-named base event, so handlers attached through a base-typed reference
    ''' will not receive these.
    ''' </summary>
    Public Shadows Event DropDown As DropDownEventHandler
    Public Shadows Event ClickEvent As ClickEventEventHandler
    Public Shadows Event CloseUp As CloseUpEventHandler
    Public Shadows Event KeyDownEvent As KeyDownEventEventHandler
    Public Shadows Event KeyPressEvent As KeyPressEventEventHandler
    Public Shadows Event Change As ChangeEventHandler
    Public Shadows Event Leave As LeaveEventHandler
    Public Shadows Event NGAfterRowActivate As NGAfterRowActivateEventHandler
    Public Event SelectedIndexClick As SelectedIndexClickEventHandler
#End Region

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' mfrmGrid is not part of the components container, so it is disposed here explicitly and
        ' cleared so a repeated Dispose call skips it.
        If disposing AndAlso mfrmGrid IsNot Nothing Then
            mfrmGrid.Dispose()
            mfrmGrid = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Interval is set to 200 ms, but the timer is not enabled here.
    ''' </summary>
    Friend WithEvents tmrDropDown As System.Windows.Forms.Timer
    Friend WithEvents lblNoInput As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.mcbo = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.mgrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.mnuRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDropDown = New System.Windows.Forms.Timer(Me.components)
        Me.lblNoInput = New System.Windows.Forms.Label()
        Me.mcboToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.mcbo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mgrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuRightClick.SuspendLayout()
        Me.SuspendLayout()
        '
        'mcbo
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.ForeColorDisabled = System.Drawing.Color.Black
        Appearance1.TextHAlignAsString = "Left"
        Me.mcbo.Appearance = Appearance1
        Me.mcbo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.mcbo.DisplayLayout.Appearance = Appearance2
        Me.mcbo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.mcbo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.mcbo.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mcbo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.mcbo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.GlassTop50
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mcbo.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.mcbo.DisplayLayout.MaxColScrollRegions = 1
        Me.mcbo.DisplayLayout.MaxRowScrollRegions = 1
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mcbo.DisplayLayout.Override.ActiveCellAppearance = Appearance6
        Appearance7.BackColor = System.Drawing.SystemColors.Highlight
        Appearance7.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.mcbo.DisplayLayout.Override.ActiveRowAppearance = Appearance7
        Me.mcbo.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.mcbo.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.mcbo.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.mcbo.DisplayLayout.Override.CellAppearance = Appearance9
        Me.mcbo.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.mcbo.DisplayLayout.Override.CellPadding = 0
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.GlassTop50
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.mcbo.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance11.TextHAlignAsString = "Left"
        Me.mcbo.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.mcbo.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.mcbo.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.mcbo.DisplayLayout.Override.HotTrackCellAppearance = Appearance12
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.mcbo.DisplayLayout.Override.RowAppearance = Appearance13
        Me.mcbo.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.mcbo.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
        Me.mcbo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.mcbo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.mcbo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.mcbo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.[Default]
        Me.mcbo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mcbo.EditAreaDisplayStyle = Infragistics.Win.UltraWinGrid.EditAreaDisplayStyle.DisplayText
        Me.mcbo.Font = New System.Drawing.Font("MS Reference Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbo.Location = New System.Drawing.Point(0, 0)
        Me.mcbo.Margin = New System.Windows.Forms.Padding(0)
        Me.mcbo.Name = "mcbo"
        Me.mcbo.Padding = New System.Drawing.Size(0, 0)
        Me.mcbo.Size = New System.Drawing.Size(244, 21)
        Me.mcbo.TabIndex = 0
        Me.mcbo.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'mgrid
        '
        Me.mgrid.ContextMenuStrip = Me.mnuRightClick
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Appearance15.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.mgrid.DisplayLayout.Appearance = Appearance15
        Me.mgrid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.mgrid.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance16.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance16.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance16.BorderColor = System.Drawing.SystemColors.Window
        Me.mgrid.DisplayLayout.GroupByBox.Appearance = Appearance16
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mgrid.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance17
        Me.mgrid.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance18.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance18.BackColor2 = System.Drawing.SystemColors.Control
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.GlassTop50
        Appearance18.ForeColor = System.Drawing.SystemColors.GrayText
        Me.mgrid.DisplayLayout.GroupByBox.PromptAppearance = Appearance18
        Me.mgrid.DisplayLayout.MaxColScrollRegions = 1
        Me.mgrid.DisplayLayout.MaxRowScrollRegions = 1
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mgrid.DisplayLayout.Override.ActiveCellAppearance = Appearance19
        Appearance20.BackColor = System.Drawing.SystemColors.Highlight
        Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.mgrid.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.mgrid.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
        Me.mgrid.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.mgrid.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Me.mgrid.DisplayLayout.Override.CardAreaAppearance = Appearance21
        Appearance22.BorderColor = System.Drawing.Color.Silver
        Appearance22.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.mgrid.DisplayLayout.Override.CellAppearance = Appearance22
        Me.mgrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.mgrid.DisplayLayout.Override.CellPadding = 0
        Me.mgrid.DisplayLayout.Override.GroupByColumnsHidden = Infragistics.Win.DefaultableBoolean.[True]
        Appearance23.BackColor = System.Drawing.SystemColors.Control
        Appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.GlassTop50
        Appearance23.BorderColor = System.Drawing.SystemColors.Window
        Me.mgrid.DisplayLayout.Override.GroupByRowAppearance = Appearance23
        Appearance24.TextHAlignAsString = "Left"
        Me.mgrid.DisplayLayout.Override.HeaderAppearance = Appearance24
        Me.mgrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.mgrid.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.Standard
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.Color.Silver
        Me.mgrid.DisplayLayout.Override.RowAppearance = Appearance25
        Me.mgrid.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ControlLight
        Me.mgrid.DisplayLayout.Override.TemplateAddRowAppearance = Appearance26
        Me.mgrid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.mgrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.mgrid.Location = New System.Drawing.Point(3, 28)
        Me.mgrid.Name = "mgrid"
        Me.mgrid.Size = New System.Drawing.Size(210, 99)
        Me.mgrid.TabIndex = 1
        Me.mgrid.Text = "UltraGrid1"
        Me.mgrid.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        Me.mgrid.Visible = False
        '
        'mnuRightClick
        '
        Me.mnuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCheckAll, Me.mnuUnCheckAll})
        Me.mnuRightClick.Name = "ContextMenuStrip1"
        Me.mnuRightClick.Size = New System.Drawing.Size(146, 48)
        '
        'mnuCheckAll
        '
        Me.mnuCheckAll.Name = "mnuCheckAll"
        Me.mnuCheckAll.Size = New System.Drawing.Size(145, 22)
        Me.mnuCheckAll.Text = "Check All"
        '
        'mnuUnCheckAll
        '
        Me.mnuUnCheckAll.Name = "mnuUnCheckAll"
        Me.mnuUnCheckAll.Size = New System.Drawing.Size(145, 22)
        Me.mnuUnCheckAll.Text = "Un-Check All"
        '
        'tmrDropDown
        '
        Me.tmrDropDown.Interval = 200
        '
        'lblNoInput
        '
        Me.lblNoInput.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNoInput.Location = New System.Drawing.Point(64, 6)
        Me.lblNoInput.Name = "lblNoInput"
        Me.lblNoInput.Size = New System.Drawing.Size(130, 17)
        Me.lblNoInput.TabIndex = 2
        Me.lblNoInput.Visible = False
        '
        'mcboToolTip
        '
        '
        'MITAREXComboEx
        '
        Me.Controls.Add(Me.lblNoInput)
        Me.Controls.Add(Me.mgrid)
        Me.Controls.Add(Me.mcbo)
        Me.Name = "MITAREXComboEx"
        Me.Size = New System.Drawing.Size(244, 21)
        CType(Me.mcbo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mgrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuRightClick.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' This menu is assigned only to mgrid's ContextMenuStrip, so right-clicking the combo does not
    ''' show it.
    ''' </summary>
    Friend WithEvents mnuRightClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnCheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mcboToolTip As System.Windows.Forms.ToolTip

End Class
