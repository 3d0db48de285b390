using System.Collections.Generic;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using D = DocumentFormat.OpenXml.Drawing;

namespace Drarivan.PresentationsFormat
{
	/// <summary>
	/// Border information
	/// </summary>
	class TableCellStyle
	{
		#region Fields
		private readonly RenderContext ourContext;

		/// <summary>
		/// Holds at most one line style per border kind: four edges and two diagonals. A border
		/// with no entry has width zero.
		/// </summary>
		private readonly Dictionary<TableCellBorderStyle, CompositeLineStyle> frameStyles = new Dictionary<TableCellBorderStyle, CompositeLineStyle>(6);

		private FillStyle fillStyle;
		private BlipFill blip;
		private ParaContextStyle paraStyles;
		#endregion
		#region Constructors
		/// <summary>
		/// Constructor that sets the cell style
		/// </summary>
		public TableCellStyle(RenderContext context)
		{
			this.ourContext = context;

			// Starts from the theme's default fill, so SetElements only needs to layer changes on
			// top of it.
			this.FillStyle = this.ourContext.ThemeColorScheme.DefaultFillStyle();

			// Cell paragraphs start from the theme's style for other text. Cell text styles are
			// merged into it later.
			this.ParaStyles = this.ourContext.ThemeColorScheme.DefaultPara(hl_StrXmlSchemeStrings.kstrOtherStyle);
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets the FillStyle
		/// </summary>
		public FillStyle FillStyle
		{
			get
			{
				return fillStyle;
			}
			private set
			{
				fillStyle = value;
			}
		}
		/// <summary>
		/// Gets the Blip
		/// </summary>
		public BlipFill Blip
		{
			get
			{
				return blip;
			}
			private set
			{
				blip = value;
			}
		}
		/// <summary>
		/// Gets the cell paragraph style
		/// </summary>
		public ParaContextStyle ParaStyles
		{
			get
			{
				return paraStyles;
			}
			private set
			{
				paraStyles = value;
			}
		}
		/// <summary>
		/// Gets the cell borders
		/// </summary>
		public IDictionary<TableCellBorderStyle, CompositeLineStyle> FrameStyles
		{
			get
			{
				return frameStyles;
			}
		}
		#endregion
		#region Methods
		/// <summary>
		/// Gets the border border width
		/// </summary>
		/// <param name="style">Border style</param>
		/// <returns>Border width</returns>
		public double BorderWidth(TableCellBorderStyle style)
		{
			CompositeLineStyle composedLine;
			// A missing border counts as width 0 rather than as an error, so a cell with no
			// borders takes no border space.
			if (this.frameStyles.TryGetValue(style, out composedLine))
			{
				// The stored width is scaled by the shared transformation ratio, so the result is
				// in the same units as the rest of the layout.
				return Generic.TransformationRatio * composedLine.Width;
			}
			return 0;
		}
		/// <summary>
		/// Updates the settings for the table cell based on the specified table cell text style
		/// </summary>
		/// <param name="cellTextStyle">tableCellTextStyle</param>
		public void SetElements(TableCellTextStyle cellTextStyle)
		{
			if (cellTextStyle == null)
			{
				return;
			}

			// Merge returns a new style, so it has to be assigned back; the text style overrides
			// only what it sets.
			this.ParaStyles = this.ParaStyles.Merge(cellTextStyle);
		}
		/// <summary>
		/// Updates the settings for the table cell based on the specified shape style
		/// </summary>
		/// <param name="cellStyle">table cell style</param>
		public void SetElements(D.TableCellStyle cellStyle)
		{
			if (cellStyle == null)
			{
				return;
			}
			// Borders go first so the fill children below are applied on top of the same style
			// object regardless of order.
			this.SetElementsOfTableCellBorders(cellStyle.TableCellBorders);

			foreach (OpenXmlElement child in cellStyle.Elements())
			{
				FillProperties fillProperty = child as FillProperties;
				if (fillProperty != null)
				{
					// The fill kinds are applied in a fixed order: none, solid, gradient. If
					// several are present, the later one wins on the shared FillStyle.
					if (fillProperty.NoFill != null)
					{
						this.FillStyle.ApplyElement(fillProperty.NoFill);
					}

					if (fillProperty.SolidFill != null)
					{
						this.FillStyle.ApplyElement(fillProperty.SolidFill);
					}

					if (fillProperty.GradientFill != null)
					{
						this.FillStyle.ApplyElement(fillProperty.GradientFill);
					}

					if (fillProperty.BlipFill != null)
					{
						// An image fill is kept apart from FillStyle, so an image and a colour
						// fill can both be present.
						this.Blip = fillProperty.BlipFill;
					}
				}
				else
				{
					FillReference fillRef = child as FillReference;
					if (fillRef != null)
					{
						if (fillRef.Index != null)
						{
							// A theme index replaces the whole fill style rather than merging into
							// it, so earlier fills from this style are discarded. Fill elements
							// inside the reference then override the indexed theme fill.
							this.FillStyle = this.ourContext.ThemeColorScheme.IndexFillStyle(fillRef.Index.Value);
						}

						// Runs even without an index, so the reference's own colour still applies
						// to the current fill.
						this.FillStyle.ApplyElement(fillRef);
					}
				}
			}
		}
		/// <summary>
		/// Updates the settings for the table cell based on the specified table cell
		/// </summary>
		/// <param name="tableCell">table cell properties</param>
		public void SetElements(TableCellProperties tableCell)
		{
			if (tableCell == null)
			{
				return;
			}

			// Direct cell properties come after the table style's borders. Each edge is merged
			// into the existing border, so the cell overrides only the attributes it sets.
			this.SetElementsOfTableCellBorders(tableCell);

			// Children are applied in document order, so a later fill element overrides an earlier
			// one.
			foreach (OpenXmlElement child in tableCell.Elements())
			{
				NoFill noFill = child as NoFill;
				if (noFill != null)
				{
					this.FillStyle.ApplyElement(noFill);
				}
				else
				{
					SolidFill solidFill = child as SolidFill;
					if (solidFill != null)
					{
						this.FillStyle.ApplyElement(solidFill);
					}
					else
					{
						GradientFill gradientFill = child as GradientFill;
						if (gradientFill != null)
						{
							this.FillStyle.ApplyElement(gradientFill);
						}
						else
						{
							BlipFill blipFill = child as BlipFill;
							if (blipFill != null)
							{
								this.Blip = blipFill;
							}
						}
					}
				}
			}
		}
		/// <summary>
		/// Updates the settings for the table cell based on the specified table cell borders
		/// </summary>
		/// <param name="tableCell">table cell borders</param>
		private void SetElementsOfTableCellBorders(TableCellBorders tableCell)
		{
			if (tableCell == null)
			{
				return;
			}
			// Each border from the table style replaces any earlier entry for that edge outright,
			// unlike the cell-properties overload, which merges.
			if (tableCell.LeftBorder != null)
			{
				this.frameStyles[TableCellBorderStyle.LeftBorder] = CreateLineStyleFrom(tableCell.LeftBorder);
			}
			if (tableCell.RightBorder != null)
			{
				this.frameStyles[TableCellBorderStyle.RightBorder] = CreateLineStyleFrom(tableCell.RightBorder);
			}
			if (tableCell.TopBorder != null)
			{
				this.frameStyles[TableCellBorderStyle.TopBorder] = CreateLineStyleFrom(tableCell.TopBorder);
			}
			if (tableCell.BottomBorder != null)
			{
				this.frameStyles[TableCellBorderStyle.BottomBorder] = CreateLineStyleFrom(tableCell.BottomBorder);
			}
			if (tableCell.TopLeftToBottomRightBorder != null)
			{
				this.frameStyles[TableCellBorderStyle.SlashBorder] = CreateLineStyleFrom(tableCell.TopLeftToBottomRightBorder);
			}
			if (tableCell.TopRightToBottomLeftBorder != null)
			{
				this.frameStyles[TableCellBorderStyle.BackSlashBorder] = CreateLineStyleFrom(tableCell.TopRightToBottomLeftBorder);
			}
		}
		/// <summary>
		/// Updates the settings for the table cell based on the specified table cell properties
		/// </summary>
		/// <param name="tableCell">table cell properties</param>
		private void SetElementsOfTableCellBorders(TableCellProperties tableCell)
		{
			if (tableCell == null)
			{
				return;
			}

			if (tableCell.LeftBorderLineProperties != null)
			{
				// When the edge already has a style, the cell's line properties are layered onto
				// it so attributes the cell leaves out keep the style's values. Otherwise the
				// cell's line alone defines the border.
				if (this.FrameStyles.ContainsKey(TableCellBorderStyle.LeftBorder))
				{
					this.FrameStyles[TableCellBorderStyle.LeftBorder].ApplyElement(tableCell.LeftBorderLineProperties);
				}
				else
				{
					this.FrameStyles[TableCellBorderStyle.LeftBorder] = new CompositeLineStyle(tableCell.LeftBorderLineProperties);
				}
			}
			if (tableCell.RightBorderLineProperties != null)
			{
				if (this.FrameStyles.ContainsKey(TableCellBorderStyle.RightBorder))
				{
					this.FrameStyles[TableCellBorderStyle.RightBorder].ApplyElement(tableCell.RightBorderLineProperties);
				}
				else
				{
					this.FrameStyles[TableCellBorderStyle.RightBorder] = new CompositeLineStyle(tableCell.RightBorderLineProperties);
				}
			}
			if (tableCell.TopBorderLineProperties != null)
			{
				if (this.FrameStyles.ContainsKey(TableCellBorderStyle.TopBorder))
				{
					this.FrameStyles[TableCellBorderStyle.TopBorder].ApplyElement(tableCell.TopBorderLineProperties);
				}
				else
				{
					this.FrameStyles[TableCellBorderStyle.TopBorder] = new CompositeLineStyle(tableCell.TopBorderLineProperties);
				}
			}
			if (tableCell.BottomBorderLineProperties != null)
			{
				if (this.FrameStyles.ContainsKey(TableCellBorderStyle.BottomBorder))
				{
					this.FrameStyles[TableCellBorderStyle.BottomBorder].ApplyElement(tableCell.BottomBorderLineProperties);
				}
				else
				{
					this.FrameStyles[TableCellBorderStyle.BottomBorder] = new CompositeLineStyle(tableCell.BottomBorderLineProperties);
				}
			}
			if (tableCell.TopLeftToBottomRightBorderLineProperties != null)
			{
				if (this.FrameStyles.ContainsKey(TableCellBorderStyle.SlashBorder))
				{
					this.FrameStyles[TableCellBorderStyle.SlashBorder].ApplyElement(tableCell.TopLeftToBottomRightBorderLineProperties);
				}
				else
				{
					this.FrameStyles[TableCellBorderStyle.SlashBorder] = new CompositeLineStyle(tableCell.TopLeftToBottomRightBorderLineProperties);
				}
			}
			// The cell's bottom-left to top-right line is stored under BackSlashBorder, the same
			// key the table-style overload uses for its top-right to bottom-left border.
			if (tableCell.BottomLeftToTopRightBorderLineProperties != null)
			{
				if (this.FrameStyles.ContainsKey(TableCellBorderStyle.BackSlashBorder))
				{
					this.FrameStyles[TableCellBorderStyle.BackSlashBorder].ApplyElement(tableCell.BottomLeftToTopRightBorderLineProperties);
				}
				else
				{
					this.FrameStyles[TableCellBorderStyle.BackSlashBorder] = new CompositeLineStyle(tableCell.BottomLeftToTopRightBorderLineProperties);
				}
			}
		}
		/// <summary>
		/// Creates line style 
		/// </summary>
		/// <param name="border">Line 3D properties</param>
		/// <returns>Line style for a border</returns>
		private CompositeLineStyle CreateLineStyleFrom(ThemeableLineStyleType border)
		{
			CompositeLineStyle lineStyle;
			// A theme line index gives the base line style, and the reference's own colour then
			// overrides it. Without an index, the outline alone defines the line.
			if (border.LineReference != null && border.LineReference.Index != null)
			{
				lineStyle = this.ourContext.ThemeColorScheme.IndexLineStyle(border.LineReference.Index.Value);
				lineStyle.ApplyElement(border.LineReference);
			}
			else
			{
				lineStyle = new CompositeLineStyle(border.Outline);
			}
			return lineStyle;
		}
		#endregion
	}
}
