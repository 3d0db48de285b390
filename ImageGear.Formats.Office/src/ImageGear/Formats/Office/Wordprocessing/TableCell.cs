using System;
using System.Xml;
using System.Windows;
using System.Globalization;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;


namespace ImageGear.Formats.Office.Wordprocessing
{
	/// <summary>
	/// Represents a table cell in WordprocessML.
	/// </summary>
	internal class TableCell : IGObject
	{
		/// <summary>
		/// The WordprocessingML element name of a table cell.
		/// </summary>
		private const string ElementName = @"tc";

		/// <summary>
		/// Identifies the <see cref="Border"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty BorderProperty = DependencyProperty.Register( @"Border", typeof( IGShapeBorder ), typeof( TableCell ), new PropertyMetadata( (PropertyChangedCallback)null ) );

		/// <summary>
		/// Identifies the <see cref="Margin"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty MarginProperty = DependencyProperty.Register( @"Margin", typeof( Margins ), typeof( TableCell ), new PropertyMetadata( (PropertyChangedCallback)null ) );

		/// <summary>
		/// Identifies the <see cref="VerticalAlignmentValue"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty VerticalAlignmentValueProperty = DependencyProperty.Register( @"VerticalAlignmentValue", typeof( TableVerticalAlignmentValues ), typeof( TableCell ), new PropertyMetadata( TableVerticalAlignmentValues.Top ) );

		/// <summary>
		/// Identifies the <see cref="TableCellVerticalMergeType"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty TableCellVerticalMergeTypeProperty = DependencyProperty.Register( @"TableCellVerticalMergeType", typeof( IGTableCellVerticalMergeType ), typeof( TableCell ), new PropertyMetadata( IGTableCellVerticalMergeType.None ) );

		/// <summary>
		/// Identifies the <see cref="GridSpan"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty GridSpanProperty = DependencyProperty.Register( @"GridSpan", typeof( int ), typeof( TableCell ), new PropertyMetadata( 1 ) );

		/// <summary>
		/// Identifies the <see cref="Width"/> dependency property.
		/// </summary>
		public static readonly DependencyProperty WidthProperty = DependencyProperty.Register( @"Width", typeof( TableCellWidth ), typeof( TableCell ), new PropertyMetadata( (PropertyChangedCallback)null ) );

		/// <summary>
		/// Private constructor.
		/// </summary>
		/// <param name="element">
		/// The binding element.
		/// </param>
		/// <remarks>
		/// Call this constructor through the static <see cref="Create"/> method.
		/// </remarks>
		private TableCell( IGBindingElement element )
			: base( element )
		{
			Content = new List<IGObject>();
			Parent = null;
			Flags = IGTableCellFlags.None;
			OwnContent = new List<IGWordprocessingObject>();
		}

		/// <summary>
		/// Gets the border of the table cell.
		/// </summary>
		/// <value>
		/// The border of the table cell.
		/// </value>
		public IGShapeBorder Border
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the border exception of the table cell.
		/// </summary>
		/// <value>
		/// The border exception of the table cell.
		/// </value>
		public IGTableBorder TableBorderException
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the internal margin of the table cell.
		/// </summary>
		/// <value>
		/// The internal margin of the table cell.
		/// </value>
		public Margins Margin
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the vertical alignment of the table cell.
		/// </summary>
		/// <value>
		/// The vertical alignment of the table cell.
		/// </value>
		public TableVerticalAlignmentValues VerticalAlignmentValue
		{
			get
			{
				return (TableVerticalAlignmentValues)GetValue( VerticalAlignmentValueProperty );
			}
			private set
			{
				SetValue( VerticalAlignmentValueProperty, value );
			}
		}

		/// <summary>
		/// Gets the vertical merge type of the table cell.
		/// </summary>
		/// <value>
		/// The vertical merge type of the table cell.
		/// </value>
		public IGTableCellVerticalMergeType TableCellVerticalMergeType
		{
			get
			{
				return (IGTableCellVerticalMergeType)GetValue( TableCellVerticalMergeTypeProperty );
			}
			private set
			{
				SetValue( TableCellVerticalMergeTypeProperty, value );
			}
		}

		/// <summary>
		/// Gets the grid span of the table cell.
		/// </summary>
		/// <value>
		/// The grid span of the table cell.
		/// </value>
		public int GridSpan
		{
			get
			{
				return (int)GetValue( GridSpanProperty );
			}
			private set
			{
				SetValue( GridSpanProperty, value );
			}
		}

		/// <summary>
		/// Gets the width of the table cell.
		/// </summary>
		/// <value>
		/// The width of the table cell.
		/// </value>
		public TableCellWidth Width
		{
			get
			{
				return (TableCellWidth)GetValue( WidthProperty );
			}
			private set
			{
				SetValue( WidthProperty, value );
			}
		}

		/// <summary>
		/// Gets or sets the style of the IGWordprocessingObject and its text properties.
		/// </summary>
		/// <value>
		/// The style of the IGWordprocessingObject and its text properties.
		/// </value>
		public override IGStyle Style
		{
			set
			{
				// The base setter must run first. Each lookup below reads through Style, so it
				// sees the value just assigned.
				base.Style = value;

				// With no style, every cell property keeps its previous or default value.
				if ( Style == null )
					return;

				// Get the border
				IGShapeBorder border = null;
				if ( Style.TryGetPropertyValue( BorderProperty, ref border ) )
					Border = border;

				// Get the border exception
				IGTableBorder tableBorderException = null;
				if ( Style.TryGetPropertyValue( IGTable.BorderExceptionProperty, ref tableBorderException ) )
					TableBorderException = tableBorderException;

				// Get the margin
				Margins margin = null;
				// A margin is only taken when at least one of its edges is positive after
				// validation. Note that validation also nulls the non-positive edges on the
				// style's own Margins instance.
				if ( this.Style.TryGetPropertyValue( MarginProperty, ref margin ) )
				{
					if ( ValidateMargin( margin ) )
						Margin = margin;
				}

				// Get the vertical alignment
				TableVerticalAlignmentValues tableVerticalAlignmentValue = TableVerticalAlignmentValues.Top;
				if ( Style.TryGetPropertyValue( VerticalAlignmentValueProperty, ref tableVerticalAlignmentValue ) )
					VerticalAlignmentValue = tableVerticalAlignmentValue;

				// Get the vertical merge type
				IGTableCellVerticalMergeType verticalMergeType = IGTableCellVerticalMergeType.None;
				if ( Style.TryGetPropertyValue( TableCellVerticalMergeTypeProperty, ref verticalMergeType ) )
					TableCellVerticalMergeType = verticalMergeType;

				// Get the grid span
				int gridSpan = 1;
				if ( Style.TryGetPropertyValue( GridSpanProperty, ref gridSpan ) )
					GridSpan = gridSpan;

				// Get the width
				TableCellWidth width = null;
				if ( Style.TryGetPropertyValue( WidthProperty, ref width ) )
					Width = width;
			}
		}

		/// <summary>
		/// Gets the bounding box of the content of the <see cref="IGObject"/>.
		/// </summary>
		/// <value>
		/// The bounding box of the content of the <see cref="IGObject"/>.
		/// </value>
		public override IGBoundingBox ContentBoundingBox
		{
			get
			{
				if ( Content.Count == 0 )
					return base.ContentBoundingBox;

				// Left and top start at +infinity and width at -infinity so the first content item
				// always replaces them. Height is rebuilt from the lowest bottom once the loop
				// ends.
				IGBoundingBox bb = new IGBoundingBox( double.PositiveInfinity, double.PositiveInfinity, double.NegativeInfinity, 0 );
				IGBoundingBox contentBB;
				double bottom = double.NegativeInfinity;
				double tempBottom;

				foreach ( IGObject content in Content )
				{
					contentBB = content.ContentBoundingBox;

					if ( contentBB.Left < bb.Left )
						bb.Left = contentBB.Left;

					if ( contentBB.Top < bb.Top )
						bb.Top = contentBB.Top;

					// Width is the widest single item, not the span from the leftmost left to the
					// rightmost right.
					if ( contentBB.Width > bb.Width )
						bb.Width = contentBB.Width;

					tempBottom = contentBB.Top + contentBB.Height;

					if ( tempBottom > bottom )
						bottom = tempBottom;
				}

				// For example, items with top 100 and height 40, and top 150 and height 30, give
				// bottom 180 and height 80.
				bb.Height = bottom - bb.Top;

				return bb;
			}
		}

		/// <summary>
		/// Gets a value indicating whether all the content of the <see cref="IGWordprocessingObject"/> implements the <see cref="IGWordprocessingShape"/> interface.
		/// </summary>
		/// <value>
		/// <b>true</b> if all the content of the <see cref="IGWordprocessingObject"/> implements the <see cref="IGWordprocessingShape"/> interface; otherwise, <b>false</b>.
		/// </value>
		public override bool IsOnlyWordprocessingShape
		{
			get
			{
				foreach ( IGObject content in Content )
				{
					if ( !content.IsOnlyWordprocessingShape )
						return false;
				}

				return true;
			}
		}

		/// <summary>
		/// Gets the content of the <see cref="TableCell"/>.
		/// </summary>
		/// <value>
		/// The content of the <see cref="TableCell"/>.
		/// </value>
		public List<IGObject> Content
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the <see cref="TableRow"/> the <see cref="TableCell"/> beongs to.
		/// </summary>
		/// <value>
		/// The <see cref="TableRow"/> the <see cref="TableCell"/> beongs to.
		/// </value>
		public TableRow Parent
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the flag of the <see cref="IGObject"/>.
		/// </summary>
		/// <value>
		/// The flag of the <see cref="IGObject"/>.
		/// </value>
		public IGTableCellFlags Flags
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the height is twips, needed to calculate the <see cref="TableRow"/> height.
		/// </summary>
		/// <value>
		/// The height is twips, needed to calculate the <see cref="TableRow"/> height.
		/// </value>
		public double Height
		{
			get
			{
				// An empty cell reports its own bottom edge, so a row of empty cells still has a
				// height.
				if ( Content.Count == 0 )
					return BottomTwips;

				// Only the last content item is measured. The cell's content is assumed to stack
				// downward, so the last item is the lowest one.
				IGBoundingBox bb = Content[Content.Count - 1].ContentBoundingBox;
				double height = bb.Top + bb.Height;

				// The bottom margin is added because the row must leave room below the text.
				if ( Margin != null )
				{
					if ( Margin.Bottom != null )
						height += Margin.Bottom.Value;
				}

				return height;
			}
		}

		/// <summary>
		/// Gets the index of the <see cref="TableCell"/> in the <see cref="TableRow"/>.
		/// </summary>
		/// <value>
		/// The index of the <see cref="TableCell"/> in the <see cref="TableRow"/>.
		/// </value>
		public int CellIndex
		{
			get
			{
				// The index counts grid columns, not cells. For example, previous cells spanning 2
				// and 1 columns put this cell at grid index 3.
				int index = 0;
				TableCell previousCell = Previous as TableCell;

				while ( previousCell != null )
				{
					index += previousCell.GridSpan;
					previousCell = previousCell.Previous as TableCell;
				}

				return index;
			}
		}

		/// <summary>
		/// Gets the top parent that has a vertical merge type of restart of the <see cref="TableCell"/>.
		/// </summary>
		/// <value>
		/// The top parent that has a vertical merge type of restart of the <see cref="TableCell"/>.
		/// </value>
		public TableCell TopCell
		{
			get
			{
				// Only a continue cell has a merge owner above it. Restart and unmerged cells are
				// their own top cell.
				if ( TableCellVerticalMergeType != IGTableCellVerticalMergeType.Continue )
					return this;

				TableRow tableRow = Parent.Previous as TableRow;

				// A continue cell in the first row has nothing to merge into, so it is treated as
				// its own top cell.
				if ( tableRow == null )
					return this;

				int cellIndex = CellIndex;
				TableCell topCell = tableRow.GetCell( cellIndex );

				// This walks upward through the rows at the same grid index until it reaches the
				// restart cell. It returns null when a row has no cell at that index or when the
				// table top is reached without finding a restart cell, so callers must handle
				// null.
				while ( topCell != null && topCell.TableCellVerticalMergeType != IGTableCellVerticalMergeType.Restart )
				{
					tableRow = topCell.Parent.Previous as TableRow;

					if ( tableRow == null )
					{
						topCell = null;
						break;
					}

					topCell = tableRow.GetCell( cellIndex );
				}

				return topCell;
			}
		}

