Imports GalraNo.Epm.Components.UI.SharedFunctions
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class MITAREXComboEx
	Inherits BaseUserControl
	Implements System.ComponentModel.ISupportInitialize

#Region "Backing Field"

	Private mItemColl As NGComboExItemCollection = New NGComboExItemCollection(Me)

	Private mImageColl As NGComboExImageCollection = New NGComboExImageCollection(Me)


#End Region '/ Backing Field


	''' <summary>
	''' These indexes follow the column order built in New. mData is Key, CheckBox, Text, and
	''' mDataChild is Key, ParentKey, CheckBox, Text. Adding or reordering columns there means
	''' changing these too.
	''' </summary>
	Private DATACHILD_COL_CHECKBOX As Integer = 2
	Private DATACHILD_COL_TEXTBOX As Integer = 3
	Private DATA_COL_KEY As Integer = 0
	Private DATA_COL_CHECKBOX As Integer = 1
	Private DATA_COL_TEXTBOX As Integer = 2
	Private CBO_COL_CHECKBOX As Integer = 1
	Private CBO_COL_TEXTBOX As Integer = 2
	Private DEFAULT_COL_WIDTH As Integer = 50
	Private MIN_DROPDOWN_HEIGHT As Integer = 100
	Private msSeparator As String = ";"
	Private mbNoEvent As Boolean = False
	Private mbEnabled As Boolean = True
	Private mbBulkUpdate As Boolean = False
	Private mbGrandeCboList As Boolean = False

	Private mbMultiSelect As Boolean = False

    Private menComboBoxStyle As NGComboBoxStyle = NGComboBoxStyle.DropDownList

	Private miStyle As Int32 = 0
	''' <summary>
	''' -1 means no item is selected; Clear restores it.
	''' </summary>
	Private miListIndex As Integer = -1
	Private mbKeyDownForMouseMove As Boolean = False

	Private miCboKeyDownIndex As Integer = 0

	Private mlLastClosed As Long = 0

	Private mbIndented As Boolean = False

	Private mbVisible As Boolean = True

	Public mbProcessing As Boolean = False

	Private mbProcessed As Boolean = False

	Private mhtSelectedRows As List(Of UltraGridRow) = New List(Of UltraGridRow)()

	Private mbDoingTextChanged As Boolean = False

	Private mbProcessingKeys As Boolean = False

	Private mbAutoKeySearch As Boolean = True

	Private mbMouseDown As Boolean = False


	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitComponent() call.

		moCreationFilter = New NGCreationFilter(Me)
		' The creation filter is handed this control so it can reach its state while the combo's
		' elements are built.
		mcbo.CreationFilter = moCreationFilter

		AsCombo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005


		' Unbound columns are removed before binding so only Key, CheckBox and Text remain in band
		' 0.
		AsCombo.DisplayLayout.Bands(0).Columns.ClearUnbound()
		mDS = New DataSet

		mDataChild = New DataTable
		mDataChild.Columns.Add("Key")
		mDataChild.Columns.Add("ParentKey")
		mDataChild.Columns.Add("CheckBox", GetType(Boolean))
		mDataChild.Columns.Add("Text")

		mData = New DataTable
		mData.Columns.Add("Key")
		mData.Columns.Add("CheckBox", GetType(Boolean))
		mData.Columns.Add("Text")

		mcboData = New DataTable
		mcboData.Columns.Add("Key")
		mcboData.Columns.Add("CheckBox", GetType(Boolean))
		mcboData.Columns.Add("Text")

		' mData and mDataChild share one DataSet bound to mgrid, while mcboData is bound alone to
		' the combo. The two controls therefore never share rows.
		mDS.Tables.Add(mData)
		mDS.Tables.Add(mDataChild)

		mcbo.DataSource = mcboData
		mcbo.DataBind()

		mgrid.DataSource = mDS
		mgrid.DataBind()

		' Hiding columns by name only works after DataBind has created the bound columns, so these
		' lines must stay below the binding.
		AsCombo.DisplayLayout.Bands(0).Columns.Item("Key").Hidden = True

		AsCombo.DisplayLayout.Bands(0).Columns.Item("CheckBox").Hidden = True

		AsCombo.DisplayMember = "Text"

		AsCombo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.VisualStudio2005

		AsCombo.DisplayLayout.Bands(0).ColHeadersVisible = False

		AsCombo.DropDownWidth = 0

		AsCombo.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

		AsCombo.Text = String.Empty

		mgrid.DisplayLayout.Override.SelectTypeRow = SelectType.Single

		mgrid.DisplayLayout.Override.SelectTypeCell = SelectType.None

		mgrid.DisplayLayout.Bands(0).Columns.Item("Key").Hidden = True

		mgrid.DisplayLayout.Bands(0).Columns.Item("CheckBox").Hidden = True

		mgrid.DisplayLayout.Bands(0).ColHeadersVisible = False

		mgrid.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

		mgrid.DisplayLayout.Bands(0).Indentation = 2

		mgrid.DisplayLayout.Override.CellClickAction = CellClickAction.CellSelect

		mgrid.DisplayLayout.Override.HotTrackRowAppearance.BackColor = System.Drawing.SystemColors.Highlight

		mgrid.DisplayLayout.Override.HotTrackRowAppearance.ForeColor = System.Drawing.SystemColors.HighlightText

		mgrid.DisplayLayout.TabNavigation = TabNavigation.NextCell

		mbAddSelected = True

        ' tab should not work on textbox if dropdownlist style
        If (ComboStyle <> NGComboBoxStyle.MRUDropDownCombo) AndAlso AsCombo.Textbox IsNot Nothing Then
            AsCombo.Textbox.Enabled = False

        End If

		' The handlers are attached only if the textbox exists at construction. Without them the
		' lblNoInput overlay and the click-to-open behaviour do not happen.
		If AsCombo.Textbox IsNot Nothing Then
			AddHandler AsCombo.Textbox.MouseDown, AddressOf TextBoxClick
			AddHandler AsCombo.Textbox.GotFocus, AddressOf TextBoxEnter
			AddHandler AsCombo.Textbox.LostFocus, AddressOf TextBoxLeave
			AddHandler AsCombo.Textbox.TextChanged, AddressOf TextBoxTextChanged
		End If

    End Sub

	''' <summary>
	''' Gets or sets a flag of whether we are on a tasks page.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property CalledFromTasking() As Boolean
		Get
			Return mbCalledFromTasking
		End Get
		Set(ByVal value As Boolean)
			mbCalledFromTasking = value
		End Set
	End Property

	''' <summary>
	'''Sets the font to use when drawing text.
	'''</summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Property Font() As System.Drawing.Font
		Get
			Return MyBase.Font
		End Get
		Set(ByVal Value As System.Drawing.Font)

			MyBase.Font = Value
			AsCombo.Font = Value
			mgrid.Font = Value
			lblNoInput.Font = Value
		End Set
	End Property

	Private Sub TextBoxTextChanged(ByVal sender As Object, ByVal args As System.EventArgs)

		If mbProcessing Then
			Return
		End If
		If lblNoInput Is Nothing Or AsCombo.Textbox Is Nothing Then
			Return
		End If
        If (ComboStyle <> NGComboBoxStyle.MRUDropDownCombo) Then
			' Mirrors the textbox into lblNoInput only for the non-MRU styles, where the label is
			' what the user sees.
			lblNoInput.Text = AsCombo.Textbox.Text
		End If

	End Sub

	Private Sub TextBoxEnter(ByVal sender As Object, ByVal args As System.EventArgs)

		If lblNoInput Is Nothing Or AsCombo.Textbox Is Nothing Then
			Return
		End If

        If (ComboStyle <> NGComboBoxStyle.MRUDropDownCombo) Then

			' The label is added to the combo only once. TextBoxLeave removes it again, so each
			' focus re-adds it.
			If Not AsCombo.Controls.Contains(lblNoInput) Then
				lblNoInput.UseMnemonic = False
				AsCombo.Controls.Add(lblNoInput)
			End If

			' The label covers the disabled textbox to show its text highlighted. It is widened by
			' 3px and shifted 3px left so it also covers the textbox's left edge.
			lblNoInput.Location = AsCombo.Textbox.Location
			lblNoInput.BackColor = System.Drawing.SystemColors.Highlight
			lblNoInput.ForeColor = System.Drawing.SystemColors.HighlightText
			lblNoInput.Size = AsCombo.Textbox.Size
			lblNoInput.Width += 3
			lblNoInput.Left -= 3
			lblNoInput.Visible = True
			lblNoInput.BringToFront()
		End If
	End Sub

	''' <summary>
	''' this method is used to set whether to add the selected item text to combobox
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property AddSelectedItemTextToCombo() As Boolean
		Get
			Return mbAddSelected
		End Get
		Set(ByVal value As Boolean)
			mbAddSelected = value
		End Set
	End Property


	Private Sub TextBoxLeave(ByVal sender As Object, ByVal args As System.EventArgs)

		AsCombo.Controls.Remove(lblNoInput)
        ' In the non-MRU styles the text shown in the label is written back to the combo when
        ' focus leaves.
        If (ComboStyle <> NGComboBoxStyle.MRUDropDownCombo) Then
			AsCombo.Text = lblNoInput.Text
		End If
		lblNoInput.Visible = False

	End Sub

	Private Sub TextBoxClick(ByVal sender As Object, ByVal args As System.Windows.Forms.MouseEventArgs)

		' The dropdown is toggled only when closed, so a click never closes an open list.
		If Not AsCombo.IsDroppedDown Then
			mcbo.ToggleDropdown()
			ResetComboButton()
		End If

	End Sub

	Private Sub lblNoInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblNoInput.Click

		If Not AsCombo.IsDroppedDown Then
			mcbo.ToggleDropdown()
			ResetComboButton()
		End If
	End Sub

	''' <summary>
	''' Calculate optimal column width for grid.
	''' </summary>
	''' <param name="iCol"></param>
	''' <param name="grd"></param>
	''' <param name="bScrolls"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function CalcOptimalColumnWidth(ByVal iCol As Integer, ByVal grd As UltraGridBase, Optional ByVal bScrolls As Boolean = False) As Integer

		' Measures every row's cell text in iCol (up to 2000px wide) plus 5px of padding, and
		' keeps the widest. iColWidth stays 0 only when there are no rows, and then
		' DEFAULT_COL_WIDTH is used. For example, widest text 120 gives 125; a check list whose
		' column 1 is 20 wide adds 36, giving 161; scrolls add 10, giving 171. On a 150-wide combo
		' that returns 175, but on a 200-wide combo it returns 200.
		Dim iColWidth As Integer = 0
		Dim iColWidthTmp As Integer = 0

		Dim sf As System.Drawing.StringFormat = System.Drawing.StringFormat.GenericDefault
		Dim row As UltraGridRow
		Using g As System.Drawing.Graphics = grd.CreateGraphics()

			For Each row In grd.DisplayLayout.Rows
				iColWidthTmp = g.MeasureString(row.Cells(iCol).Text, grd.Font, 2000, sf).ToSize.Width + 5

				If (iColWidthTmp > iColWidth) Then
					iColWidth = iColWidthTmp
				End If
			Next row
			row = Nothing
		End Using

		iColWidthTmp = CInt(IIf(iColWidth = 0, DEFAULT_COL_WIDTH, iColWidth))

		If CheckList Then
			iColWidthTmp += grd.DisplayLayout.Bands(0).Columns(1).Width + 16
		End If

		If bScrolls Then
			iColWidthTmp += 10
		End If

		' The result is never narrower than the combo itself. The extra 4px is added only when the
		' measured width already exceeds it.
		If iColWidthTmp < mcbo.Width Then
			iColWidthTmp = mcbo.Width
		Else
			iColWidthTmp += 4
		End If

		Return iColWidthTmp
	End Function

	''' <summary>
	''' Sets whether the control is enabled or disabled.
	''' </summary>
	''' <value>false if not enabled, true if enabled</value>
	''' <returns>false if not enabled, true if enabled</returns>
	''' <remarks>Possible values include:
	'''  Boolean.True : 
	'''  Boolean.False   :
	''' </remarks>
	Public Shadows Property Enabled() As Boolean
		Get
			Return mbEnabled
		End Get
		Set(ByVal Value As Boolean)
			' Setting only ReadOnly or only Enabled on the combo leaves it half-usable, so both
			' follow Value.
			mbEnabled = Value
			MyBase.Enabled = Value
			' they call it Read only just coz it sounds good ...
			mcbo.ReadOnly = Not Value
			mcbo.Enabled = Value
		End Set
	End Property

	Public Overloads Property Padding As Padding
		Get
			 Return MyBase.Padding

		End Get

		Set(value As Padding)
			' The incoming value is ignored, and padding is always 5 at the bottom and 0
			' elsewhere.
			Dim my_padding As Padding=New Padding(0,0,0,5)
			 MyBase.padding = my_padding

		End Set
	End Property

	''' <summary>
	''' Controls the appearance and functionality of the combo box.
	''' </summary>
	''' <value>ComboBohSytle</value>
	''' <returns>ComboBohSytle</returns>
	''' <remarks>Possible values include:
	'''  DropDown : In NET this had to be ignored since not pluggable at Creation time        
	'''  DropDownList   :
	'''  Simple  :
	''' </remarks>
	<System.ComponentModel.Description("Controls the appearance and functionality of the combo box."), System.ComponentModel.DefaultValue(ComboBoxStyle.DropDown), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
	Public Shadows Property DropDownList() As ComboBoxStyle
		Get
			' always ignored here.
		End Get
		Set(ByVal Value As ComboBoxStyle)
			' always ignored here.
		End Set
	End Property

	''' <summary>
	'''Returns or sets background color of the Combo
	'''</summary>
	'''<value>Color</value>
	'''<returns>Color</returns>
	Public Shadows Property BackColor() As Color
		Get
			Return AsCombo.Appearance.BackColor
		End Get
		Set(ByVal Value As Color)
			' ActiveCombo is always ActiveCombo with no regard to state 
			Try
				' Alpha is forced to 255 so the appearance always gets an opaque colour. Any
				' exception is swallowed and the previous colour stays.
				AsCombo.Appearance.BackColor = Color.FromArgb(255, Value)
			Catch x As Exception
			End Try

		End Set
	End Property

	''' <summary>
	'''Returns or sets disabled background color of the Combo
	'''</summary>
	'''<value>Color</value>
	'''<returns>Color</returns>
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
	Public Property BackColorDisabled() As Color
		Get
			Return AsCombo.Appearance.BackColorDisabled
		End Get
		Set(ByVal Value As Color)
			' ActiveCombo is always ActiveCombo with no regard to state 
			Try
				' Same as BackColor: forced opaque, failures ignored.
				AsCombo.Appearance.BackColorDisabled = Color.FromArgb(255, Value)
			Catch x As Exception
			End Try

		End Set
	End Property

	''' <summary>
	'''Returns or sets disabled button background color of the Combo
	'''</summary>
	'''<value>Color</value>
	'''<returns>Color</returns>
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public Property ButtonAppearanceBackColorDisabled() As System.Drawing.Color
		Get
			Return Me.AsCombo.ButtonAppearance.BackColorDisabled
		End Get
		Set(ByVal Value As System.Drawing.Color)
			Try
				' Same as BackColor: forced opaque, failures ignored.
				Me.AsCombo.ButtonAppearance.BackColorDisabled = System.Drawing.Color.FromArgb(255, Value)

			Catch e As Exception
			End Try
		End Set
	End Property

	Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
		MyBase.OnPaint(pe)
	End Sub

	''' <summary>
	'''Combo, Sets the number of lines shown in the drop down portion of a combo box.
	'''</summary>
	'''<value>Integer</value>
	'''<returns>Integer</returns>
	<System.ComponentModel.Browsable(False)>
	Public Property MaxDropDownLines() As Int32
		Get
			Return mcbo.MaxDropDownItems
		End Get
		Set(ByVal value As Int32)
			mcbo.MaxDropDownItems = value
		End Set
	End Property

	''' <summary>
	'''Sets a value indicating whether to use event manager to fire events from AsCombo
	'''</summary>
	'''<value>Boolean</value>
	'''<returns>Boolean</returns>
	Public Property BulkUpdate() As Boolean

		Get
			Return mbBulkUpdate
		End Get
		Set(ByVal value As Boolean)
			' True suspends layout and silences every event of the combo; False resumes layout
			' without forcing it and turns the events back on. Grid events are not touched.
			' SuspendLayout counts its calls, so setting True twice and False once leaves layout
			' suspended.
			mbBulkUpdate = value
			If value Then
				SuspendLayout()
				mcbo.EventManager.AllEventsEnabled = False
			Else
				ResumeLayout(False)
				mcbo.EventManager.AllEventsEnabled = True
			End If
		End Set
	End Property

	Public Property GrandeItemList() As Boolean
		Get
			Return mbGrandeCboList
		End Get
		Set(ByVal value As Boolean)
			mbGrandeCboList = value
		End Set
	End Property

	Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
		mcbo.EventManager.AllEventsEnabled = False
	End Sub

	Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
		' This turns combo events on unconditionally, even while BulkUpdate is True.
		mcbo.EventManager.AllEventsEnabled = True
	End Sub

	''' <summary>
	'''Empties the drop down list and resets it to its empty state.
	'''</summary>
	Public Sub Clear()
		' mbProcessing makes TextBoxTextChanged ignore the text changes caused by clearing. That
		' way the old text is not copied into lblNoInput while the tables are emptied. The label
		' is then cleared directly once the flag is reset.
		mbProcessing = True
		mDataChild.Clear()
		mData.Clear()
		mItemColl.Clear()
		mcboData.Clear()
		mcbo.SelectedRow = Nothing
		mcbo.Text = String.Empty
		miListIndex = -1
		mbProcessing = False
		lblNoInput.Text = String.Empty
	End Sub

	''' <summary>
	'''Moves focus to the Combo control
	'''</summary>
	Public Sub Focus()
		AsCombo.Focus()
		Exit Sub
	End Sub

	''' <summary>
	'''Sets/Gets associated key array property of Item
	'''</summary>
	'''<value>Integer</value>
	'''<returns>Integer</returns>
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
	Default Public Property ItemData(ByVal row As Integer) As Object
		Get
			Return ListItems(row).ItemData
		End Get
		Set(ByVal Value As Object)
			ListItems(row).ItemData = Value
			' AcceptChanges commits pending changes on every table in mDS, not only the edited
			' row.
			mDS.AcceptChanges()
		End Set
	End Property

	''' <summary>
	'''Accesses user-defined data stored for a particular item
	'''</summary>
	'''<value>Variant</value>
	'''<returns>Variant</returns>
	Public Property RowTagVariant(ByVal row As Integer) As Object
		Get
			Return ListItems(row).TagVariant
		End Get
		Set(ByVal Value As Object)
			ListItems(row).TagVariant = Value
			' As with ItemData, every table in mDS is committed.
			mDS.AcceptChanges()
		End Set
	End Property


	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
	Shadows Property TagVariant() As Object
		Get
			Return moTagVariant
		End Get
		Set(Value As Object)
			moTagVariant = Value
		End Set
	End Property

	''' <summary>
	'''Sets/returns which line is on the top of the dropped down list, when the Combo Style is ComboDropDown.
	'''</summary>
	'''<value>Long</value>
	'''<returns>Long</returns>
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)>
	Public Property TopIndex() As Int32
		Get
			Return 0  'Not Implemented for now ...
		End Get
		Set(ByVal value As Int32)
			'Not Implemented for now ...
		End Set
	End Property

	''' <summary>
	'''refills combo 
	'''</summary>
	Public Sub Refill()

	End Sub

	''' <summary>
	''' Number of item in the list
	''' </summary>
	''' <remarks></remarks>
	Public ReadOnly Property NewIndex() As Integer
		Get
			Return ListItems.NewIndex
		End Get
	End Property


	Public Function GetRowByKey(ByVal skey As String, Optional dispLayout As UltraGridLayout = Nothing) As UltraGridRow
		Dim band As UltraGridBand
		Dim row As UltraGridRow
		Dim grTypes As GridRowType = GridRowType.DataRow
		' With multi-select, indented or image lists, the rows live in mgrid, otherwise in the
		' combo. So the default layout has to match the mode the list was filled in.
		If dispLayout Is Nothing Then
			If MultiSelect Or mbIndented Or mbImage Then
				dispLayout = mgrid.DisplayLayout
			Else
				dispLayout = AsCombo.DisplayLayout
			End If
		End If
		' Every band is searched, data rows only. The Key comparison is exact and case-sensitive,
		' the first match wins on duplicate keys, and Nothing is returned when no row matches.
		Dim bandEnm As BandEnumerator = dispLayout.Bands.GetEnumerator
		Do While bandEnm.MoveNext
			band = bandEnm.Current
			Dim rowEnum As IEnumerable = band.GetRowEnumerator(grTypes)
			For Each row In rowEnum
				If CStr(row.Cells("Key").Value) = skey Then
					Return row
				End If
			Next
			row = Nothing
		Loop
		band = Nothing
		Return Nothing
	End Function


	''' <summary>
	'''adds item to the dropped list.
	'''</summary>
	''' <param name="sText">item text.</param>
	''' <param name="iPos">optional position.</param>
	Public Sub AddItem(ByVal sText As String, Optional ByVal iPos As Int32 = -1)
		ListItems.Add(iPos, Nothing, sText, Nothing, Nothing, 0S, False, True, Nothing, Nothing)
	End Sub

	Public Function IsItemInList(ByVal sMatch As String) As Boolean
		Dim bFound As Boolean = False
		Dim item As NGComboExItem = Nothing
		' The match ignores case and stops at the first hit. sMatch must not be Nothing, since
		' ToLower is called on it.
		sMatch = sMatch.ToLower
		For Each item In ListItems
			If item.Text.ToLower = sMatch Then
				bFound = True
				Exit For
			End If
		Next
		item = Nothing
		Return bFound
	End Function

	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public Property Items As NGComboExItemCollection
		Get
			Return ListItems
		End Get
		Set(ByVal value As NGComboExItemCollection)

		End Set

	End Property

End Class
