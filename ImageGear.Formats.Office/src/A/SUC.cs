using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Presentation;
using System.Windows.Media.TextFormatting;
using DPX = DocumentFormat.OpenXml.Presentation;
using A;
using System.Diagnostics.CodeAnalysis;


namespace A
{
	/// <summary>
	/// The table "added" to a slide.
	/// Top level elements of the Table namespace.
	/// 
	/// CT_GraphicalObjectFrame
	///		F NnDPr
	///		F STransform/BoundingBox 
	///		F Graphic/GD
	///		O TBl (contains tblPr, tblGrid, tr*)
	/// </summary>
	class SUC : HQC
	{
		/// <summary>
		/// Only GraphicData whose Uri matches this value, ignoring case, is drawn; any other
		/// subtype, such as a chart, is skipped.
		/// </summary>
		const string TableUri = "http://schemas.openxmlformats.org/drawingml/2006/table";

		private MYC m_Properties;
		private DPX.GraphicFrame m_Frame;
		private readonly List<double> m_ColumnWidths = new List<double>(2);
		private readonly List<double> m_RowHeights = new List<double>(2);

		private SUC(DPX.GraphicFrame data, JYC parent, DTC destContainer)
		: base( parent, destContainer )
		{
			m_Frame = data;
		}


		/// <summary>
		/// Returns true only when the whole chain down to PlaceholderShape is present; a null at
		/// any level gives false.
		/// </summary>
		public static bool QB(DPX.GraphicFrame frame)
		{
			// This is the easiest way to detect placeholders or Table frames:
			//		GF/NvGFPr/APr/PhldtHSP or GF/NvGFPr/APr/Tbl
			// Note that a GF may contain a Chart; then criterion GF/NvGFPr/APr/Tbl fails
			return (frame.NonVisualGraphicFrameProperties != null && 
				frame.NonVisualGraphicFrameProperties.ApplicationNonVisualDrawingProperties != null &&
				frame.NonVisualGraphicFrameProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape != null);
		}


		public static YUC JB(DPX.GraphicFrame data, JYC slide, DTC destContainer)
		{
			// unpack itself and make sense of accumulated data
			SUC table = new SUC(data, slide, destContainer);
			// Unpack fills the column and row lists before any cell asks RB or SB for its bounds.
			table.Unpack();
			return table.Y;
		}


		/// <summary>
		/// Accessed by Table cells.
		/// Return a region's bounds, including consideration of merged cells.
		/// </summary>
		public double RB(int startColumn, int numColumns, out double startX)
		{
			// Columns are one-based here. For example, startColumn 2 with widths 10, 20, 30 gives
			// startX = left + 10, and with numColumns 2 the span is 50.
			startColumn--;
			startX = base.ShapeTransform.BoundingBox.F;
			for( int ii = 0; ii < startColumn; ii++ )
				startX += m_ColumnWidths[ii];
			double sum = 0;
			// Stops at the end of the grid, so a span that runs past the last column only adds the
			// widths that exist.
			for (int ii = startColumn; ii < startColumn + numColumns && ii < m_ColumnWidths.Count; ii++)
				sum += m_ColumnWidths[ii];
			return sum;
		}


		/// <summary>
		/// Accessed by Table cells.
		/// Return a region's bounds, including consideration of merged cells.
		/// </summary>
		public double SB(int startRow, int numRows, out double startY)
		{
			// Rows are one-based, the same as columns. A span past the last row is cut off at the
			// number of rows read.
			startRow--;
			startY = base.ShapeTransform.BoundingBox.G;
			for( int ii = 0; ii < startRow; ii++ )
				startY += m_RowHeights[ii];
			double sum = 0;
			for (int ii = startRow; ii < startRow + numRows && ii < m_RowHeights.Count; ii++)
				sum += m_RowHeights[ii];
			return sum;
		}


