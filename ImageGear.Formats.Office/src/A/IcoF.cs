/*
 * Converts Word underline settings into WPF text decorations and draws underline and strikethrough
 * lines for runs that have been laid out, then loads a PowerPoint slide into a page. HYC.A stores
 * a single styled underline decoration on a style. HYC.B later reads it back and draws it as a GVC
 * line, placing it with run metrics when a neighbouring run has the same dash pattern so their
 * underlines meet. HYC.C draws a black strikethrough from typeface metrics. JYC.Q gathers the
 * slide's layout, master and color map, where slide overrides win over layout overrides, which win
 * over the master. It then appends the background and the master, layout and slide shape groups to
 * the page, in that order. While each shape tree is built, the IsLayoutLoading flags steer P to
 * the part that owns its relationship ids.
 */
using DocumentFormat.OpenXml.Wordprocessing;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;

namespace A {
	internal static class HYC {
		/// <summary>
		/// Starts from WPF's stock underline and swaps in a pen per Val; None returns without
		/// storing anything, and a null Val, Single or any unlisted value gives a solid 0.5-wide
		/// pen.
		/// </summary>
		public static void A(VQC target, Underline underline, Brush foreground, UVC context) {
			TextDecorationCollection decorations;
			decorations = new TextDecorationCollection(TextDecorations.Underline);
			if (decorations.Count == 0) {
				return;
			}
			Brush brush;
			// Only a SolidColorBrush foreground is passed on; any other brush type arrives as null
			// through the as cast.
			brush = NXC.A(underline.Color, underline.ThemeColor, underline.ThemeShade, underline.ThemeTint, foreground as SolidColorBrush, context);
			TextDecoration decoration;
			decoration = decorations[0].Clone();
			if (underline.Val != null) {
				switch (underline.Val.Value) {
				case UnderlineValues.None:
					return;
				// Heavy styles use a 1.0 pen, light ones 0.5. WPF dash lengths scale with pen
				// thickness, so Dash at 0.5 draws 6-unit dashes with 4-unit gaps.
				case UnderlineValues.Thick:
					decoration.Pen = new Pen(brush, 1.0);
					break;
				case UnderlineValues.Dotted:
					decoration.Pen = new Pen(brush, 0.5);
					decoration.Pen.DashStyle = new DashStyle(new double[2] {
						2.0,
						4.0
					}, 0.0);
					break;
				case UnderlineValues.DottedHeavy:
					decoration.Pen = new Pen(brush, 1.0);
					decoration.Pen.DashStyle = new DashStyle(new double[2] {
						1.0,
						3.0
					}, 0.0);
					break;
				case UnderlineValues.Dash:
					decoration.Pen = new Pen(brush, 0.5);
					decoration.Pen.DashStyle = new DashStyle(new double[2] {
						12.0,
						8.0
					}, 0.0);
					break;
				case UnderlineValues.DashedHeavy:
					decoration.Pen = new Pen(brush, 1.0);
					decoration.Pen.DashStyle = new DashStyle(new double[2] {
						6.0,
						4.0
					}, 0.0);
					break;
				case UnderlineValues.DashLong:
					decoration.Pen = new Pen(brush, 0.5);
					decoration.Pen.DashStyle = new DashStyle(new double[2] {
						24.0,
						14.0
					}, 0.0);
					break;
				case UnderlineValues.DashLongHeavy:
					decoration.Pen = new Pen(brush, 1.0);
					decoration.Pen.DashStyle = new DashStyle(new double[2] {
						20.0,
						10.0
					}, 0.0);
					break;
				case UnderlineValues.DotDash:
					decoration.Pen = new Pen(brush, 0.5);
					decoration.Pen.DashStyle = new DashStyle(new double[4] {
						2.0,
						5.0,
						12.0,
						5.0
					}, 0.0);
					break;
				case UnderlineValues.DashDotHeavy:
					decoration.Pen = new Pen(brush, 1.0);
					decoration.Pen.DashStyle = new DashStyle(new double[4] {
						1.0,
						4.0,
						6.0,
						4.0
					}, 0.0);
					break;
				case UnderlineValues.DotDotDash:
					decoration.Pen = new Pen(brush, 0.5);
					decoration.Pen.DashStyle = new DashStyle(new double[6] {
						2.0,
						5.0,
						2.0,
						5.0,
						12.0,
						5.0
					}, 0.0);
					break;
				case UnderlineValues.DashDotDotHeavy:
					decoration.Pen = new Pen(brush, 1.0);
					decoration.Pen.DashStyle = new DashStyle(new double[6] {
						1.0,
						4.0,
						1.0,
						4.0,
						6.0,
						4.0
					}, 0.0);
					break;
				case UnderlineValues.Single:
				default:
					decoration.Pen = new Pen(brush, 0.5);
					break;
				}
			} else {
				decoration.Pen = new Pen(brush, 0.5);
			}
			// Replaces the stock entry so the collection holds exactly one decoration, the
			// customized one.
			decorations.Remove(decorations[0]);
			decorations.Add(decoration);
			// Stored under TextDecorationsProperty, where FindDecoration reads it back through
			// Style.Z when neighbouring runs are compared.
			target.BB<TextDecorationCollection>(TVC.F(NopiRunElement.TextDecorationsProperty, decorations));
		}

