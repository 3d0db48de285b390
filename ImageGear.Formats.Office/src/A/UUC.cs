/*
 * Defines a shape geometry made of two paths: a closed outline of two arcs joined by a straight
 * segment, filled normally, and an open arc with no fill. T registers guide formulas and reads
 * them both as coordinates and as raw values. It then sets the text rectangle V and returns the
 * outline first and the open arc second.
 */
using System.Collections.Generic;
using System.Runtime;


namespace A
{
	class UUC : CNC
	{
		public UUC(YUC binding, System.Windows.Media.Transform transform,
			DocumentFormat.OpenXml.Drawing.AdjustValueList avValues, ZYC shapeAnimation)
		: base( binding, transform, avValues, shapeAnimation )
		{
		}


		protected override void U()
		{
			Formula.D("hR", "wR");
			Formula.D("l", "bR");
		}


		protected override ICollection<NopiPathItem> T( ICollection<NopiElement> vertices )
		{
			Formula.D("midX", "r" );
			Formula.D("dxPos", "dyPos" );
			double bW = X("a1");
			double bH = X("a2");
			double midX = Formula.E("midX");
			double dxPos = Formula.E("dxPos");
			double yC = Z();
			// midY maps the midX guide through Y, while midX above is the raw formula value, so
			// the two can differ.
			double midY = Y("midX");
			// dyPos measures back from the bottom edge: EndY 200 and midX 50 give 150.
			double dyPos = EndY - midX;

			V.Left = Formula.E("a1");
			V.Top = Formula.E("t");
			V.Right = Width - Formula.E("a2");
			V.Bottom = Height - Formula.E("b");	

			// closed outline path
			GVC frame = GVC.HE( Shape.BindingElement, "lt" );
			frame.IsClosed = true;
			frame.EF();
			frame.TC( bW, midY, true );
			frame.KF( dxPos, midX, yC, false, IsCounterClockWise, bH, midY, true );
			frame.HF( bH, dyPos, true );
			frame.KF( dxPos, midX, yC, false, IsCounterClockWise, bW, dyPos, true );
			frame.GF( ShapeTransform );
			frame.FF();
			frame.QC();

			// open path, not filled
			GVC fill = GVC.HE( Shape.BindingElement, "lt" );
			fill.EF();
			fill.TC(bH, midY, true);
			fill.KF(dxPos, midX, yC, false, IsCounterClockWise, bW, midY, true );
			fill.GF( ShapeTransform );
			fill.FF();
			fill.QC();

			// make single result
			NopiPathItem bkgnd = new NopiPathItem( frame, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm );
			NopiPathItem fillOnly = new NopiPathItem( fill, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.None );
			List<NopiPathItem> total = new List<NopiPathItem>( 2 );
			total.Add( bkgnd );
			total.Add( fillOnly );
			return total;
		}
	}
}
