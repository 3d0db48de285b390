using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Xml;

namespace Drarivan.AbstractConversionNamespace
{
    /// <summary>
    ///     Represents the base class for the Command pattern.
    /// </summary>
    internal class Command
    {
        /// <summary>
        /// Holds the last accepted page size; the setter leaves it unchanged for empty or
        /// zero-sized input, so it can stay at its default.
        /// </summary>
        private Size _pageSize;
        private PpxToPrsConverter _parent;
        private int _pageCountPerRun;
        private PageOrder _pageOrder;

        /// <summary>
        ///     Initializes a new instance of the <see cref="Command"/> class.
        /// </summary>
        internal Command(PpxToPrsConverter parent)
        {
            // PageOrder starts as Utd, so Process reads the page grid column by column unless a
            // caller changes it.
            this.Parent = parent;
            this.PageOrder = PageOrder.Utd;
            this.PagesRunLength = 0;
        }

        /// <summary>
        ///     Gets the parent converter of the <see cref="Command"/>.
        /// </summary>
        internal PpxToPrsConverter Parent
        {
            get { return this._parent; }
            private set { this._parent = value; }
        }

        /// <summary>
        ///     Gets or sets how many pages were run, immediately after turning
        ///     <see cref="Process"/> method is called.
        /// </summary>
        internal int PagesRunLength
        {
            get { return this._pageCountPerRun; }
            set { this._pageCountPerRun = value; }
        }

        /// <summary>
        ///     Gets or sets in which order pages must be processed/rendered.
        /// </summary>
        /// <remarks>
        ///     Determines in which order pages must be processed/rendered. This is applicable 
        ///     to multi-page documents only, such as .xlsm but not .docx
        /// </remarks>
        internal PageOrder PageOrder
        {
            get { return this._pageOrder; }
            set { this._pageOrder = value; }
        }

        /// <summary>
        ///     Gets the target size of the page to be converted to.
        /// </summary>
        internal virtual Size DestPageSize
        {
            get
            {
                // The usable area is the graphical size minus all four margins; with a 600 by 800
                // page and 10 on every side this gives 580 by 780.
                Size destPageSize = this.GrPageSize;
                destPageSize = new Size(destPageSize.Width - this.MarginLeft - this.MarginRight,
                                        destPageSize.Height - this.MarginTop - this.MarginBottom);

                return destPageSize;
            }
        }

        /// <summary>
        ///     Sets or gets the graphical size of the page to be rendered.
        /// </summary>
        internal virtual Size GrPageSize
        {
            get
            {
                return this._pageSize;
            }
            set
            {
                // No meaningful page size
                if (value.IsEmpty || value.Width == 0.0 || value.Height == 0.0)
                {
                    // An empty or zero-sized value is ignored rather than rejected, and the
                    // previous size is kept.
                    return;
                }
                // The minimum comes from the formatter for the minimal page size and then grows by
                // the margins, so a subclass with larger margins needs a larger page.
                PageExtent minumumSize = this.Parent.Formatter.ChangePageSize(null, Resources.PageSizeForMinimal, null);
                minumumSize.Width += this.MarginLeft + this.MarginRight;
                minumumSize.Height += this.MarginTop + this.MarginBottom;

                // Width and height are checked separately, so the exception names the dimension
                // that failed and reports the required minimum.
                if (value.Width < minumumSize.Width)
                {
                    throw new IGExcelPaginationException(string.Format(Resources.ExceptionDestinationPageTooSmallWidth, minumumSize.Width));
                }
                if (value.Height < minumumSize.Height)
                {
                    throw new IGExcelPaginationException(string.Format(Resources.ExceptionDestinationPageTooSmallHeight, minumumSize.Height));
                }

                this._pageSize = value;
            }
        }

