/*
 * Builds one drawing shape for a single OpenXML table cell: the static Convert creates a
 * converter, sizes the shape from the column and row geometry, then appends a fill (an image or a
 * styled rectangle), border lines for non-header rows, and the cell's paragraphs, and returns the
 * shape. The cell rectangle and the text frame properties are shared state: ConvertCell fills them
 * and the later steps read them. Cell properties and then body properties are both fed into the
 * same frame properties object, whose insets and anchor drive paragraph width, text origin and
 * vertical alignment.
 */
using Drarivan.FormatServices;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Packaging;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Media;

namespace Drarivan.AbstractConversionNamespace
{
    /// <summary>
    /// Each instance converts exactly one cell, since Convert builds a new converter on every call
    /// and hands back only its shape.
    /// </summary>
    internal class CommandShape
    {
        private readonly OfficeTablePartStyles _styles;
        private readonly ConversionContext _conversionContext;
        private readonly OfficeTableStyle _tableStyle;
        private readonly PrsShape _table;
        /// <summary>
        /// Starts empty and is filled first from the cell properties, then from the text body
        /// properties; its Inset and Anchor are read when laying out the text.
        /// </summary>
        private readonly OfficeTextFrameProperties _graphicFrameProperties;
        /// <summary>
        /// Geometry of the cell, set in ConvertCell; the border edges are positioned from it rather
        /// than from the shape's bounding box.
        /// </summary>
        private PrsRect _cellRect;
        /// <summary>
        /// Cleared at the start of ConvertRectText and then passed to every paragraph of the text
        /// body, so all paragraphs of the cell receive the same map.
        /// </summary>
        private readonly IDictionary<int, OfficeConditionalTableStyle> _activeStyles = new Dictionary<int, OfficeConditionalTableStyle>(10);

        /// <summary>
        /// Initializes a new instance of the <see cref="CommandShape"/> class.
        /// </summary>
        protected CommandShape(OfficeTablePartStyles styles, ConversionContext conversionContext,
            OfficeTableStyle tableStyle)
        {
            this._styles = styles;
            this._conversionContext = conversionContext;
            this._tableStyle = tableStyle;
            // The returned shape is created in the parent element's page document and marked with
            // a fixed position; its bounds are assigned later in ConvertCell.
            this._table = PrsShape.CreateNew(this._conversionContext.ParentElement.PageDocument, this._conversionContext.Document);
            this._table.HasFixedPosition = true;

            // It is set here so we don't keep checking for null later.
            this._graphicFrameProperties = OfficeTextFrameProperties.Create(null);
        }

        /// <summary>
        /// Converts the specified OpenXml table cell.
        /// </summary>
        public static PrsShape Convert(
            DocumentFormat.OpenXml.Drawing.TableCell openXmlCell,
            int rowCount,
            int columnCount,
            OfficeTableStyle tableStyle,
            OfficeTablePartStyles styles,
            ConversionContext conversionContext,
            bool isHeaderRow)
        {
            // The shape is returned even when the cell is null; it then has no children and
            // ConvertCell never sets its bounds.
            CommandShape converter = new CommandShape(styles, conversionContext, tableStyle);
            converter.ConvertCell(openXmlCell, rowCount, columnCount, isHeaderRow);
            return converter._table;
        }

        private void ConvertCell(DocumentFormat.OpenXml.Drawing.TableCell openXmlCell, int rowCount,
            int columnCount, bool isHeaderRow)
        {
            if (openXmlCell == null)
                return;

            // A missing span attribute counts as 1, so an unmerged cell covers only its own column
            // and row.
            int gridSpan = openXmlCell.GridSpan != null ? openXmlCell.GridSpan.Value : 1;
            int rowSpan = openXmlCell.RowSpan != null ? openXmlCell.RowSpan.Value : 1;

            double x;
            // The width comes back as the return value and the left edge through x, from
            // columnCount and gridSpan; the next call does the same for height and top from
            // rowCount and rowSpan.
            double width = this._styles.GetColumnWidths(columnCount, gridSpan, out x);

            double y;
            double height = this._styles.GetRowHeights(rowCount, rowSpan, out y);

            this._table.BoundingBox.Left = x;
            this._table.BoundingBox.Top = y;
            this._table.BoundingBox.Width = width;
            this._table.BoundingBox.Height = height;

            // Kept separately so the border edges can be positioned from the cell geometry.
            this._cellRect = new PrsRect(x, y, width, height);

            // The conditional style for this position is looked up first and then updated by the
            // cell's own properties before fill, borders and text read it. The order of the
            // following calls sets the child order: fill first, then border lines, then
            // paragraphs.
            OfficeTableStyleCell style = this._tableStyle.LookupCell(columnCount, rowCount);
            this.ConvertCellProperties(openXmlCell.TableCellProperties, style);
            this.ConvertCellFill(style);

            if (!isHeaderRow)
            {
                // Borders are not converted for the header row.
                this.ConvertCellBorder(style);
            }

            this.ConvertRectText(openXmlCell.TextBody, style);
        }

