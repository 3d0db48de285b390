/*
 * Represents an embedded image as an element holding PNG data in base64. NF decodes a stream,
 * keeps its first frame, rescales it when a requested size differs, re-encodes it as PNG and fills
 * in position, size and the data attribute. In text layout the image acts as one PPC run, whose
 * IsPositioned follows IsFormatted. ND copies the image and its decorations into another document,
 * and RD shifts both.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Media.TextFormatting;

namespace ImageGear.Formats.Office
{
	internal class SOC : XMC
	{
		/// <summary>
		/// Null after the single-argument constructor until ND assigns it; the IsFormatted setter
		/// writes into it, so it must be set first.
		/// </summary>
		private PPC textRun;

		private SOC(VCD vectorOfficeElementBindingElement)
			: base(vectorOfficeElementBindingElement)
		{
		}

		private SOC(VCD vectorOfficeElementBindingElement, ONC officeTextRunOptions)
			: base(vectorOfficeElementBindingElement)
		{
			textRun = new PPC(this, officeTextRunOptions);
		}

		public override bool IsFormatted
		{
			get
			{
				return base.IsFormatted;
			}
			set
			{
				base.IsFormatted = value;
				textRun.IsPositioned = value;
			}
		}

		public override bool HasFixedSize
		{
			get
			{
				return true;
			}
		}

		public override int AE
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Returns null when decoding throws or yields no decoder; failures later, such as in
		/// encoding, are not caught here.
		/// </summary>
		[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "It is by design, any thrown exception means unsupported image type.")]
		public static SOC NF(VCD parent, Stream imageStream, int width, int height, double left, double top, ONC options)
		{
			BitmapDecoder decoder;
			try
			{
				decoder = BitmapDecoder.Create(imageStream, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.Default);
				if (decoder == null)
				{
					return null;
				}
			}
			catch
			{
				return null;
			}
			BitmapFrame frame = decoder.Frames[0];
			int pixelWidth = frame.PixelWidth;
			int pixelHeight = frame.PixelHeight;
			double scaleX = 1.0;
			double scaleY = 1.0;
			// A positive requested size that differs from the frame's size sets the scale and
			// becomes the new size; e.g. width 200 on a 100-pixel frame gives scaleX 2.0 and
			// pixelWidth 200, while width 0 keeps 100.
			if (width > 0 && width != pixelWidth)
			{
				scaleX = (double)width / (double)pixelWidth;
				pixelWidth = width;
			}
			if (height > 0 && height != pixelHeight)
			{
				scaleY = (double)height / (double)pixelHeight;
				pixelHeight = height;
			}
			byte[] imageData = null;
			MemoryStream pngStream = new MemoryStream();
			try
			{
				// The first frame is always re-encoded, so unscaled input of any decodable format
				// also ends up as PNG.
				BitmapEncoder encoder = new PngBitmapEncoder();
				encoder.Frames.Add(frame);
				encoder.Save(pngStream);
				if (scaleX != 1.0 || scaleY != 1.0)
				{
					BitmapImage bitmapImage = new BitmapImage();
					bitmapImage.BeginInit();
					// Save leaves the stream at its end, so it is rewound before the PNG is
					// decoded again for scaling.
					pngStream.Position = 0;
					bitmapImage.StreamSource = pngStream;
					bitmapImage.EndInit();
					TransformedBitmap scaledBitmap = new TransformedBitmap(bitmapImage, new ScaleTransform(scaleX, scaleY));
					encoder = new PngBitmapEncoder();
					encoder.Frames.Add(BitmapFrame.Create(scaledBitmap));
					MemoryStream scaledStream = new MemoryStream();
					try
					{
						encoder.Save(scaledStream);
						imageData = scaledStream.ToArray();
					}
					finally
					{
						if (scaledStream != null)
						{
							((IDisposable)scaledStream).Dispose();
						}
					}
				}
				// Still null only when no scaling happened, so the unscaled PNG bytes are used.
				if (imageData == null)
				{
					imageData = pngStream.ToArray();
				}
			}
			finally
			{
				if (pngStream != null)
				{
					((IDisposable)pngStream).Dispose();
				}
			}
			string base64Data = Convert.ToBase64String(imageData, Base64FormattingOptions.None);
			VCD element = parent.SP.CreateElement(string.Empty, JZC.B(4154), JZC.B(1060)) as VCD;
			SOC image = new SOC(element, options);
			image.LD = left;
			image.MD = top;
			image.BoundingBox.H = pixelWidth;
			image.BoundingBox.I = pixelHeight;
			image.KE(JZC.B(879), pixelWidth);
			image.KE(JZC.B(890), pixelHeight);
			image.KE(JZC.B(4165), JZC.B(4186), JZC.B(4243) + base64Data);
			return image;
		}

		public override void OD()
		{
			if (Style == null)
			{
				return;
			}
			TextDecorationCollection decorations = null;
			// Only strikethrough and underline decorations are applied; other locations are
			// skipped.
			if (Style.Y(XMC.EB, ref decorations))
			{
				TextDecorationCollection.Enumerator enumerator = decorations.GetEnumerator();
				try
				{
					while (enumerator.MoveNext())
					{
						TextDecoration decoration = enumerator.Current;
						if (decoration.Location == TextDecorationLocation.Strikethrough)
						{
							VMC.C(this);
						}
						else if (decoration.Location == TextDecorationLocation.Underline)
						{
							VMC.B(this, decoration);
						}
					}
					return;
				}
				finally
				{
					((IDisposable)enumerator).Dispose();
				}
			}
		}

		public override SMC ND(JWD document)
		{
			VCD element = document.CreateElement(string.Empty, JZC.B(4154), JZC.B(1060)) as VCD;
			SOC copy = new SOC(element);
			copy.textRun = textRun.F(copy);
			copy.Position = Position;
			copy.Metrics = Metrics;
			copy.Wrapping = Wrapping;
			copy.IsFormatted = IsFormatted;
			copy.LE(this);
			if (Decorations != null)
			{
				// Each decoration is copied into the target document through its own ND before
				// being added to the copy.
				foreach (SMC decoration in Decorations)
				{
					copy.MF(decoration.ND(document));
				}
			}
			return copy;
		}

		public override void RD(double offsetX, double offsetY)
		{
			base.RD(offsetX, offsetY);
			// LD and MD are refreshed from the shifted box, and decorations move by the same
			// offsets.
			LD = BoundingBox.F;
			MD = BoundingBox.G;
			if (Decorations != null)
			{
				foreach (SMC decoration in Decorations)
				{
					decoration.RD(offsetX, offsetY);
				}
			}
		}

		public override TextRun BE(ONC options)
		{
			return textRun;
		}
	}
}