		/// <summary>
		/// Gets the table cell content, not borrowed from another table cell.
		/// </summary>
		/// <value>
		/// The table cell content, not borrowed from another table cell.
		/// </value>
		private List<IGWordprocessingObject> OwnContent
		{
			get;
			set;
		}

		/// <summary>
		/// Gets the bounding box of the <see cref="TableCell"/> taking in account the border.
		/// </summary>
		/// <value>
		/// The bounding box of the <see cref="TableCell"/> taking in account the border.
		/// </value>
		private IGBoundingBox BoundingBoxWithBorder
		{
			get
			{
				if ( Border == null )
					return BoundingBox;

				// This is a copy, so shrinking it for the border does not change the cell's layout
				// box.
				IGBoundingBox bbBorder = new IGBoundingBox( BoundingBox.Left, BoundingBox.Top, BoundingBox.Width, BoundingBox.Height );

				// Each drawn edge is inset by its own size only. The border spacing is not
				// subtracted here.
				if ( !IGBorder.IsNone( Border.Left ) )
				{
					double width = Border.Left.Size;
					bbBorder.Left += width;
					bbBorder.Width -= width;
				}

				if ( !IGBorder.IsNone( Border.Right ) )
					bbBorder.Width -= Border.Right.Size;

				if ( !IGBorder.IsNone( Border.Top ) )
				{
					double height = Border.Top.Size;
					bbBorder.Top += height;
					bbBorder.Height -= height;
				}

				if ( !IGBorder.IsNone( Border.Bottom ) )
					bbBorder.Height -= Border.Bottom.Size;

				return bbBorder;
			}
		}

