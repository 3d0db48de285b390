// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// picture: a picture shape (IQC), a picture fill of a shape (HQC), a slide background (GXC) and a table
// background (SUC) are made with WWC.HE(parent, image stream, width, height, source rectangle, fill
// rectangle, context), and LF gives a picture's fill rectangle. The readable copy left out of the build
// (Presentation/Shapes/PictureShape.cs: Create and GetFillRectangle) gives the rules, ported here over the
// PowerPoint element base NopiElement, as the Word build's picture SOC.NF does over its own base: the
// first frame is decoded (an undecodable stream gives null), re-encoded as PNG, cropped by the source
// rectangle (insets in thousandths of a percent, as SPC reads a percentage: 100000 is the whole side),
// scaled to the requested size (or by the fill rectangle, or the frame's resolution against WPF's 96 dpi)
// and embedded in the element as base64 data.
namespace A
{
    using System;
    using System.IO;
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.Imaging;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Drawing;

    internal class WWC : NopiElement
    {
        private WWC(VCD element) : base(element)
        {
        }

        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", Justification = "Any thrown exception means an unsupported image type.")]
        public static WWC HE(VCD parent, Stream content, int expectedWidth, int expectedHeight, SourceRectangle crop, FillRectangle fill, UVC context)
        {
            BitmapDecoder decoder;
            try
            {
                decoder = BitmapDecoder.Create(content, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.Default);
                if (decoder == null)
                    return null;
            }
            catch
            {
                return null;
            }

            BitmapFrame frame = decoder.Frames[0];
            int pixelWidth = frame.PixelWidth;
            int pixelHeight = frame.PixelHeight;
            double dpiX = frame.DpiX;
            double dpiY = frame.DpiY;

            int width = pixelWidth;
            int height = pixelHeight;
            double scaleX = 1.0, scaleY = 1.0;
            if (expectedWidth > 0 && expectedWidth != width)
            {
                scaleX = (double)expectedWidth / width;
                width = expectedWidth;
            }
            if (expectedHeight > 0 && expectedHeight != height)
            {
                scaleY = (double)expectedHeight / height;
                height = expectedHeight;
            }

            byte[] data = null;
            MemoryStream source = null;
            try
            {
                source = new MemoryStream();
                PngBitmapEncoder encoder = new PngBitmapEncoder();
                encoder.Frames.Add(frame);
                encoder.Save(source);

                // The crop is measured against the decoded pixel size, before any scaling.
                Int32Rect? cropRect = GetCropRect(crop, pixelWidth, pixelHeight);
                if (cropRect.HasValue)
                {
                    BitmapImage cropSource = new BitmapImage();
                    cropSource.BeginInit();
                    cropSource.StreamSource = source;
                    cropSource.EndInit();
                    CroppedBitmap cropResult = new CroppedBitmap(cropSource, cropRect.Value);

                    PngBitmapEncoder cropEncoder = new PngBitmapEncoder();
                    cropEncoder.Frames.Add(BitmapFrame.Create(cropResult));
                    MemoryStream cropTarget = new MemoryStream();
                    try
                    {
                        cropEncoder.Save(cropTarget);
                        // After a crop the scale maps the cropped size onto the requested size.
                        scaleX = (double)expectedWidth / (double)cropRect.Value.Width;
                        scaleY = (double)expectedHeight / (double)cropRect.Value.Height;
                    }
                    catch
                    {
                        cropTarget.Dispose();
                        throw;
                    }
                    source.Dispose();
                    source = cropTarget;
                }

                if (expectedWidth > 0 && expectedHeight > 0)
                {
                    // The fill rectangle, measured against the requested size, overrides the
                    // scale; the ratio uses the original pixel size.
                    Int32Rect? fillRect = GetCropRect(fill, width, height);
                    if (fillRect.HasValue)
                    {
                        scaleX = (double)pixelWidth / (double)fillRect.Value.Width;
                        scaleY = (double)pixelHeight / (double)fillRect.Value.Height;
                    }
                }

                // The frame's own resolution against the 96 dpi WPF works in.
                scaleX *= dpiX / 96.0;
                scaleY *= dpiY / 96.0;

                // Within 0.001 the picture counts as unscaled and the PNG is kept as it is.
                if (Math.Abs(1.0 - scaleX) > 0.001 || Math.Abs(1.0 - scaleY) > 0.001)
                {
                    BitmapImage bitmapSource = new BitmapImage();
                    bitmapSource.BeginInit();
                    bitmapSource.StreamSource = source;
                    bitmapSource.EndInit();
                    TransformedBitmap result = new TransformedBitmap(bitmapSource, new ScaleTransform(scaleX, scaleY));

                    PngBitmapEncoder scaledEncoder = new PngBitmapEncoder();
                    scaledEncoder.Frames.Add(BitmapFrame.Create(result));
                    using (MemoryStream target = new MemoryStream())
                    {
                        scaledEncoder.Save(target);
                        data = target.ToArray();
                    }
                }
                else
                {
                    data = source.ToArray();
                }
            }
            finally
            {
                if (source != null)
                    source.Dispose();
            }

            string base64 = Convert.ToBase64String(data);

            WWC picture = new WWC(parent.SP.CreateElement(string.Empty, JZC.B(4154), JZC.B(1060)) as VCD);
            picture.X = 0.0;
            picture.Y = 0.0;
            // The box takes the requested size when one was given, else the original pixel size.
            picture.BoundingBox.H = width;
            picture.BoundingBox.I = height;
            picture.SetValue<int>(JZC.B(879), width);
            picture.SetValue<int>(JZC.B(890), height);
            picture.SetValue<string>(JZC.B(4165), JZC.B(4186), JZC.B(4243) + base64);
            return picture;
        }

        /// <summary>
        /// The fill rectangle of the picture's first stretch; null when there is no stretch or it has
        /// no fill rectangle.
        /// </summary>
        public static FillRectangle LF(DocumentFormat.OpenXml.Presentation.BlipFill fill)
        {
            foreach (OpenXmlElement element in fill.Elements())
            {
                DocumentFormat.OpenXml.Drawing.Stretch stretch = element as DocumentFormat.OpenXml.Drawing.Stretch;
                if (stretch != null)
                    return stretch.FillRectangle;
            }
            return null;
        }

        public override NopiElement Clone(JWD document)
        {
            WWC copy = new WWC(document.CreateElement(string.Empty, JZC.B(4154), JZC.B(1060)) as VCD);
            copy.CopyFrom(this);
            return copy;
        }

        /// <summary>
        /// Insets from each edge in thousandths of a percent: a left of 25000 on a width of 400 gives
        /// 100. Null when nothing is cut off.
        /// </summary>
        private static Int32Rect? GetCropRect(RelativeRectangleType crop, int width, int height)
        {
            if (crop == null)
                return null;

            int left = 0, top = 0, right = width, bottom = height;
            if (crop.Left != null)
                left = Math.Max(0, (int)(width * ((int)crop.Left / 100000.0)));
            if (crop.Top != null)
                top = Math.Max(0, (int)(height * ((int)crop.Top / 100000.0)));
            if (crop.Right != null)
                right = Math.Max(0, width - (int)(width * ((int)crop.Right / 100000.0)));
            if (crop.Bottom != null)
                bottom = Math.Max(0, height - (int)(height * ((int)crop.Bottom / 100000.0)));

            if (left == 0 && top == 0 && right == width && bottom == height)
                return null;

            return new Int32Rect(left, top, right - left, bottom - top);
        }
    }
}