		/// <summary>
		/// Iterate of the children of Graphic.
		/// Here we will ignore the sizing, since the parent layout has already been sized.
		/// Get GraphicData/Table children: a table grid, table properties, and table rows.
		/// Each row will contain columns are gridded cells which are to be rendered.
		///		F Graphic/GD/Tbl/TPr
		///		0 Graphic/GD/Tbl/TGC
		///			0.+ Graphic/GD/Tbl/TGC/GC
		///		0 Graphic/GD/Tbl/TR
		///			0.+ Graphic/GD/Tbl/TR/TC
		///		
		/// </summary>
		private void Unpack()
		{
			if( m_Frame.NonVisualGraphicFrameProperties != null )
			{
				if (m_Frame.NonVisualGraphicFrameProperties.NonVisualDrawingProperties != null )
				{
					string objectName = m_Frame.NonVisualGraphicFrameProperties.NonVisualDrawingProperties.Name;
					if( !string.IsNullOrEmpty( objectName ) )
						Y.Id = objectName;
				}
			}

			EB( m_Frame.NonVisualGraphicFrameProperties );
			FB( m_Frame.Transform );
			// Graphic is the presentationML id for where rendering occurs.
			// If its GraphicData/Uri (gd) is our namespace, then open it and render.
			// Otherwise, (Chart) ignore.
			GraphicData gd = ( m_Frame.Graphic != null ) ? m_Frame.Graphic.GraphicData : null;
			if (gd != null)
				UnpackGraphicData(gd);
		}


		/// <summary>
		/// GraphicData represents the object. We hope that it is the Table object itself.
		/// In pretty rare cases, it can be something else like Chart; that's not supported.
		/// </summary>
		/// <param name="data"></param>
		private void UnpackGraphicData(GraphicData data)
		{
			if (string.Compare((string)data.Uri, TableUri, StringComparison.OrdinalIgnoreCase) != 0)
				return;		// can't draw this GraphicData subtype

			// Go thru this object. The children represent objects to be rendered.
			foreach (OpenXmlElement child in data.Elements())
			{
				// CT_Table
				//		F TPr
				//		F TGrid
				//		O TR
				DocumentFormat.OpenXml.Drawing.Table table =  child as DocumentFormat.OpenXml.Drawing.Table;
				if (table != null)
					ReadTable(table);
			}
		}


		/// <summary>
		/// CT_Table: reads the grid and rows, draws the table background
		/// (picture or fill), then renders the rows.
		/// </summary>
		private void ReadTable(DocumentFormat.OpenXml.Drawing.Table data)
		{
			// Widths and heights must be read before the properties are built, because MYC.H takes
			// the column and row counts.
			ReadColumnWidths( data.TableGrid );
			ReadRowHeights( data );
			m_Properties = MYC.H( data.TableProperties, AB, m_ColumnWidths.Count, m_RowHeights.Count );

			ImagePart image = null;
			if( m_Properties.Blip != null )
				image = AB.P( (string)m_Properties.Blip.Blip.Embed ) as ImagePart;

			// A picture background takes the place of the fill. When the blip cannot be resolved
			// to an ImagePart, the fill is drawn.
			if( image != null )
			{
				WWC picture = WWC.HE( Y.BindingElement, image.GetStream(), (int)ShapeTransform.BoundingBox.H, (int)ShapeTransform.BoundingBox.I, m_Properties.Blip.SourceRectangle, null, AB.K );
				if( picture != null )
				{
					picture.BoundingBox.F = ShapeTransform.BoundingBox.F;
					picture.BoundingBox.G = ShapeTransform.BoundingBox.G;
					picture.X = ShapeTransform.BoundingBox.F;
					picture.Y = ShapeTransform.BoundingBox.G;
					Y.CF( picture );
				}
			}
			else
			{
				MXC background = MXC.HE( Y.BindingElement.SP, null, ShapeTransform.BoundingBox, null );
				System.Windows.Rect bounds = new System.Windows.Rect( ShapeTransform.BoundingBox.F, ShapeTransform.BoundingBox.G, ShapeTransform.BoundingBox.H, ShapeTransform.BoundingBox.I );
				background.FD = m_Properties.FillStyle.CreateBrush( AB.L, bounds, 0d );
				Y.CF( background );
			}

			RenderRows( data );
		}