		/// <summary>
		/// Creates a new <see cref="TableCell"/>.
		/// </summary>
		/// <param name="index">
		/// The index of the element.
		/// </param>
		/// <param name="cell">
		/// The WordprocessingML <see cref="DocumentFormat.OpenXml.Wordprocessing.TableCell"/>.
		/// </param>
		/// <param name="widthTwips">
		/// The available width, in twips.
		/// </param>
		/// <param name="previousCell">
		/// The previous element.
		/// </param>
		/// <param name="table">
		/// The <see cref="IGTable"/> containing the cell.
		/// </param>
		/// <param name="autoHeight">
		/// <b>true</b> if the row should be ignored and auto height should be applied; otherwise, <b>false</b>.
		/// </param>
		/// <param name="parent">
		/// The parent <see cref="TableRow"/> containing the cell.
		/// </param>
		/// <param name="tableStyle">
		/// The <see cref="IGStyle"/> for the table.
		/// </param>
		/// <param name="tableStyleDefinition">
		/// The table style definition used for conditional formatting.
		/// </param>
		/// <param name="documentDefaults">
		/// The defaults of the document.
		/// </param>
		/// <returns>
		/// A new <see cref="TableCell"/>.
		/// </returns>
		[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
		public static TableCell Create( int index, DocumentFormat.OpenXml.Wordprocessing.TableCell cell, double widthTwips, TableCell previousCell, IGTable table, bool autoHeight, TableRow parent, IGStyle tableStyle, IGTableStyleDefinition tableStyleDefinition, IGDocumentDefaults documentDefaults )
		{
			// The row style is the base. Cell properties are layered over it only when the cell
			// defines some.
			IGStyle style = parent.Style;
			IGVisualBrush localBackground;

			if ( cell.TableCellProperties != null )
			{
				localBackground = null;
				// The row background is passed down so that conditional table-style shading can be
				// resolved against it.
				parent.Style.TryGetPropertyValue( IGTable.BackgroundProperty, ref localBackground );
				style = IGStyle.CombineBothParents( style, CreateTableCellStyle( cell.TableCellProperties, tableStyle != null ? tableStyle.Id : null, tableStyleDefinition, localBackground, documentDefaults ), documentDefaults );
			}

			// The direction comes from the combined style, so a cell or row override takes effect
			// for border mirroring.
			FlowDirection flowDirection = documentDefaults.GetBlockDirection( style );

			IGNodeInfo nodeInfo = parent.BindingElement.ReadInfo;
			IGBindingElement element = nodeInfo.CreateElement( string.Empty, @"IGTableCell", @"http://www.telbevia.com/ImageGear" ) as IGBindingElement;

			TableCell obj = new TableCell( element );
			// Ids are unique only within one row, because index is the cell's position in that
			// row.
			obj.Id = @"TableCell_" + Convert.ToString( index, System.Globalization.CultureInfo.InvariantCulture );
			obj.Parent = parent;
			// Setting Style fills Border, Margin, GridSpan, Width and the merge type.
			// DefineObjectContext and DefineWidth below depend on those values, so this assignment
			// must come first.
			obj.Style = style;

			if ( previousCell != null )
			{
				// The sibling links must exist before DefineObjectContext and DefineWidth run,
				// because both use Previous and CellIndex.
				obj.Previous = previousCell;
				previousCell.Next = obj;
			}

			WordprocessingParagraph previousParagraph = null;
			DocumentFormat.OpenXml.Wordprocessing.TableRow nextRow = cell.Parent == null ? null : cell.Parent.NextSibling() as DocumentFormat.OpenXml.Wordprocessing.TableRow;
			DocumentFormat.OpenXml.Wordprocessing.TableCell lastCell = cell.NextSibling() as DocumentFormat.OpenXml.Wordprocessing.TableCell;
			// Whether this is the last row or last cell is decided from the Open XML siblings,
			// because the later layout objects do not exist yet.
			obj.DefineObjectContext( nextRow == null, lastCell == null, table, flowDirection );

			// The width is fixed before the position, because the margin and border deductions
			// below start from it.
			obj.DefineWidth( table, widthTwips );

			// The cell starts at the shared container cursor. The cursor is moved by margins and
			// borders while content is laid out, then moved back below.
			obj.BoundingBox.Left = nodeInfo.CurrentPart.Container.Left;
			obj.BoundingBox.Top = nodeInfo.CurrentPart.Container.Top;

			double width = obj.BoundingBox.Width;

			// read margin first
			if ( obj.Margin != null )
			{
				double dimenstion;

				if ( obj.Margin.Left != null )
				{
					dimenstion = obj.Margin.Left.Value;

					if ( dimenstion < width )
					{
						nodeInfo.CurrentPart.Container.Left += obj.Margin.Left.Value;
						width -= obj.Margin.Left.Value;
					}
				}

				// The top margin moves the cursor down and is later counted in the height through
				// the cursor.
				if ( obj.Margin.Top != null )
					nodeInfo.CurrentPart.Container.Top += obj.Margin.Top.Value;

				if ( obj.Margin.Right != null )
				{
					dimenstion = obj.Margin.Right.Value;

					if ( dimenstion < width )
						width -= obj.Margin.Right.Value;
				}
			}

			// read border second
			if ( obj.Border != null )
			{
				double dimension;

				// The top border pushes the content down by its space plus size. The row height
				// grows by this amount only once per row, guarded by the TopBorderKnown flag,
				// because the neighbouring cells share the same top line.
				if ( !IGBorder.IsNone( obj.Border.Top ) )
				{
					dimension = obj.Border.Top.Space + obj.Border.Top.Size;
					nodeInfo.CurrentPart.Container.Top += dimension;

					if ( ( parent.Flags & IGTableRowFlags.TopBorderKnown ) == 0 )
					{
						parent.Height.Value += dimension;
						parent.Flags |= IGTableRowFlags.TopBorderKnown;
					}
				}

				// Only half of the right border is deducted, because a vertical border is shared
				// with the cell to the right. For example, space 0 and size 8 cost 4.
				if ( !IGBorder.IsNone( obj.Border.Right ) )
					width -= ( obj.Border.Right.Space + obj.Border.Right.Size ) / 2;
			}

			// The cell is added to the row before its content is laid out. Nested tables and cell
			// lookups can then find it in the row.
			parent.AddCell( obj );

			// proccess table cell content
			foreach ( OpenXmlElement element2 in cell.Elements() )
			{
				if ( element2 is TableCellProperties )
					continue;
			
				Paragraph paragraph = element2 as Paragraph;

				if ( paragraph != null )
				{
					// The width passed down is the width left after margins and borders. Each
					// paragraph is chained to the previous one so that spacing between them
					// collapses.
					obj.Content.Add( previousParagraph = WordprocessingParagraph.Create( paragraph, previousParagraph, obj.BindingElement, width, style, documentDefaults ) );
					obj.TextFlags |= previousParagraph.TextFlags;
				}
				else
				{
					DocumentFormat.OpenXml.Wordprocessing.Table openXmlTable = element2 as DocumentFormat.OpenXml.Wordprocessing.Table;

					if ( openXmlTable != null )
					{
						IGTable table2 = IGTable.Create( openXmlTable, previousParagraph, width, obj.BindingElement, null, documentDefaults );

						if ( table2 != null )
						{
							obj.Content.Add( table2 );
							obj.Flags |= IGTableCellFlags.HasTables;
						}

						// A nested table breaks the paragraph chain. The next paragraph then does
						// not collapse spacing with the paragraph before the table.
						previousParagraph = null;
					}
				}
			}

			if ( obj.Content.Count > 0 )
			{
				WordprocessingParagraph lastParagraph = obj.Content[obj.Content.Count - 1] as WordprocessingParagraph;

				if ( lastParagraph != null && lastParagraph.Style != null )
				{
					Spacing spacing = null;

					if ( lastParagraph.Style.TryGetPropertyValue( WordprocessingParagraph.SpacingProperty, ref spacing ) )
					{
						// An exact bottom spacing on the last paragraph is added to the cell
						// height, because exact spacing is not absorbed by the cursor during
						// layout.
						if ( spacing.Bottom.SpacingType == SpacingSpecificationType.Exact )
							nodeInfo.CurrentPart.Container.Top += Spacing.GetValue( lastParagraph, null, documentDefaults );
					}
				}

				// With auto height, the row-height rule is skipped for the content just read.
				if ( autoHeight )
					WordprocessingParagraph.SkipRow( false ); // ignore this row
			}

			// The height so far runs from the cell top to the cursor, which includes the top
			// margin, top border and content.
			obj.BoundingBox.Height = nodeInfo.CurrentPart.Container.Top - obj.BoundingBox.Top;

			// take off the margin
			if ( obj.Margin != null )
			{
				// The left margin is removed from the cursor so that the next cell starts at this
				// cell's outer left edge before the width is added.
				if ( obj.Margin.Left != null )
					nodeInfo.CurrentPart.Container.Left -= obj.Margin.Left.Value;

				if ( obj.Margin.Bottom != null )
					obj.BoundingBox.Height += obj.Margin.Bottom.Value;
			}

			// take off the border
			if ( obj.Border != null )
			{
				// The bottom border follows the same once-per-row rule as the top border, using
				// the BottomBorderKnown flag.
				if ( !IGBorder.IsNone( obj.Border.Bottom ) )
				{
					double dimension = obj.Border.Bottom.Space + obj.Border.Bottom.Size;
					obj.BoundingBox.Height += dimension;

					if ( ( parent.Flags & IGTableRowFlags.BottomBorderKnown ) == 0 )
					{
						parent.Height.Value += dimension;
						parent.Flags |= IGTableRowFlags.BottomBorderKnown;
					}
				}
			}

			// Only unmerged cells are matched to the row height. Merged cells are sized later
			// across all of their rows.
			if ( obj.TableCellVerticalMergeType == IGTableCellVerticalMergeType.None )
			{
				if ( obj.BoundingBox.Height < parent.Height.Value )
				{
					// A shorter cell is stretched so that all cells in the row share one bottom.
					obj.BoundingBox.Height = parent.Height.Value;
				}
				else if ( obj.BoundingBox.Height > parent.Height.Value )
				{
					double height = obj.BoundingBox.Height - parent.Height.Value;

					// An exact row height never grows. The overflow strip below the row height is
					// covered with a rectangle kept in OwnContent, and the cell is cut back to the
					// row height. For example, content 900 high in an exact 720 row adds a 180
					// high block.
					if ( parent.Height.Rule == IGTableRowHeightRule.Exact )
					{
						nodeInfo.CurrentPart.Container.Top -= height;

						IGBoundingBox bb = new IGBoundingBox( obj.BoundingBox.Left, nodeInfo.CurrentPart.Container.Top, obj.BoundingBox.Width, height );

						IGRectangleShape block = IGRectangleShape.Create( obj.BindingElement.ReadInfo, null, bb, IGDocumentDefaults.GetTransform( nodeInfo ) );

						obj.OwnContent.Add( block );
						obj.BindingElement.AppendChild( block.BindingElement );
						obj.BoundingBox.Height -= height;
					}
					else
					{
						// Any other rule makes the row grow. Earlier unmerged cells are stretched
						// by the same difference so that they keep a shared bottom. Later cells
						// will match the new height when they are created.
						parent.Height.Value = obj.BoundingBox.Height;

						TableCell ptableCell = obj.Previous as TableCell;
						while ( ptableCell != null )
						{
							if ( ptableCell.TableCellVerticalMergeType == IGTableCellVerticalMergeType.None )
								ptableCell.AddHeight( 0, 0, 0, height );
							ptableCell = ptableCell.Previous as TableCell;
						}
					}
				}
			}
			else
			{
				parent.Flags |= IGTableRowFlags.HasVerticalMerge;
			}

			// The cursor moves by the full cell width so that the next cell starts at this cell's
			// right edge.
			nodeInfo.CurrentPart.Container.Left += obj.BoundingBox.Width;

			obj.AlignVertically();

			return obj;
		}

		/// <summary>
		/// Replaces the <see cref="TableCell"/>.
		/// </summary>
		/// <param name="cell1">
		/// The first <see cref="TableCell"/> to replace.
		/// </param>
		/// <param name="cell1Index">
		/// The index of the first <see cref="TableCell"/>.
		/// </param>
		/// <param name="cell2">
		/// The second <see cref="TableCell"/> to replace.
		/// </param>
		/// <param name="cell2Index">
		/// The index of the second <see cref="TableCell"/>.
		/// </param>
		public static void ReplaceCells( TableCell cell1, int cell1Index, TableCell cell2, int cell2Index )
		{
			// Intialize the temporary variables
			TableRow row1 = cell1.Parent;
			TableRow row2 = cell2.Parent;

			// Replace the cells in their rows
			row1.Cells[cell1Index] = cell2;

			// Get the XmlNode before cell1
			XmlNode cell1AfterNode = cell1.BindingElement.PreviousSibling;

			// Get the distance between the cells Top
			double top = cell2.BoundingBox.Top - cell1.BoundingBox.Top;

			// Move the content of the cells
			cell1.MoveContent( 0, top );
			cell2.MoveContent( 0, -top );

			// Remove the cells from the rows
			row1.BindingElement.RemoveChild( cell1.BindingElement );

			// Take the cell siblings
			TableCell cell1Previous = cell1.Previous as TableCell;
			TableCell cell1Next = cell1.Next as TableCell;
			TableCell cell2Previous = cell2.Previous as TableCell;
			TableCell cell2Next = cell2.Next as TableCell;

			// Switch the cells sibling layout
			cell1.Previous = cell2Previous;
			cell1.Next = cell2Next;
			cell2.Previous = cell1Previous;
			cell2.Next = cell1Next;

			// Set the cell1 siblings layout
			if ( cell1Previous != null )
				cell1Previous.Next = cell2;

			if ( cell1Next != null )
				cell1Next.Previous = cell2;

			// Set the cell2 siblings layout
			if ( cell2Previous != null )
				cell2Previous.Next = cell1;

			if ( cell2Next != null )
				cell2Next.Previous = cell1;

			// This is a restart cell, the top cells need to be adjust
			// with the new information
			if ( cell1.TableCellVerticalMergeType == IGTableCellVerticalMergeType.Restart )
			{
				// The content is top-aligned because the merged height it was aligned to no longer
				// applies.
				cell1.VerticalAlignmentValue = TableVerticalAlignmentValues.Top;

				// Adjust border of the top cells
				cell1Previous = cell1.Previous as TableCell;

				while ( cell1Previous != null )
				{
					TableCell topCell = cell1Previous.TopCell ?? cell1Previous;

					if ( cell1Previous.TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
					{
						cell1Previous.TableCellVerticalMergeType = IGTableCellVerticalMergeType.Restart;

						IGShapeBorder tcBorder = topCell.Border;

						if ( tcBorder != null )
						{
							cell1Previous.ChangeBorder( IGBorderEdgeType.Left, tcBorder.Left );
							cell1Previous.ChangeBorder( IGBorderEdgeType.Top, tcBorder.Top );
							cell1Previous.ChangeBorder( IGBorderEdgeType.Right, tcBorder.Right );
							// A bottom border that the cell already has is kept. The top cell's
							// bottom border is only used to fill in a missing one.
							if ( cell1Previous.Border == null || IGBorder.IsNone( cell1Previous.Border.Bottom ) )
								cell1Previous.ChangeBorder( IGBorderEdgeType.Bottom, tcBorder.Bottom );
						}
					}

					topCell = topCell.GoTableCellOrTableBottom( true );

					if ( topCell != null )
					{
						// When the cell above has no cell-level exception, the border comes from
						// the table that owns the row.
						IGTableBorder rowBorderException = topCell.TableBorderException ?? topCell.Parent.Parent.Border;

						IGShapeBorder border = topCell.Border;
						// The new top edge uses the bottom border of the cell above. When that is
						// missing or none, it falls back to the inside horizontal border.
						IGBorder bottomBorder = border == null || IGBorder.IsNone( border.Bottom ) ? ( rowBorderException != null ? rowBorderException.InsideH : null ) : border.Bottom;

						cell1Previous.ChangeBorder( IGBorderEdgeType.Top, bottomBorder );
					}

					cell1Previous = cell1Previous.Previous as TableCell;
				}

				// Adjust border of the bottom cells
				cell1Next = cell1.Next as TableCell;

				while ( cell1Next != null )
				{
					TableCell topCell = cell1Next.TopCell ?? cell1Next;

					if ( cell1Next.TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
					{
						cell1Next.TableCellVerticalMergeType = IGTableCellVerticalMergeType.Restart;

						IGShapeBorder tcBorder = topCell.Border;

						if ( tcBorder != null )
						{
							cell1Next.ChangeBorder( IGBorderEdgeType.Left, tcBorder.Left );
							cell1Next.ChangeBorder( IGBorderEdgeType.Top, tcBorder.Top );
							cell1Next.ChangeBorder( IGBorderEdgeType.Right, tcBorder.Right );
							if ( cell1Next.Border == null || IGBorder.IsNone( cell1Next.Border.Bottom ) )
								cell1Next.ChangeBorder( IGBorderEdgeType.Bottom, tcBorder.Bottom );
						}
					}

					topCell = topCell.GoTableCellOrTableBottom( true );

					if ( topCell != null )
					{
						IGTableBorder rowBorderException = topCell.TableBorderException ?? topCell.Parent.Parent.Border;

						IGShapeBorder border = topCell.Border;
						IGBorder bottomBorder = border == null || IGBorder.IsNone( border.Bottom ) ? ( rowBorderException != null ? rowBorderException.InsideH : null ) : border.Bottom;

						cell1Next.ChangeBorder( IGBorderEdgeType.Top, bottomBorder );
					}

					cell1Next = cell1Next.Next as TableCell;
				}
			}

			// Add the new calls to the rows
			row2.Cells[cell2Index] = cell1;

			// Replace the nodes in the XML document
			row2.BindingElement.ReplaceChild( cell1.BindingElement, cell2.BindingElement );

			// Move the XML node of cell2 to it's new location
			row1.BindingElement.InsertAfter( cell2.BindingElement, cell1AfterNode );
		}

		/// <summary>
		/// Clones the shape.
		/// </summary>
		/// <param name="nodeInfo">
		/// The node information data to the XML.
		/// </param>
		/// <returns>
		/// The new cloned shape.
		/// </returns>
		public override IGWordprocessingObject Clone( IGNodeInfo nodeInfo )
		{
			IGBindingElement childNode = nodeInfo.CreateElement( string.Empty, @"IGTableCell", @"http://www.telbevia.com/ImageGear" ) as IGBindingElement;
			TableCell obj = new TableCell( childNode );

			// Clones are attached to the new binding element as they are built, so the cloned tree
			// mirrors the content lists.
			foreach ( IGObject content in Content )
			{
				IGObject contentClone = content.Clone( nodeInfo ) as IGObject;
				if ( contentClone != null )
				{
					obj.Content.Add( contentClone );
					obj.BindingElement.AppendChild( contentClone.BindingElement );
				}
			}

			foreach ( IGWordprocessingObject ownContent in OwnContent )
			{
				IGWordprocessingObject ownContentClone = ownContent.Clone( nodeInfo );

				if ( ownContentClone != null )
				{
					obj.OwnContent.Add( ownContentClone );
					obj.BindingElement.AppendChild( ownContentClone.BindingElement );
				}
			}

			// The style is cloned before the fields below are copied. The Style setter would
			// otherwise overwrite the border taken from this instance.
			if ( Style != null )
				obj.Style = Style.CloneStyle();

			obj.Id = Id;
			obj.Flags = Flags;
			// Parent and the sibling links are not copied. A clone is placed with DefineSiblings.
			obj.Border = Border == null ? null : Border.Clone();
			obj.BoundingBox.Left = BoundingBox.Left;
			obj.BoundingBox.Top = BoundingBox.Top;
			obj.BoundingBox.Width = BoundingBox.Width;
			obj.BoundingBox.Height = BoundingBox.Height;

			return obj;
		}

		/// <summary>
		/// Processes the <see cref="IGWordprocessingObject"/> once all painting information is known.
		/// </summary>
		public override void CommitPainting()
		{
			// The border is drawn inside the border-adjusted box, and its shapes go into
			// OwnContent so that AddHeight can discard them.
			IGShapeBorder.Commit( Border, this, BoundingBoxWithBorder, OwnContent );

			// Nested tables are aligned only now, when the final cell height is known.
			if ( ( Flags & IGTableCellFlags.HasTables ) == IGTableCellFlags.HasTables )
			{
				foreach ( IGObject content in Content )
				{
					IGTable table = content as IGTable;

					if ( table != null )
						table.AlignVertically();
				}
			}
		}

		/// <summary>
		/// Aligns the content of the <see cref="IGObject"/> vertically according to each <see cref="IGObject"/> height.
		/// </summary>
		public override void AlignVertically()
		{
			if ( Content.Count == 0 )
				return;

			// Top alignment is skipped here because the content already starts at the top. It is
			// still refit to the cell bottom.
			if ( VerticalAlignmentValue != TableVerticalAlignmentValues.Top )
				AlignVertically( VerticalAlignmentValue );

			FitToBottom();
		}

		/// <summary>
		/// Moves the content of the table cell.
		/// </summary>
		/// <param name="x">
		/// The amount, in twips, to move on the x axis.
		/// </param>
		/// <param name="y">
		/// The amount, in twips, to move on the y axis.
		/// </param>
		public override void MoveContent( double x, double y )
		{
			base.MoveContent( x, y );

			for ( int i = 0; i < Content.Count; i++ )
			{
				IGObject content = Content[i];
				content.MoveContent( x, y );
			}
		}

		/// <summary>
		/// Divides the <see cref="TableCell"/> content in pages.
		/// </summary>
		/// <param name="pageBottom">
		/// The bottom of the page.
		/// </param>
		/// <param name="canSplitElements">
		/// <b>true</b> if the content can be split; otherwise, <b>false</b>.
		/// </param>
		/// <returns>
		/// A value indicating how the <see cref="TableCell"/> is divided.
		/// </returns>
		public override int DivideElementInPages( double pageBottom, bool canSplitElements )
		{
			// Content is measured against the page in top-aligned position and realigned
			// afterwards, so that centered or bottom placement does not shift the break point.
			if ( VerticalAlignmentValue != TableVerticalAlignmentValues.Top )
				AlignVertically( TableVerticalAlignmentValues.Top );

			// 1 means the whole cell fits, 0 means it splits, and -1 means nothing fits on this
			// page.
			int value = 1;

			for ( int i = 0; i < Content.Count; i++ )
			{
				IGObject content = Content[i];

				if ( content.IsTextFlagOn( TextFlags.EOP ) )
				{
					// A page break inside the content splits the cell. A page break on the first
					// item means nothing stays on this page, unless splitting is allowed.
					value = i != 0 ? 0 : ( canSplitElements ? 0 : -1 );
					break;
				}

				value = content.DivideElementInPages( pageBottom, canSplitElements );

				if ( value != 1 )
				{
					// When an earlier item fitted, failing on a later item becomes a split rather
					// than a refusal.
					if ( value == -1 && i != 0 )
						value = 0;

					break;
				}
			}

			if ( VerticalAlignmentValue != TableVerticalAlignmentValues.Top )
				AlignVertically( VerticalAlignmentValue );

			return value;
		}

		/// <summary>
		/// Splits the <see cref="TableCell"/>.
		/// </summary>
		/// <param name="element">
		/// The other part of the <see cref="TableCell"/>.
		/// </param>
		/// <param name="pageBottom">
		/// The bottom of the page.
		/// </param>
		/// <param name="bottom">
		/// The offset to apply to the content of the other part.
		/// </param>
		/// <returns>
		/// <b>true</b> if the cell was split; otherwise, <b>false</b>.
		/// </returns>
		public override bool SplitElement( IGObject element, double pageBottom, out double bottom )
		{
			bottom = 0;
		
			TableCell part1 = element as TableCell;

			if ( part1 == null )
				return false;

			// The other part must be a clone made at the same position with the same number of
			// items, because items are paired by index below.
			if ( Content.Count != part1.Content.Count || ( BoundingBox.Left != part1.BoundingBox.Left || BoundingBox.Top != part1.BoundingBox.Top ) )
				return false;

			if ( VerticalAlignmentValue != TableVerticalAlignmentValues.Top )
			{
				AlignVertically( TableVerticalAlignmentValues.Top );
				part1.AlignVertically( TableVerticalAlignmentValues.Top );
			}

			IGObject content1;
			IGObject content2;

			IGObject tempContent1 = null;
			IGObject tempContent2 = null;

			double contentHeight1;
			double contentHeight2;
			double tempHeight;

			for ( int i = 0; i < Content.Count; )
			{
				content1 = Content[i];

				// A page break ends this part at item i. Every item from i onward moves to the
				// other part. CRLF marks a part that keeps no content, so its height is left
				// unchanged.
				if ( content1.IsTextFlagOn( TextFlags.EOP ) )
				{
					if ( i == 0 )
					{
						// Space before case
						TextFlags |= TextFlags.CRLF;
					}

					while ( i < Content.Count )
					{
						content1 = Content[i];

						Content.RemoveAt( i );
						content1.BindingElement.ParentNode.RemoveChild( content1.BindingElement );

						if ( !IsTextFlagOn( TextFlags.CRLF ) )
							BoundingBox.Height -= content1.BoundingBox.Height;
					}

					FitToBottom();

					return true;
				}

				content2 = part1.Content[i];

				contentHeight1 = content1.BoundingBox.Height;
				contentHeight2 = content2.BoundingBox.Height;

				if ( content1.SplitElement( content2, pageBottom, out bottom ) )
				{
					// Merged neighbours in the other part must become restart cells with borders,
					// because their owner stayed on this page.
					SynchronizeSplitCell( part1, true );
					
					// When item i shrank, only the height it lost is removed from this cell.
					if ( contentHeight1 > content1.BoundingBox.Height )
					{
						contentHeight1 -= content1.BoundingBox.Height; // Paragraph was splitted
					}
					else if ( contentHeight1 == content1.BoundingBox.Height && bottom == 0 )
					{
						// When the first item neither shrank nor moved, none of this cell stays on
						// the page, so all of its content is dropped and the part is flagged with
						// CRLF.
						if ( i == 0 )
						{
							// Table cell did not change at all, delete the content
							TextFlags |= TextFlags.CRLF;

							// Remove every content begining at 'i' variable
							while ( i < Content.Count )
							{
								content1 = Content[i];

								Content.RemoveAt( i );
								content1.BindingElement.ParentNode.RemoveChild( content1.BindingElement );
							}

							if ( part1.VerticalAlignmentValue != TableVerticalAlignmentValues.Top )
								part1.AlignVertically( part1.VerticalAlignmentValue );

							return true;
						}

						// An item flagged with CRLF did not change, so it adds no height to the
						// next page.
						if ( content1.IsTextFlagOn( TextFlags.CRLF ) )
						{
							// THis content did not change at all, so the new page height will be zero
							contentHeight1 = 0;
						}
					}

					// The number of pages for the same table cell should be equal, 
					// the bottom needs to be ajusted for the case the new one has less pages
					if ( tempContent1 != null )
					{
						// Rounding to 12 digits stops floating-point noise from counting as a gap
						// between items.
						tempHeight = Math.Round( tempContent1.BottomTwips, 12 );

						if ( Math.Round( content1.BoundingBox.Top, 12 ) > tempHeight )
						{
							// A gap between the previous item's bottom and this item's top is
							// removed as well, and the shift applied to the other part shrinks by
							// the same amount.
							tempHeight = content1.BoundingBox.Top - tempHeight;
							contentHeight1 += tempHeight;
							bottom = bottom - tempHeight;
						}
					}

					// Remove extra height
					BoundingBox.Height -= contentHeight1;

					// The number of pages for the same table cell should be equal, 
					// adjust the height
					if ( contentHeight2 > content2.BoundingBox.Height )
					{
						contentHeight2 -= content2.BoundingBox.Height; // Paragraph was splitted
					}

					// The newly created page is completly empty, adjust the height
					if ( tempContent2 != null )
					{
						// The items that fitted on this page leave empty space in the other part.
						// That space is removed, and the other part's content moves up by the same
						// amount.
						tempHeight = tempContent2.BottomTwips - part1.BoundingBox.Top;
						bottom = bottom - tempHeight;

						if ( contentHeight2 == content2.BoundingBox.Height )
							contentHeight2 = tempHeight;
						else
							contentHeight2 += tempHeight;
					}

					// Remove extra height
					part1.BoundingBox.Height -= contentHeight2;

					// Only the first next table cell is missing a line, not the others
					if ( !content1.IsTextFlagOn( TextFlags.CRLF ) )
						i++;

					// Remove the content that moved to the other part
					while ( i < Content.Count )
					{
						content1 = Content[i];

						Content.RemoveAt( i );
						BoundingBox.Height -= content1.BoundingBox.Height;
						content1.BindingElement.ParentNode.RemoveChild( content1.BindingElement );
					}

					FitToBottom();

					if ( part1.Content.Count > 0 )
					{
						// Items in the other part that were only placeholders for content kept on
						// this page are dropped.
						if ( part1.IsTextFlagOn( TextFlags.CRLF ) )
						{
							part1.TextFlags &= ~TextFlags.CRLF;

							for ( i = 0; i < part1.Content.Count; i++ )
							{
								content2 = part1.Content[i];

								if ( content2.IsTextFlagOn( TextFlags.CRLF ) )
								{
									content2.BindingElement.ParentNode.RemoveChild( content2.BindingElement );
									// i is stepped back so that the next item is not skipped after
									// the removal.
									part1.Content.RemoveAt( i-- );
								}
							}
						}

						// The other part's content is shifted by the offset left over from the gap
						// adjustments above.
						if ( bottom != 0 )
						{
							foreach ( IGObject content in part1.Content )
								content.MoveContent( 0, bottom );
						}

						part1.FitToBottom();
					}

					return true;
				}

				tempContent1 = content1;
				tempContent2 = content2;

				// temporary
				content2.TextFlags |= TextFlags.CRLF;
				part1.TextFlags |= TextFlags.CRLF;

				// One item of low split priority makes the whole cell low priority.
				if ( content1.IsTextFlagOn( TextFlags.LessSplitPriority ) )
					TextFlags |= TextFlags.LessSplitPriority;

				i++;
			}

			// When no item split, the original alignment is restored in both parts.
			if ( VerticalAlignmentValue != TableVerticalAlignmentValues.Top )
			{
				AlignVertically( VerticalAlignmentValue );
				part1.AlignVertically( part1.VerticalAlignmentValue );
			}

			return false;
		}

		/// <summary>
		/// Removes text flags from the <see cref="IGObject"/> content.
		/// </summary>
		/// <param name="flags">
		/// The text flags to remove.
		/// </param>
		/// <returns>
		/// <b>true</b> if text flags have been removed; otherwise, <b>false</b>.
		/// </returns>
		public override bool RemoveTextFlags( TextFlags flags )
		{
			int i = 0;

			while ( i < Content.Count )
			{
				IGObject content = Content[i];

				if ( content.IsTextFlagOn( flags ) )
				{
					if ( content.RemoveTextFlags( flags ) )
					{
						content.BindingElement.ParentNode.RemoveChild( content.BindingElement );
						// i is stepped back so that the increment below lands on the item that
						// moved into this slot.
						Content.RemoveAt( i-- );
					}
				}

				i++;
			}

			return true;
		}

		/// <summary>
		/// Removes every <see cref="IGObject"/> out of the height.
		/// </summary>
		/// <param name="height">
		/// The height.
		/// </param>
		/// <param name="heightToRemove">
		/// The height to remove from the <see cref="IGObject"/>.
		/// </param>
		/// <returns>
		/// Always <b>false</b>.
		/// </returns>
		public override bool RemoveContentAfterHeight( double height, out double heightToRemove )
		{
			heightToRemove = 0;

			// Rounding to 12 digits removes floating-point noise. A negative result means the cell
			// reaches below height.
			double heightRemove = Math.Round( height, 12 ) - Math.Round( BottomTwips, 12 );

			// Nothing to remove
			if ( heightRemove >= -1 )
				return false;

			// Change the height
			AddHeight( 0, 0, 0, heightRemove );

			bool alreadyRemove = false;
			IGObject content;

			for ( int i = 0; i < Content.Count; )
			{
				content = Content[i];
			
				// Content have some parts to remove
				if ( !content.IsOnlyWordprocessingShape )
				{
					alreadyRemove = true;

					if ( content.RemoveContentAfterHeight( height, out heightToRemove ) )
					{
						content.BindingElement.ParentNode.RemoveChild( content.BindingElement );
						Content.RemoveAt( i-- );
					}
				}

				i++;
			}

			// The reported height is the cell's overhang, not the last item's own height.
			if ( alreadyRemove )
				heightToRemove = -heightRemove;

			// A continue cell has no content of its own. Its restart cell is trimmed as well, and
			// the larger overhang of the two is reported.
			if ( TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
			{
				TableCell cell = TopCell;

				if ( cell != null && cell != this && cell.BottomTwips > height )
				{
					cell.RemoveContentAfterHeight( height, out heightRemove );

					if ( heightRemove > heightToRemove )
						heightToRemove = heightRemove;
				}
			}

			return false;
		}

		/// <summary>
		/// Changes the size of the <see cref="TableCell"/>.
		/// </summary>
		/// <param name="widthToRemove">
		/// The width to remove, in twips.
		/// </param>
		/// <param name="heightToRemove">
		/// The height to remove, in twips.
		/// </param>
		/// <param name="widthTwips">
		/// The width to add, in twips.
		/// </param>
		/// <param name="heightTwips">
		/// The height to add, in twips.
		/// </param>
		public void AddHeight( double widthToRemove, double heightToRemove, double widthTwips, double heightTwips )
		{
			if ( widthToRemove != 0 )
				BoundingBox.Width -= widthToRemove;

			if ( heightToRemove != 0 )
				BoundingBox.Height -= heightToRemove;

			if ( widthTwips != 0 )
				BoundingBox.Width += widthTwips;

			if ( heightTwips != 0 )
				BoundingBox.Height += heightTwips;

			// Border shapes and exact-height overflow blocks were built for the old size, so they
			// are discarded. CommitPainting builds them again.
			if ( OwnContent.Count > 0 )
			{
				foreach ( IGWordprocessingObject ownContent in OwnContent )
					ownContent.BindingElement.ParentNode.RemoveChild( ownContent.BindingElement );

				OwnContent.Clear();
			}

			AlignVertically();
		}

		/// <summary>
		/// Restarts the <see cref="TableCell"/> because it's row is fully nested or a restart cell of the row 
		/// has been fully nested into a new page. The content is fitted again without bounds.
		/// </summary>
		public void RestartAfterFullNest()
		{
			if ( Content.Count == 0 )
				return;

			// Passing null removes any earlier clipping, so the content is laid out again without
			// limits.
			for ( int i = 0; i < Content.Count; i++ )
				Content[i].FitToBounds( null );
		}

		/// <summary>
		/// Defines the <see cref="TableCell"/> siblings.
		/// </summary>
		/// <param name="previous">
		/// The previous <see cref="TableCell"/>.
		/// </param>
		/// <param name="row">
		/// The parent <see cref="TableRow"/>.
		/// </param>
		public void DefineSiblings( TableCell previous, TableRow row )
		{
			Parent = row;
			Previous = previous;

			if ( previous != null )
				previous.Next = this;
		}

		/// <summary>
		/// Changes the <see cref="TableCell"/> border.
		/// </summary>
		/// <param name="HVEdgeType">
		/// The <see cref="IGBorderEdgeType"/> of the <see cref="IGBorder"/>.
		/// </param>
		/// <param name="border">
		/// The new border.
		/// </param>
		/// <returns>
		/// The height added for this border.  This value is used to fix the <see cref="TableRow"/> height.
		/// </returns>
		public double ChangeBorder( IGBorderEdgeType HVEdgeType, IGBorder border )
		{
			// A missing border is only created when there is an edge to set. Setting null on a
			// cell with no border is a no-op.
			if ( Border == null )
			{
				if ( border == null )
					return 0;

				Border = new IGShapeBorder();
			}

			double changeHeight = 0;

			switch ( HVEdgeType )
			{
				case IGBorderEdgeType.Left:
					Border.Left = border;
					break;

				case IGBorderEdgeType.Top:
					Border.Top = border;
					break;

				case IGBorderEdgeType.Right:
					Border.Right = border;
					break;

				case IGBorderEdgeType.Bottom:
					// A new visible bottom border makes the row grow by its size plus space, once
					// per row. Every cell in the row grows with it.
					if ( !IGBorder.IsNone( border ) )
					{
						if ( ( Parent.Flags & IGTableRowFlags.BottomBorderKnown ) == 0 )
						{
							changeHeight = border.Size + border.Space;

							Parent.Height.Value += changeHeight;
							Parent.BoundingBox.Height += changeHeight;
							Parent.Flags |= IGTableRowFlags.BottomBorderKnown;

							// adjust height of cells
							foreach ( TableCell cell in Parent.Cells )
							{
								cell.BoundingBox.Height += changeHeight;
								cell.FitToBottom();
							}

							// take back off the previous border
							if ( !IGBorder.IsNone( Border.Bottom ) )
								changeHeight -= Border.Bottom.Size + Border.Bottom.Space;
						}
					}

					Border.Bottom = border;

					break;
			}

			return changeHeight;
		}

		/// <summary>
		/// Changes the table cell border value, depending on the vertical merge type.
		/// </summary>
		/// <param name="type">
		/// The merge type of the cell.
		/// </param>
		/// <param name="rowBorder">
		/// The row border of the table.
		/// </param>
		/// <param name="tableBorderException">
		/// The table border exception of the table.
		/// </param>
		public void SetBorder( IGTableCellVerticalMergeType type, IGShapeBorder rowBorder, IGTableBorder tableBorderException )
		{
			TableCellVerticalMergeType = type;

			IGBorder border;

			// This cell is the first in the row
			if ( Previous == null )
			{
				// The row's own border wins when it is drawn. Otherwise the exception's outer or
				// inside border is used, depending on the cell's position.
				border = rowBorder != null && !IGBorder.IsNone( rowBorder.Left ) ? rowBorder.Left : ( tableBorderException != null ? tableBorderException.Left : null );
				ChangeBorder( IGBorderEdgeType.Left, border );
			}

			// This cell is the last in the row
			if ( Next == null )
				border = rowBorder == null || IGBorder.IsNone( rowBorder.Right ) ? ( tableBorderException != null ? tableBorderException.Right : null ) : rowBorder.Right;
			else
				border = rowBorder == null || IGBorder.IsNone( rowBorder.Right ) ? ( tableBorderException != null ? tableBorderException.InsideV : null ) : rowBorder.Right;

			// Changed the Right border
			ChangeBorder( IGBorderEdgeType.Right, border );

			// This cell is the last row
			if ( Parent.Next == null )
				border = rowBorder == null || IGBorder.IsNone( rowBorder.Bottom ) ? ( tableBorderException != null ? tableBorderException.Bottom : null ) : rowBorder.Bottom;
			else
				border = rowBorder != null && !IGBorder.IsNone( rowBorder.Bottom ) ? rowBorder.Bottom : ( tableBorderException != null ? tableBorderException.InsideH : null );

			// Changed the Bottom border without changing the row height
			IGTableRowFlags oldFlags = Parent.Flags;
			// The flag is forced so that ChangeBorder skips the row-height growth. The original
			// flags are then restored.
			Parent.Flags = IGTableRowFlags.BottomBorderKnown;
			ChangeBorder( IGBorderEdgeType.Bottom, border );
			Parent.Flags = oldFlags;
		}

		/// <summary>
		/// Fits the bottoms of the other cells in the row to the given bottom.
		/// </summary>
		/// <param name="top">
		/// The bottom to fit.
		/// </param>
		/// <param name="mergeTypes">
		/// The vertical merge type of the cells to fit, or <b>null</b> to fit all cells.
		/// </param>
		public void FitCellsToBottom( double top, IGTableCellVerticalMergeType? mergeTypes )
		{
			double diff;

			// Adjust bottom of cells before me
			TableCell cell = Previous as TableCell;
			while ( cell != null )
			{
				// A null mergeTypes matches every cell. Each matched cell is moved so that its
				// bottom equals top. For example, a bottom at 900 with top 1000 grows that cell by
				// 100.
				if ( !mergeTypes.HasValue || cell.TableCellVerticalMergeType == mergeTypes.Value )
				{
					diff = top - cell.BottomTwips;
					if ( diff != 0 )
						cell.AddHeight( 0, 0, 0, diff );
				}

				cell = cell.Previous as TableCell;
			}

			// Adjust bottom of cells after me
			cell = Next as TableCell;
			while ( cell != null )
			{
				if ( mergeTypes.HasValue )
				{
					if ( cell.TableCellVerticalMergeType != mergeTypes.Value )
					{
						cell = cell.Next as TableCell;
						continue;
					}
				}

				diff = top - cell.BottomTwips;
				if ( diff != 0 )
					cell.AddHeight( 0, 0, 0, diff );

				cell = cell.Next as TableCell;
			}
		}

		/// <summary>
		/// Fixes the <see cref="TableCellVerticalMergeType"/> of cells before and after this one.
		/// </summary>
		public void FixCellsTableCellVerticalMergeType()
		{
			TableCell restartMaster = null;

			if ( TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
			{
				// This cell takes over the border of its merge owner, because it now starts a new
				// merge block.
				restartMaster = TopCell;
				TableCellVerticalMergeType = IGTableCellVerticalMergeType.Restart;

				if ( restartMaster != null )
					Border = restartMaster.Border;
			}

			TableCell prevCell = Previous as TableCell;

			while ( prevCell != null )
			{
				// Neighbours are top-aligned because their merged height no longer applies.
				prevCell.VerticalAlignmentValue = TableVerticalAlignmentValues.Top;

				if ( prevCell.TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
				{
					restartMaster = prevCell.TopCell;
					prevCell.TableCellVerticalMergeType = IGTableCellVerticalMergeType.Restart;

					if ( restartMaster != null )
						prevCell.Border = restartMaster.Border;
				}

				prevCell = prevCell.Previous as TableCell;
			}

			TableCell nextCell = Next as TableCell;

			while ( nextCell != null )
			{
				nextCell.VerticalAlignmentValue = TableVerticalAlignmentValues.Top;

				if ( nextCell.TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
				{
					restartMaster = nextCell.TopCell;
					nextCell.TableCellVerticalMergeType = IGTableCellVerticalMergeType.Restart;

					if ( restartMaster != null )
						nextCell.Border = restartMaster.Border;
				}

				nextCell = nextCell.Next as TableCell;
			}
		}

		/// <summary>
		/// Creates a <see cref="IGStyle"/> object for the <see cref="TableCell"/> based on the <see cref="StyleTableCellProperties"/> properties.
		/// </summary>
		/// <param name="properties">
		/// The WordprocessingML <see cref="StyleTableCellProperties"/>.
		/// </param>
		/// <param name="documentDefaults">
		/// The default style values to use if any of the properties are missing.
		/// </param>
		/// <returns>
		/// A new generic <see cref="IGStyle"/> object.
		/// </returns>
		public static IGStyle CreateTableCellStyle( StyleTableCellProperties properties, IGDocumentDefaults documentDefaults )
		{
			IGStyle style = new IGStyle( properties );

			FlowDirection direction = documentDefaults.Defaults.FlowDirection;

			// WordML: shading
			if ( properties.Shading != null )
				style.SetWordprocessingShadingProperties<WordprocessingParagraph>( properties.Shading, documentDefaults );

			// WordML: tableCellMargin
			if ( properties.TableCellMargin != null )
				TableCell.SetMargin( style, properties.TableCellMargin, direction );

			// WordML: tableCellVerticalAlignment
			if ( properties.TableCellVerticalAlignment != null )
				SetVerticalAlignment( style, properties.TableCellVerticalAlignment );

			return style;
		}

		/// <summary>
		/// Creates a <see cref="IGStyle"/> object for the <see cref="TableCell"/> based on the <see cref="TableCellProperties"/> properties.
		/// </summary>
		/// <param name="properties">
		/// The WordprocessingML <see cref="TableCellProperties"/>.
		/// </param>
		/// <param name="styleName">
		/// The style name.
		/// </param>
		/// <param name="tableStyleDefinition">
		/// The table style definition used for conditional formatting.
		/// </param>
		/// <param name="background">
		/// The background of the section.
		/// </param>
		/// <param name="documentDefaults">
		/// The default style values to use if any of the properties are missing.
		/// </param>
		/// <returns>
		/// A new generic <see cref="IGStyle"/> object.
		/// </returns>
		public static IGStyle CreateTableCellStyle( TableCellProperties properties, string styleName, IGTableStyleDefinition tableStyleDefinition, IGVisualBrush background, IGDocumentDefaults documentDefaults )
		{
			IGStyle style = new IGStyle( properties );
			style.OpenXmlStyleType = StyleValues.Table;

			FlowDirection direction = documentDefaults.Defaults.FlowDirection;

			// WordML: cnfStyle
			if ( properties.ConditionalFormatStyle != null )
			{
				// The conditional style from the table style is merged before the direct
				// properties of this cell are added as setters.
				IGStyle conditionalStyle = IGTable.CreateTableStyle( properties.ConditionalFormatStyle, styleName, tableStyleDefinition, background, documentDefaults );

				if ( conditionalStyle != null )
				{
					style = IGStyle.CombineBothParents( style, conditionalStyle, documentDefaults );
					style.OpenXmlStyle = properties;
				}
			}

			// WordML: gridSpan
			if ( properties.GridSpan != null )
			{
				if ( properties.GridSpan.Val != null )
				{
					// A span of 1 is the default value and is not stored.
					if ( properties.GridSpan.Val.Value > 1 )
						style.Setters.Add( IGSetter.Create( TableCell.GridSpanProperty, properties.GridSpan.Val.Value ) );
				}
			}

			// WordML: shading
			if ( properties.Shading != null )
				style.SetWordprocessingShadingProperties<WordprocessingParagraph>( properties.Shading, documentDefaults );

			// WordML: tableCellBorders
			if ( properties.TableCellBorders != null )
				style.SetWordprocessingProperties( properties.TableCellBorders, direction, documentDefaults );

			// WordML: tableCellMargin
			if ( properties.TableCellMargin != null )
				TableCell.SetMargin( style, properties.TableCellMargin, direction );

			// WordML: tableCellVerticalAlignment
			if ( properties.TableCellVerticalAlignment != null )
				SetVerticalAlignment( style, properties.TableCellVerticalAlignment );

			// WordML: tableCellWidth
			if ( properties.TableCellWidth != null )
			{
				if ( properties.TableCellWidth.Width != null )
				{
					if ( properties.TableCellWidth.Width.HasValue )
					{
						// Only twips widths are kept. A missing type is treated as twips, and
						// percentage and auto widths are ignored.
						if ( properties.TableCellWidth.Type == null || !properties.TableCellWidth.Type.HasValue )
						{
							style.Setters.Add( IGSetter.Create( TableCell.WidthProperty, properties.TableCellWidth ) );
						}
						else
						{
							TableWidthUnitValues type = properties.TableCellWidth.Type.Value;

							if ( type == TableWidthUnitValues.Dxa )
								style.Setters.Add( IGSetter.Create( TableCell.WidthProperty, properties.TableCellWidth ) );
						}
					}
				}
			}

			// WordML: vMerge
			if ( properties.VerticalMerge != null )
			{
				IGTableCellVerticalMergeType mergeType = IGTableCellVerticalMergeType.None;

				// A vMerge element without a value means continue.
				if ( properties.VerticalMerge.Val == null || !properties.VerticalMerge.Val.HasValue )
					mergeType = IGTableCellVerticalMergeType.Continue;
				else
					mergeType = properties.VerticalMerge.Val.Value == MergedCellValues.Restart ? IGTableCellVerticalMergeType.Restart : IGTableCellVerticalMergeType.Continue;

				if ( mergeType != IGTableCellVerticalMergeType.None )
					style.Setters.Add( IGSetter.Create( TableCell.TableCellVerticalMergeTypeProperty, mergeType ) );
			}

			return style;
		}

		/// <summary>
		/// Creates a <see cref="IGStyle"/> object for the <see cref="TableCell"/> based on the <see cref="TableStyleConditionalFormattingTableCellProperties"/> properties.
		/// </summary>
		/// <param name="properties">
		/// The WordprocessingML <see cref="DocumentFormat.OpenXml.Wordprocessing.TableStyleConditionalFormattingTableCellProperties"/>.
		/// </param>
		/// <param name="documentDefaults">
		/// The default style values to use if any of the properties are missing.
		/// </param>
		/// <returns>
		/// A new generic <see cref="IGStyle"/> object.
		/// </returns>
		public static IGStyle CreateTableCellStyle( TableStyleConditionalFormattingTableCellProperties properties, IGDocumentDefaults documentDefaults )
		{
			IGStyle style = new IGStyle( properties );
			style.OpenXmlStyleType = StyleValues.Table;

			FlowDirection direction = documentDefaults.Defaults.FlowDirection;

			// WordML: shading
			if ( properties.Shading != null )
				style.SetWordprocessingShadingProperties<WordprocessingParagraph>( properties.Shading, documentDefaults );

			// WordML: tableCellBorders
			if ( properties.TableCellBorders != null )
				style.SetWordprocessingProperties( properties.TableCellBorders, direction, documentDefaults );

			// WordML: tableCellMargin
			if ( properties.TableCellMargin != null )
				TableCell.SetMargin( style, properties.TableCellMargin, direction );

			// WordML: tableCellVerticalAlignment
			if ( properties.TableCellVerticalAlignment != null )
				SetVerticalAlignment( style, properties.TableCellVerticalAlignment );

			return style;
		}

		/// <summary>
		/// Sets the vertical alignment for the <see cref="TableCell"/>.
		/// </summary>
		/// <param name="style">
		/// The <see cref="IGStyle"/> to be update.
		/// </param>
		/// <param name="verticalAlignment">
		/// The WordprocessingML <see cref="TableCellVerticalAlignment"/>.
		/// </param>
		private static void SetVerticalAlignment( IGStyle style, TableCellVerticalAlignment verticalAlignment )
		{
			if ( verticalAlignment.Val != null )
			{
				if ( verticalAlignment.Val.HasValue )
					style.Setters.Add( IGSetter.Create( TableCell.VerticalAlignmentValueProperty, verticalAlignment.Val.Value ) );
			}
		}

		/// <summary>
		/// Sets the margins for the <see cref="TableCell"/>.
		/// </summary>
		/// <param name="style">
		/// The style to set the margins to.
		/// </param>
		/// <param name="tableCellMargin">
		/// The WordprocessingML <see cref="TableCellMargin"/> to read and store.
		/// </param>
		/// <param name="drection">
		/// The flow direction of the text.
		/// </param>
		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
		private static void SetMargin( IGStyle style, TableCellMargin tableCellMargin, FlowDirection drection )
		{
			// Variables.
			int arraySize = 0;
			// Edges left unset stay at the value this starts with. The setter is only added when
			// at least one edge was read, so a margin element with no usable edges leaves the
			// style without a margin.
			Margins margin = new Margins( 0 );

			// Left margin.
			if ( tableCellMargin.LeftMargin != null )
			{
				if ( tableCellMargin.LeftMargin.Width != null )
				{
					if ( tableCellMargin.LeftMargin.Width.HasValue )
					{
						// Only a missing type or a dxa (twentieths of a point) width is read.
						// Percentage and auto widths are skipped and do not count toward
						// arraySize.
						if ( tableCellMargin.LeftMargin.Type == null || tableCellMargin.LeftMargin.Type.Value == TableWidthUnitValues.Dxa )
						{
							margin.Left = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.LeftMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
							arraySize += 1;
						}
					}
				}
			}

			// Start margin.
			if ( tableCellMargin.StartMargin != null )
			{
				if ( tableCellMargin.StartMargin.Width != null )
				{
					if ( tableCellMargin.StartMargin.Width.HasValue )
					{
						// Start and end are logical edges. They map to left and right in
						// left-to-right flow and the other way round in right-to-left flow. They
						// are read after left and right, so a start or end value overwrites an
						// explicit left or right on the same physical side.
						if ( tableCellMargin.StartMargin.Type == null || tableCellMargin.StartMargin.Type.Value == TableWidthUnitValues.Dxa )
						{
							arraySize += 1;
							if ( drection == FlowDirection.LeftToRight )
								margin.Left = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.StartMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
							else
								margin.Right = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.StartMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
						}
					}
				}
			}

			// Top margin.
			if ( tableCellMargin.TopMargin != null )
			{
				if ( tableCellMargin.TopMargin.Width != null )
				{
					if ( tableCellMargin.TopMargin.Width.HasValue )
					{
						if ( tableCellMargin.TopMargin.Type == null || tableCellMargin.TopMargin.Type.Value == TableWidthUnitValues.Dxa )
						{
							margin.Top = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.TopMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
							arraySize += 1;
						}
					}
				}
			}

			// Right margin.
			if ( tableCellMargin.RightMargin != null )
			{
				if ( tableCellMargin.RightMargin.Width != null )
				{
					if ( tableCellMargin.RightMargin.Width.HasValue )
					{
						if ( tableCellMargin.RightMargin.Type == null || tableCellMargin.RightMargin.Type.Value == TableWidthUnitValues.Dxa )
						{
							margin.Right = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.RightMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
							arraySize += 1;
						}
					}
				}
			}

			// End margin.
			if ( tableCellMargin.EndMargin != null )
			{
				if ( tableCellMargin.EndMargin.Width != null )
				{
					if ( tableCellMargin.EndMargin.Width.HasValue )
					{
						if ( tableCellMargin.EndMargin.Type == null || tableCellMargin.EndMargin.Type.Value == TableWidthUnitValues.Dxa )
						{
							arraySize += 1;
							if ( drection == FlowDirection.LeftToRight )
								margin.Right = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.EndMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
							else
								margin.Left = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.EndMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
						}
					}
				}
			}

			// Bottom margin.
			if ( tableCellMargin.BottomMargin != null )
			{
				if ( tableCellMargin.BottomMargin.Width != null )
				{
					if ( tableCellMargin.BottomMargin.Width.HasValue )
					{
						if ( tableCellMargin.BottomMargin.Type == null || tableCellMargin.BottomMargin.Type.Value == TableWidthUnitValues.Dxa )
						{
							margin.Bottom = ( IGUnitConverter.ConvertStringToTwips( tableCellMargin.BottomMargin.Width ) / 20.0 ) * IGUnitConverter.TwipsToPoint;
							arraySize += 1;
						}
					}
				}
			}

			// arraySize counts every edge that was read, including the logical ones, so it only
			// ever answers "was anything set".
			if ( arraySize != 0 )
				style.Setters.Add( IGSetter.Create( MarginProperty, margin ) );
		}

		/// <summary>
		/// Validates the <see cref="Margins"/> does not have zero or negative inside
		/// </summary>
		/// <param name="margin">
		/// The <see cref="Margins"/> to validate
		/// </param>
		/// <returns>
		/// True if one or more values are valid, False otherwise
		/// </returns>
		private static bool ValidateMargin( Margins margin )
		{
			// A zero or negative edge is dropped rather than clamped. For example, left -5, top 0
			// and bottom 4 leave only bottom set.
			if ( margin.Left != null && margin.Left <= 0 )
				margin.Left = null;

			if ( margin.Top != null && margin.Top <= 0 )
				margin.Top = null;

			if ( margin.Right != null && margin.Right <= 0 )
				margin.Right = null;

			if ( margin.Bottom != null && margin.Bottom <= 0 )
				margin.Bottom = null;

			// When every edge has been dropped this returns false, and the Style setter then keeps
			// whatever Margin the cell already had.
			return margin.Left != null || margin.Top != null || margin.Right != null || margin.Bottom != null;
		}

		/// <summary>
		/// Defines the <see cref="TableCell"/> width.
		/// </summary>
		/// <param name="table">
		/// The <see cref="IGTable"/> containing the cell.
		/// </param>
		/// <param name="widthTwips">
		/// The available width, in twips.
		/// </param>
		private void DefineWidth( IGTable table, double widthTwips )
		{
			// set width
			if ( Width != null )
			{
				// A missing type counts as twips.
				if ( Width.Type == null || !Width.Type.HasValue || Width.Type.Value == TableWidthUnitValues.Dxa )
				{
					// if width type is in twips(dxa) then it must be used in auto layout mode (as apposed to fixed layout defined in grid)
					BoundingBox.Width = IGUnitConverter.ConvertStringToTwips( Width.Width.Value ) / 20.0 * IGUnitConverter.TwipsToPoint;

					if ( table.ColumnGrid.Count > 0 )
					{
						// ignore width if column index provided exceeds column count of the table
						int index = CellIndex;

						if ( index < table.ColumnGrid.Count )
						{
							// apply column width to the cell
							if ( table.ColumnGrid[index] > BoundingBox.Width )
							{
								BoundingBox.Width = table.ColumnGrid[index];
							}
							else if ( table.TableLayoutType == IGTableLayoutType.AutoFit )
							{
								// In autofit layout, when the grid asks for cell widths to be
								// ignored, the cell is clamped to the width of the columns it
								// spans.
								if ( table.ColumnGrid.IgnoreCellWidth )
								{
									// apply column width to the cell
									double columnWidth = table.ColumnGrid.GetSize( index, GridSpan );

									if ( columnWidth > 0 )
									{
										// check cell width validity: applied in Word even when using autofit layout
										if ( BoundingBox.Width > columnWidth )
											BoundingBox.Width = columnWidth;
									}
								}
							}
						}

						if ( table.TableLayoutType == IGTableLayoutType.Fixed )
						{
							double tableWidth = table.ColumnGrid.Width;
							double right = table.BoundingBox.Left + tableWidth;

							// A fixed table wider than the available width that would run past the
							// page container is scaled down in proportion. For example, a 12000
							// wide grid with 9000 available scales each cell by 0.75.
							if ( tableWidth > widthTwips )
							{
								if ( right <= table.BindingElement.ReadInfo.CurrentPart.Right )
								{
									IGPageBoundingBox pageContainerBB = table.BindingElement.ReadInfo.CurrentPart.PageContainer;
									if ( right > ( pageContainerBB.Left + pageContainerBB.Width ) )
									{
										// resize table to fit page
										BoundingBox.Width *= widthTwips / tableWidth;
									}
								}
							}
						}
					}

					return;
				}
			}

			// if no width is specified then cell need to use the grid. If no grid then just use the space available
			if ( table.ColumnGrid.Count == 0 )
			{
				BoundingBox.Width = widthTwips;
				return;
			}

			int cellIndex = CellIndex;
			if ( cellIndex >= table.ColumnGrid.Count )
			{
				BoundingBox.Width = widthTwips;
				return;
			}

			// A zero column divides the available width evenly by the column count.
			if ( table.ColumnGrid[cellIndex] > 0 )
				BoundingBox.Width = table.ColumnGrid[cellIndex];
			else
				BoundingBox.Width = widthTwips / table.ColumnGrid.Count;

			// add the spanned columns
			if ( GridSpan > 1 )
			{
				// Spanned columns are clamped to the grid, so a span past the last column adds
				// nothing more.
				for ( int i = cellIndex + 1, last = Math.Min( cellIndex + GridSpan, table.ColumnGrid.Count ); i < last; i++ )
					BoundingBox.Width += table.ColumnGrid[i];
			}
		}

		/// <summary>
		/// Adjusts the <see cref="TableCell"/> border when the
		/// cell is added to a row.
		/// </summary>
		/// <param name="lastRow">
		/// The row is the last in the list?
		/// </param>
		/// <param name="lastCell">
		/// The cell is the last in the row?
		/// </param>
		/// <param name="table">
		/// The <see cref="IGTable"/> containing the cell.
		/// </param>
		/// <param name="flowDirection">
		/// The flow direction of the table.
		/// </param>
		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
		private void DefineObjectContext( bool lastRow, bool lastCell, IGTable table, FlowDirection flowDirection )
		{
			TableCell alreadyAddedCell = Previous as TableCell;
			TableRow alreadyAddedRow = Parent.Previous as TableRow;

			// Take the most first correct 'tableBorderException'
			IGTableBorder outermostBorderException = TableBorderException ?? table.Border;

			// No border specified
			if ( Border == null )
			{
				if ( outermostBorderException == null )
					return;

				// border not created: we have borders not directly specified, add them as direct if present
				bool hasBorder = false;
				IGShapeBorder borderToImplement = new IGShapeBorder();

				if ( flowDirection == FlowDirection.LeftToRight )
				{
					if ( alreadyAddedCell == null )
					{
						// alreadyAddedCell is null because of one of next issues:
						// 1) just started reading table.
						// 2) just started new row, previous row's cells should align.

						if ( !IGBorder.IsNone( outermostBorderException.Left ) )
						{
							borderToImplement.Left = outermostBorderException.Left;
							hasBorder = true;
						}

						if ( lastCell )
						{
							// vertical lines on right side of the table
							if ( !IGBorder.IsNone( outermostBorderException.Right ) )
							{
								borderToImplement.Right = outermostBorderException.Right;
								hasBorder = true;
							}
						}
						else if ( table.CellSpacing != 0 && !IGBorder.IsNone( outermostBorderException.InsideV ) )
						{
							borderToImplement.Right = outermostBorderException.InsideV;
							hasBorder = true;
						}
					}
					else if ( lastCell )
					{
						// implement border to the right side
						if ( !IGBorder.IsNone( outermostBorderException.Right ) )
						{
							borderToImplement.Right = outermostBorderException.Right;
							hasBorder = true;
						}

						// implement border that belonged to previous cell at the right side
						if ( table.CellSpacing != 0 || alreadyAddedCell.Border == null || alreadyAddedCell.Border.Right == null )
						{
							if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
								alreadyAddedCell.ChangeBorder( IGBorderEdgeType.Right, outermostBorderException.InsideV );
						}
					}
					else if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
					{
						if ( alreadyAddedCell.Border == null || alreadyAddedCell.Border.Right == null )
							alreadyAddedCell.ChangeBorder( IGBorderEdgeType.Right, outermostBorderException.InsideV );

						if ( table.CellSpacing != 0 )
						{
							borderToImplement.Right = outermostBorderException.InsideV;
							hasBorder = true;
						}
					}
				}
				else if ( alreadyAddedCell == null )
				{
					// RTL mode: opposite of LTR
					if ( !IGBorder.IsNone( outermostBorderException.Right ) )
					{
						borderToImplement.Right = outermostBorderException.Right;
						hasBorder = true;
					}

					if ( lastCell )
					{
						if ( !IGBorder.IsNone( outermostBorderException.Left ) )
						{
							borderToImplement.Left = outermostBorderException.Left;
							hasBorder = true;
						}
					}
					else if ( table.CellSpacing != 0 )
					{
						if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
						{
							borderToImplement.Left = outermostBorderException.InsideV;
							hasBorder = true;
						}
					}
				}
				else if ( lastCell )
				{
					if ( !IGBorder.IsNone( outermostBorderException.Left ) )
					{
						borderToImplement.Left = outermostBorderException.Left;
						hasBorder = true;
					}

					if ( table.CellSpacing != 0 || alreadyAddedCell.Border == null || alreadyAddedCell.Border.Left == null )
					{
						if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
							alreadyAddedCell.ChangeBorder( IGBorderEdgeType.Left, outermostBorderException.InsideV );
					}
				}
				else if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
				{
					if ( alreadyAddedCell.Border == null || alreadyAddedCell.Border.Left == null )
						alreadyAddedCell.ChangeBorder( IGBorderEdgeType.Left, outermostBorderException.InsideV );

					if ( table.CellSpacing != 0 )
					{
						borderToImplement.Left = outermostBorderException.InsideV;
						hasBorder = true;
					}
				}

				// Bottom border
				if ( lastRow )
				{
					if ( !IGBorder.IsNone( outermostBorderException.Bottom ) )
					{
						borderToImplement.Bottom = outermostBorderException.Bottom;
						hasBorder = true;
					}
				}
				else if ( !IGBorder.IsNone( outermostBorderException.InsideH ) )
				{
					borderToImplement.Bottom = outermostBorderException.InsideH;
					hasBorder = true;
				}

				// Top border
				if ( alreadyAddedRow == null )
				{
					if ( !IGBorder.IsNone( outermostBorderException.Top ) )
					{
						borderToImplement.Top = outermostBorderException.Top;
						hasBorder = true;
					}
				}
				else
				{
					TableCell lastAboveCell = null;
					int cellIndex = CellIndex;

					// The bottoms of every cell above that this cell's span covers are updated.
					// Skipping repeats stops a wide cell above from being changed twice.
					for ( int i = cellIndex; i < cellIndex + GridSpan; i++ )
					{
						TableCell aboveCell = alreadyAddedRow.GetCell( i );

						if ( aboveCell != null && aboveCell != lastAboveCell )
						{
							lastAboveCell = aboveCell;

							if ( aboveCell.TableBorderException != null )
								outermostBorderException = aboveCell.TableBorderException;

							if ( table.CellSpacing == 0 )
							{
								// Without spacing, an explicit bottom border on the cell above is
								// kept.
								if ( aboveCell.Border != null && aboveCell.Border.Bottom != null )
									continue;
							}

							if ( !IGBorder.IsNone( outermostBorderException.InsideH ) )
								aboveCell.ChangeBorder( IGBorderEdgeType.Bottom, outermostBorderException.InsideH );
						}
					}
				}

				if ( hasBorder )
					Border = borderToImplement;

				return;
			}

			// border created: fill in vacant borders from table border exception if they're present
			if ( table.CellSpacing != 0 )
			{
				if ( outermostBorderException != null )
				{
					if ( flowDirection == FlowDirection.LeftToRight )
					{
						if ( alreadyAddedCell == null )
						{
							if ( Border.Left == null )
							{
								if ( !IGBorder.IsNone( outermostBorderException.Left ) )
									Border.Left = outermostBorderException.Left;
							}

							if ( lastCell )
							{
								if ( Border.Right == null )
								{
									if ( !IGBorder.IsNone( outermostBorderException.Right ) )
										Border.Right = outermostBorderException.Right;
								}
							}
							else if ( Border.Right == null && !IGBorder.IsNone( outermostBorderException.InsideV ) )
							{
								Border.Right = outermostBorderException.InsideV;
							}
						}
						else if ( lastCell )
						{
							if ( Border.Right == null )
							{
								if ( !IGBorder.IsNone( outermostBorderException.Right ) )
									Border.Right = outermostBorderException.Right;
							}
						}
						else if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
						{
							if ( Border.Left == null )
								Border.Left = outermostBorderException.InsideV;

							if ( Border.Right == null )
								Border.Right = outermostBorderException.InsideV;
						}
					}
					else if ( alreadyAddedCell == null )
					{
						if ( Border.Right == null )
						{
							if ( !IGBorder.IsNone( outermostBorderException.Right ) )
								Border.Right = outermostBorderException.Right;
						}

						if ( lastCell )
						{
							if ( Border.Left == null )
							{
								if ( !IGBorder.IsNone( outermostBorderException.Left ) )
									Border.Left = outermostBorderException.Left;
							}
						}
						else if ( Border.Left == null )
						{
							if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
								Border.Left = outermostBorderException.InsideV;
						}
					}
					else if ( lastCell )
					{
						if ( Border.Left == null )
						{
							if ( !IGBorder.IsNone( outermostBorderException.Left ) )
								Border.Left = outermostBorderException.Left;
						}
					}
					else if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
					{
						if ( Border.Left == null )
							Border.Left = outermostBorderException.InsideV;

						if ( Border.Right == null )
							Border.Right = outermostBorderException.InsideV;
					}

					if ( alreadyAddedRow == null )
					{
						if ( Border.Top == null )
						{
							if ( !IGBorder.IsNone( outermostBorderException.Top ) )
								Border.Top = outermostBorderException.Top;
						}

						if ( lastRow )
						{
							if ( Border.Bottom == null )
							{
								if ( !IGBorder.IsNone( outermostBorderException.Bottom ) )
									Border.Bottom = outermostBorderException.Bottom;
							}
						}
						else if ( !IGBorder.IsNone( outermostBorderException.InsideH ) )
						{
							if ( Border.Top == null )
								Border.Top = outermostBorderException.InsideH;

							if ( Border.Bottom == null )
								Border.Bottom = outermostBorderException.InsideH;
						}
					}
					else if ( lastRow )
					{
						if ( Border.Bottom == null )
						{
							if ( !IGBorder.IsNone( outermostBorderException.Bottom ) )
								Border.Bottom = outermostBorderException.Bottom;
						}
					}
					else if ( !IGBorder.IsNone( outermostBorderException.InsideH ) )
					{
						if ( Border.Top == null )
							Border.Top = outermostBorderException.InsideH;

						if ( Border.Bottom == null )
							Border.Bottom = outermostBorderException.InsideH;
					}
				}

				return;
			}

			bool ltr = flowDirection == FlowDirection.LeftToRight;
			IGBorder left = null;
			IGBorder right = null;

			if ( alreadyAddedCell == null )
			{
				if ( outermostBorderException != null )
				{
					if ( ltr )
					{
						if ( Border.Left == null && !IGBorder.IsNone( outermostBorderException.Left ) )
							Border.Left = outermostBorderException.Left;
					}
					else if ( Border.Right == null && !IGBorder.IsNone( outermostBorderException.Right ) )
					{
						Border.Right = outermostBorderException.Right;
					}
				}
			}
			else
			{
				if ( ltr )
				{
					// The edge is resolved before the shared border between the cells is compared.
					Border.ResolveEdge( IGBorderEdgeType.Left );

					left = alreadyAddedCell.Border != null ? alreadyAddedCell.Border.Right : null;
					right = Border.Left;
				}
				else
				{
					Border.ResolveEdge( IGBorderEdgeType.Right );

					left = alreadyAddedCell.Border != null ? alreadyAddedCell.Border.Left : null;
					right = Border.Right;
				}

				// When both cells draw the shared edge, the stronger border is kept on the
				// previous cell and this cell's edge is cleared, so the line is drawn once.
				if ( !IGBorder.IsNone( left ) && !IGBorder.IsNone( right ) )
				{
					// conflict resolution: the greater border is drawn between the cells
					if ( IGBorder.Compare( left, right ) == 1 )
						alreadyAddedCell.ChangeBorder( ltr ? IGBorderEdgeType.Right : IGBorderEdgeType.Left, right );

					ChangeBorder( ltr ? IGBorderEdgeType.Left : IGBorderEdgeType.Right, null ); // none border
				}
				else if ( left == null && !IGBorder.IsNone( right ) )
				{
					alreadyAddedCell.ChangeBorder( ltr ? IGBorderEdgeType.Right : IGBorderEdgeType.Left, right );
					ChangeBorder( ltr ? IGBorderEdgeType.Left : IGBorderEdgeType.Right, null ); // none border
				}
				else if ( outermostBorderException != null && right == null && IGBorder.IsNone( left ) )
				{
					if ( !IGBorder.IsNone( outermostBorderException.InsideV ) )
						alreadyAddedCell.ChangeBorder( ltr ? IGBorderEdgeType.Right : IGBorderEdgeType.Left, outermostBorderException.InsideV );
				}
			}

			if ( lastCell && outermostBorderException != null )
			{
				if ( ltr )
				{
					if ( Border.Right == null )
					{
						if ( !IGBorder.IsNone( outermostBorderException.Right ) )
							Border.Right = outermostBorderException.Right;
					}
				}
				else if ( Border.Left == null )
				{
					if ( !IGBorder.IsNone( outermostBorderException.Left ) )
						Border.Left = outermostBorderException.Left;
				}
			}

			if ( alreadyAddedRow == null )
			{
				if ( outermostBorderException != null )
				{
					if ( Border.Top == null )
					{
						if ( !IGBorder.IsNone( outermostBorderException.Top ) )
							Border.Top = outermostBorderException.Top;
					}
				}
			}
			else
			{
				// Horizontal shared edges follow the same rule. The line is kept on the cell above
				// as its bottom edge, and this cell's top edge is cleared at the end.
				TableCell lastAboveCell = null;
				int index = CellIndex;

				for ( int i = index; i < index + GridSpan; i++ )
				{
					TableCell aboveCell = alreadyAddedRow.GetCell( i );

					if ( aboveCell != null && aboveCell != lastAboveCell )
					{
						double heightChange = 0;
						lastAboveCell = aboveCell;

						IGBorder aboveBorderBottom = aboveCell.Border != null ? aboveCell.Border.Bottom : null;
						Border.ResolveEdge( IGBorderEdgeType.Top );

						if ( !IGBorder.IsNone( aboveBorderBottom ) && !IGBorder.IsNone( Border.Top ) )
						{
							if ( IGBorder.Compare( aboveBorderBottom, Border.Top ) == 1 )
								heightChange = aboveCell.ChangeBorder( IGBorderEdgeType.Bottom, Border.Top );
						}
						else if ( aboveBorderBottom == null )
						{
							if ( !IGBorder.IsNone( Border.Top ) )
								heightChange = aboveCell.ChangeBorder( IGBorderEdgeType.Bottom, Border.Top );
							else if ( outermostBorderException != null )
							{
								if ( !IGBorder.IsNone( outermostBorderException.InsideH ) )
									heightChange = aboveCell.ChangeBorder( IGBorderEdgeType.Bottom, outermostBorderException.InsideH );
							}
						}
						else if ( IGBorder.IsNone( aboveBorderBottom ) )
						{
							if ( !IGBorder.IsNone( Border.Top ) )
								heightChange = aboveCell.ChangeBorder( IGBorderEdgeType.Bottom, Border.Top );
						}

						// A thicker bottom on the cell above pushes this row down. The row box,
						// the cursor and the content of the earlier cells move by the same amount.
						// Continue cells are skipped because they have no content to move.
						if ( heightChange != 0 )
						{
							// move the row vertically
							Parent.BoundingBox.Top += heightChange;
							BindingElement.ReadInfo.CurrentPart.Container.Top += heightChange;

							// move every previous cell
							TableCell prevCell = Previous as TableCell;

							while ( prevCell != null )
							{
								if ( prevCell.TableCellVerticalMergeType != IGTableCellVerticalMergeType.Continue )
									prevCell.MoveContent( 0, heightChange );

								prevCell = prevCell.Previous as TableCell;
							}
						}
					}
				}

				Border.Top = null;
			}

			// take the table bottom border
			if ( lastRow && outermostBorderException != null )
			{
				if ( Border.Bottom == null )
				{
					if ( !IGBorder.IsNone( outermostBorderException.Bottom ) )
						Border.Bottom = outermostBorderException.Bottom;
				}
			}
		}

		/// <summary>
		/// Set vertical alignment value to the <see cref="TableCell"/>
		/// content according to the table property
		/// </summary>
		/// <param name="verticalAlignmentValue">
		/// The vertical alignment value.
		/// </param>
		private void AlignVertically( TableVerticalAlignmentValues verticalAlignmentValue )
		{
			double moveBy = 0;
			IGBoundingBox contentBB = ContentBoundingBox;

			switch ( verticalAlignmentValue )
			{
				case TableVerticalAlignmentValues.Top:
					// Top alignment places content at the cell top plus the top margin.
					moveBy = BoundingBox.Top - contentBB.Top;
					if ( Margin != null )
					{
						if ( Margin.Top != null )
							moveBy += Margin.Top.Value;
					}
					break;

				case TableVerticalAlignmentValues.Center:
					// For example, a cell at top 100 and 500 high with content at 120 and 200 high
					// moves by -20 + 150 = 130.
					moveBy = BoundingBox.Top - contentBB.Top + ( ( BoundingBox.Height - contentBB.Height ) / 2 );

					// if the content does not fit, snap it to the top border
					if ( moveBy < 0 )
					{
						if ( Content.Count > 0 )
						{
							if ( contentBB.Top + moveBy <= BoundingBox.Top )
								moveBy = 0;
						}
					}

					break;

				// Bottom, and Both handled as bottom alignment: the content bottom meets the cell
				// bottom minus the bottom margin.
				case TableVerticalAlignmentValues.Bottom:
				case TableVerticalAlignmentValues.Both:
					moveBy = ( BoundingBox.Top + BoundingBox.Height ) - ( contentBB.Top + contentBB.Height );
					if ( Margin != null )
					{
						if ( Margin.Bottom != null )
							moveBy -= Margin.Bottom.Value;
					}
					break;
			}

			if ( moveBy != 0 )
			{
				foreach ( IGObject content in Content )
					content.MoveContent( 0, moveBy );
			}
		}

		/// <summary>
		/// Fits the <see cref="TableCell"/> content to the cell bounds.
		/// </summary>
		private void FitToBottom()
		{
			if ( Content.Count == 0 )
				return;

			for ( int i = 0; i < Content.Count; i++ )
			{
				// Only the first item is bounded, using the border-adjusted box. The items after
				// it have their bounds cleared.
				if ( i == 0 )
					Content[i].FitToBounds( BoundingBoxWithBorder );
				else
					Content[i].FitToBounds( null );
			}
		}

		/// <summary>
		/// Restarts the vertically merged cells of the other part of a split cell, and sets their borders.
		/// </summary>
		/// <param name="part">
		/// The other part of the split <see cref="TableCell"/>.
		/// </param>
		/// <param name="includeSiblings">
		/// <b>true</b> to process the sibling cells as well; otherwise, <b>false</b>.
		/// </param>
		private void SynchronizeSplitCell( TableCell part, bool includeSiblings )
		{
			// The sibling cells of both parts are paired by position and synchronized once,
			// without recursing again.
			if ( includeSiblings )
			{
				TableCell cell = Previous as TableCell;
				TableCell partCell = part.Previous as TableCell;

				while ( cell != null && partCell != null )
				{
					cell.SynchronizeSplitCell( partCell, false );
					cell = cell.Previous as TableCell;
					partCell = partCell.Previous as TableCell;
				}

				cell = Next as TableCell;
				partCell = part.Next as TableCell;

				while ( cell != null && partCell != null )
				{
					cell.SynchronizeSplitCell( partCell, false );
					cell = cell.Next as TableCell;
					partCell = partCell.Next as TableCell;
				}
			}

			TableCell topCell = TopCell ?? this;
			IGShapeBorder border = topCell.Border;

			if ( border != null )
			{
				// The other part of a continue cell starts a new merge block, using its owner's
				// side borders.
				if ( part.TableCellVerticalMergeType == IGTableCellVerticalMergeType.Continue )
				{
					part.TableCellVerticalMergeType = IGTableCellVerticalMergeType.Restart;

					part.ChangeBorder( IGBorderEdgeType.Left, border.Left );
					part.ChangeBorder( IGBorderEdgeType.Top, border.Top );
					part.ChangeBorder( IGBorderEdgeType.Right, border.Right );
					if ( part.Border == null || IGBorder.IsNone( part.Border.Bottom ) )
						part.ChangeBorder( IGBorderEdgeType.Bottom, border.Bottom );
				}
			}

			topCell = topCell.GoTableCellOrTableBottom( true );

			if ( topCell == null )
				return;

			border = topCell.Border;
			IGTableBorder rowBorderException = topCell.TableBorderException ?? topCell.Parent.Parent.Border;
			// The top edge of the other part comes from the bottom border above it, falling back
			// to the inside horizontal border.
			IGBorder topBorder = border == null || IGBorder.IsNone( border.Bottom ) ? ( rowBorderException != null ? rowBorderException.InsideH : null ) : border.Bottom;

			part.ChangeBorder( IGBorderEdgeType.Top, topBorder );
		}

		/// <summary>
		/// Gets the <see cref="TableCell"/> above this one, or its <see cref="TableCell.TopCell"/>.
		/// </summary>
		/// <param name="forMerge">
		/// The value indicating whether to return the <see cref="TableCell.TopCell"/> of the cell above.
		/// </param>
		/// <returns>
		/// The <see cref="TableCell"/> above, its <see cref="TableCell.TopCell"/>, or <b>null</b> at the table top.
		/// </returns>
		private TableCell GoTableCellOrTableBottom( bool forMerge )
		{
			// The first row has no row above it, so the result is null.
			TableRow row = Parent.Previous as TableRow;

			if ( row == null )
				return null;

			int cellIndex = CellIndex;
			TableCell resultCell = row.GetCell( cellIndex );

			// With forMerge, a continue cell above resolves to its restart owner, and the result
			// can be null if the chain breaks.
			if ( resultCell != null && forMerge )
				resultCell = resultCell.TopCell;

			return resultCell;
		}
	}
}
