/*
 * Splits a worksheet into pages of cell ranges and gives each range a sheet document built by the
 * worksheet. BuildPageList walks rows from 1 to the row count, adding up each row's height. When a
 * band of rows closes, it walks the columns the same way to cut that band into ranges, and each
 * band becomes one inner list of the result. With paginate set, bands and ranges end at explicit
 * row or column breaks, or when the running size exceeds the worksheet's SvgSize. Without
 * paginate, the whole sheet forms one band holding one range.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Spreadsheet;

namespace ImageGear.Formats.Office
{
    internal class SvgRangeClass : RangeElementClass
    {
        /// <summary>
        /// Bounds are 1-based and inclusive, except for an empty sheet, where all four are 0.
        /// </summary>
        private uint _beginColumn;
        private uint _beginRow;
        private uint _endColumn;
        private uint _endRow;
        /// <summary>
        /// Created empty in the constructor; BuildPageList does not fill it.
        /// </summary>
        private List<CellClass> _rows;

        internal SvgRangeClass()
        {
            Rows = new List<CellClass>();
        }

        internal uint BeginColumn
        {
            get { return _beginColumn; }
            private set { _beginColumn = value; }
        }

        internal uint EndColumn
        {
            get { return _endColumn; }
            private set { _endColumn = value; }
        }

        internal uint BeginRow
        {
            get { return _beginRow; }
            private set { _beginRow = value; }
        }

        internal uint EndRow
        {
            get { return _endRow; }
            private set { _endRow = value; }
        }

        internal List<CellClass> Rows
        {
            get { return _rows; }
            set { _rows = value; }
        }

        internal static List<List<SvgRangeClass>> BuildPageList(WorksheetClass element, bool paginate)
        {
            List<List<SvgRangeClass>> pages = new List<List<SvgRangeClass>>();

            // OpenXML
            SheetData data = element.SheetData;

            uint rowCount = element.RowCount;
            uint columnCount = element.ColumnCount;
            Size size = element.SvgSize;
            Size pageSize = element.PageSize;
            double dpi = element.PrintedDpi;
            double headerHeight = element.HeaderHeight;
            double footerHeight = element.FooterHeight;
            double runningHeight = 0;
            double runningWidth = 0;
            bool newRow = false;
            bool newCol = false;
            uint iFirstRow = 1;
            uint iLastRow = 1;
            uint iFirstCol = 1;
            uint iLastCol = 1;

            // A missing or empty sheet still yields one page with one range whose bounds are all
            // 0.
            if (data == null || rowCount <= 0 || columnCount <= 0)
            {
                List<SvgRangeClass> ranges = new List<SvgRangeClass>();
                SvgRangeClass svgRange = new SvgRangeClass();
                svgRange.BeginRow = 0;
                svgRange.EndRow = 0;
                svgRange.BeginColumn = 0;
                svgRange.EndColumn = 0;
                svgRange.SvgDocument = element.BuildSheetDocument(Size.Empty); // Large enough to contain everything
                ranges.Add(svgRange);

                pages.Add(ranges);

                return pages;
            }

            // SheetData is sparse: only rows stored in the XML have elements. enumerationRow
            // tracks the next stored row and iEnumerationRow its RowIndex, or 0 when none remain,
            // and no row number matches 0. Stored rows must appear in ascending RowIndex order.
            Row enumerationRow = data.GetFirstChild<Row>();
            uint iEnumerationRow = (enumerationRow != null) ? enumerationRow.RowIndex.Value : 0;

            for (uint iRow = iFirstRow; iRow <= rowCount; iRow++)
            {
                if (iRow == iEnumerationRow)
                {
                    // A stored row uses its explicit height converted from points, else 0 when it
                    // is hidden, else the default height.
                    double newHeight = element.Settings.DefaultRowHeight;
                    if (enumerationRow.Height != null && enumerationRow.Height.HasValue)
                    {
                        newHeight = enumerationRow.Height.Value*ConversionClass.POINTS_TO_PIXELS_RATIO;
                    }
                    else if (enumerationRow.Hidden != null && enumerationRow.Hidden.HasValue &&
                             enumerationRow.Hidden.Value)
                    {
                        newHeight = 0;
                    }

                    runningHeight += newHeight;
                }
                else if (!element.Settings.HiddenRowsAsDefault)
                {
                    // Rows that are not stored add the default height, unless hidden rows are the
                    // default, in which case they add nothing.
                    runningHeight += element.Settings.DefaultRowHeight;
                }

                if (paginate)
                {
                    // A break on a row other than the band's first one, or a running height above
                    // the page height, closes the band before this row. iRow is stepped back so
                    // that, after the band is emitted and iRow++ runs, this row starts the next
                    // band. With a page height of 100 and rows of 30, rows 1 to 3 total 90 and row
                    // 4 brings the total to 120, so the band is rows 1 to 3.
                    if (element.RowBreaks.Contains(iRow) && iRow != iFirstRow)
                    {
                        newRow = true;
                        iLastRow = --iRow;
                    }
                    else if (runningHeight > size.Height)
                    {
                        newRow = true;
                        if (iRow != iFirstRow)
                        {
                            iLastRow = --iRow;
                        }
                        else
                        {
                            // A single row taller than the page cannot be moved on. It forms its
                            // own band, because iLastRow still equals iFirstRow, and the running
                            // height is capped at the page height.
                            runningHeight = size.Height;
                        }
                    }
                }
                // Flush out last until here
                if (iRow == rowCount && !newRow)
                {
                    newRow = true;
                    iLastRow = iRow;
                }
                if (newRow)
                {
                    // Inner columns
                    List<SvgRangeClass> ranges = new List<SvgRangeClass>();
                    // Each band is cut into column spans the same way, using widths from
                    // ColumnDescriptions. Each span becomes one range covering all of the band's
                    // rows.
                    for (uint iCol = iFirstCol; iCol <= columnCount; iCol++)
                    {
                        runningWidth += element.ColumnDescriptions.GetWidth(iCol);

                        if (paginate)
                        {
                            if (element.ColumnBreaks.Contains(iCol) && iCol != iFirstCol)
                            {
                                newCol = true;
                                iLastCol = --iCol;
                            }
                            else if (runningWidth > size.Width)
                            {
                                newCol = true;
                                if (iCol != iFirstCol)
                                {
                                    iLastCol = --iCol;
                                }
                                else
                                {
                                    runningWidth = size.Width;
                                }
                            }
                        }
                        // Flush out last until here
                        if (iCol == columnCount && !newCol)
                        {
                            newCol = true;
                            iLastCol = iCol;
                        }
                        if (newCol)
                        {
                            SvgRangeClass svgRange = new SvgRangeClass();
                            ranges.Add(svgRange);
                            svgRange.BeginRow = iFirstRow;
                            svgRange.EndRow = iLastRow;
                            svgRange.BeginColumn = iFirstCol;
                            svgRange.EndColumn = iLastCol;
                            // OpenXML Adaptation
                            if (paginate)
                            {
                                svgRange.SvgDocument = element.BuildSheetDocument(Size.Empty);
                                // Large Enough to contain everything
                            }
                            else
                            {
                                // Without pagination, the document is built at the accumulated
                                // width and height of the single range.
                                svgRange.SvgDocument = element.BuildSheetDocument(new Size(runningWidth, runningHeight));
                            }
                            // The next span starts after iCol. Because iCol may have been stepped
                            // back, the column that overflowed begins the next span.
                            iFirstCol = iLastCol = iCol + 1;
                            newCol = false;
                            runningWidth = 0;
                        }
                    }
                    pages.Add(ranges);
                    // After a band, columns restart at 1, the next band starts right after the
                    // last row taken, and both running sizes are zeroed.
                    iFirstCol = iLastCol = 1;
                    iFirstRow = iLastRow = iRow + 1;
                    newCol = newRow = false;
                    runningHeight = runningWidth = 0;
                }
                // The stored-row pointer advances only while iRow still equals its index. After a
                // step back, the same stored row is therefore read again on the next pass.
                if (iRow == iEnumerationRow)
                {
                    enumerationRow = enumerationRow.NextSibling<Row>();
                    iEnumerationRow = (enumerationRow != null) ? enumerationRow.RowIndex.Value : 0;
                }
            }

            return pages;
        }
    }
}