        internal virtual double MarginLeft
        {
            get
            {
                return 0;
            }
        }
        internal virtual double MarginTop
        {
            get
            {
                return 0;
            }
        }
        internal virtual double MarginRight
        {
            get
            {
                return 0;
            }
        }
        internal virtual double MarginBottom
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Processes the command object and returns the created <see cref="PrsPage"/> objects.
        /// </summary>
        /// <param name="parent">The parent converter.</param>
        /// <param name="pageSize">Page size to be created for.</param>
        /// <param name="renderWithPageWidth">If true, <paramref name="pageSize"/> contains desired width.
        ///     It applies only to .xlsx since it has no pages but a continuous flow of pages. Not applied for 
        ///     any other format.</param>
        /// <returns>The created pages, or null if there are none.</returns>
        internal static PrsPage[] ProcessCommand(PpxToPrsConverter parent, Size pageSize, bool renderWithPageWidth)
        {
            Command command = new Command(parent);
            // The command is registered with the parent before its size is set, so it stays in
            // Sheets even when the size setter throws.
            parent.Sheets.Add(command);

            if (renderWithPageWidth)
            {
                command.GrPageSize = pageSize;
            }
            else
            {
                // Without a desired width, the supplied pageSize is ignored and the parent's
                // default page size is used instead.
                command.GrPageSize = command.Parent.Defaults.PageSize;
            }

            return command.Process(renderWithPageWidth);
        }

        internal virtual PrsPage[] Process(bool renderWithPageWidth)
        {
            List<PrsPage> command = new List<PrsPage>();

            // Optional commands must be set before the page grid is built, because
            // CreatePpxCommand reads this command.
            this.SetOptionalCommands();
            List<List<PrsPage>> ppxCommand = PrsPage.CreatePpxCommand(this, renderWithPageWidth);

            // There's no any page - the source file is emtpy or corrupted, etc.
            if (ppxCommand == null || ppxCommand.Count <= 0 || ppxCommand[0].Count <= 0)
            {
                return null;
            }

            // With Utd ordering, output is column by column: for a 2 by 3 grid the order is
            // [0][0], [1][0], [0][1], [1][1], [0][2], [1][2], and the run length is the row count,
            // 2.
            if (this.PageOrder == PageOrder.Utd)
            {
                // We need to reorganize the data because of requirement only
                this.PagesRunLength = ppxCommand.Count;
                for (int column = 0; column < ppxCommand[0].Count; column++)
                {
                    for (int row = 0; row < ppxCommand.Count; row++)
                    {
                        PrsPage temp = ppxCommand[row][column];
                        command.Add(temp);
                    }
                }
            }
            else
            {
                // Otherwise output is row by row, and the run length is the number of columns in
                // the first row.
                this.PagesRunLength = ppxCommand[0].Count;
                for (int row = 0; row < ppxCommand.Count; row++)
                {
                    for (int column = 0; column < ppxCommand[0].Count; column++)
                    {
                        PrsPage temp = ppxCommand[row][column];
                        command.Add(temp);
                    }
                }
            }

            return command.ToArray();
        }

        /// <summary>
        ///     Prepares the specific page (sheet, paragraph, slide, etc.).
        /// </summary>
        /// <param name="page">The page to prepare.</param>
        internal virtual void PreparePage(PrsPage page)
        {
        }

        /// <summary>
        ///     Returns the <see cref="XPS"/> object for the given page size with its
        ///     origin aligned to the left of its bounds.
        /// </summary>
        /// <param name="pageSize">Specific page size of the desired object.</param>
        /// <returns>The created object.</returns>
        internal XPS GetPagesRightObjectHeader(Size pageSize)
        {
            // The origin X is moved to the left edge of the page bounds after the subclass builds
            // the header, so overrides of the raw method do not need to do it.
            XPS header = this.GetPagesRightObjectHeaderRaw(pageSize);
            PageBounds bounds = header.Page.Bounds;
            header.Page.Origin.X = bounds.Left;
            return header;
        }

        /// <summary>
        ///     Sets optional commands for the specific page (sheet, paragraph, slide, etc.)
        ///     which are not listed above.
        /// </summary>
        protected virtual void SetOptionalCommands()
        {
        }

