/*
 * Holds a Word table's column widths and adjusts them to one row's cells and to the right edge of
 * the page. ProcessCells reads each cell's w:tcW width and w:gridSpan. It compares their total
 * with the grid's total. It scales the columns down when the row would run past pageMaxRight, and
 * can set IgnoreCellWidth. GetColumnWidth then gives the width of a cell that spans several
 * columns.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
	using System;
	using System.Collections.Generic;
	using DocumentFormat.OpenXml;
	using DocumentFormat.OpenXml.Wordprocessing;
	using ImageGear.Formats;

	/// <summary>
	/// Each entry is one grid column's width, in grid order. ActualWidth is their sum.
	/// </summary>
	internal class IGTableColumnAutofitWidth : List<Double>
	{
		/// <summary>
		/// Set only by ProcessCells, when the grid had to be scaled because the cells' own widths
		/// could not fit on the page.
		/// </summary>
		private Boolean ignoreCellWidth;

		public IGTableColumnAutofitWidth()
		{
		}

		public IGTableColumnAutofitWidth(IEnumerable<Double> collection) : base(collection)
		{
		}

		public Double ActualWidth
		{
			get
			{
				Double result = 0.0;
				foreach( Double width in this )
				{
					result += width;
				}
				return result;
			}
		}

		public Boolean IgnoreCellWidth
		{
			get { return this.ignoreCellWidth; }
			private set { this.ignoreCellWidth = value; }
		}

		/// <summary>
		/// Sums the columnSpan columns that start at columnIndex, stopping at the last column. For
		/// the grid [100, 200, 300], index 0 with span 2 gives 100 + 200 = 300, and index 2 with
		/// span 3 stops at the end and gives 300.
		/// </summary>
		public Double GetColumnWidth(Int32 columnIndex, Int32 columnSpan)
		{
			if( columnSpan == 1 )
				return this[columnIndex];

			Double result = this[columnIndex];
			Int32 min = Math.Min(++columnIndex + columnSpan - 1, this.Count);
			while( columnIndex < min )
			{
				result += this[columnIndex++];
			}
			return result;
		}

		/// <summary>
		/// Check the whole grid first: a row starting at dx that would end past pageMaxRight is
		/// clipped, unless the given width or the grid total still fits. When clipped, the grid is
		/// scaled by rightOffset / total. For example, rightOffset 400 and columns 200 and 300 give
		/// a ratio of 0.8, so the columns become 160 and 240.
		/// </summary>
		public void ProcessCells(TableRow trElem, ref Double rightOffset, Double width, Double dx, Double actualMaxColumnX, Double pageMaxRight)
		{
			Double allColumnsWidth = this.ActualWidth;
			if( ( dx + rightOffset > pageMaxRight ) && !( ( width != 0 && dx + width <= pageMaxRight ) || ( dx + allColumnsWidth <= pageMaxRight ) ) )
			{
				rightOffset = actualMaxColumnX - dx;
				if( allColumnsWidth > rightOffset )
				{
					Double ratio = rightOffset / allColumnsWidth;
					allColumnsWidth = 0;
					for( Int32 i = 0; i < this.Count; i++ )
					{
						this[i] *= ratio;
						allColumnsWidth += this[i];
					}
				}
			}

			// Builds one entry per grid column. A dxa width is converted from twentieths of a
			// point. A pct or other typed width, or a missing width, becomes -1, meaning "use the
			// grid column". Each extra column of a gridSpan adds 0, so a spanning cell's width
			// stays in its first column.
			List<Double> widths = new List<Double>();
			foreach( OpenXmlElement trChild in trElem.Elements() )
			{
				TableCell tcell = trChild as TableCell;
				if( tcell != null )
				{
					TableCellProperties tcellPr = tcell.TableCellProperties;
					if( tcellPr != null )
					{
						if( tcellPr.TableCellWidth != null && tcellPr.TableCellWidth.Width != null && tcellPr.TableCellWidth.Width.HasValue )
						{
							if( tcellPr.TableCellWidth.Type == null || !tcellPr.TableCellWidth.Type.HasValue || ( tcellPr.TableCellWidth.Type.HasValue && tcellPr.TableCellWidth.Type.Value == TableWidthUnitValues.Dxa ) )
								widths.Add(YSC.I(tcellPr.TableCellWidth.Width.Value) / 20d * YSC.B);
							else
								widths.Add(-1); // "pct"
						}
						else
							widths.Add(-1); // not set
						Int32 span = 1;
						if( tcellPr.GridSpan != null && tcellPr.GridSpan.Val != null && tcellPr.GridSpan.Val.Value > 1 )
							span = tcellPr.GridSpan.Val.Value;
						for( Int32 i = 1; i < span; i++ )
						{
							widths.Add(0);
						}
					}
					else
						widths.Add(-1); // not set
				}
			}
			// If there are more width entries than columns, the extras are never read, because the
			// loop below stops at Count.
			Int32 upper = this.Count;
			// xml contains different number of columns, this is odd, but truncate incase
			if( widths.Count < upper )
			{
				for( Int32 i = upper - 1; i >= widths.Count; i-- )
				{
					allColumnsWidth -= this[i];
				}
				upper = widths.Count;
			}

			Double widthsSum = 0;

			// A -1 placeholder takes the grid column's width, so only explicit cell widths can
			// make widthsSum differ from the grid total.
			for( Int32 i = 0; i < upper; i++ )
			{
				if( widths[i] == -1 )
					widths[i] = this[i];
				widthsSum += widths[i];
			}

			// If the cells ask for more than the grid, their widths are kept when they fit the
			// page. Otherwise the grid is used instead and is scaled only when it also overflows.
			if( widthsSum > allColumnsWidth )
			{
				if( dx + widthsSum <= pageMaxRight )
					return; // cell defined widths are in their column's width
				this.ignoreCellWidth = true;
				if( dx + allColumnsWidth <= pageMaxRight ) // smaller than the page - size allready OK
					return;
				rightOffset = actualMaxColumnX - dx;
				Double ratio = rightOffset / allColumnsWidth;
				for( Int32 i = 0; i < upper; i++ )
				{
					this[i] *= ratio;
				}
				return;
			}

			// Rounding to 12 places treats sums that differ only by floating-point noise as equal.
			// An overflowing grid that matches the cells is scaled in the same way.
			if( Math.Round(widthsSum, 12) == Math.Round(allColumnsWidth, 12) && ( dx + allColumnsWidth > pageMaxRight ) )
			{
				rightOffset = actualMaxColumnX - dx;
				Double ratio = rightOffset / allColumnsWidth;
				for( Int32 i = 0; i < upper; i++ )
				{
					this[i] *= ratio;
				}
				this.ignoreCellWidth = true;
			}
		}
	}
}
