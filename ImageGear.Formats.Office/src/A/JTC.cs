/*
 * Treats a merged cell range as one cell. The constructor takes the range's first cell and copies
 * its bounding box, reference, Open XML cell and parent. It builds a style from that cell's style
 * and creates a new paragraph for the content. Each cell of the range is then passed to WE in
 * row-major order. WE adjusts the cell's style and border edges, grows the merged box for new
 * columns of the first row and new rows, and marks the merge complete at the range's end cell. A
 * static counter numbers the IDs, and WD resets it.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using ImageGear.Formats.Office.Spreadsheets;
using IGBorderEdgeType = ImageGear.Formats.Office.Spreadsheets.IGBorderEdgeType;

namespace A
{
    internal class JTC : ITC
    {
        private const string TagName = "mc";

        /// <summary>
        /// Shared by all instances; it numbers the merged-cell IDs and is reset only by WD.
        /// </summary>
        private static int counter;

        /// <summary>
        /// Merge range whose BeginCell and EndCell decide which border edges are reset and when the
        /// merge is complete.
        /// </summary>
        private HPC mergeInfo;

        /// <summary>
        /// Cells added through WE, in arrival order; the last one is the reference point for
        /// spotting a new row or column.
        /// </summary>
        private List<ITC> cells;

        /// <summary>
        /// Set once the cell at mergeInfo.EndCell is added; after that WE still adjusts styles and
        /// borders but stops growing the box and recording cells.
        /// </summary>
        private bool complete;

        internal bool TE
        {
            get
            {
                return complete;
            }
        }

        internal HPC UE
        {
            get
            {
                return mergeInfo;
            }
        }

        private ITC LastCell
        {
            get
            {
                // Throws on an empty list; WE reads it only after checking Count > 0.
                return cells[cells.Count - 1];
            }
        }

        internal JTC(ITC cell, JWD document, HPC merge) : base(document.CreateElement(string.Empty, JZC.B(1057), JZC.B(1060)) as VCD)
        {
            mergeInfo = merge;
            // Post-increment gives each instance a distinct suffix until WD resets the counter.
            ID = JZC.B(16209) + Convert.ToString(counter++, CultureInfo.InvariantCulture);
            base.BoundingBox.F = cell.BoundingBox.F;
            base.BoundingBox.G = cell.BoundingBox.G;
            base.BoundingBox.H = cell.BoundingBox.H;
            base.BoundingBox.I = cell.BoundingBox.I;
            // Paragraph style comes from the cell's content when there is any, otherwise from the
            // cell itself.
            LTC paragraph = LTC.NE(base.BindingElement, (cell.Content != null ? cell.Content.Style.N() : cell.Style.N()));
            base.Content = paragraph;
            base.Reference = cell.Reference;
            OpenXmlCell = cell.OpenXmlCell;
            Parent = cell.Parent;
            AXC style = cell.Style.N();
            style.P(style.R<ITC>(ITC.FB), false);
            base.Style = style;
            // Starts empty although the constructor's cell already supplied the box, so that cell
            // is expected first in WE, where as the first entry it adds no size.
            cells = new List<ITC>();
        }

        public static void WD()
        {
            counter = 0;
        }

        internal void WE(ITC cell, XVC sheet)
        {
            cell.Style.P(cell.Style.R<ITC>(ITC.JB), false);
            if (sheet.Settings.ShowGridLines)
            {
                ApplyBorders(cell, sheet);
            }
            if (cells != null && !complete)
            {
                if (cells.Count > 0)
                {
                    // A cell counts as a new row when its row H is past both the merge's first row
                    // and the last added cell's row, so only the first cell of each further row
                    // adds its height. Example, 2x2 range fed row by row: cell (row 2, col 1) adds
                    // its height; cell (row 2, col 2) adds nothing because its row equals the last
                    // cell's row.
                    if (cell.Reference.H > base.Reference.H && cell.Reference.H > LastCell.Reference.H)
                    {
                        base.BoundingBox.I += cell.BoundingBox.I;
                    }
                    else if (cell.Reference.H == base.Reference.H && cell.Reference.G > LastCell.Reference.G)
                    {
                        // Widths only accumulate along the first row; in right-to-left sheets each
                        // new column lies further left, so the box's left edge moves to the new
                        // cell's F.
                        if (sheet.Settings.RightToLeft)
                        {
                            base.BoundingBox.F = cell.BoundingBox.F;
                        }
                        base.BoundingBox.H += cell.BoundingBox.H;
                    }
                    // Completion is detected only for cells after the first.
                    if (cell.Reference.G == mergeInfo.EndCell.G && cell.Reference.H == mergeInfo.EndCell.H)
                    {
                        complete = true;
                    }
                }
                cells.Add(cell);
            }
        }

        /// <summary>
        /// Resets the cell's border edges that lie on the merge outline: top on the first row,
        /// bottom on the last row, and the side edges on the first and last columns, with left and
        /// right swapped for right-to-left sheets. A cell without a border is left alone.
        /// </summary>
        private void ApplyBorders(ITC cell, XVC sheet)
        {
            EOC border = cell.Border;
            if (border != null)
            {
                if (sheet.Settings.RightToLeft)
                {
                    if (UE.BeginCell.H == cell.Reference.H)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Top);
                    }
                    if (UE.BeginCell.G == cell.Reference.G)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Right);
                    }
                    if (UE.EndCell.H == cell.Reference.H)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Bottom);
                    }
                    if (UE.EndCell.G == cell.Reference.G)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Left);
                        return;
                    }
                }
                else
                {
                    if (UE.BeginCell.H == cell.Reference.H)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Top);
                    }
                    if (UE.BeginCell.G == cell.Reference.G)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Left);
                    }
                    if (UE.EndCell.H == cell.Reference.H)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Bottom);
                    }
                    if (UE.EndCell.G == cell.Reference.G)
                    {
                        EOC.ResetEdge(border, IGBorderEdgeType.Right);
                    }
                }
            }
        }
    }
}
