/*
 * Turns one Open XML worksheet into an array of page fragments and then lays out each page's rows
 * and cells. W creates the sheet and registers it with the parent, and may apply an explicit page
 * size. It then reads settings and collects breaks, merged ranges, column descriptions and sheet
 * data in one pass over the worksheet's children, computes dimensions and calls S. S gets a grid
 * of pages from WVC.G and flattens it in page order, and T later fills each page from SheetData.
 * Settings feed the page size, margins, default row height and gridline handling, and U resets
 * merged-cell state around each pass.
 */
using System.Collections.Generic;
using System.Windows;

using DocumentFormat.OpenXml;
using MyXml = DocumentFormat.OpenXml.Spreadsheet;
using MyXmlCore = DocumentFormat.OpenXml;

using Size = System.Windows.Size;

namespace A
{
    /// <summary>
    /// Class represent a "worksheet" part.
    /// </summary>
    internal class XVC : FSC
    {
        /// <summary>
        /// Column descriptions built from the worksheet's cols element, one entry per column
        /// element, in document order.
        /// </summary>
        private DOC columnDescriptions;
        private BRC mergedCellDescriptions;
        private EUC settings;
        /// <summary>
        /// Break positions are stored one past each break's Id, so a break with Id 10 is kept as
        /// 11.
        /// </summary>
        private List<uint> rowBreaks;
        private List<uint> columnBreaks;
        /// <summary>
        /// Filled by ComputeDimensions; stays zero when the sheet has no sheet data or no cells.
        /// </summary>
        private uint rowCount;
        private uint columnCount;

        /// <summary>
        /// Gets or sets the local column descriptions.
        /// </summary>
        /// <value>
        /// The local column descriptions.
        /// </value>
        internal DOC ColumnDescriptions
        {
            get { return columnDescriptions; }
            private set { columnDescriptions = value; }
        }

        /// <summary>
        /// Gets or sets the local merged cell descriptions.
        /// </summary>
        /// <value>
        /// The local merged cell descriptions.
        /// </value>
        internal BRC MergedCellDescriptions
        {
            get { return mergedCellDescriptions; }
            private set { mergedCellDescriptions = value; }
        }

        /// <summary>
        /// Gets or sets the worksheet settings.
        /// </summary>
        /// <value>
        /// The sheet settings.
        /// </value>
        internal EUC Settings
        {
            get { return settings; }
            private set { settings = value; }
        }

        /// <summary>
        /// Gets or sets the row breaks.
        /// </summary>
        /// <value>
        /// The row breaks.
        /// </value>
        internal List<uint> RowBreaks
        {
            get { return rowBreaks; }
            private set { rowBreaks = value; }
        }

        /// <summary>
        /// Gets or sets the column breaks.
        /// </summary>
        /// <value>
        /// The column breaks.
        /// </value>
        internal List<uint> ColumnBreaks
        {
            get { return columnBreaks; }
            private set { columnBreaks = value; }
        }

        /// <summary>
        /// Gets or sets the number of rows in the local sheet.
        /// </summary>
        /// <value>
        /// The rows count.
        /// </value>
        internal uint RowCount
        {
            get { return rowCount; }
            private set { rowCount = value; }
        }

        /// <summary>
        /// Gets or sets the number of columns in the local sheet.
        /// </summary>
        /// <value>
        /// The columns count.
        /// </value>
        internal uint ColumnCount
        {
            get { return columnCount; }
            private set { columnCount = value; }
        }

