/*
 * Decodes stamp data streams and converts annotation coordinates, lengths and fonts between image
 * page space and device space. StreamDecoder reads a one-byte flags header, can DES-decrypt the
 * rest block by block into a shared static buffer, and can then inflate the result into a second
 * shared buffer, all under one lock. CoordinateConverter keeps the view, viewer, ART page,
 * Graphics and offsets given at construction and reuses a two-point scratch array. Device
 * conversions apply the mark's orientation mapping first and the viewer's conversion second, while
 * page conversions run the inverse steps in the reverse order. Font and length sizing depend on
 * the page resolution and on the device DPI relative to 96.
 */
using System;
using System.Text;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Security.Cryptography;
using System.Reflection;
using System.Globalization;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.ART.XML;

namespace App.Annotations
{
     #region Internal classes

    /// <summary>
    /// Every member is static, and both working buffers are shared by all callers, so DecodeStream
    /// hands back a new array copied out of them rather than the buffers themselves.
    /// </summary>
    internal class StreamDecoder
    {
        /// <summary>
        ///   A static monitor object used to prevent multiple threads from accessing
        ///   the shared memory streams at the same time.
        /// </summary>
        private static readonly object syncRoot = new object();

        /// <summary>
        ///   Capacity used for the decryption buffer; Int32.MaxValue means the input length is used.
        /// </summary>
        private static readonly int MaxLength = Int32.MaxValue;

        /// <summary>
        ///   Capacity used for the decompression buffer; Int32.MinValue means twice the input length is used.
        /// </summary>
        private static readonly int MaxUncompressedLength = Int32.MinValue;


        /// <summary>
        /// A memory stream used for decryption.
        /// </summary>
        static MemoryStream memoryStream = null;

        /// <summary>
        /// A memory stream used for uncompressing the stream after decrypting.
        /// </summary>
        static MemoryStream uncompressionStream = null;

        /// <summary>
        /// Runs once before first use and creates both buffers with zero capacity; MemoryStream
        /// grows them as data is written.
        /// </summary>
        static StreamDecoder()
        {
            // Assigns the same sentinel as the field initializer; a static readonly field can only
            // be reassigned here.
            MaxUncompressedLength = Int32.MinValue;
            memoryStream = new MemoryStream(0);
            uncompressionStream = new MemoryStream(0);
        }


        /// <summary>
        /// Gets the short name of the given assembly.
        /// </summary>
        /// <param name="asm">An assembly.</param>
        /// <returns>The short name of the assembly. This will be everything
        /// before the ',' in the asembly.FullName.</returns>
        private static string GetAssemblyShortName(Assembly asm)
        {
            string name = asm.FullName;
            // If there is no comma, IndexOf returns -1 and the whole FullName is returned
            // unchanged.
            int index = name.IndexOf(',');
            if (index >= 0)
                name = name.Substring(0, index);
            return name;
        }

        /// <summary>
        /// Gets the public key token from an assembly name as a byte array.
        /// </summary>
        /// <param name="asm">An assembly.</param>
        /// <returns>A byte array.</returns>
        private static byte[] GetAssemblyPublicKeyToken(Assembly asm)
        {
            // Any failure, such as fewer than 16 characters following the marker or a non-hex
            // digit, is swallowed by the empty catch and yields null.
            try
            {
                string name = asm.FullName;
                int index = name.IndexOf("PublicKeyToken=");
                if (index < 0)
                    index = name.IndexOf("publickeytoken=");
                if (index < 0)
                    return null;
                index += "PublicKeyToken=".Length;

                // A token written as null means the assembly carries no public key, so there are
                // no key bytes to return.
                if (name[index] == 'n' || name[index] == 'N')
                    return null; // no  key

                // The token is 16 hex digits, which is 8 bytes and fits exactly in a long.
                string key = name.Substring(index, 16);
                long value = long.Parse(key, NumberStyles.HexNumber);
                byte[] bytes = BitConverter.GetBytes(value);
                // On a little-endian machine BitConverter writes the long's low byte first, so
                // reversing restores text order: a token 0123456789abcdef gives bytes 01 23 45 67
                // 89 ab cd ef.
                Array.Reverse(bytes);
                return bytes;
            }
            catch
            {
            }

            return null;
        }