        private void ConvertCellProperties(DocumentFormat.OpenXml.Drawing.TableCellProperties cellProperties, OfficeTableStyleCell style)
        {
            // Without explicit properties, the looked-up style and the empty frame properties are
            // used as they are.
            if (cellProperties == null)
                return;

            // Handle all of the stuff that is shared between parts
            this._graphicFrameProperties.Convert(cellProperties);

            // Handle all of the stuff that is specific to the part
            style.Convert(cellProperties);
        }

        private void ConvertRectText(DocumentFormat.OpenXml.Drawing.TextBody textBody, OfficeTableStyleCell style)
        {
            // A cell with no text body gets no paragraphs and no anchoring pass.
            if (textBody == null)
                return;

            // First let's take care of all of the shared stuff.
            this._graphicFrameProperties.Convert(textBody.BodyProperties);

            // Make sure the paragraph list includes the bullet options for the target style
            OfficeParagraphListStyle paragraphListStyle = style.ParaStyles.Convert(textBody.ListStyle);

            // The page origin is moved to the text area's top-left corner: cell Left plus left
            // inset, cell Top plus top inset.
            this._table.BindingElement.PageDocument.Page.Origin.X = this._table.BoundingBox.Left + this._graphicFrameProperties.Inset.Left;
            this._table.BindingElement.PageDocument.Page.Origin.Y = this._table.BoundingBox.Top + this._graphicFrameProperties.Inset.Top;

            double height = this._table.BoundingBox.Height;
            // Cleared before the loop so that each paragraph built below receives the same fresh
            // map.
            this._activeStyles.Clear();

            OfficeParagraph lastAddedObject = null;
            // Only paragraph children are converted; other child elements of the text body are
            // skipped. Each paragraph is created with the previously added paragraph passed in,
            // which is null for the first one.
            foreach (DocumentFormat.OpenXml.OpenXmlElement element in textBody.Elements())
            {
                DocumentFormat.OpenXml.Drawing.Paragraph para = element as DocumentFormat.OpenXml.Drawing.Paragraph;
                if (para != null)
                {
                    // The available line width is the cell width minus the left and right insets,
                    // floored at 0; for example, a width of 100 with insets of 7.2 and 7.2 gives
                    // 85.6.
                    lastAddedObject = OfficeParagraph.CreateNew(
                        para,
                        lastAddedObject,
                        this._table.BindingElement,
                        Math.Max(0, this._table.BoundingBox.Width - (this._graphicFrameProperties.Inset.Left + this._graphicFrameProperties.Inset.Right)),
                        paragraphListStyle,
                        this._graphicFrameProperties,
                        this._conversionContext,
                        this._activeStyles);

                    this._table.AppendChild(lastAddedObject);
                }
            }

            // Top-anchored text stays where the paragraphs placed it; the other anchors shift all
            // paragraphs by one common offset.
            if (this._graphicFrameProperties.Anchor != TextAnchoringTypeValues.Top)
            {
                double minTop = double.MaxValue;
                double maxBottom = double.MinValue;

                // Only paragraphs count toward the text extent, so the fill, image and border
                // lines neither affect the measurement nor move. With no paragraphs the sentinels
                // stay, textHeight is not finite, and the move loop below finds nothing to shift.
                foreach (PrsShapeBase child in this._table.Children)
                {
                    if(child is OfficeParagraph)
                    {
                        minTop = Math.Min(minTop, child.BoundingBox.Top);
                        maxBottom = Math.Max(maxBottom, child.BoundingBox.Top + child.BoundingBox.Height);
                    }
                }

                // Total height of the paragraphs
                double textHeight = maxBottom - minTop;

                // Let's define where the first line should be 
                double top = 0;
                // Center splits the free space: a height of 100, insets of 3.6 at top and bottom,
                // and text of 40 give (100 - 7.2 - 40) / 2 = 26.4, while Bottom uses the full
                // 52.8. Any other anchor leaves top at 0, so nothing moves.
                switch (this._graphicFrameProperties.Anchor)
                {
                    case TextAnchoringTypeValues.Center:
                        top = (height - this._graphicFrameProperties.Inset.Top - this._graphicFrameProperties.Inset.Bottom - textHeight) / 2.0;
                        break;
                    case TextAnchoringTypeValues.Bottom:
                        top = (height - this._graphicFrameProperties.Inset.Top - this._graphicFrameProperties.Inset.Bottom - textHeight);
                        break;
                }
                if (top != 0) // Only apply if it is other than 0.
                {
                    // Now we move the child items by the difference that we would need to move the line.
                    foreach (PrsShapeBase child in this._table.Children)
                    {
                        if (child is OfficeParagraph)
                        {
                            // The same offset goes to every paragraph, which keeps their positions
                            // relative to each other.
                            child.MoveVertically(0, top);
                        }
                    }
                }                
            }
        }

