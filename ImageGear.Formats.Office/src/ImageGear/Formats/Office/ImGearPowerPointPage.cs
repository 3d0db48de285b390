/*
 * Wraps one slide page and forwards drawing and rasterizing to it, keeping the slide's position in
 * the source list as its index. Cropping, rotating and clipping are rejected with an
 * UnsupportedModel error. EB attaches the page to a document, and FB detaches it and resets the
 * index to -1.
 */
using System.Windows;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Presentation;
using System.IO.Packaging;
using Core=ImageGear.Core;


namespace ImageGear.Formats.Office
{
	public class ImGearPowerPointPage : Core.ImGearVectorPage
	{
		private A.MKD m_Page;
		private int m_Index;
		internal ImGearPowerPointPage(A.MKD page, int index)
		{
			// The index stays -1 until the wrapped page's DIB has been assigned to the base page.
			m_Index = -1;
			m_Page = page;
			base.InternalDIB = m_Page.DIB;
			m_Index = index;
		}
		internal A.WO SB
		{
			get
			{
				return m_Page.SB;
			}
		}
		internal Core.ImGearVectorPage UB
		{
			get
			{
				return m_Page;
			}
		}
		public override Core.ImGearPage Clone()
		{
			// The clone wraps a copy of the underlying page and keeps the same slide index.
			return new ImGearPowerPointPage( m_Page.Clone() as A.MKD, m_Index );
		}
		public override Core.ImGearRasterPage Rasterize()
		{
			return m_Page.Rasterize();
		}
		public Core.ImGearRasterPage Rasterize( int bitDepth, int resolutionX, int resolutionY )
		{
			return m_Page.Rasterize(24 , resolutionX, resolutionY);
		}
		public Core.ImGearRasterPage Rasterize(double resolutionX, double resolutionY)
		{
			return m_Page.EC(resolutionX, resolutionY);
		}
		internal Core.ImGearRasterPage LB(int bitDepth, double resolutionX, double resolutionY)
		{
			return m_Page.LB(bitDepth, resolutionX, resolutionY);
		}
		internal Core.ImGearRasterPage EC(Core.ImGearDoublePoint origin, Core.ImGearSize size, double resolutionX, double resolutionY)
		{
			// Renders the region at origin with the given size at a fixed bit depth of 24.
			return m_Page.EC(origin, size, resolutionX, resolutionY, 24);
		}
		internal override void AcceptCrop(global::App.Metadata.IBoundedObject value)
		{
			Core.ImGearException.ThrowError( Core.ImGearErrorCodes.UnsupportedModel, IGPowerpoint.JZC.B(18278));
		}
		internal override void AcceptRotate(global::App.Metadata.IRotationSettings value)
		{
			Core.ImGearException.ThrowError( Core.ImGearErrorCodes.UnsupportedModel, IGPowerpoint.JZC.B(18401));
		}
		internal override void SetClipBounds( int x, int y, int width, int height )
		{
			Core.ImGearException.ThrowError( Core.ImGearErrorCodes.UnsupportedModel, IGPowerpoint.JZC.B(18528));
		}
		internal override void AcceptDraw(global::App.Metadata.IRenderContext target)
		{
			m_Page.AcceptDraw( target );
		}
		internal void EB( Core.ImGearDocument document )
		{
			base.AssignDocument(document);
		}
		internal void FB()
		{
			// Used by the owning document before it replaces its page array.
			base.ClearDocument();
			m_Index = -1;
		}
	}
}