        /// <summary>
        /// Returns the payload that follows the one-byte header as a new array: decrypted and/or
        /// inflated when the flag bits ask for it, otherwise the raw remaining bytes. Reading
        /// starts at the stream's current position, and the stream must support Length and
        /// Position.
        /// </summary>
        internal static byte[] DecodeStream(Stream inputStream)
        {
            // Both shared buffers are reset and refilled on every call; without the lock, two
            // callers could write into the same MemoryStream at once.
            lock (syncRoot)
            {
                Stream s = inputStream;
                MemoryStream uncompressed = null; 

                // ReadByte returns -1 at end of stream, and the cast turns that into 0xFFFF, in
                // which every flag bit is set.
                ushort version = (ushort)inputStream.ReadByte();

                // Bit value 2 marks encryption and bit value 8, tested further down, marks
                // compression; when both are set, decryption runs first and inflation reads its
                // output.
                if ((version & 2) != 0)  // Encrypted
                {
                    DESCryptoServiceProvider cryp = new DESCryptoServiceProvider();
                            
                    byte[] IV = new byte[8];
                    // The eight bytes after the header are the DES initialization vector.
                    int IVread = inputStream.Read(IV, 0, 8);
                    cryp.IV = IV;

                    byte[] key = new byte[8];
                    // The next eight bytes are the key.
                    int keyRead = inputStream.Read(key, 0, 8);
                    bool useAssemblyKey = true;
                    // A key made only of zero bytes selects the executing assembly's public key
                    // token instead.
                    foreach (byte keyByte in key)
                    {
                        if (keyByte != 0)
                        {
                            useAssemblyKey = false;
                            break;
                        }
                    }
                    if (useAssemblyKey)
                        key = GetAssemblyPublicKeyToken(Assembly.GetExecutingAssembly());
                    cryp.Key = key;

                    if (memoryStream == null)
                    {
                        if (MaxLength == Int32.MaxValue)
                            memoryStream.Capacity = (int)inputStream.Length;
                        else
                            memoryStream.Capacity = MaxLength;
                    }

                    // Rewinding and truncating keeps bytes from an earlier, longer call out of
                    // this result.
                    memoryStream.Position = 0;
                    memoryStream.SetLength(0);

                    // Decrypt    
                    ICryptoTransform des = cryp.CreateDecryptor();                    
                    int blockSize = des.InputBlockSize;  // Should be 8
                    int outputBlockSize = des.OutputBlockSize;          // Should also be 8
                    byte[] outputBuffer = new byte[des.OutputBlockSize];
                    byte[] inputBuffer = new byte[des.InputBlockSize];
                    // Counts input bytes consumed; for a stream read from position 0 this is 17
                    // after the header byte, IV and key.
                    int ctr = (int)inputStream.Position;
                    // Strict less-than always leaves between one and eight bytes for
                    // TransformFinalBlock. Example: with 41 bytes in total and ctr at 17, the
                    // blocks at 17 and 25 go through TransformBlock, the loop stops at 33 because
                    // 41 is not below 41, and the last 8 bytes are finalized.
                    while (ctr + blockSize < inputStream.Length)
                    {
                        inputStream.Read(inputBuffer, 0, blockSize);
                        // The decryptor can hold a block back until it knows whether that block is
                        // the last, so only outBytes bytes are written each time.
                        int outBytes = des.TransformBlock(inputBuffer, 0, blockSize, outputBuffer, 0);
                        // Memory stream
                        memoryStream.Write(outputBuffer, 0, outBytes);             
                        ctr += blockSize; 
                    }
                    int ArtificialRead = inputStream.Read(inputBuffer, 0, (int)(inputStream.Length - ctr));
                    // TransformFinalBlock processes the trailing bytes together with any held-back
                    // data and returns the remaining plaintext.
                    byte[] finalInput = des.TransformFinalBlock(inputBuffer, 0, (int)(inputStream.Length - ctr));
                    memoryStream.Write(finalInput, 0, finalInput.Length);        
                    // Later steps and the return read the decrypted buffer from its start. Marking
                    // it as the result means it is returned even when the compression flag is
                    // clear.
                    s = memoryStream;
                    s.Position = 0;
                    uncompressed = memoryStream;
                } 

                // Inflates whatever s refers to: the decrypted buffer, or the input stream just
                // after the header byte when there was no encryption.
                if ((version & 8) != 0) // Compressed
                {
                    // Any exception during inflation is swallowed, leaving uncompressed unchanged.
                    // The caller then gets the decrypted bytes, or, for unencrypted input, the raw
                    // path below reads from wherever the input position was left.
                    try
                    {
                        if (uncompressionStream == null)
                        {
                            if (MaxUncompressedLength == Int32.MinValue)
                                uncompressionStream.Capacity = (int)s.Length * 2;
                            else
                                uncompressionStream.Capacity = MaxUncompressedLength;
                        }

                        // Reset for the same reason as the decryption buffer.
                        uncompressionStream.Position = 0;
                        uncompressionStream.SetLength(0);

                        // Decompress
                        DeflateStream decompre = new DeflateStream(s, CompressionMode.Decompress);  
                        // Reads 1000-byte chunks until Read returns 0, which DeflateStream does at
                        // the end of the compressed data.
                        int bufferSize = 1000;
                        byte[] dummy = new byte[bufferSize];
                        int read;
                        do
                        {
                            read = decompre.Read(dummy, 0, bufferSize);
                            if (read > 0) uncompressionStream.Write(dummy, 0, read); 
                        } while (read > 0); 
                        uncompressed = uncompressionStream;   
                    }
                    catch (Exception)
                    {
                    }
                }

                // See what the last stream was and if that was the uncompressed stream then get the data.
                if (uncompressed != null)
                    return uncompressed.ToArray();

                // None so just return the data as a byte array
                byte[] data = new byte[inputStream.Length - inputStream.Position];
                // Reached when neither flag is set, or when inflation failed on unencrypted input;
                // everything from the current position to the end is returned as is.
                inputStream.Read(data, 0, data.Length);
                return data;
            }
        }                                                                                            

    }


