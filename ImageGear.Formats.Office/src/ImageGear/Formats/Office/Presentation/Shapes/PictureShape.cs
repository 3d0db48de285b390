/*
 * Decodes an image stream into a picture shape that carries the image as base64 PNG data, and
 * supplies the layout behaviour for that shape. Create reads the first frame and works out a
 * target size from the expected dimensions. It can crop the image and rescales it, folding in a
 * fill rectangle and the frame DPI, and re-encodes it to PNG before storing it as attributes on a
 * new element in the parent's owner document. Each shape holds one PictureRun, which is the text
 * run that layout receives and whose positioned flag follows IsFormatted. Clone, Arrange and
 * ApplyDecorations carry decorations along with the shape.
 */
#define CODE_ANALYSIS

using System;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Media.TextFormatting;
using System.Xml;

using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;


namespace ImageGear.Formats.Office.Presentation.Shapes
{
    internal class PictureShape : ShapeElement
    {
        /// <summary>
        /// The single run that layout sees for this shape; GetTextRun hands it out, and the
        /// IsFormatted setter writes through to it, so it must be assigned before IsFormatted is
        /// set.
        /// </summary>
        private PictureRun PictureRun;

        /// <summary>
        /// Leaves PictureRun null; Clone assigns it right after construction.
        /// </summary>
        private PictureShape( ShapeNode Parent ) : base( Parent ) { }
        private PictureShape( ShapeNode Parent, LayoutContext Layout )
            : base( Parent )
        {
            this.PictureRun = new PictureRun( this, Layout );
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
                // Keeps the run's positioned state in step with this element's formatted state.
                this.PictureRun.IsPositioned = value;
            }
        }

        public override bool HasFixedSize
        {
            get
            {
                return true;
            }
        }

        public override int SpaceCount
        {
            get
            {
                return 1;
            }
        }

