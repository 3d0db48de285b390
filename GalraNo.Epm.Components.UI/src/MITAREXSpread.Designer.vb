<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXSpread
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

            moBlockCells.Clear()
            moBlockCells = Nothing

            mshCellBackColors.Clear()
            mshCellBackColors = Nothing

            spreadCtl.SelectionRenderer = Nothing
            mghr.Dispose()
            sheet.Dispose()
            tmrSetActiveCell.Dispose()

            margsMouseMove = Nothing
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
        Dim Style2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("Style1")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MITAREXSpread))
        Dim TipAppearance2 As FarPoint.Win.Spread.TipAppearance = New FarPoint.Win.Spread.TipAppearance()
        Me.spreadCtl = New FarPoint.Win.Spread.FpSpread()
        Me.sheet = New FarPoint.Win.Spread.SheetView()
        Me.tmrSprComboTimer = New System.Windows.Forms.Timer(Me.components)
        Me.tmrMouseMove = New System.Windows.Forms.Timer(Me.components)
        CType(Me.spreadCtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sheet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spreadCtl
        '
        Me.spreadCtl.AccessibleDescription = "spreadCtl, Sheet1, Row 0, Column 0, "
        Me.spreadCtl.AllowEditOverflow = True
        Me.spreadCtl.BackColor = System.Drawing.Color.White
        Me.spreadCtl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spreadCtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spreadCtl.FocusRenderer = New FarPoint.Win.Spread.CustomFocusIndicatorRenderer(CType(resources.GetObject("spreadCtl.FocusRenderer"), System.Drawing.Bitmap), 2)
        Me.spreadCtl.Location = New System.Drawing.Point(0, 0)
        Me.spreadCtl.Name = "spreadCtl"
        Style2.BackColor = System.Drawing.Color.White
        Style2.Locked = False
        Me.spreadCtl.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {Style2})
        Me.spreadCtl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spreadCtl.RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
        Me.spreadCtl.ScrollBarTrackPolicy = FarPoint.Win.Spread.ScrollBarTrackPolicy.Both
        Me.spreadCtl.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.spreadCtl.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.sheet})
        Me.spreadCtl.Size = New System.Drawing.Size(728, 411)
        Me.spreadCtl.TabIndex = 0
        TipAppearance2.BackColor = System.Drawing.SystemColors.Info
        TipAppearance2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText
        Me.spreadCtl.TextTipAppearance = TipAppearance2
        Me.spreadCtl.VisualStyles = FarPoint.Win.VisualStyles.Off
        '
        'sheet
        '
        Me.sheet.Reset()
        Me.sheet.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.sheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.sheet.AllowNoteEdit = False
        Me.sheet.AutoCalculation = False
        Me.sheet.Cells.Get(0, 0).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.sheet.ColumnHeader.Columns.Default.CanFocus = False
        Me.sheet.ColumnHeader.DefaultStyle.CanFocus = False
        Me.sheet.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.sheet.ColumnHeader.Rows.Default.CanFocus = False
        Me.sheet.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.sheet.DefaultStyle.Locked = False
        Me.sheet.DefaultStyle.Parent = "DataAreaDefault"
        Me.sheet.RowHeader.Columns.Default.Resizable = False
        Me.sheet.RowHeader.Columns.Get(0).Width = 39.0!
        Me.sheet.Rows.Default.Height = 15.0!
        Me.sheet.Rows.Get(0).Height = 13.0!
        Me.sheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'tmrSprComboTimer
        '
        '
        'tmrMouseMove
        '
        Me.tmrMouseMove.Interval = 1
        '
        'MITAREXSpread
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.spreadCtl)
        Me.DoubleBuffered = True
        Me.Name = "MITAREXSpread"
        Me.Size = New System.Drawing.Size(728, 411)
        CType(Me.spreadCtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sheet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spreadCtl As FarPoint.Win.Spread.FpSpread
    Friend WithEvents sheet As FarPoint.Win.Spread.SheetView
    Friend WithEvents tmrSprComboTimer As System.Windows.Forms.Timer
    Friend WithEvents tmrMouseMove As System.Windows.Forms.Timer
End Class