			public static void B(NopiRunElement run, TextDecoration decoration)
		{
			// A decoration without a pen draws nothing; A sets a pen in every case except None.
			if (decoration.Pen == null)
			{
				return;
			}
			global::System.Windows.Media.SolidColorBrush solidColorBrush;
			solidColorBrush = (decoration.Pen.Brush as global::System.Windows.Media.SolidColorBrush);
			GVC line;
			line = GVC.HE(run.BindingElement, null, false);
			// Colour can only be taken from a solid brush; any other brush, or none, gives black.
			line.StrokeColor = (solidColorBrush?.Color ?? global::System.Windows.Media.Color.FromRgb(0, 0, 0));
			if (decoration.Pen.DashStyle != null)
				{
					DoubleCollection dashes;
					dashes = decoration.Pen.DashStyle.Dashes;
					if (dashes != null)
						{
							// An empty or missing dash list leaves the line solid.
							if (dashes.Count > 0)
								{
									double[] array;
									array = new double[dashes.Count];
									dashes.CopyTo(array, 0);
									line.StrokeDashArray = array;
								}
						}
				}
			double offset;
			// Starts at BoundingBox.G, shifted by Baseline minus ActualBaseline, then down by pen
			// thickness; e.g. G 100, ActualBaseline 14, Baseline 12, thickness 1 gives 99.
			offset = run.BoundingBox.G - run.Metrics.ActualBaseline;
			offset += run.Metrics.Baseline;
			offset += decoration.Pen.Thickness;
			double thickness;
			// If either neighbour has an underline with the same dashes, the run's own underline
			// metrics are used so joined underlines line up; otherwise typeface values scaled by
			// em size are used.
			if (HasSameDashes(FindDecoration(run.Previous as NopiRunElement, TextDecorationLocation.Underline), decoration) || HasSameDashes(FindDecoration(run.Next as NopiRunElement, TextDecorationLocation.Underline), decoration))
				{
					offset += run.Metrics.UnderlinePosition;
					thickness = run.Metrics.UnderlineThickness;
				}
			else
				{
					// Typeface.UnderlinePosition is given in em units and is usually negative, so
					// Abs keeps the shift downward; e.g. -0.1 at 20 em gives +2.
					offset += global::System.Math.Abs(run.Metrics.Properties.Typeface.UnderlinePosition * run.Metrics.Properties.FontRenderingEmSize);
					thickness = run.Metrics.Properties.Typeface.UnderlineThickness * run.Metrics.Properties.FontRenderingEmSize;
				}
			line.StrokeWidth = thickness;
			line.EF();
			line.TC(run.BoundingBox.F, offset, true);
			line.HF(run.BoundingBox.F + run.BoundingBox.H, offset, true);
			line.FF();
			line.QC();
			run.AddDecoration(line);
		}

		/// <summary>
		/// Always black; thickness is the typeface's strikethrough thickness times the em size.
		/// </summary>
		public static void C(NopiRunElement run) {
			GVC line;
			line = GVC.HE(run.BindingElement, null, false);
			line.StrokeColor = global::System.Windows.Media.Color.FromRgb(0, 0, 0);
			line.StrokeWidth = run.Metrics.Properties.Typeface.StrikethroughThickness * run.Metrics.Properties.FontRenderingEmSize;
			double offset;
			offset = run.BoundingBox.G - run.Metrics.ActualBaseline;
			offset += run.Metrics.Baseline;
			// Subtracting moves the line up from the baseline: by its own width and by
			// StrikethroughPosition times em size, e.g. 0.3 at 20 em moves it 6 up.
			offset -= line.StrokeWidth;
			offset -= run.Metrics.Properties.Typeface.StrikethroughPosition * run.Metrics.Properties.FontRenderingEmSize;
			line.EF();
			line.TC(run.BoundingBox.F, offset, true);
			line.HF(run.BoundingBox.F + run.BoundingBox.H, offset, true);
			line.FF();
			line.QC();
			run.AddDecoration(line);
		}

