/*
 * Builds one spreadsheet row as a list of ITC cells that covers a page's column range, and then
 * lets cell text overflow into neighbouring cells. Each G overload creates the cells column by
 * column while moving the shared SVG document's BO.N cursor. It then restores the cursor's X to
 * the row start and advances its Y by the row height, so rows must be built top to bottom in
 * order. H runs on a finished row and widens the content boxes of cells that overflow.
 */
using System.Collections.Generic;
using DocumentFormat.OpenXml.Spreadsheet;

namespace A
{
  internal class COC
  {
    private XVC parent;
    private uint index;
    private bool hasCustomFormat;
    private uint styleIndex;
    private double height;
    private List<ITC> cells;

    internal COC()
    {
      Cells = new List<ITC>();
    }

    internal XVC Parent
    {
      get
      {
        return parent;
      }
      private set
      {
        parent = value;
      }
    }

    internal uint Index
    {
      get
      {
        return index;
      }
      private set
      {
        index = value;
      }
    }

    internal bool HasCustomFormat
    {
      get
      {
        return hasCustomFormat;
      }
      private set
      {
        hasCustomFormat = value;
      }
    }

    internal uint StyleIndex
    {
      get
      {
        return styleIndex;
      }
      private set
      {
        styleIndex = value;
      }
    }

    internal double Height
    {
      get
      {
        return height;
      }
      private set
      {
        height = value;
      }
    }

    internal List<ITC> Cells
    {
      get
      {
        return cells;
      }
      private set
      {
        cells = value;
      }
    }

    /// <summary>
    /// Used when there is no source Row element: every column from BeginColumn to EndColumn
    /// inclusive goes through the column-only ITC.NE overload, and the row takes the sheet's
    /// default height.
    /// </summary>
    internal static COC G(uint rowIndex, COC previousRow, WVC page, XVC sheet)
    {
      COC row = new COC();
      row.Parent = sheet;
      row.Height = sheet.Settings.DefaultRowHeight;
      JWD svgDocument = page.SvgDocument;
      double x = svgDocument.BO.N.X;
      for (uint column = page.BeginColumn; column <= page.EndColumn; ++column)
      {
        ITC itc = ITC.NE(column, row, sheet, sheet.Parent, svgDocument.AO as VCD);
        if (itc != null)
          row.Cells.Add(itc);
      }

      svgDocument.BO.N.X = x;
      svgDocument.BO.N.Y += row.Height;
      return row;
    }

    internal static COC G(Row source, COC previousRow, WVC page, XVC sheet)
    {
      // A hidden row returns null before the cursor is touched, so it takes no vertical space on
      // the page.
      bool isHidden = source.Hidden != null ? source.Hidden.HasValue ? source.Hidden.Value : false : false;
      if (isHidden)
        return null;
      COC row = new COC();
      row.Parent = sheet;
      // A missing index, custom-format flag or style index falls back to 0 or false.
      row.Index = (uint)(source.RowIndex != null ? source.RowIndex.HasValue ? (int)source.RowIndex.Value : 0 : 0);
      row.HasCustomFormat = source.CustomFormat != null ? source.CustomFormat.HasValue ? source.CustomFormat.Value : false : false;
      row.StyleIndex = (uint)(source.StyleIndex != null ? source.StyleIndex.HasValue ? (int)source.StyleIndex.Value : 0 : 0);
      row.Height = sheet.Settings.DefaultRowHeight;
      // An explicit height is scaled by PXC.B; without one, the sheet default stands.
      if (source.Height != null)
      {
        if (source.Height.HasValue)
          row.Height = (double)source.Height.Value * PXC.B;
      }

      JWD svgDocument = page.SvgDocument;
      // For right-to-left sheets, the cursor X starts at sheet.N.Width minus sheet.Q, and this is
      // done before the start X is saved.
      if (sheet.Settings.RightToLeft)
        svgDocument.BO.N.X = sheet.N.Width - sheet.Q;
      double x = svgDocument.BO.N.X;
      Cell current = null;
      uint num = 0;
      // Finds the first source cell at or past BeginColumn. If there is none, num stays 0 as a
      // no-cell marker and the columns are built without source cells.
      foreach (Cell cell in source.Elements<Cell>())
      {
        WOC woc = new WOC(cell.CellReference.Value);
        if (woc.G >= page.BeginColumn)
        {
          current = cell;
          num = woc.G;
          break;
        }
      }

      // Walks the page columns and the source cells together. When the column equals num, the
      // source cell is used and its next sibling becomes the target; otherwise an empty cell is
      // made for the column. This relies on the cells being in ascending column order, because a
      // cell that comes out of order is never matched.
      for (uint column = page.BeginColumn; column <= page.EndColumn; ++column)
      {
        if (column == num)
        {
          ITC itc = ITC.NE(current, row, page, sheet, sheet.Parent, svgDocument.AO as VCD);
          if (itc != null)
            row.Cells.Add(itc);
          current = current.NextSibling<Cell>();
          num = 0U;
          if (current != null)
            num = new WOC(current.CellReference.Value).G;
        }
        else
        {
          ITC itc = ITC.NE(column, row, sheet, sheet.Parent, svgDocument.AO as VCD);
          if (itc != null)
            row.Cells.Add(itc);
        }
      }

      svgDocument.BO.N.X = x;
      svgDocument.BO.N.Y += row.Height;
      return row;
    }