	/// <summary>
	/// Converts between page (image) coordinates and device coordinates for one ART page on one
	/// viewer. Point and rectangle conversions share the two-element array field, so one instance
	/// is not meant for concurrent calls.
	/// </summary>
	internal class CoordinateConverter : ConverterBase
	{

		/// <summary>
		/// Reference screen density; the device DPI divided by this gives the scale factor that
		/// ToPixels and CreateFont remove.
		/// </summary>
		public static float PixelsPerInch = 96.0F;
		/// <summary>
		/// Points per inch, used to turn point sizes into image pixels at the page resolution.
		/// </summary>
		public static float PointsPerInch = 72.0F;

		/// <summary>
		/// Returns the page's horizontal DPI and falls back to 96 when there is no viewer or page,
		/// or when the stored resolution is zero or negative.
		/// </summary>
		public int GetPageResolution()
		{
			if ((null != viewer) && (null != viewer.Page))
			{
				int dpi = viewer.Page.DIB.XResolution;

				if (dpi > 0)
				{
					return dpi;
				}

				return (int)PixelsPerInch;
			}

			return (int)PixelsPerInch;
		}

		/// <summary>
		/// Takes the device DPI from the Graphics' horizontal resolution.
		/// </summary>
		public float ToPixels(float points)
		{
			return ToPixels(points, graphics.DpiX);
		}

		public float ToPixels(float points, float deviceDpi)
		{
			int dpi = GetPageResolution();
			// Example: at 300 DPI, 12 points gives 300 * 12 / 72 + 0.5 = 50.5, which the int cast
			// below truncates to 50 image pixels; the added 0.5 makes this a rounding.
			points = (float)(dpi * points / PointsPerInch + 0.5);

			// Scales the image-pixel length to the device through the display; ToDeviceLength
			// never returns less than 1.
			points = ToDeviceLength((int)points);

			// Dividing by deviceDpi / 96 removes the device's extra density, so 100 device pixels
			// on a 192 DPI Graphics become 50.
			float adjustment = deviceDpi / PixelsPerInch;
			// A zero device DPI gives a zero factor, and the division is skipped.
			if( 0 != adjustment)
			{
				points /= adjustment;
			}

			return points;
		}

		public Font CreateFont(ImGearARTXMLfont xmlFont)
		{
			// Uses the Graphics' horizontal DPI as the device DPI.
			return CreateFont(xmlFont, graphics.DpiX);
		}