        /// <summary>
        ///     Returns the specific <see cref="XPS"/> object corresponding with child commands
        ///     given.
        /// </summary>
        /// <param name="pageSize">Specific page size of the desired object.</param>
        /// <returns>Specific object for one of the child commands.</returns>
        protected virtual XPS GetPagesRightObjectHeaderRaw(Size pageSize)
        {
            PageMargins margins = null;
            // Margins are attached only when no usable size is passed and the command's own size
            // is used; an explicit size produces a layout with no margins.
            if (pageSize.IsEmpty || pageSize.Width == 0.0
                || pageSize.Height == 0.0)
            {
                pageSize = this.GrPageSize;

                margins = new PageMargins();
                margins.Left = this.MarginLeft;
                margins.Top = this.MarginTop;
                margins.Right = this.MarginRight;
                margins.Bottom = this.MarginBottom;
            }
            // The dimensions are truncated to whole units for the layout, while the attributes
            // below keep the unrounded double values.
            PageLayout doc = new PageLayout((long)(pageSize.Width), (long)(pageSize.Height), null);
            doc.Margins = margins;
            XPS command = new XPS(doc);
            command.ExportingToPpx = true;

            // <?xml version="1.0" encoding="utf-8"?>
            command.AppendChild(command.CreateXmlDeclaration("1.0", "utf-8", null));

            CommandPropertiesElement commandProperties = command.CreateElement(string.Empty, "PropertiesCommand", Resources.PPX11NamespaceUri) as CommandPropertiesElement;
            
            CommandProperty width = new CommandProperty("Width", commandProperties, CommandPropertyType.Horizontal, string.Empty);
            width.Number = pageSize.Width;

            XmlAttribute commandProperty = command.CreateAttribute(width.Name);
            commandProperty.Value = width.StringValue;
            commandProperties.Attributes.Append(commandProperty);

            CommandProperty height = new CommandProperty("Height", commandProperties, CommandPropertyType.Vertical, string.Empty);
            height.Number = pageSize.Height;

            XmlAttribute commandProperty2 = command.CreateAttribute(height.Name);
            commandProperty2.Value = height.StringValue;
            commandProperties.Attributes.Append(commandProperty2);

            XmlAttribute commandProperty3 = command.CreateAttribute("MinimumRequiredSize");
            // The invariant culture keeps the decimal separator stable regardless of the thread
            // culture.
            commandProperty3.Value = string.Format(CultureInfo.InvariantCulture, "{0}, {1}", pageSize.Width, pageSize.Height);
            commandProperties.Attributes.Append(commandProperty3);

            PrimitiveElement primitive = command.CreateElement(string.Empty, "Primitive", Resources.PPX11NamespaceUri) as PrimitiveElement;

            //    PageWidth
            XmlAttribute primitiveproperty201 = command.CreateAttribute(Resources.xpsPageWidth);
            // Page width and height attributes are written empty, and the actual dimensions go
            // into the width and height attributes.
            primitiveproperty201.Value = string.Empty;
            primitive.Attributes.Append(primitiveproperty201);

            //    PageHeight
            XmlAttribute primitiveproperty202 = command.CreateAttribute(Resources.xpsPageHeight);
            primitiveproperty202.Value = string.Empty;
            primitive.Attributes.Append(primitiveproperty202);

            XmlAttribute primitiveproperty203 = command.CreateAttribute(Resources.xpsWidth);
            primitiveproperty203.Value = width.StringValue;
            primitive.Attributes.Append(primitiveproperty203);

            XmlAttribute primitiveproperty204 = command.CreateAttribute(Resources.xpsHeight);
            primitiveproperty204.Value = height.StringValue;
            primitive.Attributes.Append(primitiveproperty204);

            XmlAttribute primitiveproperty205 = command.CreateAttribute(Resources.xpsBackground);
            primitiveproperty205.Value = PrsMiscConverters.DrawingToPpx(Colors.White, false);
            primitive.Attributes.Append(primitiveproperty205);

            //    OriginMethod
            XmlAttribute primitiveproperty2012 = command.CreateAttribute(Resources.xpsOriginMethod);
            primitiveproperty2012.Value = Resources.ppxOriginMethod3;
            primitive.Attributes.Append(primitiveproperty2012);
            commandProperties.AppendChild(primitive);

            command.AppendChild(commandProperties);
            return command;
        }
    }
}