		/// <summary>
		/// CT_Table: dimensions of columns and rows.
		/// CT_TableGrid
		///		0.* G
		/// </summary>
		/// <param name="grid"></param>
		private void ReadColumnWidths(TableGrid grid)
		{
			if (grid == null)
				return;
			foreach (OpenXmlElement child in grid.Elements())
			{
				GridColumn wide = child as GridColumn;
				if( wide != null )
				{
					double widthEmus = MB( YSC.C( wide.Width ) );
					m_ColumnWidths.Add( widthEmus );
				}
			}
		}


		/// <summary>
		/// CT_Table: dimensions of columns and rows.
		/// CT_TableRow
		///		A H Size (required)
		///		F ExtLst
		/// </summary>
		/// <param name="data"></param>
		private void ReadRowHeights(DocumentFormat.OpenXml.Drawing.Table data)
		{
			foreach (OpenXmlElement child in data.Elements())
			{
				TableRow row = child as TableRow;
				if( row != null )
				{
					// A row with no height attribute counts as zero, so the first pass can still
					// grow it to fit its content.
					Int64Value hite = row.Height != null ? row.Height : 0;
					double tall = (double)YSC.C( hite );
					tall = NB( tall );
					m_RowHeights.Add( tall );
				}
			}
		}


		/// <summary>
		/// CT_Table: dimensions of columns and rows.
		/// </summary>
		private void RenderRows(DocumentFormat.OpenXml.Drawing.Table data)
		{
			// The first pass lays each row out in a throwaway container and raises its height to
			// whatever the content needs. Only the second pass draws into Y, using the updated
			// heights.
			int rowIndex = 0;

			// Intercept rows with merged cells.
			// Merged cells may return a taller height due to word wrap, and require extra re-rendering.
			foreach (OpenXmlElement child in data.Elements())
			{
				TableRow row =  child as TableRow;
				if (row != null)
				{
					// Render this row to a temp container, so we can get its height.
					YUC mergePartialLayout = YUC.HE(AB.O.SP, AB.K );
					++rowIndex;
					RenderRow(row, rowIndex, mergePartialLayout, true);
					// The height only ever grows. A row never shrinks below the height given in
					// the file.
					m_RowHeights[rowIndex - 1] = Math.Max( m_RowHeights[rowIndex-1], mergePartialLayout.BoundingBox.I );
				}
			}

			rowIndex = 0;
			foreach (OpenXmlElement child in data.Elements())
			{
				TableRow row = child as TableRow;
				if( row != null )
				{
					++rowIndex;
					RenderRow(row, rowIndex, Y, false );
				}
			}
		}


		/// <summary>
		/// CT_Table: dimensions of columns and rows.
		/// CT_TableRow
		///		C 0+ A
		///		A H Size (required)
		///		F ExtLst
		/// </summary>
		private void RenderRow( TableRow data, int rowIndex, YUC container, bool dryRun )
		{
			// colIndex counts every cell, merged ones included, so it stays aligned with the grid
			// columns.
			int colIndex = 0;
			foreach (OpenXmlElement child in data.Elements())
			{
				DocumentFormat.OpenXml.Drawing.TableCell cell = child as TableCell;
				if (cell != null)
				{
					++colIndex;
					// During the first pass, cells that span rows are left out, so their height is
					// not charged to a single row.
					if( !dryRun || cell.RowSpan == null || cell.RowSpan.Value < 2 )
						RenderCell( cell, rowIndex, colIndex, container, dryRun );
				}
			}
		}


		/// <summary>
		/// CT_Table: dimensions of columns and rows.
		/// CT_TableCell
		///		F TextBody (or null)
		///		F TCPr
		///		F ExtLst
		///		A RowSpan
		///		A GridSpan
		///		A HMerge
		///		A VMerge
		/// </summary>
		/// <param name="cell"></param>
		private void RenderCell(DocumentFormat.OpenXml.Drawing.TableCell cell, int rowIndex, int colIndex, YUC container, bool dryRun )
		{
			// Continuation cells of a merge draw nothing. The cell that starts the merge covers
			// their area.
			if( cell.HorizontalMerge != null && cell.HorizontalMerge.Value == true )
				return;
			if( cell.VerticalMerge != null && cell.VerticalMerge.Value == true )
				return;

			YUC t = HSC.H(cell, rowIndex, colIndex, m_Properties, this, AB, dryRun);

			// render content of cell
			container.CF(t);
		}
	}
}