        private void ConvertCellBorder(OfficeTableStyleCell style)
        {
            // One line is drawn for each entry in the style's edge map, so only the edges present
            // there appear.
            foreach (var edge in style.Edges)
            {
                this.ConvertCellBorderEdge(edge.Value, edge.Key, style);
            }
        }

        private void ConvertCellBorderEdge(OfficeLineStyle styleRef, BorderEdge edgeType, OfficeTableStyleCell style)
        {
            // The edge's own width is scaled here. The four half-widths read from the style decide
            // how far each line's ends extend past, or stop short of, the cell corners.
            double width = styleRef.Width * OfficeConstants.LineWidthScale;
            double outline0 = style.GetEdgeWidth(BorderEdge.Left) / 2.0;
            double outline1 = style.GetEdgeWidth(BorderEdge.Right) / 2.0;
            double outline2 = style.GetEdgeWidth(BorderEdge.Top) / 2.0;
            double outline3 = style.GetEdgeWidth(BorderEdge.Bottom) / 2.0;
            double widthHalf = width / 2.0;

            double left, top, right, bottom;
            switch (edgeType)
            {
                case BorderEdge.Left:

                    var leftAndUp = this._cellRect.Left;
                    
                    right = left = leftAndUp;
                    // If this line's half-width is at least the top edge's half-width, the end
                    // reaches outward past the corner by that half-width; otherwise it is pulled
                    // inward by it. For example, widthHalf 1 with a top half-width of 0.5 gives
                    // Top - 0.5, while a top half-width of 2 gives Top + 2.
                    top = this._cellRect.Top + (widthHalf >= outline2 ? -outline2 : outline2);
                    bottom = this._cellRect.Top + this._cellRect.Height + (widthHalf >= outline3 ? outline3 : -outline3);
                    break;

                case BorderEdge.Right:

                    var rightAndUp = this._cellRect.Left + this._cellRect.Width;
                    
                    right = left = rightAndUp;
                    top = this._cellRect.Top + (widthHalf >= outline2 ? -outline2 : outline2);
                    bottom = this._cellRect.Top + this._cellRect.Height + (widthHalf >= outline3 ? outline3 : -outline3);
                    break;

                case BorderEdge.Top:

                    var upAndLeft = this._cellRect.Left;
                    
                    // Horizontal edges use the left and right half-widths in the same way, moving
                    // each end outward or inward along x.
                    left = upAndLeft + (widthHalf >= outline0 ? -outline0 : outline0);
                    right = this._cellRect.Left + this._cellRect.Width + (widthHalf >= outline1 ? outline1 : -outline1);
                    bottom = top = this._cellRect.Top;
                    break;

                case BorderEdge.Bottom:

                    var bottomAndLeft = this._cellRect.Left;
                    
                    left = bottomAndLeft + (widthHalf >= outline0 ? -outline0 : outline0);
                    right = this._cellRect.Left + this._cellRect.Width + (widthHalf >= outline1 ? outline1 : -outline1);
                    bottom = top = this._cellRect.Top + this._cellRect.Height;
                    break;

                case BorderEdge.FrontDiagonal:

                    // Diagonals run from corner to corner with no adjustment: the front diagonal
                    // goes from top-left to bottom-right, the back diagonal from bottom-left to
                    // top-right.
                    left = this._cellRect.Left;
                    right = this._cellRect.Left + this._cellRect.Width;
                    top = this._cellRect.Top;
                    bottom = this._cellRect.Top + this._cellRect.Height;
                    break;

                case BorderEdge.BackDiagonal:

                    left = this._cellRect.Left;
                    right = this._cellRect.Left + this._cellRect.Width;
                    top = this._cellRect.Top + this._cellRect.Height;
                    bottom = this._cellRect.Top;
                    break;

                default:
                    // An unrecognised edge collapses to a single point at the cell's top-left
                    // corner.
                    right = left = this._cellRect.Left;
                    bottom = top = this._cellRect.Top;
                    break;
            }
            
            // Each edge becomes its own path with a single segment from (left, top) to (right,
            // bottom). It uses the scaled width, a color resolved against the theme colors, and
            // the style's line type.
            var polyline = PrsPath.CreateNew(this._table.BindingElement, "StylePart");
            polyline.FillPath();
            polyline.MoveTo(left, top, true);
            polyline.LineTo(right, bottom, true);
            polyline.ClosePath();
            polyline.CloseBaseElement();
            polyline.BorderWidth = width;
            polyline.BorderColor = styleRef.Color(this._conversionContext.ThemeColors);
            polyline.BorderLineType = styleRef.LineStyle();

            this._table.AppendChild(polyline);
        }