		/// <summary>
		/// Returns null when the pixel-sized Font constructor rejects the computed size; the
		/// point-sized branch has no such catch, so an exception there reaches the caller.
		/// </summary>
		public Font CreateFont(ImGearARTXMLfont xmlFont, float deviceDpi)
		{
			Font font = null;
			float fontPts = xmlFont.Size;

			// When PPM is disabled globally or for this font, the stored size is used directly in
			// points with no page-resolution or zoom scaling; Math.Abs makes a negative stored
			// size usable.
			if (ImGearART.DisablePPM || xmlFont.DisablePPM)
			{
				font = new Font(xmlFont.Name, Math.Abs(fontPts), (FontStyle)xmlFont.Style);
			}
			else
			{
				// The legacy path ignores the page DPI and passes the rounded point size through
				// the display as though it were a square of image pixels, taking the larger device
				// side.
				if (ImGearART.IsLegacyFontScalingEnabled)   // legacy behavior
				{
					// figure out the size of the font in pixels that can be used to display
					// a character that is x points high by converting an imaginary square
					// with those dimensions.

					IImGearSize size = new ImGearSize();  // anonymous temp rect
					// Adding 0.5 before truncating rounds the size: 12.4 becomes 12 and 12.6
					// becomes 13.
					size.cX = (int)(fontPts + 0.5);
					size.cY = (int)(fontPts + 0.5);

					Size sizeTemp = GetDeviceSize(size);

					fontPts = Math.Max(sizeTemp.Width, sizeTemp.Height);
					float adjustment = deviceDpi / PixelsPerInch;

					if (0 != adjustment)
					{
						fontPts /= adjustment;
					}
				}
				else
				{
					// use the converted version of the size
					fontPts = ToPixels(fontPts, deviceDpi);
				}

				try
				{
					font = new Font(xmlFont.Name, Math.Abs(fontPts), (FontStyle)xmlFont.Style, GraphicsUnit.Pixel);
				}
				catch (ArgumentException)
				{
					// happens if you try to create a font like verdana with a tiny size
					// catching will leave font as NULL 
				}
			}

			return font;
		}

		/// <summary>
		/// Converts the array in place from image to device: the orientation mapping runs first,
		/// then the viewer's conversion.
		/// </summary>
		public void ConvertToDevice(Array array)
		{
			ConvertPoints(viewer.Page, xview, graphics, WorldToPtsUnit, array);
			viewer.ConvertCoordinates(xview, graphics, WorldToPtsUnit, array);
		}

		/// <summary>
		/// Runs the inverse steps in the reverse order of ConvertToDevice, so each one undoes its
		/// counterpart.
		/// </summary>
		public void ConvertToPage(Array array)
		{
			viewer.ConvertCoordinates(xview, graphics, CoordTransUnit, array);
			ConvertPoints(viewer.Page, xview, graphics, CoordTransUnit, array);
		}

		/// <summary>
		/// Converts two corners through the scratch array and rebuilds the rectangle with Min and
		/// Max, because orientation mapping can swap corners. Width and height include both edges,
		/// so corners at x 10 and 19 give a width of 10. The origin is subtracted to make the
		/// result relative to it.
		/// </summary>
		public Rectangle ToDeviceRect(IImGearRectangle rectObj)
		{
			array[0].X = rectObj.Left;
			array[0].Y = rectObj.Top;
			array[1].X = rectObj.Right;
			array[1].Y = rectObj.Bottom;
			ConvertPoints(viewer.Page, xview, graphics, WorldToPtsUnit, (Array)array);
			viewer.ConvertCoordinates(xview, graphics, WorldToPtsUnit, (Array)array);

			int left = Math.Min(array[0].X, array[1].X);
			int top = Math.Min(array[0].Y, array[1].Y);
			int right = Math.Max(array[0].X, array[1].X);
			int bottom = Math.Max(array[0].Y, array[1].Y);

			Rectangle rect = new Rectangle(
				left - origin.X,
				top - origin.Y,
				right - left + 1,
				bottom - top + 1);

			return rect;
		}

		/// <summary>
		/// Modifies rectObj: it is first shifted by the negative offsets and then overwritten with
		/// the normalized page corners, so callers that still need the original should pass a copy,
		/// as GetPageSize does.
		/// </summary>
		public Rectangle ToPageRect(IImGearRectangle rectObj)
		{
			rectObj.Offset(-offX, -offY);

			// get current position
			array[0].X = rectObj.Left;
			array[0].Y = rectObj.Top;
			array[1].X = rectObj.Right;
			array[1].Y = rectObj.Bottom;
			viewer.ConvertCoordinates(xview, graphics, CoordTransUnit, (Array)array);
			ConvertPoints(viewer.Page, xview, graphics, CoordTransUnit, (Array)array);
			int left = Math.Min(array[0].X, array[1].X);
			int top = Math.Min(array[0].Y, array[1].Y);
			int right = Math.Max(array[0].X, array[1].X);
			int bottom = Math.Max(array[0].Y, array[1].Y);
			rectObj.Left = left;
			rectObj.Top = top;
			rectObj.Right = right;
			rectObj.Bottom = bottom;

			Rectangle rectangle = new Rectangle(rectObj.Left, rectObj.Top, rectObj.Width, rectObj.Height);
			return rectangle;
		}