		/// <summary>
		/// Returns the first decoration at the requested location, or null when the run, its style
		/// or a stored collection is missing.
		/// </summary>
		private static TextDecoration FindDecoration(NopiRunElement run, TextDecorationLocation location) {
			if (run == null || run.Style == null) {
				return null;
			}
			TextDecorationCollection textDecorationCollection;
			textDecorationCollection = null;
			if (run.Style.Z(NopiRunElement.TextDecorationsProperty, ref textDecorationCollection))
				{
					foreach (TextDecoration item in textDecorationCollection)
						{
							if (item.Location == location)
								{
									return item;
								}
						}
				}
			return null;
		}

			/// <summary>
			/// Dash patterns match when neither pen has a DashStyle, or both dash lists are null,
			/// or both have the same values in order; a DashStyle on only one side gives false.
			/// </summary>
			private static bool HasSameDashes(TextDecoration first, TextDecoration second)
		{
			if (first == null || second == null)
				{
					return false;
				}
			if (first.Pen == null || second.Pen == null)
				{
					return false;
				}
			if (first.Pen.DashStyle == null)
				{
					if (second.Pen.DashStyle == null)
				{
					return true;
				}
				}
			if (first.Pen.DashStyle == null || second.Pen.DashStyle == null)
				{
					return false;
				}
			DoubleCollection dashes;
			dashes = first.Pen.DashStyle.Dashes;
			DoubleCollection dashes2;
			dashes2 = second.Pen.DashStyle.Dashes;
			if (dashes == null && dashes2 == null)
				{
					return true;
				}
			if (dashes == null || dashes2 == null || dashes.Count != dashes2.Count)
				{
					return false;
				}
			for (int i = 0; i < dashes.Count; i++)
				{
					if (dashes[i] != dashes2[i])
						{
							return false;
						}
				}
			return true;
		}
	}
	internal class JYC {
		private readonly DocumentFormat.OpenXml.Presentation.Slide slide;

		private readonly UVC context;

		private readonly VCD page;

		private readonly CTC colorMap;

		private readonly ANC layout;

		private readonly ANC master;

		/// <summary>
		/// Turned off only when the slide explicitly sets ShowMasterShapes to false; when it is
		/// absent, master and layout shapes are shown.
		/// </summary>
		private readonly bool showMasterShapes = true;

		private bool isLayoutLoading;

		private bool isMasterLayoutLoading;

		private GXC slideBackground;

		internal UVC K {
			get {
				return this.context;
			}
		}

		internal CTC L {
			get {
				return this.colorMap;
			}
		}

		internal ANC M {
			get {
				return this.layout;
			}
		}

		internal ANC N {
			get {
				return this.master;
			}
		}

		internal VCD O {
			get {
				return this.page;
			}
		}

		internal bool IsLayoutLoading {
			get {
				return this.isLayoutLoading;
			}
			private set {
				this.isLayoutLoading = value;
			}
		}

		internal bool IsMasterLayoutLoading {
			get {
				return this.isMasterLayoutLoading;
			}
			private set {
				this.isMasterLayoutLoading = value;
			}
		}

		internal GXC Background {
			get {
				return this.slideBackground;
			}
			private set {
				this.slideBackground = value;
			}
		}

		private JYC(DocumentFormat.OpenXml.Presentation.Slide slide, CTC colorMap, ANC layout, ANC master, VCD page, UVC context) {
			if (context == null) {
				throw new ArgumentNullException(JZC.B(15892));
			}
			this.slide = slide;
			this.colorMap = colorMap;
			this.layout = layout;
			this.master = master;
			this.page = page;
			this.context = context;
			if (this.slide.ShowMasterShapes != null) {
				if (!this.slide.ShowMasterShapes.Value) {
					this.showMasterShapes = false;
				}
			}
		}

			/// <summary>
			/// While layout or master shapes load, ids resolve only against that part. Otherwise
			/// the slide part is tried first, then the layout, then the master, moving on after any
			/// exception.
			/// </summary>
			public DocumentFormat.OpenXml.Packaging.OpenXmlPart P(string relationshipId)
		{
			if (IsLayoutLoading)
				{
					if (!IsMasterLayoutLoading)
				{
					return layout.G.GetPartById(relationshipId);
				}
					return master.G.GetPartById(relationshipId);
				}
			try
				{
					return this.slide.SlidePart.GetPartById(relationshipId);
				}
			catch (global::System.Exception)
				{
					try
						{
							return layout.G.GetPartById(relationshipId);
						}
					catch (global::System.Exception)
						{
							return master.G.GetPartById(relationshipId);
						}
				}
		}