        [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes",
            Justification = "It is by design, any thrown exception means unsupported image type.")]
        public static PictureShape Create( ShapeNode Parent, Stream Content, int ExpectedWidth, int ExpectedHeight, SourceRectangle Crop, FillRectangle Fill, LayoutContext Layout )
        {
            BitmapDecoder Decoder;
            try
            {
                Decoder = BitmapDecoder.Create( Content, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.Default );
                if( Decoder == null )
                    return null;
            }
            catch
            {
                return null;
            }

            // Extract frame #1 from the data, use it as a source.
            BitmapFrame Frame = Decoder.Frames[ 0 ];
            int PixelWidth = Frame.PixelWidth;
            int PixelHeight = Frame.PixelHeight;

            double DpiX = Frame.DpiX;
            double DpiY = Frame.DpiY;

            int Width = PixelWidth;
            int Height = PixelHeight;
            double ScaleX = 1.0, ScaleY = 1.0;

            // A non-positive expected size keeps the pixel size on that axis; otherwise the scale
            // is target over pixels, e.g. 200 px wide with ExpectedWidth 100 gives ScaleX 0.5 and
            // Width 100.
            if( ExpectedWidth > 0 )
            {
                if( ExpectedWidth != Width )
                {
                    ScaleX = ( double )ExpectedWidth / Width;
                    Width = ExpectedWidth;
                }
            }
            if( ExpectedHeight > 0 )
            {
                if( ExpectedHeight != Height )
                {
                    ScaleY = ( double )ExpectedHeight / Height;
                    Height = ExpectedHeight;
                }
            }

            Byte[] Data = null;
            MemoryStream Source = null;
            try
            {
                // The frame is re-encoded as PNG into memory so that the crop and scale stages
                // below always read a PNG stream.
                Source = new MemoryStream();

                {
                    PngBitmapEncoder Encoder = new PngBitmapEncoder();
                    Encoder.Frames.Add( Frame );
                    Encoder.Save( Source );
                }

                // Crop edges are measured against the original pixel size, not the expected size.
                Int32Rect? CropRect = GetCropRect( Crop, PixelWidth, PixelHeight );

                if( CropRect.HasValue )
                {
                    BitmapImage CropSource = new BitmapImage();
                    CropSource.BeginInit();
                    // Encoder.Save leaves the stream at its end, so it is rewound before
                    // BitmapImage reads it.
                    Source.Position = 0;
                    CropSource.StreamSource = Source;
                    CropSource.EndInit();
                    CroppedBitmap CropResult = new CroppedBitmap( CropSource, CropRect.Value );

                    PngBitmapEncoder CropEncoder = new PngBitmapEncoder();
                    CropEncoder.Frames.Add( BitmapFrame.Create( CropResult ) );

                    MemoryStream CropTarget = new MemoryStream();
                    try
                    {
                        CropEncoder.Save( CropTarget );

                        // After cropping, scale maps the cropped size onto the target, e.g. a
                        // 100-px-wide crop with Width 200 gives ScaleX 2.0, replacing the earlier
                        // ratio.
                        ScaleX = ( double )Width / ( double )CropRect.Value.Width;
                        ScaleY = ( double )Height / ( double )CropRect.Value.Height;
                    }
                    catch
                    {
                        CropTarget.Dispose();
                        throw;
                    }

                    // The cropped stream replaces the source; the finally block disposes whichever
                    // stream Source holds at that point.
                    Source.Dispose();
                    Source = CropTarget;
                }

                // The fill rectangle is applied only when both expected dimensions are given,
                // measured against the target size, and its ratio of original pixels to fill size
                // overrides any scale set above.
                if( ExpectedWidth > 0 && ExpectedHeight > 0 )
                {
                    Int32Rect? FillRectangle = GetCropRect( Fill, Width, Height );
                    if( FillRectangle.HasValue )
                    {
                        ScaleX = ( double )PixelWidth / ( double )FillRectangle.Value.Width;
                        ScaleY = ( double )PixelHeight / ( double )FillRectangle.Value.Height;
                    }
                }

                // The DPI factor is folded in, so a 192 DPI frame doubles the scale on that axis
                // and a 96 DPI frame leaves it unchanged.
                ScaleX *= DpiX / 96.0;
                ScaleY *= DpiY / 96.0;

                // Scales within 0.001 of 1 on both axes skip the resample and pass the PNG bytes
                // through as they are.
                if( Math.Abs( 1.0 - ScaleX ) > 0.001 || Math.Abs( 1.0 - ScaleY ) > 0.001 )
                {
                    BitmapImage BitmapSource = new BitmapImage();
                    BitmapSource.BeginInit();
                    Source.Position = 0;
                    BitmapSource.StreamSource = Source;
                    BitmapSource.EndInit();
                    TransformedBitmap Result = new TransformedBitmap( BitmapSource, new ScaleTransform( ScaleX, ScaleY ) );

                    PngBitmapEncoder Encoder = new PngBitmapEncoder();
                    Encoder.Frames.Add( BitmapFrame.Create( Result ) );

                    using( MemoryStream Target = new MemoryStream() )
                    {
                        Encoder.Save( Target );
                        // The bytes are copied out before the using block disposes the stream.
                        Data = Target.ToArray();
                    }
                }
                else
                    Data = Source.ToArray();
            }
            finally
            {
                if( Source != null )
                    Source.Dispose();
            }

            String Base64 = Convert.ToBase64String( Data );

            // The element is created in the parent's owner document and starts at the origin;
            // Arrange positions it later.
            PictureShape Shape = new PictureShape(
                ( ( XmlDocument )Parent.Owner ).CreateElement( string.Empty, StringTable.Get( 4154 ), StringTable.Get( 1060 ) ) as ShapeNode, Layout );
            Shape.X = 0.0;
            Shape.Y = 0.0;

            // Bounding box and size attributes use the target Width and Height, not the decoded
            // pixel size.
            Shape.BoundingBox.Width = Width;
            Shape.BoundingBox.Height = Height;

            Shape.SetAttribute( StringTable.Get( 879 ), Width );
            Shape.SetAttribute( StringTable.Get( 890 ), Height );

            // The base64 image data is stored behind a fixed string-table prefix.
            Shape.SetAttribute<string>( StringTable.Get( 4165 ), StringTable.Get( 4186 ), StringTable.Get( 4243 ) + Base64 );

            return Shape;
        }
        /// <summary>
        /// Returns the FillRectangle of the first Stretch child of the blip fill, or null when
        /// there is none.
        /// </summary>
        public static FillRectangle GetFillRectangle( DocumentFormat.OpenXml.Presentation.BlipFill Bp )
        {
            foreach( OpenXmlElement Element in Bp.Elements() )
            {
                DocumentFormat.OpenXml.Drawing.Stretch Stretch = Element as DocumentFormat.OpenXml.Drawing.Stretch;
                if( Stretch != null )
                    return Stretch.FillRectangle;
            }

            return null;
        }

        /// <summary>
        /// Turns relative crop edges into a pixel rectangle; right and bottom are inset from the
        /// far edges, and each edge is clamped at 0. For example, Width 200 with Left giving 0.1
        /// and Right giving 0.25 yields L 20, R 150 and a width of 130.
        /// </summary>
        private static Nullable<Int32Rect> GetCropRect( RelativeRectangleType Crop, int Width, int Height )
        {
            if( Crop == null )
                return null;

            // Missing edges default to the full extent, so a null edge crops nothing on that side.
            int L = 0, T = 0, R = Width, B = Height;
            if( Crop.Left != null )
                L = Math.Max( 0, ( int )( Width * UnitConverter.PercentageToFraction( ( int )Crop.Left ) ) );
            if( Crop.Top != null )
                T = Math.Max( 0, ( int )( Height * UnitConverter.PercentageToFraction( ( int )Crop.Top ) ) );
            if( Crop.Right != null )
                R = Math.Max( 0, Width - ( int )( Width * UnitConverter.PercentageToFraction( ( int )Crop.Right ) ) );
            if( Crop.Bottom != null )
                B = Math.Max( 0, Height - ( int )( Height * UnitConverter.PercentageToFraction( ( int )Crop.Bottom ) ) );

            // Nothing cropped at all.
            if( L == 0 && T == 0 && R == Width && B == Height )
               return null;

            // Returns null when every edge is untouched, so callers can skip cropping entirely.
            return new Int32Rect( L, T, R - L, B - T );
        }

        #region ShapeElement Members

        public override void ApplyDecorations()
        {
            // Immediately stop if no style.
            if( this.Style == null )
                return;

            // Otherwise, add a decoration for each strikethrough and underline.
            TextDecorationCollection States = null;
            // Only strikethrough and underline locations produce decorations; other locations in
            // the collection are ignored.
            if( this.Style.TryGetValue( ShapeElement.TextDecorationsProperty, ref States ) )
            {
                foreach( TextDecoration Scan in States )
                {
                    if( Scan.Location == TextDecorationLocation.Strikethrough )
                        DecorationBuilder.AddStrikethrough( this );
                    else if( Scan.Location == TextDecorationLocation.Underline )
                        DecorationBuilder.AddUnderline( this, Scan );
                }
            }
        }
        /// <summary>
        /// Builds the copy in NewDocument; PictureRun is set before IsFormatted because that setter
        /// writes to the run.
        /// </summary>
        public override LayoutElement Clone( LayoutDocument NewDocument )
        {
            ShapeNode Shape = ( ( XmlDocument )NewDocument ).CreateElement( string.Empty, StringTable.Get( 4154 ), StringTable.Get( 1060 ) ) as ShapeNode;
            PictureShape Result = new PictureShape( Shape );
            Result.PictureRun = this.PictureRun.CreateTextOutput( Result );
            Result.Position = this.Position;
            Result.Metrics = this.Metrics;
            Result.IsFormatted = this.IsFormatted;
            Result.CopyFrom( this );

            if( this.Decorations != null )
            {
                // Each decoration is cloned into the new document, not shared with the original.
                foreach( LayoutElement Scan in this.Decorations )
                    Result.AddDecoration( Scan.Clone( NewDocument ) );
            }

            return Result;
        }

        public override void Arrange( double X, double Y )
        {
            // After the base arrange, the shape's own X and Y are taken from the arranged bounding
            // box.
            base.Arrange( X, Y );

            this.X = this.BoundingBox.X;
            this.Y = this.BoundingBox.Y;

            // Same for decorations.
            if( this.Decorations != null )
            {
                // Decorations receive the same X and Y arguments as the shape, not the
                // bounding-box position.
                foreach( LayoutElement Scan in this.Decorations )
                    Scan.Arrange( X, Y );
            }
        }
        /// <summary>
        /// Layout treats the whole picture as this one run.
        /// </summary>
        public override TextRun GetTextRun( LayoutContext Context )
        {
            return this.PictureRun;
        }
        #endregion // ShapeElement Members
    }
}
