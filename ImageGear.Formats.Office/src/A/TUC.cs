/*
 * Defines a shape geometry: U registers guide formulas, and T turns named guides into a single
 * closed outline of ten vertices with normal fill. T first registers more formulas. It then reads
 * each guide as an X or Y coordinate and sets the text rectangle V from raw guide values. Finally
 * it builds the outline path and returns it as the only item.
 */
using System.Collections.Generic;


namespace A
{
	class TUC : CNC
	{
		public TUC( YUC binding, System.Windows.Media.Transform transform,
			DocumentFormat.OpenXml.Drawing.AdjustValueList avValues, ZYC shapeAnimation )
		: base( binding, transform, avValues, shapeAnimation )
		{
		}


		protected override void U()
		{
			Formula.D("hR", "a");
			Formula.D("dxL", "hR");
		}


		protected override ICollection<NopiPathItem> T( ICollection<NopiElement> vertices )
		{
			Formula.D("midX", "dyPos");
			Formula.D("hypotW", "r");
			Formula.D("wt", "t");
			Formula.D("ht", "b");
			Formula.D(JZC.B(1836), JZC.B(17975));
			Formula.D(JZC.B(7049), JZC.B(16307));
			Formula.D(JZC.B(1700), JZC.B(17994));
			Formula.D(JZC.B(1994), JZC.B(18015));
			Formula.D(JZC.B(1736), JZC.B(18036));
			Formula.D(JZC.B(1772), JZC.B(18061));
			Formula.D(JZC.B(1928), JZC.B(18084));
			double bW = X("l");
			double tW = X("r");
			double bH = Y("dyB");
			double tH = Y("dyT");
			double rW = X("wt");
			double lW = X("wb");
			double rH = Y("ht");
			double lH = Y("hb");
			double midY = Y(JZC.B(1521));

			V.Left = Formula.E("l");
			V.Top = Formula.E("dyT");
			// Right and bottom are insets from the far edges: with Width 100 and guide r at 20,
			// V.Right is 80.
			V.Right = Width - Formula.E("r");
			V.Bottom = Height - Formula.E("dyB");	

			// closed outline path
			GVC frame = GVC.HE( Shape.BindingElement, "lt" );
			frame.IsClosed = true;
			frame.EF();
			// The ten vertices are added in outline order, starting at the point at the left guide
			// and midY.
			frame.TC( bW, midY, true );
			frame.HF( rW, bH, true );
			frame.HF( rW, rH, true );
			frame.HF( lW, rH, true );
			frame.HF( lW, bH, true );
			frame.HF( tW, midY, true );
			frame.HF( lW, tH, true );
			frame.HF( lW, lH, true );
			frame.HF( rW, lH, true );
			frame.HF( rW, tH, true );
			bool ignore = frame.GF( ShapeTransform );
			frame.FF();
			frame.QC();
			NopiPathItem bkgnd = new NopiPathItem( frame, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm );

			// make single result
			List<NopiPathItem> total = new List<NopiPathItem>( 1 );
			total.Add( bkgnd );
			return total;
		}
	}
}
