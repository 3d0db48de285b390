/*
 * Turns an inline Word drawing into image objects. For each picture in the graphic data that
 * embeds a blip, it looks up the image part by its relationship id, builds an image sized and
 * placed from the EMU values, and adds the image to the parent. A picture is skipped when it has
 * no embed, when the part is not an image part, or when creation returns null.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Drawing.Pictures;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using System.Windows;
using A;

namespace A
{
	internal static class QUC
	{
		public static void A(Drawing drawing, NNC parent, NVC style, ONC document)
		{
			if (drawing.Inline != null && drawing.Inline.Graphic != null && drawing.Inline.Graphic.GraphicData != null)
			{
				XMC image = null;
				DocumentFormat.OpenXml.Drawing.Pictures.Picture picture;
				foreach (OpenXmlElement item in drawing.Inline.Graphic.GraphicData)
				{
					picture = item as DocumentFormat.OpenXml.Drawing.Pictures.Picture;
					if (picture != null && picture.BlipFill != null && picture.BlipFill.Blip != null && picture.BlipFill.Blip.Embed != null)
					{
						ImagePart imagePart = document.WordDocument.MainDocumentPart.GetPartById(picture.BlipFill.Blip.Embed) as ImagePart;
						if (imagePart != null && (image = CreateImage(drawing, imagePart, picture, parent, style, document)) != null)
						{
							parent.VF(image);
						}
					}
				}
			}
		}

		private static XMC CreateImage(Drawing drawing, OpenXmlPart imagePart, DocumentFormat.OpenXml.Drawing.Pictures.Picture picture, NNC parent, NVC style, ONC document)
		{
			// The value -1 remains when neither the inline extent nor the picture's own extents
			// supply a size.
			int width = -1;
			int height = -1;
			if (drawing.Inline.Extent != null)
			{
				// Extents are in EMUs, and 9525 EMUs make one pixel at 96 DPI, so 914400 (one
				// inch) gives 96. Integer division drops any remainder.
				width = PQC.F((string)drawing.Inline.Extent.Cx) / 9525;
				height = PQC.F((string)drawing.Inline.Extent.Cy) / 9525;
			}
			double x = 0.0;
			double y = 0.0;
			if (picture != null && picture.ShapeProperties != null)
			{
				DocumentFormat.OpenXml.Drawing.Transform2D transform2D = picture.ShapeProperties.Transform2D;
				if (transform2D != null)
				{
					// The picture's own shape extents, when present, override the inline extent
					// one axis at a time.
					DocumentFormat.OpenXml.Drawing.Extents extents = transform2D.Extents;
					if (extents != null)
					{
						if (extents.Cx != null && extents.Cx.HasValue)
						{
							width = PQC.F((string)extents.Cx) / 9525;
						}
						if (extents.Cy != null && extents.Cy.HasValue)
						{
							height = PQC.F((string)extents.Cy) / 9525;
						}
					}
					DocumentFormat.OpenXml.Drawing.Offset offset = transform2D.Offset;
					if (offset != null)
					{
						if (offset.X != null && offset.X.HasValue)
						{
							// The division is done on integers before the result is widened to
							// double, so fractional pixels are lost.
							x = PQC.F((string)offset.X) / 9525;
						}
						if (offset.Y != null && offset.Y.HasValue)
						{
							y = PQC.F((string)offset.Y) / 9525;
						}
					}
				}
			}
			SOC image = SOC.NF(parent.BindingElement, imagePart.GetStream(), width, height, x, y, document);
			// The style is set only when an image came back. A null result is passed back, and the
			// caller then skips it.
			if (image != null)
			{
				image.Style = style;
			}
			return image;
		}
	}
}
