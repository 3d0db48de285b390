/*
 * Builds the drawn form of an oval shape: an ellipse that fills the shape's size and position,
 * with fill, stroke and dash settings taken from the element's attributes. Render is a one-call
 * helper that prepares the shape with Y and then passes it to the target. Z supplies the style
 * that the base class reads from; it merges the element's inline style with its coordinate, fill
 * and stroke attributes.
 */
namespace A {
	using DocumentFormat.OpenXml.Vml;
	using System.Windows;
	using System.Windows.Media;

	internal class OvalShape : LOC {
		#region data members

		/// <summary>
		/// The element that is being rendered. Y reads its Stroked flag, and Z and
		/// AddCoordinateDefaults read its attributes.
		/// </summary>
		private Oval oval;

		#endregion

		#region construction

		public OvalShape(Oval oval, NNC target, NVC context, ONC settings, LOC baseElement) : base(oval, target, context, settings, baseElement) {
			this.oval = oval;
		}
		#endregion

		#region properties

		/// <summary>
		/// The shape is created with no base element, so in Y the fixed-position check passes for
		/// any absolutely positioned oval. Y has to run before the shape is handed to the target,
		/// because it is Y that adds the ellipse.
		/// </summary>
		public static void Render(Oval oval, NNC target, NVC context, ONC settings) {
			OvalShape shape = new OvalShape(oval, target, context, settings, null);
			shape.Y();
			target.VF(shape.Shape);
		}

		/// <summary>
		/// Prepare the Shape given for node creation
		/// </summary>
		public override void Y() {
			// The base preparation runs first, because every value used below (Attributes, Size,
			// Pos, Shape, StrokeDashArray) is read after it.
			base.Y();

			Color? fillColor = Attributes.FillColor.GetValueOrDefault(Colors.White);

			// The ellipse fills the bounding box, so its centre is the position plus one radius on
			// each axis. For example, a box 120 by 60 at (10, 20) gives radii 60 and 30 and a
			// centre at (70, 50).
			double radiusX = Size.Width / 2;
			double radiusY = Size.Height / 2;

			WSC ellipse = WSC.NF(Shape.BindingElement.SP, null,
				Pos.X + radiusX, Pos.Y + radiusY, radiusX, radiusY);
			ellipse.HE = fillColor;

			Color strokeColor = Attributes.StrokeColor.GetValueOrDefault(Colors.Black);
			double strokeWeight = Attributes.StrokeWeight;

			// When Stroked is absent or true, any weight below 1 is raised to 1, so a stroke is
			// always visible. When Stroked is false the attribute weight is kept as it is, and a
			// weight of 0 leaves the ellipse with no stroke colour or width.
			if (oval.Stroked == null || oval.Stroked.Value) {
				if (strokeWeight < 1) {
					strokeWeight = 1;
				}
			}

			if (strokeWeight != 0) {
				ellipse.FE = strokeColor;
				ellipse.EE = strokeWeight;
			}

			Shape.CF(ellipse);

			// The arguments work out to two thirds of the width, one sixth of the width and one
			// sixth of the height. For a 120 by 60 box that is AB(80, 20, 10).
			AB(Size.Width - 2 * radiusX / 3, radiusX / 3, radiusY / 3);

			// The dash pattern is computed from the weight after it may have been raised to 1, so
			// it matches the stroke width that was set above.
			ellipse.GE = FRC.E(StrokeDashArray, strokeWeight);

			if (Attributes.Position == NQC.PositionMode.Absolute) {
				if (BaseElement == null || BaseElement.Shape.HasFixedPosition) {
					Shape.HasFixedPosition = true;
				}
			}
		}

		/// <summary>
		/// Overriden to handle the stroke and fill attributes
		/// </summary>
		protected override NQC Z() {
			// The inline style comes first, and then the coordinate, fill and stroke attributes
			// are added, so that Attributes can expose them through a single style object.
			NQC style = new NQC(oval.Style);

			style.Properties.Add(JZC.B(4023), oval.CoordinateSize);
			style.Properties.Add(JZC.B(4124), oval.CoordinateOrigin);
			style.Properties.Add(JZC.B(4042), oval.FillColor);
			style.Properties.Add(JZC.B(4061), oval.StrokeColor);
			style.Properties.Add(JZC.B(4084), oval.StrokeWeight);

			AddCoordinateDefaults(style);

			return style;
		}

		private void AddCoordinateDefaults(NQC style) {

			// The defaults apply only when at least one of the two coordinate attributes is
			// present. Whichever of the two is missing is then filled with a fixed default value.
			if (oval.CoordinateSize != null || oval.CoordinateOrigin != null) {
				if (oval.CoordinateOrigin != null) {
					style.Properties.Add(JZC.B(4124), oval.CoordinateOrigin);
				}
				else {
					style.Properties.Add(JZC.B(4124), JZC.B(4147));
				}

				if (oval.CoordinateSize != null) {
					style.Properties.Add(JZC.B(4023), oval.CoordinateSize);
				}
				else {
					style.Properties.Add(JZC.B(4023), JZC.B(6567));
				}
			}
		}
		#endregion

	}
}