		/// <summary>
		/// Only the first array slot is loaded; the second keeps whatever it last held and is
		/// converted as well, without affecting the result.
		/// </summary>
		public Point ToDevicePoint(IImGearPoint ptObject)
		{
			array[0].X = ptObject.X;
			array[0].Y = ptObject.Y;

			ConvertPoints(viewer.Page, xview, graphics, WorldToPtsUnit, (Array)array);
			viewer.ConvertCoordinates(xview, graphics, WorldToPtsUnit, (Array)array);

			int x = array[0].X - origin.X;
			int y = array[0].Y - origin.Y;

			Point point = new Point(x, y);
			return point;
		}

		/// <summary>
		/// Unlike ToDevicePoint, the offsets are subtracted before converting, and no origin is
		/// applied afterwards.
		/// </summary>
		public ImGearPoint ToPagePoint(IImGearPoint ptObject)
		{
			array[0].X = ptObject.X - offX;
			array[0].Y = ptObject.Y - offY;

			viewer.ConvertCoordinates(xview, graphics, CoordTransUnit, (Array)array);
			ConvertPoints(viewer.Page, xview, graphics, CoordTransUnit, (Array)array);

			ImGearPoint point = new ImGearPoint();
			point.X = array[0].X;
			point.Y = array[0].Y;
			return point;
		}

		/// <summary>
		/// Converts a length by sizing a square with that side. Zero or negative inputs count as 1,
		/// and the result is at least 1, so a width of 0 still gives one device pixel.
		/// </summary>
		public int ToDeviceLength(int width)
		{
			IImGearSize size = new ImGearSize();
			size.cX = Math.Max(width, 1);
			size.cY = Math.Max(width, 1);
			Size rc = GetDeviceSize(size);
			return (Math.Max(Math.Max(rc.Width, rc.Height), 1));
		}

		/// <summary>
		/// Same as ToDeviceLength but through GetPageSize, so the stored offsets shift the
		/// temporary rectangle before it is converted.
		/// </summary>
		public int ToPageLength(int width)
		{
			IImGearSize size = new ImGearSize();
			size.cX = Math.Max(width, 1);
			size.cY = Math.Max(width, 1);
			Size rc = GetPageSize(size);
			return (Math.Max(Math.Max(rc.Width, rc.Height), 1));
		}

		/// <summary>
		/// Returns an empty 0 x 0 Size when the viewer's internal display is not an
		/// ImGearPageDisplay; ToDeviceLength then clamps the result to 1.
		/// </summary>
		public Size GetDeviceSize(IImGearSize sizeObj)
		{
			if (viewer.InternalUseOnly() is ImGearPageDisplay)
			{
				ImGearPageDisplay display = (ImGearPageDisplay)viewer.InternalUseOnly();
				return display.ValidateSizeLowLevel(xview, graphics, WorldToPtsUnit, sizeObj);
			}
			return new Size();
		}

		public Size GetPageSize(IImGearSize sizeObj)
		{
			// The rectangle starts at 0,0, so only its size matters, and the in-place changes made
			// by ToPageRect affect only this temporary.
			ImGearRectangle tempRect = new ImGearRectangle(0, 0, sizeObj.cX, sizeObj.cY);
			Rectangle rect = ToPageRect(tempRect);
			Size size = new Size(rect.Width, rect.Height);

			return size;
		}

		public IImGearPoint Origin
		{
			get
			{
				return origin;
			}
			// Copies X and Y into origin instead of keeping a reference to the value passed in.
			set
			{
				origin.X = value.X;
				origin.Y = value.Y;
			}
		}

		public ImGearOrientationModes Orientation
		{
			// Starts from TOP_LEFT, subtracts the mark's orientation when there is a mark, then
			// combines the result with the viewer's orientation.
			get
			{
				// create a default image orientation object.
				ImGearOrientation adjOrientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

				if (null != mark)
				{
					adjOrientation = ImGearOrientation.Subtract(adjOrientation.Value, mark.Orientation.Value);
				}

				if (null != viewer)
				{
						adjOrientation = ImGearOrientation.Combine(adjOrientation, viewer.Orientation);
				}

				return adjOrientation.Value;
			}
		}

