/*
 * Builds and lays out one table row from a w:tr element. Create merges the row's w:trPr and
 * w:tblPrEx into a style and creates each cell through IGTableCellElement.Create, while moving the
 * shared pen position of the binding document down past the row. The row keeps its cells, its
 * parent table, a height taken from the style, and flags. ApplyRequirements and
 * KeepContentAtTheBottom later adjust the row's height and its cells against a matching row laid
 * out before it, and shift the rows that follow.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
	using DocumentFormat.OpenXml;
	using DocumentFormat.OpenXml.Wordprocessing;
	using System;
	using System.Collections.Generic;
	using System.Diagnostics.CodeAnalysis;
	using System.Globalization;
	using System.Windows;

	/// <summary>
	/// Rows are linked to their neighbours through Previous and Next. Create and SetUpLinks both
	/// set these links.
	/// </summary>
	internal class IGTableRowElement : IGElement
	{
		private const string tr = "tr";

		#region Dependency Properties

		/// <summary>
		/// The style key under which SetRowHeight stores a w:trHeight value. The Style setter reads
		/// it back into Height.
		/// </summary>
		public static readonly DependencyProperty IGTableRowHeightProperty = DependencyProperty.Register(
		  "tr_height",
		  typeof(IGHeightProperty),
		  typeof(IGTableRowElement),
		  new PropertyMetadata(new IGHeightProperty())
		  );

		#endregion Dependency Properties

		#region Ctor

		/// <summary>
		/// A new row starts with no cells, no parent and no flags. Callers must set Parent through
		/// Create or SetUpLinks.
		/// </summary>
		private IGTableRowElement(IGBindingXmlElement bindingElement) : base(bindingElement)
		{
			this.Height = new IGHeightProperty();
			this.Cells = new List<IGTableCellElement>();
			this.Parent = null;
			this.Flags = IGTableRowFlags.None;
		}

		#endregion Ctor

		#region Data Members

		public IGHeightProperty Height
		{
			get { return this.height; }
			private set { this.height = value; }
		}
		private IGHeightProperty height;

		public List<IGTableCellElement> Cells
		{
			get { return this.cells; }
			private set { this.cells = value; }
		}
		private List<IGTableCellElement> cells;

		public IGTableElement Parent
		{
			get { return this.parent; }
			private set { this.parent = value; }
		}
		private IGTableElement parent;

		public IGTableRowFlags Flags
		{
			get { return this.flags; }
			set { this.flags = value; }
		}
		private IGTableRowFlags flags;

		/// <summary>
		/// Without Height_Present this is simply ActualTop. Otherwise it is the lowest content
		/// bottom among the cells that do not restart a vertical merge, capped at ActualTop.
		/// </summary>
		public Double MinCellBottom
		{
			get
			{
				if( ( this.Flags & IGTableRowFlags.Height_Present ) == 0 )
					return this.ActualTop;
				Double result = -1;
				foreach( IGTableCellElement cell in this.Cells )
				{
					if( cell.VMerge != IGTableCellVerticalMergeType.Restart )
					{
						IGContentSizeProperty actualSize = cell.ContentArea;
						Double cellBottom = actualSize.top + actualSize.height;
						if( cellBottom > result )
							result = cellBottom;
					}
				}
				// Still -1 when every cell restarts a vertical merge, or when the row has no
				// cells.
				if( result == -1 )
					return this.ActualTop;
				return Math.Min(result, this.ActualTop);
			}
		}

		#endregion Data Members

		#region IGElement Members

		/// <summary>
		/// Takes Height from the style only when the style carries a row-height setter. Otherwise
		/// the height set earlier is kept.
		/// </summary>
		public override IGStyle Style
		{
			set
			{
				base.Style = value;
				if( this.Style == null )
					return;
				IGHeightProperty height = null;
				if( this.Style.Get<IGHeightProperty>(IGTableRowElement.IGTableRowHeightProperty, ref height) )
					this.Height = height;
			}
		}

		#endregion IGElement Members

		#region HOElement Members

		public override Boolean IsEmpty
		{
			get { return this.Cells.Count == 0; }
		}

		#endregion HOElement Members

		/// <summary>
		/// The table's binding element supplies the pen position. Each cell starts at the row's
		/// top, and when the row is done the pen is left at the row's bottom so that the next row
		/// starts there.
		/// </summary>
		public static IGTableRowElement Create(TableRow trElement, Double innerWidth, IGTableRowElement prevRow, IGTableElement table, Boolean isStyle, IGStyle stylesStack, IGTableLook look, IGContext ctx)
		{
			IGStyle childStyle = stylesStack.Clone();
			IGOpenXMLTextBindingElement bindingElement = table.BindingElement.Xml;
			IGTableRowElement trElem = new IGTableRowElement(bindingElement.CreateElement(String.Empty, "tr", OpenXmlDocument.WordprocessingMLNameSpace) as IGBindingXmlElement);
			// The name uses the row count before AddRow, so the first row is tr_0.
			trElem.Name = "tr_" + Convert.ToString(table.Rows.Count, CultureInfo.InvariantCulture);
			trElem.Parent = table;
			if( prevRow != null )
			{
				prevRow.Next = trElem;
				trElem.Previous = prevRow;
			}
			trElem.BoundingBox.left = bindingElement.PenPosition.pt1.X;
			trElem.BoundingBox.top = bindingElement.PenPosition.pt1.Y;
			IGTableCellElement prevCell = null;
			Int32 cellIndex = 0;
			// The row style is applied when the first cell is reached. w:trPr and w:tblPrEx must
			// come before the cells to affect the row itself, although later ones still reach the
			// cells through childStyle.
			Boolean first = false;
			Double maxCellHeight = 0;
			table.AddRow(trElem);
			foreach( OpenXmlElement trChild in trElement.Elements() )
			{
				TableRowProperties rowProperties = trChild as TableRowProperties;
				if( rowProperties != null )
				{
					// w:trPr is merged on top of the cloned stack. A conditional cnfStyle inside
					// it uses the current look.
					childStyle = IGStyle.Merge(childStyle, Create(rowProperties, stylesStack, look, ctx), ctx);
					continue;
				}
				TablePropertyExceptions exceptions = trChild as TablePropertyExceptions;
				if( exceptions != null )
				{
					UInt16 firstRow;
					// A w:tblLook inside w:tblPrEx replaces the look for this row's cells only
					// when it yields a nonzero value.
					childStyle = IGStyle.Merge(childStyle, Create(exceptions, out firstRow, ctx), ctx);
					if( firstRow != 0 )
					{
						look = new IGTableLook(firstRow);
					}
					continue;
				}
				TableCell tcell = trChild as TableCell;
				if( tcell != null )
				{
					if( !first )
					{
						trElem.Style = childStyle;
						first = true;
					}

					prevCell = IGTableCellElement.Create(
									cellIndex++,
									tcell,
									innerWidth,
									prevCell,
									table,
									isStyle,
									trElem,
									stylesStack,
									look,
									ctx);

					// Resets the pen to the row top, so every cell in the row starts at the same
					// height rather than below the previous cell.
					bindingElement.PenPosition.pt1.Y = trElem.BoundingBox.top;
					trElem.BoundingBox.width += prevCell.BoundingBox.width;
					trElem.TextFlags |= prevCell.TextFlags;
					// Only a cell without vertical merge sets the row height directly. The height
					// of a merged cell, or of a cell that is not taller, is only kept in
					// maxCellHeight as a fallback.
					if( prevCell.VMerge == IGTableCellVerticalMergeType.None && prevCell.BoundingBox.height > trElem.BoundingBox.height )
						trElem.BoundingBox.height = prevCell.BoundingBox.height;
					else
					{
						if( prevCell.BoundingBox.height > maxCellHeight )
							maxCellHeight = prevCell.BoundingBox.height;
					}
				}
			}
			// A row whose height is still 0, for example when every cell is vertically merged,
			// takes the tallest such cell and also stores that height in Height.
			if( trElem.BoundingBox.height == 0 )
				trElem.BoundingBox.height = trElem.Height.Value = maxCellHeight;
			bindingElement.PenPosition.pt1.Y = trElem.BoundingBox.top + trElem.BoundingBox.height;
			// Clears both flags, so later layout passes treat the new row as neither styled nor
			// complete.
			trElem.Flags &= ~IGTableRowFlags.StyleApplied;
			trElem.Flags &= ~IGTableRowFlags.Complete;
			return trElem;
		}

		/// <summary>
		/// From conditional table-style row properties, only cell spacing is read.
		/// </summary>
		public static IGStyle Create(TableStyleConditionalFormattingTableRowProperties trPr)
		{
			IGStyle result = new IGStyle(trPr);

			foreach( OpenXmlElement elem in trPr.Elements() )
			{
				TableCellSpacing cs = elem as TableCellSpacing;
				if( cs != null )
				{
					IGTableElement.SetCellSpacing(result, cs);
				}
			}

			return result;
		}

		/// <summary>
		/// Reads only w:cnfStyle, w:trHeight and w:tblCellSpacing, in document order. The cnfStyle
		/// style is resolved against the stack's style Id, and it is merged only if one is found.
		/// </summary>
		[SuppressMessage( "Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity" )]
		public static IGStyle Create(TableRowProperties trPr, IGStyle stylesStack, IGTableLook look, IGContext ctx)
		{
			IGStyle result = new IGStyle(trPr);
			result.OpenXmlStyleType = StyleValues.Table;

			foreach( OpenXmlElement elem in trPr.Elements() )
			{
				ConditionalFormatStyle condFormat = elem as ConditionalFormatStyle;
				if( condFormat != null )
				{
					IGStyle tmpStyle = IGTableElement.Create(condFormat, stylesStack == null?null:stylesStack.Id, look, null, ctx);
					if( tmpStyle != null )
						result = IGStyle.Merge(result, tmpStyle, ctx);
					continue;
				}
				TableRowHeight trHeight = elem as TableRowHeight;
				if( trHeight != null )
				{
					SetRowHeight(result, trHeight);
					continue;
				}

				TableCellSpacing cs = elem as TableCellSpacing;
				if( cs != null )
				{
					IGTableElement.SetCellSpacing(result, cs);
					continue;
				}
			}
			return result;
		}

		/// <summary>
		/// Converts w:tblPrEx into a table style. Borders, margins and indentation follow the
		/// default flow direction from ctx. firstRow stays 0 when there is no w:tblLook.
		/// </summary>
		public static IGStyle Create(TablePropertyExceptions trPr, out UInt16 firstRow, IGContext ctx)
		{
			IGStyle result = new IGStyle(trPr);
			result.OpenXmlStyleType = StyleValues.Table;
			FlowDirection direction = ctx.Defaults.FlowDirection;
			firstRow = 0;

			if( trPr.Shading != null )
				result.SetShading<IGShading>(trPr.Shading, ctx);
			if( trPr.TableBorders != null )
				result.SetTableBorders(trPr.TableBorders, direction, ctx);
			if( trPr.TableCellMarginDefault != null )
				IGTableElement.SetCellMarginDefault(result, trPr.TableCellMarginDefault, direction);
			if( trPr.TableCellSpacing != null )
				IGTableElement.SetCellSpacing(result, trPr.TableCellSpacing);
			if( trPr.TableIndentation != null )
				IGTableElement.IndentationXmlElement(result, trPr.TableIndentation, direction);
			if( trPr.TableJustification != null )
				IGTableElement.SetJustification(result, trPr.TableJustification);
			if( trPr.TableLook != null )
				firstRow = IGTableElement.FirstRowFromTableLookXmlElement(trPr.TableLook);
			return result;
		}

		/// <summary>
		/// Makes a deep copy in ownerDocument. Every cell is copied and relinked to the new row.
		/// Style is cloned, and the height rule, value and bounding box are copied field by field.
		/// Parent, Previous and Next stay unset until SetUpLinks is called.
		/// </summary>
		public override IGBindingElement CopyToBindingElement(IGOpenXMLTextBindingElement ownerDocument)
		{
			IGTableRowElement trElement = new IGTableRowElement(ownerDocument.CreateElement(String.Empty, "tr", OpenXmlDocument.WordprocessingMLNameSpace) as IGBindingXmlElement);
			IGTableCellElement prevCell = null;
			foreach( IGTableCellElement cell in this.Cells )
			{
				IGTableCellElement copy = cell.CopyToBindingElement(ownerDocument) as IGTableCellElement;
				if( copy != null )
				{
					copy.SetUpLinks(prevCell, trElement);
					trElement.AddCell(copy);
					prevCell = copy;
				}
			}

			if( this.Style != null )
				trElement.Style = this.Style.Clone();
			trElement.Name = this.Name;
			trElement.Flags = this.Flags;
			trElement.Height.Rule = this.Height.Rule;
			trElement.Height.Value = this.Height.Value;
			trElement.BoundingBox.left = this.BoundingBox.left;
			trElement.BoundingBox.top = this.BoundingBox.top;
			trElement.BoundingBox.width = this.BoundingBox.width;
			trElement.BoundingBox.height = this.BoundingBox.height;
			return trElement;
		}

		/// <summary>
		/// Moves the row and each of its cells by the same offset.
		/// </summary>
		public override void ShiftBindingBox(Double dx, Double dy)
		{
			base.ShiftBindingBox(dx, dy);
			foreach( IGTableCellElement cell in this.Cells )
			{
				cell.ShiftBindingBox(dx, dy);
			}
		}

		/// <summary>
		/// Reconciles this row with prevElement, which must be a row with the same cell count and
		/// the same left and top. Otherwise it returns false and changes nothing. Each cell is
		/// first reconciled with its counterpart. The counts gathered then select one of several
		/// outcomes: an empty row, a height set by this row's tallest content, an empty previous
		/// row, or a height set by the previous row. A result of true means the row was handled.
		/// overflow reports extra space to the caller.
		/// </summary>
		public override Boolean ApplyRequirements(IGElement prevElement, Double prevElementMaxBottom, out Double overflow)
		{
			overflow = 0;
			
			IGTableRowElement prevRow = prevElement as IGTableRowElement;
			if( prevRow == null )
				return false;
			if( (this.Cells.Count != prevRow.Cells.Count) || (this.BoundingBox.left != prevRow.BoundingBox.left || this.BoundingBox.top != prevRow.BoundingBox.top) )
				return false;

			Int32 tallestHeightIndex = -1; 
			Int32 tallestMinCellBottomIndex = -1;
			Int32 emptyCellsCount = 0;           // number of cells without a text
			Int32 prevEmptyCount = 0;
			Int32 appliedCount = 0;              // number of cells that apply requirements
			Int32 emptiedCount = 0;
			// Receives each cell's own overflow. It is read back only for the previous row's
			// tallest cell.
			Double[] extraSpace = new Double[this.Cells.Count];
			Double tmpBottom;
			Double maxCellTop = this.ActualTop;
			Double tallestHeight = Double.NegativeInfinity;
			Double tallestMinCellBottom = Double.NegativeInfinity;
			for( Int32 i = 0; i < this.Cells.Count; i++ )
			{
				IGTableCellElement cell = this.Cells[i];
				IGTableCellElement cell2 = prevRow.Cells[i];
				Boolean cellIsEmpty = cell.IsEmpty;
				// An empty continuation of a vertical merge lying below the row's ActualTop is
				// counted as empty on both sides and skipped. Its extraSpace stays 0.
				if( cellIsEmpty && cell.VMerge == IGTableCellVerticalMergeType.Continue && cell.ActualTop > maxCellTop )
				{
					emptyCellsCount++;
					prevEmptyCount++;
					continue;
				}
				if( cell.ApplyRequirements(cell2, prevElementMaxBottom, out extraSpace[i]) )
				{
					appliedCount++;

					if( cell.ContainsFlags(IGTextFlags.EmptyCell) )
						emptyCellsCount++;

					// This row's tallest content bottom among the cells that still have content
					// after reconciliation. It decides the main height branch further down.
					if( !cell.IsEmpty )
					{
						IGContentSizeProperty contentArea = cell.ContentArea;
						tmpBottom = contentArea.top + contentArea.height;
						if( tmpBottom > tallestMinCellBottom )
						{
							tallestMinCellBottom = tmpBottom;
							tallestMinCellBottomIndex = i;
						}
					}
					else if( !cellIsEmpty && !cell.ContainsFlags(IGTextFlags.EmptyCell) )
						emptiedCount++;

					// Tracks the previous row's cell with the tallest content bottom. Its index
					// later sets prevRow's height and the overflow that is returned.
					if( !cell2.IsEmpty ) // if this cell has a text
					{
						IGContentSizeProperty actualContentSize = cell2.ContentArea;
						tmpBottom = actualContentSize.top + actualContentSize.height;
						if( tmpBottom > tallestHeight )
						{
							tallestHeight = tmpBottom;
							tallestHeightIndex = i;
						}
					}
				}
				else
				{
					// For a cell that was not reconciled, only emptiness and the ContentAtTop flag
					// are recorded.
					if( cell.IsEmpty )
						emptyCellsCount++;
					if( cell.ContainsFlags(IGTextFlags.ContentAtTop) )
						this.TextFlags |= IGTextFlags.ContentAtTop;
					if( cell2.ContainsFlags(IGTextFlags.EmptyCell) )
						prevEmptyCount++;
				}
			}

			IGRectangle reg;

			// Entered when every cell is empty, or when every cell was reconciled and each one is
			// either empty or was emptied by it.
			if( emptyCellsCount == this.Cells.Count || ( appliedCount == this.Cells.Count && emptyCellsCount + emptiedCount == this.Cells.Count ) )
			{
				if( emptyCellsCount == this.Cells.Count )
				{
					// A wholly empty row that either has content-at-top or starts at the region's
					// top and is taller than the region marks prevRow as empty. The first cell of
					// the row after prevRow then revalidates its margins.
					if( appliedCount == 0 )
					{
						reg = this.BindingElement.Xml.PenPosition.Region;
						if( this.ContainsFlags(IGTextFlags.ContentAtTop) || ( this.BoundingBox.top == reg.top && this.BoundingBox.height > reg.height ) )
						{
							prevRow.TextFlags |= IGTextFlags.EmptyCell;
							prevRow = prevRow.Next as IGTableRowElement;
							if( ( prevRow != null ) && ( !prevRow.IsEmpty ))
							{
								prevRow.Cells[0].ValidateMarginsAndContentSize();
							}
							return true;
						}
					}
				}
				else if( this.Cells.Count == 1 )
				{
					// A single emptied cell whose previous counterpart had content is accepted
					// without marking any flags.
					if( tallestHeightIndex != -1 )
						return true;
				}
				// Reapplies EmptyCell only to prevRow cells that already carry it, and then marks
				// this row empty.
				if( prevEmptyCount != 0 )
					prevRow.ApplyFlagsPreservingEmptyCells(IGTextFlags.EmptyCell);
				this.TextFlags |= IGTextFlags.EmptyCell;
				// On a last previous row with an explicit height, prevRow's height becomes exactly
				// the tallest cell's height, because adding the difference equals assigning it.
				if( prevRow.Next == null && (prevRow.Flags & IGTableRowFlags.Height_Present) != 0 )
				{
					if( tallestHeightIndex != -1 )
					{
						IGTableCellElement lastCell = prevRow.Cells[tallestHeightIndex];
						// Sets prevRow's height to the tallest cell's height by adding the
						// difference between the two heights.
						prevRow.BoundingBox.height += lastCell.BoundingBox.height - prevRow.BoundingBox.height;
						lastCell.ResetVerticalMerge(lastCell.ActualTop, null);
					}
				}
				return true;
			}

			// At least one cell of this row kept content. The row first takes that cell's height,
			// then may be trimmed to its content bottom.
			if( tallestMinCellBottomIndex != -1 )
			{
				if( prevEmptyCount != 0 )
					prevRow.ApplyFlagsPreservingEmptyCells(IGTextFlags.EmptyCell);
				IGTableCellElement cell = this.Cells[tallestMinCellBottomIndex];
				Double diff = cell.BoundingBox.height - this.BoundingBox.height;
				this.BoundingBox.height += diff;
				tmpBottom = cell.ActualTop;
				// Trims only when the content bottom fits within prevElementMaxBottom. The bottom
				// margin is added only if it also fits. For example, a content bottom of 90, a
				// margin of 5 and a limit of 100 give 95, but with a limit of 92 the result stays
				// 90.
				if( ( tmpBottom > prevElementMaxBottom ) || ( this.ActualTop < tallestMinCellBottom ) )
				{
					if( tallestMinCellBottom <= prevElementMaxBottom )
					{
						tmpBottom = tallestMinCellBottom;
						if( cell.Margin != null )
						{
							if( cell.Margin.Bottom != null )
							{
								if( tmpBottom + cell.Margin.Bottom.Value <= prevElementMaxBottom )
									tmpBottom += cell.Margin.Bottom.Value;
							}
						}
						this.BoundingBox.height = cell.BoundingBox.height = tmpBottom - cell.BoundingBox.top;
					}
				}
				// With a height rule, other cells whose MinContentBottom lies lower but still
				// within the limit push the bottom down. Each step adds to overflow, and the
				// chosen cell is then stretched by the total.
				if( ( this.Height.Rule != IGHeightProperty.IGHeightRuleType.None ) && ( tmpBottom < prevElementMaxBottom ) )
				{
					foreach( IGTableCellElement cell2 in this.Cells )
					{
						if( cell2.VMerge == IGTableCellVerticalMergeType.Continue )
							continue;
						Double bottom = cell2.MinContentBottom;
						if( bottom > tmpBottom && bottom < prevElementMaxBottom )
						{
							overflow += bottom - tmpBottom;
							tmpBottom = bottom;
						}
					}
					if( overflow != 0 )
					{
						cell.ShiftBindingBoxWithContent(0, 0, 0, overflow);
						this.BoundingBox.height = cell.BoundingBox.height;
					}
				}
				// Ends any vertical merge of the chosen cell at the resolved bottom.
				cell.ResetVerticalMerge(tmpBottom, IGTableCellVerticalMergeType.None);
				// If no previous cell was tracked, the previous row's tallest content bottom over
				// all its cells is used. If that also finds none, the same index as this row's
				// chosen cell is used.
				if( tallestHeightIndex == -1 )
				{
					for( Int32 i = 0; i < prevRow.Cells.Count; i++ )
					{
						IGTableCellElement cell2 = prevRow.Cells[i];
						IGContentSizeProperty contentArea = cell2.ContentArea;
						tmpBottom = contentArea.top + contentArea.height;
						if( tmpBottom > tallestHeight )
						{
							tallestHeight = tmpBottom;
							tallestHeightIndex = i;
						}
					}
					if( tallestHeightIndex == -1 )
						tallestHeightIndex = tallestMinCellBottomIndex;
				}
				// prevRow takes this cell's height. Every row after prevRow is shifted by the same
				// difference, so that none of them overlap.
				IGTableCellElement cell3 = prevRow.Cells[tallestHeightIndex];
				diff = cell3.BoundingBox.height - prevRow.BoundingBox.height;
				prevRow.BoundingBox.height += diff;
				cell3.ValidateMarginsAndContentSize();
				cell3.ResetVerticalMerge(cell3.ActualTop, IGTableCellVerticalMergeType.None);
				IGTableRowElement irow = prevRow.Next as IGTableRowElement;
				while( irow != null )
				{
					irow.ShiftBindingBox(0, diff);
					irow = irow.Next as IGTableRowElement;
				}
				// Replaces any overflow computed above with the extra space reported by the
				// previous row's chosen cell.
				overflow = extraSpace[tallestHeightIndex];
				return true;
			}

			// Previous cells that were empty, with none of this row's cells keeping content.
			if( prevEmptyCount != 0 )
			{
				// When every previous cell is empty, either the same region check as above marks
				// prevRow empty, or borders and merges are rebuilt from each cell's logical
				// previous row.
				if( prevEmptyCount == prevRow.Cells.Count )
				{
					reg = this.BindingElement.Xml.PenPosition.Region;
					if( this.ContainsFlags(IGTextFlags.ContentAtTop) || ( this.BoundingBox.top == reg.top && this.BoundingBox.height > reg.height ) )
					{
						prevRow.TextFlags |= IGTextFlags.EmptyCell;
						prevRow = prevRow.Next as IGTableRowElement;
						if( prevRow != null )
						{
							if( !prevRow.IsEmpty )
								prevRow.Cells[0].ValidateMarginsAndContentSize();
						}
						return true;
					}
					for( Int32 i = 0; i < this.Cells.Count; i++ )
					{
						IGTableCellElement cell = this.Cells[i];
						if (cell.PreviousLogicalRow != null)
						{
							IGTableCellElement cell2 = prevRow.Cells[i];
							IGBorderProperty border = cell.PreviousLogicalRow.Border;
							IGTableBorderProperty parentBorder = cell.PreviousLogicalRow.TableBorderException ?? cell.PreviousLogicalRow.Parent.Parent.Border;
							// Uses the logical previous row's bottom border. If that border is
							// missing or empty, the table border exception or the table's
							// inside-horizontal border is used instead.
							IGLineProperty bottomBorder = ( border == null || IGLineProperty.IsEmpty(border.Bottom) ) ? (parentBorder == null? null:parentBorder.InsideH) : border.Bottom;

							cell2.ResetVerticalBorder(IGBorderEdgeType.Top, bottomBorder);
							// A previous cell that continued a merge now restarts it, because the
							// row above it no longer holds the merge's start.
							if( cell2.VMerge == IGTableCellVerticalMergeType.Continue )
								cell2.ApplyVerticalMerge(IGTableCellVerticalMergeType.Restart, border, parentBorder);
						}
					}
					this.TextFlags |= IGTextFlags.EmptyCell;
					return true;
				}
				prevRow.ApplyFlagsPreservingEmptyCells(IGTextFlags.EmptyCell);
			}

			// The previous row had content but this row kept none. The cell with the smallest
			// ActualTop is chosen and trimmed by the same rule as above.
			if( tallestHeightIndex != -1 )
			{
				Double minTop = Double.PositiveInfinity;
				for( Int32 i = 0; i < this.Cells.Count; i++ )
				{
					IGTableCellElement cell = this.Cells[i];
					tmpBottom = cell.ActualTop;
					if( tmpBottom < minTop )
					{
						minTop = tmpBottom;
						tallestMinCellBottomIndex = i;
					}
				}
				if( tallestMinCellBottomIndex != -1 )
				{
					IGTableCellElement cell = this.Cells[tallestMinCellBottomIndex];
					Double diff = cell.BoundingBox.height - this.BoundingBox.height;
					this.BoundingBox.height += diff;
					tmpBottom = cell.ActualTop;
					if( tmpBottom > prevElementMaxBottom && minTop <= prevElementMaxBottom )
					{
						tmpBottom = minTop;
						if( cell.Margin != null  && cell.Margin.Bottom != null && tmpBottom + cell.Margin.Bottom.Value <= prevElementMaxBottom )
							tmpBottom += cell.Margin.Bottom.Value;
						this.BoundingBox.height = cell.BoundingBox.height = tmpBottom - cell.BoundingBox.top;
					}
					cell.ResetVerticalMerge(tmpBottom, IGTableCellVerticalMergeType.None);
					return true;
				}
			}

			// No case applied, and the caller gets false.
			return false;
		}

		/// <summary>
		/// Applies newFlags only to cells that already contain them. It always returns true.
		/// </summary>
		public override Boolean ApplyFlagsPreservingEmptyCells(IGTextFlags newFlags)
		{
			foreach( IGTableCellElement cell in this.Cells )
			{
				if( cell.ContainsFlags(newFlags) )
					cell.ApplyFlagsPreservingEmptyCells(newFlags);
			}
			return true;
		}

		/// <summary>
		/// Clamps the row's ActualTop to maxBottom by shrinking the row, and has each cell keep its
		/// content at that bottom. overflow is the largest overflow among the cells. It always
		/// returns false.
		/// </summary>
		public override Boolean KeepContentAtTheBottom(Double maxBottom, out Double overflow)
		{
			overflow = 0;

			Double oldRowBottom = this.ActualTop;

			if( oldRowBottom > maxBottom )
			{
				this.BoundingBox.height -= oldRowBottom - maxBottom;
				oldRowBottom = maxBottom;
			}

			Double oflow = 0;
			foreach( IGTableCellElement cell in this.Cells )
			{
				// A non-exact row that got any overflow and ended above maxBottom grows by the
				// gap. Each cell that does not continue a merge is stretched by the same amount.
				cell.KeepContentAtTheBottom(oldRowBottom, out oflow);
				if( oflow > overflow )
					overflow = oflow;
			}

			if( this.Height.Rule != IGHeightProperty.IGHeightRuleType.Exact && overflow != 0 && oldRowBottom < maxBottom )
			{
				oflow = maxBottom - oldRowBottom;
				this.BoundingBox.height += oflow;

				foreach( IGTableCellElement cell in this.Cells )
				{
					if( cell.VMerge != IGTableCellVerticalMergeType.Continue )
						cell.ShiftBindingBoxWithContent(0, 0, 0, oflow);
				}
			}
			return false;
		}

		/// <summary>
		/// Keeps the cell list and the binding XML children in the same order.
		/// </summary>
		public void AddCell(IGTableCellElement cell)
		{
			this.Cells.Add(cell);
			this.BindingElement.AppendChild(cell.BindingElement);
		}

		/// <summary>
		/// Maps a grid column index to the cell that covers it, using ColSpan. With spans 2 and 1,
		/// indexes 0 and 1 give the first cell, index 2 gives the second, and index 3 gives null.
		/// </summary>
		public IGTableCellElement GetCell(Int32 index)
		{
			Int32 current = 0;
			foreach( IGTableCellElement cell in this.Cells )
			{
				if( current == index )
					return cell;
				current += cell.ColSpan;
				if( current > index )
				{
					current -= cell.ColSpan;
					return current < index ? cell : null;
				}
			}
			return null;
		}

		/// <summary>
		/// Sets Parent and Previous, and sets prev.Next when prev is given. It does not clear an
		/// old Next link.
		/// </summary>
		public void SetUpLinks(IGTableRowElement prev, IGTableElement table)
		{
			this.Parent = table;
			this.Previous = prev;
			if( prev != null )
				prev.Next = this;
		}

		/// <summary>
		/// A w:trHeight value that is missing or not positive adds nothing to the style.
		/// </summary>
		private static void SetRowHeight(IGStyle result, TableRowHeight trHeight)
		{
			if( trHeight.Val != null && trHeight.Val.Value > 0 )
			{
				// Twentieths of a point are converted to view units. A value of 400 gives 20
				// points.
				IGHeightProperty newHeight = new IGHeightProperty(trHeight.Val.Value / 20d * IGPointUnitsConvert.ViewUnitsPerPoint);
				// Only atLeast and exact set a rule. Any other value, or no value, keeps the
				// default rule of the new height.
				if( trHeight.HeightType != null )
				{
					if( trHeight.HeightType.HasValue )
					{
						switch( trHeight.HeightType.Value )
						{
						case HeightRuleValues.AtLeast:
							newHeight.Rule = IGHeightProperty.IGHeightRuleType.AtLeast;
							break;
						case HeightRuleValues.Exact:
							newHeight.Rule = IGHeightProperty.IGHeightRuleType.Exact;
							break;
						}
					}
				}
				result.Setters.Add(IGSetter.Create(IGTableRowElement.IGTableRowHeightProperty, newHeight));
			}
		}
	}
}
