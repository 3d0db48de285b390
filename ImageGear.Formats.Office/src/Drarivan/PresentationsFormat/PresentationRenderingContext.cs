using System.Linq;
using System.Windows;
using System.Windows.Media;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Presentation;
using M = DocumentFormat.OpenXml.Drawing;
using P = DocumentFormat.OpenXml.Presentation;
using W = DocumentFormat.OpenXml.Wordprocessing;
using System.Runtime.CompilerServices;

namespace Drarivan.PresentationsFormat
{
	/// <summary>
	/// Populates the rendering settings from the presentation document
	/// </summary>
	internal class PresentationRenderingContext
	{
		#region Fields
		private Typeface typeface;
		private TextAlignment justification;
		private FlowDirection flowDirection;
		private BaselineAlignment vertAlignment;
		private W.LineSpacingRuleValues lineSpacingRule;
		private Size pageSize;
		private double tabStopSize;
		private EnumValue<W.TableVerticalAlignmentValues> tableCellAlignment;
		#endregion

		#region Constructor
		/// <summary>
		/// Default constructor, sets the default rendering cotext
		/// </summary>
		public PresentationRenderingContext()
		{
			// Every context starts from these fixed defaults, and nothing in this class changes
			// them after construction because all setters are private.
			this.RegularTypeface = new Typeface(new FontFamily("Arial"), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal);
			this.Justification = TextAlignment.Left;
			this.FlowDirection = FlowDirection.LeftToRight;
			this.BaselineAlignment = BaselineAlignment.Baseline;
			this.LineSpacingRule = W.LineSpacingRuleValues.Auto;
			// Page size is in drawing units; 816 by 1056 is the default page before any document
			// size applies.
			this.PageSize = new Size(816, 1056);
			// A default tab stop of 36 points (half an inch), converted once here so that callers can use the
			// value directly in drawing units.
			this.TabStopSize = 36 * YSC.B;
			// Cell text sits at the top unless a cell or table style says otherwise.
			this.TableCellAlignment = W.TableVerticalAlignmentValues.Top;
		}
		#endregion
		#region Properties
		/// <summary>
		/// Gets the default typeface
		/// </summary>
		public Typeface RegularTypeface
		{
			get
			{
				return typeface;
			}
			private set
			{
				typeface = value;
			}
		}
		/// <summary>
		/// Gets the default justification
		/// </summary>
		public TextAlignment Justification
		{
			get
			{
				return justification;
			}
			private set
			{
				justification = value;
			}
		}
		/// <summary>
		/// Gets the FlowDirection 
		/// </summary>
		public FlowDirection FlowDirection
		{
			get
			{
				return flowDirection;
			}
			private set
			{
				flowDirection = value;
			}
		}
		/// <summary>
		/// Gets the baseline alignment
		/// </summary>
		public BaselineAlignment BaselineAlignment
		{
			get
			{
				return vertAlignment;
			}
			private set
			{
				vertAlignment = value;
			}
		}
		/// <summary>
		/// Gets the line spacing rule
		/// </summary>
		public W.LineSpacingRuleValues LineSpacingRule
		{
			get
			{
				return lineSpacingRule;
			}
			private set
			{
				lineSpacingRule = value;
			}
		}
		/// <summary>
		/// Gets the page size
		/// </summary>
		public Size PageSize
		{
			get
			{
				return pageSize;
			}
			private set
			{
				pageSize = value;
			}
		}
		/// <summary>
		/// Gets the tab stop size
		/// </summary>
		public double TabStopSize
		{
			get
			{
				return tabStopSize;
			}
			private set
			{
				tabStopSize = value;
			}
		}
		/// <summary>
		/// Gets the table cell alignment
		/// </summary>
		public EnumValue<W.TableVerticalAlignmentValues> TableCellAlignment
		{
			get
			{
				return tableCellAlignment;
			}
			private set
			{
				tableCellAlignment = value;
			}
		}
		#endregion
	}
}