		/// <summary>
		/// Only ImGearPoint arrays are changed; any other array type, or any mode besides the two
		/// listed, leaves the array untouched. The page, view and Graphics parameters hide the
		/// fields of the same names.
		/// </summary>
		public void ConvertPoints(
			ImGearPage page,
			IImGearScrollableView xview,
			Graphics graphics,
			ImGearCoordConvModes convMode,
			Array array)
		{
			// only supports point arrays
			if (array is ImGearPoint[])
			{
				ImGearPoint[] pointArray = (ImGearPoint[])array;

				switch (convMode)
				{
					case ImGearCoordConvModes.IMAGE_TO_DEVICE:
						MapOrientation(page, xview, graphics, convMode, pointArray);
						break;
					case ImGearCoordConvModes.DEVICE_TO_IMAGE:
						MapOrientationInverse(page, xview, graphics, convMode, pointArray);
						break;
					default:
						break;
				}
			}
		}

		/// <summary>
		/// Remaps each point inside the mark's effective bounds for the mark's orientation, in
		/// place. Example for RIGHT_TOP with bounds 100 x 50: the point (10, 20) becomes (100 - 20,
		/// 10) = (80, 10).
		/// </summary>
		internal void MapOrientation(
			ImGearPage page,
			IImGearScrollableView xview,
			Graphics graphics,
			ImGearCoordConvModes convMode,
			ImGearPoint[] points)
		{
			ImGearOrientationModes orientation = mark.Orientation.Value;

			ImGearRectangle rect = mark.GetEffectiveBounds(page, xview);

			int rectWidth = rect.Width;
			int rectHeight = rect.Height;

			for (int i = 0; i < points.Length; ++i)
			{
				int x = points[i].X;
				int y = points[i].Y;

				switch (orientation)
				{

					// Returns from the whole method on the first point, so every point stays as it
					// was; an empty array also does nothing.
					case ImGearOrientationModes.TOP_LEFT:
						{
							// no change
							return;
						}
					case ImGearOrientationModes.TOP_RIGHT:
						{
							int tempx = rectWidth - x;

							x = tempx;
							break;
						}
					case ImGearOrientationModes.BOTTOM_RIGHT:
						{
							int tempx = rectWidth - x;
							int tempy = rectHeight - y;
							x = tempx;
							y = tempy;
							break;
						}
					case ImGearOrientationModes.BOTTOM_LEFT:
						{
							int tempy = rectHeight - y;

							y = tempy;
							break;
						}
					case ImGearOrientationModes.RIGHT_BOTTOM:
						{
								int tempx = rectWidth - y;
								int tempy = -x + rectHeight;
								x = tempx;
								y = tempy;
							break;
						}

					case ImGearOrientationModes.RIGHT_TOP:
						{
							int tempx = -y + rectWidth;
							int tempy = x;
							x = tempx;
							y = tempy;
							break;
						}

					case ImGearOrientationModes.LEFT_TOP:
						{
							int tempx = y;
							int tempy = x;
							x = tempx;
							y = tempy;

							break;
						}
					case ImGearOrientationModes.LEFT_BOTTOM:
						{
							int tempx = y;
							int tempy = -x + rectHeight;
							x = tempx;
							y = tempy;
							break;
						}

					default:
						{
							// do nothing
							break;
						}
				}

				points[i].X = x;
				points[i].Y = y;
			}
		}