        /// <summary>
        /// Gets or sets the sheet data.
        /// </summary>
        /// <value>
        /// The sheet data.
        /// </value>
        internal MyXml.SheetData SheetData
        {
            get { return sheetData; }
            private set { sheetData = value; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="XVC"/> class.
        /// </summary>
        /// <param name="parent">
        /// A <c>Workbook</c> class instance that represent the parent object.
        /// </param>
        internal XVC( ZWC parent )
            : base( parent )
        {
            ColumnDescriptions = new DOC( this );
            Settings = new EUC();
            MergedCellDescriptions = new BRC();
            RowBreaks = new List<uint>();
            ColumnBreaks = new List<uint>();
            // New sheets start with page order ESC.A, which S reads to choose how the page grid is
            // traversed.
            PageOrder = ESC.A;
        }

        /// <summary>
        /// Gets or sets the size of a page.
        /// </summary>
        /// <value>
        /// The page size.
        /// </value>
        internal override Size N
        {
            get
            {
                // A size set through the setter takes priority over anything read from the file.
                if (Settings.UserPageSize != null)
                {
                    return new Size(Settings.UserPageSize.C, Settings.UserPageSize.D);
                }

                // Without a page setup paper size, the workbook-wide default is returned
                // unchanged.
                Size pageSize = Parent.Defaults.PageSize;
                if (Settings.PageSetup != null)
                {
                    if (Settings.PageSetup != null)
                    {
                        if (Settings.PageSetup.PaperSize != null)
                        {
                            if (Settings.PageSetup.PaperSize.HasValue)
                            {
                                // The paper size code from the page setup is mapped to a size by
                                // ZWC.W.
                                pageSize = ZWC.W(Settings.PageSetup.PaperSize.Value);
                            }
                        }
                    }
                }
                return pageSize;
            }

            set
            {
                // Empty sizes and sizes with zero width or height are ignored without error, which
                // leaves any earlier user size in place.
                if (!value.IsEmpty)
                {
                    if (value.Width != 0)
                    {
                        if (value.Height != 0)
                        {
                            // The minimum is the formatter's measured size of the text from
                            // JZC.B(3296), plus both horizontal margins and both vertical margins.
                            // A page must therefore fit that text inside its margins.
                            JPC minimumSize = Parent.Formatter.I(null, JZC.B(3296), null);
                            minimumSize.Width += O + Q;
                            minimumSize.Height += P + R;

                            // A page that is too small raises IGExcelPaginationException with the
                            // minimum in the message, rather than being clamped. For example, with
                            // one-inch margins and a text width of 50, any width below 242 is
                            // rejected.
                            if (value.Width < minimumSize.Width)
                            {
                                throw new ExcelPagination.IGExcelPaginationException(string.Format(JZC.B(3299), minimumSize.Width));
                            }

                            if (value.Height < minimumSize.Height)
                            {
                                throw new ExcelPagination.IGExcelPaginationException(string.Format(JZC.B(3426), minimumSize.Height));
                            }

                            // Only reached when both dimensions pass the checks; from then on the
                            // getter returns this value instead of the page setup size.
                            Settings.UserPageSize = new AWC.YVC<double, double>(value.Width, value.Height);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Null until W finds a sheetData element. T reads it directly, so it relies on W having
        /// found sheet data.
        /// </summary>
        MyXml.SheetData sheetData;

        /// <summary>
        /// Gets the left page margin.
        /// </summary>
        internal override double O
        {
            get
            {
                // Margins in the file are in inches, and multiplying by 96 gives units at 96 per
                // inch. So 0.75 becomes 72, and a missing margin defaults to one inch (96).
                double margin = 96;
                if (Settings.PageMargins != null)
                {
                    if (Settings.PageMargins.Left != null)
                    {
                        if (Settings.PageMargins.Left.HasValue)
                        {
                            margin = Settings.PageMargins.Left.Value * 96;
                        }
                    }
                }
                return margin;
            }
        }

        /// <summary>
        /// Gets the top page margin.
        /// </summary>
        internal override double P
        {
            get
            {
                // Uses the same inch-to-96 conversion and one-inch default as the left margin.
                double margin = 96;
                if (Settings.PageMargins != null)
                {
                    if (Settings.PageMargins.Top != null)
                    {
                        if (Settings.PageMargins.Top.HasValue)
                        {
                            margin = Settings.PageMargins.Top.Value * 96;
                        }
                    }
                }
                return margin;
            }
        }

        /// <summary>
        /// Gets the right page margin.
        /// </summary>
        internal override double Q
        {
            get
            {
                // Uses the same inch-to-96 conversion and one-inch default as the left margin.
                double margin = 96;
                if (Settings.PageMargins != null)
                {
                    if (Settings.PageMargins.Right != null)
                    {
                        if (Settings.PageMargins.Right.HasValue)
                        {
                            margin = Settings.PageMargins.Right.Value * 96;
                        }
                    }
                }
                return margin;
            }
        }

        /// <summary>
        /// Gets the bottom page margin.
        /// </summary>
        internal override double R
        {
            get
            {
                double margin = 96;
                // Same rule as the other margins, with both null checks merged into one condition.
                if (Settings.PageMargins != null && Settings.PageMargins.Bottom != null)
                {
                    if (Settings.PageMargins.Bottom.HasValue)
                    {
                        margin = Settings.PageMargins.Bottom.Value * 96;
                    }
                }
                return margin;
            }
        }

        /// <summary>
        /// Formats a worksheet part.
        /// </summary>
        /// <param name="worksheetPart">
        /// The worksheetPart.
        /// </param>
        /// <param name="parent">
        /// The parent document.
        /// </param>
        /// <param name="pageSize">
        /// Size of the page.
        /// </param>
        /// <param name="explicitPageSize">true, if set page size explicitly; false otherwise.</param>
        /// <returns>
        /// Array of rectangle framents.
        /// </returns>
        internal static RPC[] W( MyXml.Worksheet worksheetPart, ZWC parent, Size pageSize, bool explicitPageSize )
        {
            // The sheet is added to the parent's list before anything is read, so it stays
            // registered even when pagination returns null.
            XVC sheet = new XVC( parent );
            parent.Sheets.Add( sheet );
            if (explicitPageSize)
            {
                // Can throw IGExcelPaginationException from the N setter. It runs before
                // ReadSettings, so the margin part of the minimum check does not yet see the
                // file's page margins.
                sheet.N = pageSize;
            }
            // Settings must be read before ComputeDimensions, which prefers the dimension
            // reference stored here over scanning rows.
            sheet.ReadSettings( worksheetPart );

            MyXml.SheetData data = null;
            // Each child is tested against every element type, and only the last sheetData element
            // found is kept.
            foreach ( MyXmlCore.OpenXmlElement element in worksheetPart.Elements() )
            {
                MyXml.ColumnBreaks columnBreaksElement = element as MyXml.ColumnBreaks;
                if ( columnBreaksElement != null )
                {
                    sheet.ReadColumnBreaks( columnBreaksElement );
                }

                MyXml.RowBreaks rowBreaksElement = element as MyXml.RowBreaks;
                if ( rowBreaksElement != null )
                {
                    sheet.ReadRowBreaks( rowBreaksElement );
                }

                MyXml.MergeCells mergeCells = element as MyXml.MergeCells;
                if ( mergeCells != null )
                {
                    sheet.ReadMergeCells( mergeCells );
                    continue;
                }

                MyXml.Columns columns = element as MyXml.Columns;
                if ( columns != null )
                {
                    sheet.ReadColumns( columns );
                }

                MyXml.SheetData sheetDataElement = element as MyXml.SheetData;
                if ( sheetDataElement != null )
                {
                    data = sheetDataElement;
                }
            }

            // Without sheet data, SheetData stays null and both counts stay zero, but S still
            // runs.
            if ( data != null )
            {
                sheet.SheetData = data;
                sheet.ComputeDimensions( data );
            }

            // Returns null when WVC.G yields no pages.
            return sheet.S( explicitPageSize );
        }

        /// <summary>
        /// Gets or sets how many pages one run holds, set by S from the page order (pages down a column band,
        /// or across a row band).
        /// </summary>
        internal int PagesRunLength
        {
            get { return pagesRunLength; }
            set { pagesRunLength = value; }
        }

        private int pagesRunLength;

        internal override RPC[] S( bool explicitPageSize )
        {
            List<WVC> paginatedLeafs = new List<WVC>();
            U();//clean links

            // WVC.G returns a list of lists of page leaves. The loops below assume every inner
            // list is at least as long as the first one.
            var list = WVC.G( this, explicitPageSize );

            // An empty outer list or an empty first inner list means there are no pages, and this
            // is reported as null rather than an empty array.
            if ( list == null || list.Count <= 0 || list[ 0 ].Count <= 0 )
            {
                return null;
            }
            // PageOrder picks the traversal, and PagesRunLength records how many consecutive pages
            // form one run.
            if ( PageOrder == ESC.A )
            {
                // With ESC.A, the i-th page of every inner list is taken before moving on to i+1.
                // For 2 inner lists of 3 pages, the order is [0][0], [1][0], [0][1], [1][1],
                // [0][2], [1][2], and a run is 2 pages.
                PagesRunLength = list.Count;

                for ( int i = 0; i < list[0].Count; ++i )
                {
                    for ( int k = 0; k < list.Count; ++k )
                    {
                        var l = list[ k ][ i ];
                        paginatedLeafs.Add( l );
                    }
                }
            }
            else
            {
                // Otherwise each inner list is emitted whole, one after another. For the same 2 by
                // 3 grid, the order is [0][0], [0][1], [0][2], [1][0], [1][1], [1][2], and a run
                // is 3 pages.
                PagesRunLength = list[ 0 ].Count;

                for ( int i = 0; i < list.Count; ++i )
                {
                    for ( int k = 0; k < list[ 0 ].Count; ++k )
                    {
                        var l = list[ i ][ k ];
                        paginatedLeafs.Add( l );
                    }
                }
            }
            return paginatedLeafs.ToArray();
        }

        /// <summary>
        /// Measures every page.
        /// </summary>
        /// <param name="page">
        /// The page, for which measure will be performed.
        /// </param>
        internal override void T( RPC page )
        {
            JWD document = page.SvgDocument;
            WVC leaf = page as WVC;
            // Pages that are not WVC leaves, or that have no SVG document, are left untouched.
            if ( leaf == null || document == null )
            {
                return;
            }

            MyXml.Row row = SheetData.GetFirstChild<MyXml.Row>();
            // A sheet without rows, or a leaf whose begin row or begin column is zero, produces no
            // content.
            if ( row == null || leaf.BeginRow == 0 || leaf.BeginColumn == 0 )
            {
                return;
            }

            // shift to the first row in case of multipages
            while ( row != null && row.RowIndex.Value < leaf.BeginRow )
            {
                // Stepping here, like the index matching below, relies on row elements appearing
                // in ascending RowIndex order.
                row = row.NextSibling<MyXml.Row>();
            }

            // previous hands each new row object the one built before it, and is reset to null
            // after a row that only adds height.
            COC current = null; // current
            COC previous = null; // previous
            // Every index from BeginRow to EndRow inclusive is visited, whether or not the file
            // has a row element for it.
            for ( uint uiRow = leaf.BeginRow; uiRow <= leaf.EndRow; ++uiRow )
            {
                uint uiRowIndex = 0;
                // Once row elements run out, uiRowIndex stays 0. That never equals uiRow, which
                // starts at a nonzero BeginRow, so the remaining indices take the missing-row
                // branch.
                if ( row != null )
                {
                    uiRowIndex = row.RowIndex.Value;
                }

                if ( uiRow == uiRowIndex )
                {
                    // A row present in the file is built from its XML, and the reader then
                    // advances to the next row element.
                    current = COC.G( row, previous, leaf, this );
                    if ( current != null )
                    {
                        leaf.Rows.Add( current );
                    }
                    previous = current;

                    row = row.NextSibling<MyXml.Row>();
                }
                else
                {
                    // When zero-height rows are the default, a row absent from the file adds
                    // nothing, not even height.
                    if ( Settings.HiddenRowsAsDefault )
                    {
                        // Empty Row
                    }
                    else
                    {
                        if ( Settings.ShowGridLines )
                        {
                            // With gridlines on, an empty row object is still created for the
                            // missing index, so it is laid out like a real row.
                            current = COC.G( uiRow, previous, leaf, this );
                            if ( current != null )
                            {
                                leaf.Rows.Add( current );
                            }
                            previous = current;
                        }
                        else
                        {
                            // it's not necessary to save empty rows in case if gridlines are switched off
                            // just increase current height
                            leaf.SvgDocument.BO.N.Y   += Settings.DefaultRowHeight;
                            // Nothing was built for this index, so the next built row receives no
                            // previous row.
                            previous = null;
                        }
                    }
                }
            }

            // Second pass: rows are finished only after all of them exist, because each cell's XC
            // call receives its right neighbour and the following row.
            for ( int i = 0; i < leaf.Rows.Count; ++i )
            {
                COC nextRow   = null;
                if ( i + 1 < leaf.Rows.Count )
                {
                    nextRow   = leaf.Rows[ i + 1 ];
                }

                COC currentRow   = leaf.Rows[ i ];
                // H runs on a row before any of its cells gets its XC call.
                currentRow.H();

                for ( int m = 0; m < currentRow.Cells.Count; ++m )
                {
                    ITC nextCell   = null;
                    if ( m + 1 < currentRow.Cells.Count )
                    {
                        nextCell   = currentRow.Cells[ m + 1 ];
                    }

                    ITC cell = currentRow.Cells[ m ];
                    // The last cell of a row gets null as its neighbour, and cells in the last row
                    // get null as the next row.
                    cell.XC( nextCell, nextRow, leaf.SvgDocument.AO as VCD );
                }
            }
            // Rows are cleared once the page is laid out, and U resets merged cells again, so the
            // next page starts from an empty state.
            leaf.Rows.Clear();

            U();
        }

        /// <summary>
        /// Called after processing.
        /// </summary>
        protected override void U()
        {
            foreach ( var mergedCell in MergedCellDescriptions )
            {
                mergedCell.I();
            }

            base.U();
        }

        #region other functions

        /// <summary>
        /// Set the value of Page break.
        /// </summary>
        /// <param name="bri">
        /// The value of page break.
        /// </param>
        private void ReadRowBreaks( MyXml.RowBreaks bri )
        {
            foreach ( MyXmlCore.OpenXmlElement i in bri.Elements() )
            {
                MyXml.Break brk = i as MyXml.Break;
                if ( brk != null )
                {
                    if ( brk.Id != null )
                    {
                        if ( brk.Id.HasValue )
                        {
                            // The Id is stored plus one, and breaks without an Id are skipped.
                            RowBreaks.Add( brk.Id.Value + 1 );
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Set the value of Column break.
        /// </summary>
        /// <param name="bri">
        /// The value of Column break.
        /// </param>
        private void ReadColumnBreaks( MyXml.ColumnBreaks bri )
        {
            foreach ( MyXmlCore.OpenXmlElement i in bri.Elements() )
            {
                MyXml.Break brk = i as MyXml.Break;
                if ( brk != null )
                {
                    if ( brk.Id != null )
                    {
                        if ( brk.Id.HasValue )
                        {
                            // Same plus-one rule as row breaks; breaks without an Id are skipped.
                            ColumnBreaks.Add( brk.Id.Value + 1 );
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Gets the merge cell desc.
        /// </summary>
        /// <param name="mce">Merge cell elements.</param>
        private void ReadMergeCells( MyXml.MergeCells mce )
        {
            if ( mce != null )
            {
                // Only mergeCell children with a reference are kept, one HPC per reference string
                // such as A1:B2.
                foreach ( MyXml.MergeCell i in mce.Elements<MyXml.MergeCell>() )
                {
                    if ( i.Reference != null )
                    {
                        if ( i.Reference.HasValue )
                        {
                            MergedCellDescriptions.Add( new HPC( i.Reference.Value ) );
                        }
                    }
                }
            }
        }

    /// <summary>
    /// Reads the column descriptions.
    /// </summary>
    /// <param name="columns">The columns element.</param>
    private void ReadColumns(MyXml.Columns columns)
    {
        if (columns != null)
        {
            foreach (MyXmlCore.OpenXmlElement i in columns.Elements())
            {
                MyXml.Column column = i as MyXml.Column;
                if (column != null)
                {
                    // Each column element becomes one description through HVC.E, with the workbook
                    // as context; other children are ignored.
                    ColumnDescriptions.Add(HVC.E(column, Parent));
                }
            }
        }
    }
    /// <summary>
    /// Reads the worksheet settings.
    /// </summary>
    /// <param name="worksheet">The worksheet.</param>
    private void ReadSettings(MyXml.Worksheet worksheet)
        {
            // default settings
            Settings.N();

            // Defaults are applied first, so a null worksheet still leaves usable settings.
            if (worksheet == null)
            {
                return;
            }
            // Each match replaces the stored value, so a later element of the same kind overwrites
            // an earlier one.
            foreach (MyXmlCore.OpenXmlElement i in worksheet.Elements())
            {
                MyXml.PageMargins margins = i as MyXml.PageMargins;
                if (margins != null)
                {
                    Settings.PageMargins = margins;
                    continue;
                }

                MyXml.PageSetup pageSetup = i as MyXml.PageSetup;
                if (pageSetup != null)
                {
                    Settings.PageSetup = pageSetup;
                    continue;
                }

                MyXml.SheetDimension dimension = i as MyXml.SheetDimension;
                if (dimension != null)
                {
                    // A reference such as "A1:D20" sets the first cell to A1 and the last cell to
                    // D20. A single "A1" sets only the first cell, so ComputeDimensions falls back
                    // to scanning the data.
                    string t = dimension.Reference != null ? dimension.Reference.Value : string.Empty;
                    if (!string.IsNullOrEmpty(t))
                    {
                        string[] tt = t.Split(':');
                        if (tt != null)
                        {
                            Settings.FirstCellReference = new WOC(tt[0]);
                            if (tt.Length > 1)
                            {
                                Settings.LastCellReference = new WOC(tt[1]);
                            }
                        }
                    }
                    continue;
                }

                // rows
                MyXml.SheetFormatProperties formatProperties = i as MyXml.SheetFormatProperties;
                if (formatProperties != null)
                {
                    if (formatProperties.DefaultColumnWidth != null)
                    {
                        if (formatProperties.DefaultColumnWidth.HasValue)
                        {
                            // Column width is converted through PXC.E, and a missing or valueless
                            // attribute falls back to the workbook setting.
                            Settings.DefaultColumnWidth = PXC.E(formatProperties.DefaultColumnWidth.Value, false); // we do not have no chance to custom-format column
                        }
                        else
                        {
                            // Use initial data from workbook
                            Settings.DefaultColumnWidth = Parent.Settings.DefaultColumnWidth;
                        }
                    }
                    else
                    {
                        // Use initial data from workbook
                        Settings.DefaultColumnWidth = Parent.Settings.DefaultColumnWidth;
                    }
                    if (formatProperties.DefaultRowHeight != null)
                    {
                        if (formatProperties.DefaultRowHeight.HasValue)
                        {
                            // Row height from the file is scaled by PXC.B; as with width, a
                            // missing value takes the workbook default.
                            Settings.DefaultRowHeight = formatProperties.DefaultRowHeight.Value * PXC.B;
                        }
                        else
                        {
                            // Use initial data from workbook
                            Settings.DefaultRowHeight = Parent.Settings.DefaultRowHeight;
                        }
                    }
                    else
                    {
                        // Use initial data from workbook
                        Settings.DefaultRowHeight = Parent.Settings.DefaultRowHeight;
                    }
                    // ZeroHeight sets HiddenRowsAsDefault, which makes T add nothing for rows
                    // missing from the file.
                    if (formatProperties.ZeroHeight != null)
                    {
                        if (formatProperties.ZeroHeight.HasValue)
                        {
                            Settings.HiddenRowsAsDefault = formatProperties.ZeroHeight.Value;
                        }
                    }
                    if (formatProperties.ThickBottom != null)
                    {
                        if (formatProperties.ThickBottom.HasValue)
                        {
                            Settings.ThickBottomBorderAsDefault = formatProperties.ThickBottom.Value;
                        }
                    }
                    if (formatProperties.ThickTop != null)
                    {
                        if (formatProperties.ThickTop.HasValue)
                        {
                            Settings.ThickTopBorderAsDefault = formatProperties.ThickTop.Value;
                        }
                    }
                    continue;
                }

                MyXml.SheetViews views = i as MyXml.SheetViews;
                if (views != null)
                {
                    foreach (MyXml.SheetView sv in views.Elements<MyXml.SheetView>())
                    {
                        if (sv != null)
                        {
                            if (sv.WorkbookViewId != null)
                            {
                                // Only the view tied to workbook view 0 is read, and the loop
                                // stops at the first such view.
                                if (sv.WorkbookViewId.HasValue && sv.WorkbookViewId.Value == 0)
                                {
                                    if (sv.ShowGridLines != null)
                                    {
                                        if (sv.ShowGridLines.HasValue)
                                        {
                                            Settings.ShowGridLines = sv.ShowGridLines.Value;
                                        }
                                    }
                                    if (sv.RightToLeft != null)
                                    {
                                        if (sv.RightToLeft.HasValue)
                                        {
                                            Settings.RightToLeft = sv.RightToLeft.Value;
                                        }
                                    }
                                    break;
                                }
                            }
                        }
                    }
                    continue;
                }
            }
        }

        /// <summary>
        /// Computes the number of rows and columns of the sheet.
        /// </summary>
        /// <param name="sd">The sheet data.</param>
        private void ComputeDimensions( MyXml.SheetData sd )
        {
            // Both counts are reset before every computation.
            RowCount = ColumnCount = 0;

            // A dimension reference from the file wins over scanning: G gives the column count and
            // H the row count.
            if (Settings.LastCellReference != null)
            {
                ColumnCount = Settings.LastCellReference.G;
                RowCount = Settings.LastCellReference.H;
                return;
            }

            WOC lastCell = null;
            uint lastRowIndex = 0;
            foreach ( OpenXmlElement i in sd )
            {
                MyXml.Row r = i as MyXml.Row;
                if (r != null)
                {
                    OpenXmlElement child;
                    // Walks back from the row's last child. PreviousSibling<Cell> jumps straight
                    // to the previous cell, so the loop ends on the row's last cell or on null.
                    for (child = r.LastChild; child != null && !(child is MyXml.Cell); child = child.PreviousSibling<MyXml.Cell>()) ;
                    if (child != null)
                    {
                        MyXml.Cell cell = child as MyXml.Cell;
                        // Needs a CellReference on the last cell of each row.
                        WOC bnd = new WOC(cell.CellReference.Value);
                        if (lastCell == null)
                        {
                            lastCell = bnd;
                        }
                        else
                        {
                            // Keeps the cell with the largest G, so the widest row sets the column
                            // count even when it is not the last row.
                            if (lastCell.G < bnd.G)
                            {
                                lastCell = bnd;
                            }
                        }
                    }
                    // Updated for every row, with or without cells, so the row count is the index
                    // of the last row element in document order.
                    lastRowIndex = r.RowIndex.Value;
                }
            }
            // If no row has a cell, both counts stay zero, even when empty rows exist.
            if (lastCell != null)
            {
                ColumnCount = lastCell.G;
                RowCount = lastRowIndex;
            }
        }
        #endregion
    }
}