    /// <summary>
    /// For each cell with KE set, reads its text alignment (Left when the style gives none) and
    /// extends its content box over neighbouring cells. Right and Center spread leftwards, and Left
    /// and Center spread rightwards. Each walk stops at a neighbour with JE set, or once the
    /// content box reaches the edge of the cell's TC box on that side.
    /// </summary>
    internal void H()
    {
      for (int index1 = 0; index1 < Cells.Count; ++index1)
      {
        ITC cell1 = Cells[index1];
        if (cell1.KE)
        {
          NPD bounds = cell1.TC;
          LTC content = cell1.Content;
          System.Windows.TextAlignment alignment = System.Windows.TextAlignment.Left;
          cell1.Content.Style.S(LTC.BC, ref alignment);

          if (alignment == System.Windows.TextAlignment.Right || alignment == System.Windows.TextAlignment.Center)
          {
            for (int index2 = index1 - 1; index2 >= 0; --index2)
            {
              ITC cell2 = Cells[index2];
              if (cell2.JE)
                break;
              // Leftward growth moves F to the neighbour's F and adds the neighbour's H. It also
              // sets the shared border flags, and claims the neighbour as MasterCell only when no
              // cell has claimed it already.
              content.BoundingBox.F = cell2.BoundingBox.F;
              content.BoundingBox.H += cell2.BoundingBox.H;
              cell2.Border.Right.S = true;
              Cells[index2 + 1].Border.Left.S = true;
              if (cell2.MasterCell == null)
                cell2.MasterCell = cell1;
              if (content.BoundingBox.F <= bounds.F)
                break;
            }
          }

          if (alignment == System.Windows.TextAlignment.Left || alignment == System.Windows.TextAlignment.Center)
          {
            for (int index2 = index1 + 1; index2 < Cells.Count; ++index2)
            {
              ITC cell2 = Cells[index2];
              // Setting index1 here makes the outer loop resume at the last cell this walk
              // reached, so cells swallowed in between are not handled again as sources. For
              // example, a walk from cell 2 that breaks at cell 4 continues the outer loop at 4.
              index1 = index2 - 1;
              if (cell2.JE)
                break;
              content.BoundingBox.H += cell2.BoundingBox.H;
              cell2.Border.Left.S = true;
              Cells[index2 - 1].Border.Right.S = true;
              // Unlike the leftward walk, the rightward walk always overwrites MasterCell.
              cell2.MasterCell = cell1;
              if (content.BoundingBox.F + content.BoundingBox.H >= bounds.F + bounds.H)
                break;
            }
          }
        }
      }
    }
  }
}