		/// <summary>
		/// Rotates each point about the center of the mark's effective bounds by an angle chosen
		/// from the orientation, then applies the chosen flips. For orientations that swap axes,
		/// the point is centered with the half sizes exchanged. The int casts truncate toward zero
		/// instead of rounding.
		/// </summary>
		internal void RotatePointsAboutCenter(
			ImGearPage page,
			IImGearScrollableView xview,
			Graphics graphics,
			ImGearCoordConvModes convMode,
			ImGearPoint[] points)
		{
			ImGearOrientationModes orientation = mark.Orientation.Value;

			ImGearRectangle rect = mark.GetEffectiveBounds(page, xview);

			double degParens = 0;
			bool bXYswapped = false;
			bool bHorizFlip = false;
			bool bVerticFlip = false;

			switch (orientation)
			{

				case ImGearOrientationModes.TOP_LEFT:
					{
						// no change
						return;
					}
				case ImGearOrientationModes.TOP_RIGHT:
					{
						bHorizFlip = true;
						break;
					}
				case ImGearOrientationModes.BOTTOM_RIGHT:
					{
						degParens = 180;
						break;
					}
				case ImGearOrientationModes.BOTTOM_LEFT:
					{
						bVerticFlip = true;
						break;
					}
				case ImGearOrientationModes.LEFT_TOP:
					{
						degParens = 270;
						bXYswapped = true;
						bVerticFlip = true;
						break;
					}

				case ImGearOrientationModes.RIGHT_TOP:
					{
						degParens = 90;
						bXYswapped = true;
						break;
					}

				case ImGearOrientationModes.RIGHT_BOTTOM:
					{
						degParens = 90;
						bXYswapped = true;
						bVerticFlip = true;
						break;
					}
				case ImGearOrientationModes.LEFT_BOTTOM:
					{
						degParens = 270;
						bXYswapped = true;
						break;
					}
				default:
					{
						// do nothing
						return;
					}
			}

			int rectWidth = rect.Width;
			int rectHeight = rect.Height;

			double x;
			double y;

			double radiansParens = degParens * Math.PI / 180.0;

			double costheta = Math.Cos(radiansParens);
			double sintheta = Math.Sin(radiansParens);
			double halfrectWidth = rectWidth / 2.0;
			double halfrectHeight = rectHeight / 2.0;

			for (int i = 0; i < points.Length; ++i)
			{
				if (bXYswapped)
				{
					x = points[i].X - halfrectHeight;
					y = points[i].Y - halfrectWidth;

					points[i].X = (int)(x * costheta - y * sintheta + halfrectWidth);
					points[i].Y = (int)(x * sintheta + y * costheta + halfrectHeight);
					if (bHorizFlip)
					{
						points[i].X = rectHeight - points[i].X;
					}

					if (bVerticFlip)
					{
						points[i].Y = rectWidth - points[i].Y;
					}
				}
				else
				{
					x = points[i].X - halfrectWidth;
					y = points[i].Y - halfrectHeight;

					points[i].X = (int)(x * costheta - y * sintheta + halfrectWidth);
					points[i].Y = (int)(x * sintheta + y * costheta + halfrectHeight);
					if (bHorizFlip)
					{
						points[i].X = rectWidth - points[i].X;
					}

					if (bVerticFlip)
					{
						points[i].Y = rectHeight - points[i].Y;
					}
				}
			}

		}

		/// <summary>
		/// Undoes MapOrientation. Example for RIGHT_TOP with bounds 100 x 50: (80, 10) maps to (10,
		/// 100 - 80) = (10, 20), the input of MapOrientation's example.
		/// </summary>
		internal void MapOrientationInverse(
			ImGearPage page,
			IImGearScrollableView xview,
			Graphics graphics,
			ImGearCoordConvModes convMode,
			ImGearPoint[] points)
		{
			ImGearOrientationModes orientation = mark.Orientation.Value;

			ImGearRectangle rect = mark.GetEffectiveBounds(page, xview);

			int rectWidth = rect.Width;
			int rectHeight = rect.Height;

			for (int i = 0; i < points.Length; ++i)
			{
				int x = points[i].X;
				int y = points[i].Y;

				switch (orientation)
				{

					// As in MapOrientation, this returns from the whole method and leaves every
					// point unchanged.
					case ImGearOrientationModes.TOP_LEFT:
						{
							// no change
							return;
						}
					case ImGearOrientationModes.TOP_RIGHT:
						{
							int tempx = rectWidth - x;

							x = tempx;
							break;
						}
					case ImGearOrientationModes.BOTTOM_RIGHT:
						{
							int tempx = rectWidth - x;
							int tempy = rectHeight - y;
							x = tempx;
							y = tempy;
							break;
						}
					case ImGearOrientationModes.BOTTOM_LEFT:
						{
							int tempy = rectHeight - y;

							y = tempy;
							break;
						}
					case ImGearOrientationModes.LEFT_TOP:
						{
							int tempx = rectHeight - y;
							int tempy = rectWidth - x;

							x = tempx;
							y = tempy;

							break;
						}

					case ImGearOrientationModes.RIGHT_TOP:
						{
							int tempx = y;
							int tempy = rectWidth - x;

							x = tempx;
							y = tempy;

							break;
						}

					case ImGearOrientationModes.RIGHT_BOTTOM:
						{
							int tempx = y;
							int tempy = x;

							x = tempx;
							y = tempy;

							break;
						}
					case ImGearOrientationModes.LEFT_BOTTOM:
						{
							int tempx = rectHeight - y;
							int tempy = x;

							x = tempx;
							y = tempy;
							break;
						}

					default:
						{
							// do nothing
							break;
						}
				}

				points[i].X = x;
				points[i].Y = y;
			}
		}