        private void ConvertCellFill(OfficeTableStyleCell style)
        {
            // An image fill takes precedence. The blip's embed id is resolved to a package part,
            // and only an ImagePart is used; any other part type falls through to the ordinary
            // rectangle fill.
            DocumentFormat.OpenXml.Packaging.ImagePart imagePart = null;
            if (style.Blip != null)
            {
                imagePart = this._conversionContext.GetPartById(style.Blip.Blip.Embed) as DocumentFormat.OpenXml.Packaging.ImagePart;
            }

            // OpenXML for Office supports graphical fills in table cells.
            // Thus, we apply the fill.

            // First we try to get the cell image
            if (imagePart != null)
            {
                // The image is sized to the cell box truncated to whole units, so 120.8 by 30.4
                // becomes 120 by 30; the blip's source rectangle is passed along with it.
                OfficeImage image = OfficeImage.CreateNew(
                    this._table.BindingElement,
                    imagePart.GetStream(),
                    (int)this._table.BoundingBox.Width,
                    (int)this._table.BoundingBox.Height,
                    style.Blip.SourceRectangle,
                    null,
                    this._conversionContext.Document);

                // If the image cannot be created, the cell gets no fill at all, because the
                // rectangle branch is only taken when there is no image part.
                if (image != null)
                {
                    // Fill out important metadata
                    image.BoundingBox.Left = this._table.BoundingBox.Left;
                    image.BoundingBox.Top = this._table.BoundingBox.Top;
                    image.FalseLeft = this._table.BoundingBox.Left;
                    image.FalseTop = this._table.BoundingBox.Top;
                    
                    // Add the image to the shape
                    this._table.AppendChild(image);
                }
            }
            else
            {
                // In the case we do not have an image, we apply the regular fill.
                RectangleShape rectangle = RectangleShape.CreateNew(this._table.BindingElement.PageDocument, null, this._table.BoundingBox, null);
                // The fill style is converted against the cell bounds, with 0.0 passed as the last
                // argument.
                Rect bounds = new Rect(this._table.BoundingBox.Left, this._table.BoundingBox.Top, this._table.BoundingBox.Width, this._table.BoundingBox.Height);
                rectangle.Background = style.FillStyle.Convert(this._conversionContext.ThemeColors, bounds, 0.0);
                this._table.AppendChild(rectangle);
            }
        }
    }
}
