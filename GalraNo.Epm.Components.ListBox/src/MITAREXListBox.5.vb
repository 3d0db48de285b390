' A list-box control that shows its items in an Infragistics UltraGrid and maps list-box style
' properties onto that grid's layout, with every column call going through band 0. The width
' helpers measure text with a Graphics object from CreateGraphics. Enabled, Disabled and
' MultiSelect rewrite the grid's Override appearance and selection settings. ColumnPicture keeps
' the assigned value in the column header's Tag and shows an image built from it. StartEdit
' activates a cell, allows updates and puts the grid into edit mode on it.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing
Imports System.ComponentModel

Imports System.Windows.Forms

Imports GalraNo.Epm.Components.Misc


Partial Public Class MITAREXListBox
	
	Inherits GalraNo.Epm.Components.UI.MITAREXReleaserControl
	Implements GalraNo.Epm.Components.UI.IListBoxEvents
	
	
    'not selectable control property
    Public Property ScrollTips() As Boolean
        Get
            ' Reads return False whatever was assigned, and the setter discards its value.
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    'not selectable control property
    Public Property Appearance() As Integer
        Get
            ' The result is 0 when the grid's flat-mode setting equals zero and 1 otherwise; Abs
            ' leaves either value unchanged.
            Return System.Math.Abs(CInt(IIf(AsGrid.UseFlatMode = 0, 0, 1)))
        End Get
        Set(ByVal Value As Integer)
            'nothing
        End Set
    End Property

    ''' <summary>
    ''' The result is the widest of the header caption and every top-level row's cell text in column
    ''' iCol. For example, a 60 px caption gives 70, and cells measuring 50 and 80 give 54 and 84,
    ''' so the result is 84.
    ''' </summary>
    Public Function CalcOptimalColumnWidth(ByVal iCol As Integer) As Integer
        Dim iNewOptimal As Integer
        Dim iOptimal As Integer
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim gr As Graphics

        iOptimal = 0

        ' The Graphics object is created before the Try so the Finally can dispose it even if a
        ' measurement throws.
        gr = CreateGraphics()

        Try

            'Get width of band header
            Using objFontHeader As Font = GetFontFromFontData(AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.FontData)
                ' The caption is measured in the header's own font with a 5000 px layout width and
                ' 10 px of padding.
                iNewOptimal = gr.MeasureString(AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Caption, objFontHeader, 5000, StringFormat.GenericDefault).ToSize().Width + 10
            End Using
            If iNewOptimal > iOptimal Then iOptimal = iNewOptimal

            Using objFontBold As New Font(Me.AsGrid.Font, (FontStyle.Bold))

                'loop through row
                For Each row In AsGrid.DisplayLayout.Rows

                    ' Cell text is measured in a bold version of the grid font, with 4 px of
                    ' padding.
                    iNewOptimal = gr.MeasureString(row.Cells(iCol).Text, objFontBold, 5000).ToSize().Width + 4

                    If iNewOptimal > iOptimal Then iOptimal = iNewOptimal
                Next row
            End Using
        Finally
            If Not gr Is Nothing Then
                gr.Dispose()
            End If
        End Try

        ' When no measurement raised iOptimal above zero, the width falls back to
        ' DEFAULT_COL_WIDTH.
        CalcOptimalColumnWidth = IIf(iOptimal = 0, DEFAULT_COL_WIDTH, iOptimal)
    End Function

    ' Width of a sample text in the list's font, for sizing a column to fit it (235 SystemForms:
    ' "XXXX" for a short column).
    Public Function WidthOfTextString(ByVal sText As String) As Integer
        Using gr As Graphics = CreateGraphics()
            ' This uses the same 4 px padding as cell text in CalcOptimalColumnWidth, but with the
            ' regular grid font rather than bold.
            WidthOfTextString = gr.MeasureString(sText, Me.AsGrid.Font, 5000).ToSize().Width + 4
        End Using
    End Function

    'enabled/disabled
    Public Property Disabled() As Boolean
        Get
            If Enabled = False Then
                Disabled = True
            Else
                Disabled = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Disabled is the inverse of Enabled, and it also sets the grid's own Enabled flag,
            ' which the Enabled setter changes only when enabling.
            Enabled = IIf(Value = True, False, True)
            AsGrid.Enabled = IIf(Value = True, False, True)
        End Set
    End Property
    ''' <summary>
    ''' The Enabled property keeps its state in mbEnabled. Setting it to False only recolours the
    ''' rows, while setting it to True restores the system colours and re-enables both the base
    ''' control and the grid.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Enabled = mbEnabled
        End Get
        Set(ByVal Value As Boolean)

            mbEnabled = Value

            ' Normal, active and selected rows all take the control's BackColor with black text,
            ' so a disabled list shows no highlight.
            If Value = False Then
                'change colors to indicate not enabled
                AsGrid.DisplayLayout.Override.RowAppearance.BackColor = BackColor
                AsGrid.DisplayLayout.Override.RowAppearance.ForeColor = System.Drawing.Color.Black
                AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = BackColor
                AsGrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.Color.Black
                AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = BackColor
                AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = System.Drawing.Color.Black
            Else
                'change colors back
                AsGrid.DisplayLayout.Override.RowAppearance.BackColor = System.Drawing.SystemColors.Window
                AsGrid.DisplayLayout.Override.RowAppearance.ForeColor = System.Drawing.Color.Empty
                AsGrid.DisplayLayout.Override.ActiveRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
                AsGrid.DisplayLayout.Override.ActiveRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
                AsGrid.DisplayLayout.Override.SelectedRowAppearance.BackColor = System.Drawing.SystemColors.Highlight
                AsGrid.DisplayLayout.Override.SelectedRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText
                ' Only the enabling branch touches MyBase.Enabled and AsGrid.Enabled; turning them
                ' off is left to the Disabled setter.
                MyBase.Enabled = True
                AsGrid.Enabled = True
            End If

        End Set
    End Property

    Public Sub MakeColumnOptimal(ByVal iCol As Integer)
        ' A negative iCol auto-resizes every column in band 0; any other value resizes only that
        ' column.
        If iCol >= 0 Then
            AsGrid.DisplayLayout.Bands(0).Columns(iCol).PerformAutoResize()
        Else
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn
            For Each col In AsGrid.DisplayLayout.Bands(0).Columns
                col.PerformAutoResize()
            Next col
        End If
    End Sub

    Public Sub ClearCellPictures()
        Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
        Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow

        ' Images are cleared on each cell of the top-level rows in DisplayLayout.Rows.
        For Each row In AsGrid.DisplayLayout.Rows
            For Each cell In row.Cells
                cell.Appearance.Image = Nothing
            Next cell
        Next row
    End Sub

	Public Property ColumnPicture(ByVal iCol As Integer) As Object
		Get
			'If no image was assigned return a null image object
			'	so you don't get error 345: coercion to object
			If Not AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.Image Is Nothing Then
				' The getter returns the value originally assigned, kept in the Tag, rather than
				' the image the header displays. When no header image is set, it returns
				' moNullImage.
				ColumnPicture = AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Tag
			Else
				ColumnPicture = moNullImage
			End If
        End Get
        Set(ByVal Value As Object)

            On Error GoTo ColumnPicture_ERROR

            ' Indexes at or beyond Columns are ignored without any change.
            If iCol >= Columns Then Exit Property

            Dim oOldImage As Image = Nothing
            ' A previous Tag that was a Bitmap means the header image is a copy made by this
            ' setter, so it is kept here and disposed after the replacement is in place.
            If UCase(TypeName(AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Tag)) = "BITMAP" Then
                oOldImage = AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.Image
            End If

            AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Tag = Value
            AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.ImageAlpha = Infragistics.Win.Alpha.Opaque

            If Value Is Nothing Then
                AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.Image = Nothing
            Else
                If UCase(TypeName(Value)) = "BITMAP" Then

                    Dim oBitmap As Bitmap
                    oBitmap = New Bitmap(CType(Value, Image))
                    ' The top-left pixel's colour becomes transparent across the copied bitmap.
                    oBitmap.MakeTransparent(oBitmap.GetPixel(0, 0))
                    AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.Image = oBitmap
                    ' The header height follows the bitmap; for example, a 16 px tall bitmap gives
                    ' a height of 22.
                    Me.HeaderHeight = oBitmap.Height + 6
                    If Not MultiBand AndAlso AsGrid.DisplayLayout.Bands(0).Columns(iCol).Width < (oBitmap.Width * 2) Then
                    End If
                Else
                    ' Any value that is not a Bitmap is read through a late-bound Picture member,
                    ' which Option Strict Off permits.
                    AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.Image = Value.Picture
                End If
            End If

            If Not oOldImage Is Nothing Then
                oOldImage.Dispose()
            End If

        ColumnPicture_EXIT:
            Exit Property

        ColumnPicture_ERROR:

            ' Error 1028 skips to the next statement. Any other error clears the header image, is
            ' reported through mcMisc.MMErrorMsg, and leaves the property.
            If Err.Number = 1028 Then
                Resume Next
            Else
                AsGrid.DisplayLayout.Bands(0).Columns(iCol).Header.Appearance.Image = Nothing
                mcMisc.MMErrorMsg(Err, TypeName(Me), "ColumnPicture")
                Resume ColumnPicture_EXIT
            End If

        End Set
    End Property

    'flyby highlight
    Public Property FlybyHighlight() As Boolean
        Get
            FlybyHighlight = m_bFlybyHighlight
        End Get
        Set(ByVal Value As Boolean)
            m_bFlybyHighlight = Value
        End Set
    End Property

    'integral height
    Public Sub IntegralHeight(ByVal iHeight As Integer)

    End Sub

    Public Function ItemHeight(ByVal iItem As Integer) As Integer
        Dim iHeight As Integer
        iHeight = 0
        ' An index at or past the row count yields 0 instead of a row height.
        If AsGrid.DisplayLayout.Rows.Count > iItem Then
            iHeight = AsGrid.DisplayLayout.Rows(iItem).Height
        End If
        ItemHeight = iHeight
    End Function

    Public Property RowVisible(ByVal iItem As Integer) As Boolean
        Get
            Dim oTarget As Infragistics.Win.UltraWinGrid.UltraGridRow
            ' When GetRow returns Nothing, the getter reports False and the setter does nothing.
            oTarget = GetRow(iItem, Nothing)
            If Not oTarget Is Nothing Then
                RowVisible = Not oTarget.Hidden
            Else
                RowVisible = False
            End If
        End Get
        Set(ByVal Value As Boolean)
            Dim oTarget As Infragistics.Win.UltraWinGrid.UltraGridRow
            oTarget = GetRow(iItem, Nothing)
            If Not oTarget Is Nothing Then
                oTarget.Hidden = Not Value
            End If
        End Set
    End Property
    'returns number of items can be shown
    Public Function ItemsShownComplete() As Integer
        ' This is the grid's visible row count.
        ItemsShownComplete = AsGrid.DisplayLayout.Rows.VisibleRowCount
    End Function

	Public Property MultiSelect() As Boolean
		Get
			MultiSelect = mbMultiSelect
		End Get
        Set(ByVal Value As Boolean)
            mbMultiSelect = Value
            ' True allows extended row selection. False first clears the selected rows, then
            ' switches to single selection unless row selection is already None, so a list that
            ' cannot be selected stays that way.
            If Value = True Then
                AsGrid.DisplayLayout.Override.SelectTypeRow = SelectType.Extended
            Else
                AsGrid.Selected.Rows.Clear()
                If AsGrid.DisplayLayout.Override.SelectTypeRow <> SelectType.None Then
                    AsGrid.DisplayLayout.Override.SelectTypeRow = SelectType.[Single]
                End If
            End If
        End Set
	End Property
	
	Private Sub InitializeComponent()
		Me.SuspendLayout()
        ' 
        'MITAREXListBox
        ' 
        Me.DoubleBuffered = True
        Me.Name = "MITAREXListBox"
        Me.ResumeLayout(False)
    End Sub

    Public Overloads Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As Drawing.Font)
            ' The font is passed to the grid as well, so the width helpers that measure with
            ' AsGrid.Font match what the list shows.
            MyBase.Font = Value
            AsGrid.Font = Value
        End Set
    End Property


    Private Sub InitializeComponentNew()
        'This method is required by the Windows Form Designer
        'Do not modify it using the code editor.
        Me.components = New System.ComponentModel.Container

        Dim Appearance3 As New Infragistics.Win.Appearance

        Dim Appearance7 As New Infragistics.Win.Appearance

        Dim Appearance1 As New Infragistics.Win.Appearance
        Dim Appearance12 As New Infragistics.Win.Appearance
        Dim Appearance2 As New Infragistics.Win.Appearance
        Dim Appearance4 As New Infragistics.Win.Appearance
        Dim Appearance9 As New Infragistics.Win.Appearance
        Dim Appearance6 As New Infragistics.Win.Appearance
        Dim Appearance8 As New Infragistics.Win.Appearance
        Dim Appearance5 As New Infragistics.Win.Appearance
        Dim Band0 As New Infragistics.Win.UltraWinGrid.UltraGridBand("", -1)

        Me.grd = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.grd.EventManager.AllEventsEnabled = False
        Me.tmrFireActivate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrClick = New System.Windows.Forms.Timer(Me.components)
        Me.tmrEnableEvents = New System.Windows.Forms.Timer(Me.components)
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grd
        '
        Me.grd.AllowDrop = True
        Appearance3.BackColor = System.Drawing.SystemColors.Window
        Appearance3.ImageHAlign = Infragistics.Win.HAlign.Left
        Me.grd.DisplayLayout.Appearance = Appearance3
        Me.grd.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Band0.GroupHeadersVisible = False
        Me.grd.DisplayLayout.BandsSerializer.Add(Band0)
        Me.grd.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.grd.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Me.grd.DisplayLayout.InterBandSpacing = 2
        Me.grd.DisplayLayout.MaxColScrollRegions = 1
        Me.grd.DisplayLayout.MaxRowScrollRegions = 1
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grd.DisplayLayout.Override.ActiveCellAppearance = Appearance7
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grd.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.grd.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.grd.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.grd.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
        Me.grd.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.grd.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.grd.DisplayLayout.Override.AllowMultiCellOperations = Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.None


        Me.grd.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.None
        Me.grd.DisplayLayout.Override.BorderStyleHeader = Infragistics.Win.UIElementBorderStyle.Raised
        Me.grd.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.None
        Appearance2.BorderColor = System.Drawing.Color.Silver
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Left
        Appearance2.TextHAlignAsString = "Left"
        Me.grd.DisplayLayout.Override.CellAppearance = Appearance2
        Me.grd.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.grd.DisplayLayout.Override.CellPadding = 0
        Me.grd.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.None
        Me.grd.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.HeadersOnly
        Appearance4.TextHAlignAsString = "Left"
        Me.grd.DisplayLayout.Override.HeaderAppearance = Appearance4
        Me.grd.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.[Select]
        Me.grd.DisplayLayout.Override.HeaderPlacement = Infragistics.Win.UltraWinGrid.HeaderPlacement.FixedOnTop
        Me.grd.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed
        Appearance9.FontData.UnderlineAsString = "False"
        Me.grd.DisplayLayout.Override.HotTrackCellAppearance = Appearance9
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Me.grd.DisplayLayout.Override.RowAppearance = Appearance6
        Me.grd.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.Highlight
        Appearance1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grd.DisplayLayout.Override.SelectedCellAppearance = Appearance1
        Appearance8.BackColor = System.Drawing.SystemColors.Highlight
        Appearance8.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grd.DisplayLayout.Override.SelectedRowAppearance = Appearance8
        Me.grd.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grd.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.grd.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grd.DisplayLayout.Override.TemplateAddRowAppearance = Appearance5
        Me.grd.DisplayLayout.Override.TipStyleScroll = Infragistics.Win.UltraWinGrid.TipStyle.Hide
        Me.grd.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
        Me.grd.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grd.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextControl
        Me.grd.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.grd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd.Location = New System.Drawing.Point(0, 0)
        Me.grd.Name = "grd"
        Me.grd.Size = New System.Drawing.Size(739, 428)
        Me.grd.TabIndex = 0
        Me.grd.Text = "UltraGrid1"
        Me.grd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[False]
        '
        'tmrClick
        '
        Me.tmrClick.Interval = 1
        '
        'MITAREXListBox
        '
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.grd)
        Me.DoubleBuffered = True
        Me.Name = "MITAREXListBox"
        Me.Size = New System.Drawing.Size(739, 428)
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public Sub StartEdit(ByVal irow As Integer, ByVal col As Integer)

        Dim oRow As Infragistics.Win.UltraWinGrid.UltraGridRow

        ' Nothing happens when GetRow finds no row for irow.
        oRow = GetRow(irow, Nothing)
        If Not oRow Is Nothing Then
            ' The cell becomes the active cell before EnterEditMode runs, because that action
            ' works on the active cell. Updates are then allowed for the layout, and the cell is
            ' set to AllowEdit.
            grd.ActiveCell = oRow.Cells(col)
            AsGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            oRow.Cells(col).Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
            If oRow.Cells(col).CanEnterEditMode Then
                AsGrid.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)
                ' The editing colours are applied when mbNoFocusSelect is set or
                ' mbCellEventHandling is off.
                If mbNoFocusSelect Or (mbCellEventHandling = False) Then
                    SetCellEditingColors()
                End If
            End If
        End If


    End Sub

End Class