		/// <summary>
		/// Handles only the half-turn and quarter-turn orientations; TOP_LEFT and the mirrored
		/// orientations return without changing any point.
		/// </summary>
		internal void RotatePointsQuarter(
			ImGearPage page,
			IImGearScrollableView xview,
			Graphics graphics,
			ImGearCoordConvModes convMode,
			ImGearPoint[] points)
		{
			ImGearOrientationModes orientation = mark.Orientation.Value;
			ImGearRectangle rect = mark.GetEffectiveBounds(page, xview);

			double degParens = 0;
			bool bXYswapped = false;

			switch (orientation)
			{

				case ImGearOrientationModes.TOP_LEFT:
					{
						// no change
						return;
					}
				case ImGearOrientationModes.BOTTOM_RIGHT:
					{
						degParens = 180;
						break;
					}
				case ImGearOrientationModes.RIGHT_TOP:
					{
						degParens = 270;
						bXYswapped = true;

						break;
					}
				case ImGearOrientationModes.LEFT_BOTTOM:
					{
						degParens = 90;
						bXYswapped = true;
						break;
					}
				default:
					{
						// do nothing
						return;
					}
			}


			int width;
			int height;

			width = rect.Width;
			height = rect.Height;

			double x;
			double y;

			double radiansParens = degParens * Math.PI / 180.0;

			double costheta = Math.Cos(radiansParens);
			double sintheta = Math.Sin(radiansParens);
			double halfrectWidth = width / 2.0;
			double halfrectHeight = height / 2.0;

			for (int i = 0; i < points.Length; ++i)
			{
				if (bXYswapped)
				{
					x = points[i].X - halfrectWidth;
					y = points[i].Y - halfrectHeight;

					// For axis-swapping orientations, the half sizes are exchanged when the
					// rotated point is moved back, so it lands in a box whose width and height are
					// swapped.
					points[i].X = (int)(x * costheta - y * sintheta + halfrectHeight);
					points[i].Y = (int)(x * sintheta + y * costheta + halfrectWidth);
				}
				else
				{
					x = points[i].X - halfrectWidth;
					y = points[i].Y - halfrectHeight;

					points[i].X = (int)(x * costheta - y * sintheta + halfrectWidth);
					points[i].Y = (int)(x * sintheta + y * costheta + halfrectHeight);
				}
			}

		}
		#region instance var
			/// <summary>
			///
			/// holds two points (structs) for converting rectangles from one unit type to another
			/// </summary>
		private ImGearPoint[] array = new ImGearPoint[2];
		/// <summary>
		/// The view passed to every display conversion and to the mark's bounds lookup.
		/// </summary>
		private IImGearScrollableView xview;
		/// <summary>
		/// The mark's orientation and effective bounds drive the orientation mapping methods.
		/// </summary>
		private ImGearARTPage mark;							// may be null
		private Graphics graphics;
		/// <summary>
		/// Set to IMAGE_TO_DEVICE by the constructor and used by every page-to-device conversion.
		/// </summary>
		private ImGearCoordConvModes WorldToPtsUnit;
		/// <summary>
		/// Set to DEVICE_TO_IMAGE by the constructor and used by every device-to-page conversion.
		/// </summary>
		private ImGearCoordConvModes CoordTransUnit;
		private ImGearPageDisplay viewer;
		/// <summary>
		/// offX and offY are subtracted from incoming device coordinates in ToPageRect and
		/// ToPagePoint before converting.
		/// </summary>
		private int offX;
		private int offY;
		/// <summary>
		/// Subtracted from converted device coordinates in ToDeviceRect and ToDevicePoint; the
		/// constructor leaves it to the Origin setter.
		/// </summary>
		private ImGearPoint origin;
		#endregion
		#region internals

		// default constructor - hidden as we cannot init the vars in it
		private CoordinateConverter()
		{
		}


		/// <summary>
		/// xoff and yoff become the offsets applied on the device-to-page path. The conversion
		/// modes are fixed here and not changed by any other shown code.
		/// </summary>
		public CoordinateConverter(
			IImGearScrollableView xview,
			ImGearPageDisplay viewer,
			ImGearARTPage mark,
			Graphics graphics,
			int xoff,
			int yoff)
		{
			this.xview = xview;
			this.graphics = graphics;
			this.mark = mark;
			WorldToPtsUnit = ImGearCoordConvModes.IMAGE_TO_DEVICE;
			CoordTransUnit = ImGearCoordConvModes.DEVICE_TO_IMAGE;
			this.viewer = viewer;
			offX = xoff;
			offY = yoff;
		}
		#endregion

	}
    #endregion

}