		/// <summary>
		/// The color map starts from the master and then takes the layout override and the slide
		/// override, in that order, so the slide's mapping wins.
		/// </summary>
		internal static JYC Q(DocumentFormat.OpenXml.Packaging.SlidePart slidePart, VCD page, UVC context) {
			DocumentFormat.OpenXml.Packaging.SlideMasterPart slideMasterPart;
			slideMasterPart = slidePart.SlideLayoutPart.SlideMasterPart;
			DocumentFormat.OpenXml.Presentation.SlideMaster slideMaster;
			slideMaster = slideMasterPart.SlideMaster;
			ANC masterData;
			masterData = ANC.I(true, slideMaster.CommonSlideData, slidePart.SlideLayoutPart.SlideMasterPart);
				CTC colorMap;
				colorMap = new CTC(context);
				colorMap.N(slideMasterPart);
				DocumentFormat.OpenXml.Presentation.SlideLayout slideLayout;
				slideLayout = slidePart.SlideLayoutPart.SlideLayout;
				ANC layoutData;
				// A layout without ShowMasterShapes counts as showing them.
				layoutData = ANC.I(slideLayout.ShowMasterShapes != null ? slideLayout.ShowMasterShapes.Value : true, slideLayout.CommonSlideData, slidePart.SlideLayoutPart);
					if (slideLayout.ColorMapOverride != null) {
					colorMap.O(slideLayout.ColorMapOverride.OverrideColorMapping);
				}
					DocumentFormat.OpenXml.Presentation.Slide slide;
					slide = slidePart.Slide;
					if (slide.ColorMapOverride != null) {
					colorMap.O(slide.ColorMapOverride.OverrideColorMapping);
				}
					JYC result;
					result = new JYC(slide, colorMap, layoutData, masterData, page, context);
					// Loading happens here, after construction, so every field P and LoadContent
					// read is already set.
					result.LoadSlideData();
					return result;
		}

		private void LoadSlideData() {
			DocumentFormat.OpenXml.Presentation.CommonSlideData commonSlideData;
			commonSlideData = slide.CommonSlideData;
			if (commonSlideData != null) {
				LoadContent(commonSlideData);
			}
		}

			private void LoadContent(DocumentFormat.OpenXml.Presentation.CommonSlideData slideData)
		{
			IYC backgroundSource;
			backgroundSource = IYC.A;
			DocumentFormat.OpenXml.Presentation.Background background;
			background = slideData.Background;
			// Background falls back from slide to layout to master, and backgroundSource records
			// which one supplied it.
			if (background == null)
				{
					background = layout.Background;
					backgroundSource = IYC.B;
				}
			if (background == null)
				{
					background = master.Background;
					backgroundSource = IYC.C;
				}
			if (background != null) {
				Background = GXC.JB(background, this, backgroundSource, null);
				// Appended first so every shape group added later is placed after it on the page.
				O.AppendChild(Background.Y.BindingElement);
			}
			DocumentFormat.OpenXml.Presentation.ShapeTree shapeTree;
			// Master shapes need both the layout and the slide to allow them, while layout shapes
			// need only the slide.
			if (layout.ShowMasterShapes && showMasterShapes)
				{
					shapeTree = master.H;
					if (shapeTree != null)
						{
							// The flags are set before the group is built so any relationship id
							// inside it resolves against the master part.
							IsLayoutLoading = true;
							IsMasterLayoutLoading = true;
							YUC group;
							group = QWC.NativeGroupFrame(shapeTree, this, null);
								group.Id = JZC.B(20880);
								O.AppendChild(group.BindingElement);
						}
				}
			if (showMasterShapes) {
				shapeTree = layout.H;
				if (shapeTree != null)
					{
						IsLayoutLoading = true;
						IsMasterLayoutLoading = false;
						YUC group;
						group = QWC.NativeGroupFrame(shapeTree, this, null);
							group.Id = JZC.B(20903);
							O.AppendChild(group.BindingElement);
					}
			}
			// Cleared so the slide's own shapes resolve ids through the slide-first fallback in P.
			IsLayoutLoading = false;
			IsMasterLayoutLoading = false;
			shapeTree = slideData.ShapeTree;
			if (shapeTree != null) {
				YUC group;
				group = QWC.NativeGroupFrame(shapeTree, this, null);
				group.Id = JZC.B(20926);
				O.AppendChild(group.BindingElement);
			}
		}
	}
}
