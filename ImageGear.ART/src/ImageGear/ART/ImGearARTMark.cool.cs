/*
 * Base type for every ART mark. Construction checks the license, and the FromXml overloads turn
 * each XML storage class into its native mark. Legacy types such as ImGearARTFilledRectangle wrap
 * one native mark and forward to it; FromLegacyMark unwraps them, and ConvertToType rebuilds a
 * wrapper from a record, which Clone relies on after its XML round trip. Painting goes through
 * DrawMark, and HitTestRendered decides a hit by drawing the mark into a scratch bitmap. UserData
 * can be turned into a SOAP string and back.
 */
using ImageGear.Core;
using ImageGear.Display;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using ArtRendering;

namespace ImageGear.ART
{
	/// <summary>
	/// Base class for the ART Markup Object.
	/// </summary>
	public abstract class ImGearARTMark : ImGearARTSelection, ICloneable
	{
		#region Constructors/Destructors

		/// <summary>Internal use only</summary>
		internal ImGearARTMark()
		{
			// Base constructors run before the subclass constructor body, so the license check
			// comes before any subclass work.
			ImGearART.CheckLicense();
		}

		/// <summary>Internal use only</summary>
		internal ImGearARTMark(ImGearARTMarkType type)
		{
			ImGearART.CheckLicense();

			// ApplyMarkType is abstract, so the subclass override runs here, before the subclass
			// constructor body. It must not rely on state that body sets.
			ApplyMarkType(type);
		}

		/// <summary>
		/// The C# compiler picks the overload from the XML object's static type, and each overload
		/// builds a new native mark from it. There is no overload for a legacy wrapper type.
		/// </summary>
		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTRectangleXML rectangleXML)
		{
			return new ImGearARTRectangle(rectangleXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTEllipseXML ellipseXML)
		{
			return new ImGearARTEllipse(ellipseXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTLineXML lineXML)
		{
			return new ImGearARTLine(lineXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTPolylineXML polylineXML)
		{
			return new ImGearARTPolyline(polylineXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTPolygonXML polygonXML)
		{
			return new ImGearARTPolygon(polygonXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTTextXML textXML)
		{
			return new ImGearARTText(textXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTRichTextXML textXML)
		{
			return new ImGearARTRichText(textXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTImageXML imageXML)
		{
			return new ImGearARTImage(imageXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTAudioXML audioXML)
		{
			return new ImGearARTAudio(audioXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTButtonXML buttonXML)
		{
			return new ImGearARTButton(buttonXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTEncryptionXML encryptionXML)
		{
			return new ImGearARTEncryption(encryptionXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTHotSpotXML hotspotXML)
		{
			return new ImGearARTHotSpot(hotspotXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTRulerXML rulerXML)
		{
			return new ImGearARTRuler(rulerXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTProtractorXML protractorXML)
		{
			return new ImGearARTProtractor(protractorXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTPointXML pointXML)
		{
			return new ImGearARTPoint(pointXML);
		}

		internal static ImGearARTMark FromXml(ImageGear.ART.XML.ImGearARTCurveXML curveXML)
		{
			return new ImGearARTCurve(curveXML);
		}

		#endregion

		internal virtual void WriteRecord(MarkRecord mark)
		{
			// The base writes only the type code. The legacy wrappers forward WriteRecord to their
			// inner mark, so the inner mark writes the record.
			mark.markType = (int)Type;
		}

		// only used for shape conversion functions
		internal virtual MarkRecord CreateRecord()
		{
			// The type code is set before WriteRecord, and WriteRecord may overwrite it.
			// CreateRecordOfType sets the code again afterward for that reason.
			MarkRecord m = new MarkRecord();
			m.markType = (int)Type;

			WriteRecord(m);

			return m;
		}

		internal IGARTMarkSuperType GetSuperType()
		{
			// Groups related mark types into one super type, for example ARROW and LINE both give
			// LINE. Any type not listed leaves the result UNKNOWN.
			IGARTMarkSuperType markSuperType = IGARTMarkSuperType.UNKNOWN;

			switch (Type)
			{
				case ImGearARTMarkType.LINE:
					markSuperType = IGARTMarkSuperType.LINE;
					break;
				// ShapesEngine does not have a arrow mark type. Use line instead.
				case ImGearARTMarkType.ARROW:
					markSuperType = IGARTMarkSuperType.LINE;
					break;
				case ImGearARTMarkType.FREEHAND_LINE:
					markSuperType = IGARTMarkSuperType.POLYLINE;
					break;
				case ImGearARTMarkType.POLYLINE:
					markSuperType = IGARTMarkSuperType.POLYLINE;
					break;
				case ImGearARTMarkType.HOLLOW_RECTANGLE:
					markSuperType = IGARTMarkSuperType.RECTANGLE;
					break;
				case ImGearARTMarkType.FILLED_RECTANGLE:
					markSuperType = IGARTMarkSuperType.RECTANGLE;
					break;
				case ImGearARTMarkType.REDACTION:
					markSuperType = IGARTMarkSuperType.RECTANGLE;
					break;
				case ImGearARTMarkType.HIGHLIGHTER:
					markSuperType = IGARTMarkSuperType.RECTANGLE;
					break;
				case ImGearARTMarkType.RECTANGLE:
					markSuperType = IGARTMarkSuperType.RECTANGLE;
					break;
				case ImGearARTMarkType.FILLED_ELLIPSE:
					markSuperType = IGARTMarkSuperType.ELLIPSE;
					break;
				case ImGearARTMarkType.HOLLOW_ELLIPSE:
					markSuperType = IGARTMarkSuperType.ELLIPSE;
					break;
				case ImGearARTMarkType.ELLIPSE:
					markSuperType = IGARTMarkSuperType.ELLIPSE;
					break;
				case ImGearARTMarkType.FILLED_POLYGON:
					markSuperType = IGARTMarkSuperType.POLYGON;
					break;
				case ImGearARTMarkType.HOLLOW_POLYGON:
					markSuperType = IGARTMarkSuperType.POLYGON;
					break;
				case ImGearARTMarkType.POLYGON:
					markSuperType = IGARTMarkSuperType.POLYGON;
					break;
				case ImGearARTMarkType.TYPED_TEXT:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.TEXT_FROM_FILE:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.TEXT_STAMP:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.ATTACH_A_NOTE:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.PIN_UP_TEXT:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.CALLOUT:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.TEXT:
					markSuperType = IGARTMarkSuperType.TEXT;
					break;
				case ImGearARTMarkType.RICH_TEXT:
					markSuperType = IGARTMarkSuperType.RICH_TEXT;
					break;
				case ImGearARTMarkType.IMAGE_EMBEDDED:
					markSuperType = IGARTMarkSuperType.IMAGE;
					break;
				case ImGearARTMarkType.IMAGE_REFERENCE:
					markSuperType = IGARTMarkSuperType.IMAGE;
					break;
				case ImGearARTMarkType.IMAGE:
					markSuperType = IGARTMarkSuperType.IMAGE;
					break;
				case ImGearARTMarkType.AUDIO:
					markSuperType = IGARTMarkSuperType.AUDIO;
					break;
				case ImGearARTMarkType.BUTTON:
					markSuperType = IGARTMarkSuperType.BUTTON;
					break;
				case ImGearARTMarkType.ENCRYPTION:
					markSuperType = IGARTMarkSuperType.ENCRYPTION;
					break;
				case ImGearARTMarkType.HOTSPOT:
					markSuperType = IGARTMarkSuperType.HOTSPOT;
					break;
				case ImGearARTMarkType.PROTRACTOR:
					markSuperType = IGARTMarkSuperType.PROTRACTOR;
					break;
				case ImGearARTMarkType.RULER:
					markSuperType = IGARTMarkSuperType.RULER;
					break;
				case ImGearARTMarkType.POINT:
					markSuperType = IGARTMarkSuperType.POINT;
					break;
				case ImGearARTMarkType.CURVE:
					markSuperType = IGARTMarkSuperType.CURVE;
					break;
			}

			return markSuperType;
		}

		#region SelectionMarks

		/// <summary>
		///Internal use only.
		/// </summary>
		[Obsolete("SelPointSize is an internal constant which will be removed from the public API in a future release.")]
		protected internal const int SelPointSize = 4;

		/// <summary>
		/// Abstract, so every mark supplies it; the legacy wrappers forward it to their inner mark.
		/// </summary>
		internal abstract void BeginUpdate();

		/// <summary>
		///The selection size (width and height) of a point.
		/// </summary>
		[Obsolete("SelRectSize is an internal constant which will be removed from the public API in a future release.")]
		protected internal const int SelRectSize = 4;

		internal abstract void EndUpdate();

		#endregion

		#region Mark Public Methods

		/// <summary>
		/// Clone the current mark
		/// </summary>
		public virtual object Clone()
		{
			// Write to memory
			System.IO.MemoryStream memStream = new System.IO.MemoryStream();
			// Clone writes the mark as XML into memory, rewinds the stream and loads a new mark
			// from it. UserData is copied as a reference, so the clone and the original share the
			// same object.
			ImGearART.SaveMarkXml(this, memStream);

			// move to beginning of stream
			memStream.Seek(0, System.IO.SeekOrigin.Begin);

			// create new Mark
			ImGearARTMark newMark = ImGearART.LoadMarkXml(memStream);

			// copy user data
			newMark.UserData = UserData;

			// Puts the clone back into this mark's type. For example, for a FILLED_RECTANGLE, the
			// loaded mark's record gets that type code and a new ImGearARTFilledRectangle wraps
			// it. For types ConvertToType does not list, the loaded mark is returned as it is.
			ImGearARTMark retMark = ConvertToType(Type, newMark);

			// return clone
			return retMark;
		}

		/// <summary>
		/// Move the mark a specified number of units.
		/// </summary>
		/// <param name="offsetX">horizontal offset</param>
		/// <param name="offsetY">vertical offset</param>
		public abstract void Move(int offsetX, int offsetY);

		#endregion

		#region Events Internal Abstract Methods

		/// <summary>Internal use only</summary>
		internal abstract object GetState();

		/// <summary>Internal use only</summary>
		internal abstract void ApplyMarkType(ImGearARTMarkType type);

		/// <summary>Internal use only</summary>
		internal abstract void DrawMark(DrawContext context, Graphics graphics);

		#endregion

		#region Mark Public Properties

		/// <summary>
		/// Gets the mark's type.
		/// NOTE: You cannot change mark types once they're created.
		/// </summary>
		public abstract ImGearARTMarkType Type
		{
			get;
		}

		/// <summary>Gets or sets the UserData associated with a mark.</summary>
		public object UserData
		{
			set
			{
				userDataValue = value;
			}
			get
			{
				return userDataValue;
			}
		}

		/// <summary>
		///  Returns the visibility state of a mark.
		/// </summary>
		public abstract bool Visible
		{
			get;
			set;
		}

		/// <summary>
		/// Return a rectangle that bounds the full area of the mark.
		/// This rectangle does not always equal the visible area of the mark.
		/// For example text marks have their visible area inset within the
		/// bounding rectangle to accomodate an intercharacter spacing, and for
		/// callouts it also accomodate the additional visuals like the target on
		/// the source, and the drop shadow.
		/// </summary>
		public abstract ImGearRectangle Bounds
		{
			get;
		}

		/// <summary>
		/// Returns the rectangle used for hit testing; defaults to Bounds.
		/// </summary>
		public virtual ImGearRectangle HitTestBounds
		{
			get
			{
				// HitTestRendered tests against this rectangle, so an override can enlarge the hit
				// area without changing Bounds.
				return Bounds;
			}
		}

		/// <summary>Internal use only</summary>
		[Obsolete("_UserData is an internal property which will be removed from the public API in a future release.")]
		protected object userDataValue;

		#endregion

		#region Private Methods

		/// <summary>
		/// Internal use only: Converts the UserData object into a string.
		/// </summary>
		[Obsolete("UserDataToString is an internal method which will be removed from the public API in a future release.")]
		protected string UserDataToString()
		{
			// Returns an empty string when there is no user data, when the type lacks
			// [Serializable] or is not serializable, or when serialization throws
			// SerializationException.
			string retString = string.Empty;

			if (userDataValue != null)
			{
				System.IO.MemoryStream soapStream = new System.IO.MemoryStream();

				if (!Attribute.IsDefined(userDataValue.GetType(),typeof(SerializableAttribute)))
				{
					return retString;
				}
				if (!userDataValue.GetType().IsSerializable)
				{
					return retString;
				}

				// The finally block closes the stream whether serialization succeeds or throws.
				// Exceptions other than SerializationException still propagate once it has run.
				try
				{
					try
					{
						System.Runtime.Serialization.Formatters.Soap.SoapFormatter soapFormatter = new System.Runtime.Serialization.Formatters.Soap.SoapFormatter();
						soapFormatter.Serialize(soapStream, userDataValue);
						soapStream.Seek(0, System.IO.SeekOrigin.Begin);
						byte[] chrTemp = soapStream.ToArray();
						System.Text.UTF8Encoding uTF8Encoding = new System.Text.UTF8Encoding();
						// The SOAP bytes are decoded as UTF-8; StringToUserData encodes them back
						// the same way.
						retString = new string(uTF8Encoding.GetChars(chrTemp, 0, chrTemp.GetLength(0)));

						string temp = retString;
						char[] arrTW = new char[1];
						temp.TrimEnd(arrTW);
					}
					catch (System.Runtime.Serialization.SerializationException)
					{
						// A failed serialization raises a warning, not an exception, and the
						// method returns the empty string.
						ImGearWarning.Warning(ImGearErrorCodes.INCOMPATIBLEARTSTREAM, "Can't serialize user data.");
					}
				}
				finally
				{
					soapStream.Close();
				}
			}

			return retString;
		}

		/// <summary>Internal use only: Converts a string into a UserData object.</summary>
		[Obsolete("StringToUserData is an internal method which will be removed from the public API in a future release.")]
		protected void StringToUserData(string value)
		{
			// UserData is cleared first, so null input, an empty string or data that cannot be
			// read all leave UserData null.
			userDataValue = null;

			if (value != null)
			{
				if (value.Length > 0)
				{
					System.IO.MemoryStream soapStream = new System.IO.MemoryStream();
					System.Text.UTF8Encoding uTF8Encoding = new System.Text.UTF8Encoding();
					byte[] chrTemp = uTF8Encoding.GetBytes(value);
					soapStream.Write(chrTemp, 0, chrTemp.GetLength(0));
					soapStream.Seek(0, System.IO.SeekOrigin.Begin);

					try
					{
						try
						{
							System.Runtime.Serialization.Formatters.Soap.SoapFormatter soapFormatter = new System.Runtime.Serialization.Formatters.Soap.SoapFormatter();
							// Deserializes whatever object graph the SOAP text describes. Only
							// SerializationException is caught and turned into a warning.
							userDataValue = soapFormatter.Deserialize(soapStream);
						}
						catch (System.Runtime.Serialization.SerializationException)
						{
							ImGearWarning.Warning(ImGearErrorCodes.INCOMPATIBLEARTFILE, "Can't read user data.");
						}
					}
					finally
					{
						soapStream.Close();
					}
				}
			}
		}

		/// <summary>
		/// Internal use only: Multiplies the RectangleF by the Graphics object's DpiX/96.0f
		/// </summary>
		[Obsolete("ScaleUsingDPI is an internal method which will be removed from the public API in a future release.")]
		protected static RectangleF ScaleUsingDPI(RectangleF rectangle, Graphics destination)
		{
			RectangleF scaled = rectangle;
			// Only the size is scaled; X and Y stay as given. At 144 dpi the scale is 1.5, so a 10
			// by 20 rectangle becomes 15 by 30, then 16 by 31 after the padding below.
			float scale = destination.DpiX / 96.0f;
			scaled.Width *= scale;
			scaled.Height *= scale;
			/*
			We have issues where our endpoints are right on the border of the RectangleF.Right property
			due to round off issues.  In situations like this, the endpoint is excluded from the rectange so
			the RectangleF ends up being nothing, so we have to act as if invalidating the entire rectangle
			instead of the other dirty points.
			*/
			scaled.Width += 1;
			scaled.Height += 1;
			return scaled;
		}

		#endregion

		/// <summary>
		/// Internal use only.
		/// </summary>
		[Obsolete("SelBrushColor is an internal property which will be removed from the public API in a future release.")]
		protected internal Color SelBrushColor = Color.White;

		/// <summary>
		/// Internal use only.
		/// </summary>
		[Obsolete("SelPenColor is an internal property which will be removed from the public API in a future release.")]
		protected internal Color SelPenColor = Color.Blue;

		#region Drawing and hit testing

		internal void Draw(DrawContext context)
		{
			// Takes the Graphics from the context's target and lets the subclass paint into it.
			Graphics graphics = context.GraphicsTarget.GetGraphics();
			DrawMark(context, graphics);
		}

		/// <summary>
		/// Does nothing in the base class. PaintOverlay calls it with the page's shared renderer,
		/// which the base does not check for null.
		/// </summary>
		internal virtual void PaintSelectionLayer(IMarkRenderer renderer, MarkBase markBase, CoordinateMapper mapper)
		{
		}

		internal virtual void PaintOverlay(MarkBase markBase, CoordinateMapper mapper)
		{
			PaintSelectionLayer(ImGearARTPage.m_markRenderer, markBase, mapper);
		}

		internal virtual void PaintSelection(MarkBase markBase, CoordinateMapper mapper)
		{
			// Reads the page's static renderer field and skips drawing when none is set.
			IMarkRenderer renderer = ImGearARTPage.m_markRenderer;
			if (renderer != null)
			{
				renderer.DrawSelection(this, markBase, mapper);
			}
		}

		internal virtual ImGearARTMarkHitTest HitTestDevicePoint(ImGearDoublePoint devicePoint, MarkBase markBase, CoordinateMapper mapper)
		{
			// Maps the device point back to image space and truncates it, so (10.9, 4.2) tests as
			// (10, 4). This test uses Bounds, not HitTestBounds.
			IImGearDoublePoint imagePoint = mapper.ToImage((IImGearDoublePoint)devicePoint);
			ImGearPoint point = new ImGearPoint((int)imagePoint.X, (int)imagePoint.Y);
			if (Bounds.Contains(point))
			{
				return ImGearARTMarkHitTest.ONMARK;
			}
			return ImGearARTMarkHitTest.OUTSIDE;
		}

		/// <summary>
		/// Renders the mark (and optionally its selection) into a black bitmap covering the
		/// enlarged hit test bounds and reports a hit when the pixel under the point is not black.
		/// </summary>
		internal virtual ImGearARTMarkHitTest HitTestRendered(ImGearPoint drawablePoint, DrawContext context, bool withSelection)
		{
			ImGearPoint markPoint = context.Converter.ConvertDrawableToMarkPoint(drawablePoint);
			// Grows Right and Bottom by 3, so points just past the right and bottom edges still
			// count.
			ImGearRectangle testBounds = HitTestBounds;
			testBounds.Right += 3;
			testBounds.Bottom += 3;

			// A point outside the enlarged bounds returns OUTSIDE without rendering anything.
			if (testBounds.Contains(markPoint))
			{
				Rectangle area = context.Converter.ConvertMarkToDrawableRect(testBounds);
				// A negative left or top is moved to 0 while the width and height are kept.
				if (area.X < 0)
				{
					area.X = 0;
				}
				if (area.Y < 0)
				{
					area.Y = 0;
				}
				if (context.View != null)
				{
					// When the area extends past the view, its width or height is replaced by the
					// client width or height. The area itself is not moved.
					if (area.Right > context.View.ClientRectangle.Right)
					{
						ImGearRectangle clientRectangle = context.View.ClientRectangle;
						area.Width = clientRectangle.Width;
					}
					if (area.Bottom > context.View.ClientRectangle.Bottom)
					{
						area.Height = context.View.ClientRectangle.Height;
					}
				}

				int width = area.Width;
				int height = area.Height;
				using (Bitmap bitmap = new Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
				using (Graphics graphics = Graphics.FromImage(bitmap))
				{
				// Black is the empty colour; any pixel the mark draws must differ from it for a
				// hit.
				graphics.Clear(Color.Black);

				Point testPoint = context.Converter.ConvertMarkToDrawablePoint(markPoint);
				// The test point is shifted to the bitmap's origin. The mark gets the same shift
				// through OutputOffset below, so both share pixel space.
				testPoint.X -= area.Left;
				testPoint.Y -= area.Top;

				ImGearPoint offset = new ImGearPoint(area.Left, area.Top);
				IImGearPoint savedOffset = context.Converter.OutputOffset;
				context.Converter.OutputOffset = offset;

				DrawContext.DrawColorProducer savedProducer = context.ColorProducer;
				// Switches to hit-test colours for this draw only. The previous producer and
				// offset are restored before the pixel is read.
				context.ColorProducer = DrawContext.DrawColorProducer.HITTEST;
				DrawMark(context, graphics);
				if (withSelection)
				{
					DrawSelectionHandles(context, graphics);
				}
				context.ColorProducer = savedProducer;
				context.Converter.OutputOffset = savedOffset;

				// After clamping, the test point can lie outside the bitmap, so it is
				// range-checked before GetPixel.
				if (testPoint.X >= 0 && testPoint.X < width && testPoint.Y >= 0 && testPoint.Y < height)
				{
					Color pixel = bitmap.GetPixel(testPoint.X, testPoint.Y);
					// Only the red channel is checked. The white selection frame used in hit-test
					// mode has red 255 and therefore counts.
					if (pixel.R != 0)
					{
						return ImGearARTMarkHitTest.ONMARK;
					}
				}
				}
			}
			return ImGearARTMarkHitTest.OUTSIDE;
		}

		internal virtual void DrawSelection(DrawContext context)
		{
			Graphics graphics = context.GraphicsTarget.GetGraphics();
			DrawSelectionHandles(context, graphics);
		}

		internal virtual void DrawSelectionHandles(DrawContext context, Graphics graphics)
		{
			// Any selection type other than these two draws nothing.
			switch (SelectionType)
			{
				case ImGearARTSelectionType.POINTLIST:
				{
					ImGearPoint[] points = (ImGearPoint[])SelectionData;
					Brush handleBrush = new SolidBrush(SelBrushColor);
					Pen handlePen = new Pen(SelPenColor, 1f);
					foreach (ImGearPoint point in points)
					{
						Point handle = context.Converter.ConvertMarkToDrawablePoint(point);
						// Each handle is a 4 by 4 square centred on the point: the -2 offset moves
						// its corner up and left by half its size.
						graphics.FillRectangle(handleBrush, handle.X - 2, handle.Y - 2, 4, 4);
						graphics.DrawRectangle(handlePen, handle.X - 2, handle.Y - 2, 4, 4);
					}
					break;
				}
				case ImGearARTSelectionType.RECTANGLE:
				{
					ImGearRectangle selectionBounds = (ImGearRectangle)SelectionData;
					Rectangle drawBounds = context.Converter.ConvertMarkToDrawableRect(selectionBounds);
					Brush frameBrush;
					// During hit testing the frame is drawn solid white so it registers in the
					// test bitmap. On screen it uses a checkerboard of the pen and brush colours.
					if (context.ColorProducer == DrawContext.DrawColorProducer.HITTEST)
					{
						frameBrush = new SolidBrush(Color.White);
					}
					else
					{
						frameBrush = new HatchBrush(HatchStyle.SmallCheckerBoard, SelPenColor, SelBrushColor);
					}
					Pen framePen = new Pen(frameBrush, 4f);
					graphics.DrawRectangle(framePen, drawBounds);
					break;
				}
			}
		}

		#endregion

		#region Legacy mark conversion

		private static MarkRecord CreateRecordOfType(ImGearARTMarkType type, ImGearARTMark mark)
		{
			// The record is made from the given mark, then its type code is forced to the target
			// type. This is how a native mark's data gets labelled with a legacy type.
			MarkRecord record = mark.CreateRecord();
			record.markType = (int)type;
			return record;
		}

		internal static ImGearARTMark ConvertToType(ImGearARTMarkType type, ImGearARTMark mark)
		{
			// Each legacy type gets a new wrapper built from the relabelled record. Any other type
			// returns the same mark object unchanged.
			switch (type)
			{
				case ImGearARTMarkType.ARROW:
					return new ImGearARTArrow(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.ATTACH_A_NOTE:
					return new ImGearARTNote(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.FILLED_ELLIPSE:
					return new ImGearARTFilledEllipse(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.FILLED_POLYGON:
					return new ImGearARTFilledPolygon(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.FILLED_RECTANGLE:
					return new ImGearARTFilledRectangle(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.FREEHAND_LINE:
					return new ImGearARTFreeLine(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.HIGHLIGHTER:
					return new ImGearARTHighlighter(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.HOLLOW_ELLIPSE:
					return new ImGearARTHollowEllipse(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.HOLLOW_POLYGON:
					return new ImGearARTHollowPolygon(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.HOLLOW_RECTANGLE:
					return new ImGearARTHollowRectangle(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.IMAGE_EMBEDDED:
					return new ImGearARTImageEmb(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.IMAGE_REFERENCE:
					return new ImGearARTImageRef(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.PIN_UP_TEXT:
					return new ImGearARTPinUpText(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.REDACTION:
					return new ImGearARTRedaction(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.TEXT_FROM_FILE:
					return new ImGearARTTextFromFile(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.TEXT_STAMP:
					return new ImGearARTTextStamp(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.TYPED_TEXT:
					return new ImGearARTTypedText(CreateRecordOfType(type, mark));
				case ImGearARTMarkType.CALLOUT:
					return new ImGearARTTextCallout(CreateRecordOfType(type, mark));
				default:
					return mark;
			}
		}

		internal static bool IsNativeMark(ImGearARTMark mark)
		{
			// A mark that unwraps to a different object is one of the wrapper types listed in
			// FromLegacyMark, and it returns true here. Any other mark returns true only for the
			// types listed below.
			if (!object.ReferenceEquals(mark, FromLegacyMark(mark)))
			{
				return true;
			}

			switch (mark.Type)
			{
				case ImGearARTMarkType.LINE:
				case ImGearARTMarkType.POLYLINE:
				case ImGearARTMarkType.AUDIO:
				case ImGearARTMarkType.HOTSPOT:
				case ImGearARTMarkType.ENCRYPTION:
				case ImGearARTMarkType.RULER:
				case ImGearARTMarkType.PROTRACTOR:
				case ImGearARTMarkType.BUTTON:
				case ImGearARTMarkType.RICH_TEXT:
				case ImGearARTMarkType.POINT:
				case ImGearARTMarkType.CURVE:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Returns the mark that a legacy mark type wraps, or the mark itself when it is not a legacy mark.
		/// </summary>
		/// <param name="legacyMark">The mark to convert.</param>
		public static ImGearARTMark FromLegacyMark(ImGearARTMark legacyMark)
		{
			// Casts by the reported Type and returns the wrapper's inner mark, which is the same
			// object the wrapper uses. Changes to it therefore show through the wrapper. A null
			// argument throws at the Type access.
			switch (legacyMark.Type)
			{
				case ImGearARTMarkType.ARROW:
					return ((ImGearARTArrow)legacyMark).Line;
				case ImGearARTMarkType.ATTACH_A_NOTE:
					return ((ImGearARTNote)legacyMark).noteText;
				case ImGearARTMarkType.FILLED_ELLIPSE:
					return ((ImGearARTFilledEllipse)legacyMark).Ellipse;
				case ImGearARTMarkType.FILLED_POLYGON:
					return ((ImGearARTFilledPolygon)legacyMark).Polygon;
				case ImGearARTMarkType.FILLED_RECTANGLE:
					return ((ImGearARTFilledRectangle)legacyMark).rectangle;
				case ImGearARTMarkType.FREEHAND_LINE:
					return ((ImGearARTFreeLine)legacyMark).Path;
				case ImGearARTMarkType.HIGHLIGHTER:
					return ((ImGearARTHighlighter)legacyMark).Shape;
				case ImGearARTMarkType.HOLLOW_ELLIPSE:
					return ((ImGearARTHollowEllipse)legacyMark).ellipse;
				case ImGearARTMarkType.HOLLOW_POLYGON:
					return ((ImGearARTHollowPolygon)legacyMark).polygon;
				case ImGearARTMarkType.HOLLOW_RECTANGLE:
					return ((ImGearARTHollowRectangle)legacyMark).Shape;
				case ImGearARTMarkType.IMAGE_EMBEDDED:
					return ((ImGearARTImageEmb)legacyMark).Image;
				case ImGearARTMarkType.IMAGE_REFERENCE:
					return ((ImGearARTImageRef)legacyMark).image;
				case ImGearARTMarkType.PIN_UP_TEXT:
					return ((ImGearARTPinUpText)legacyMark).text;
				case ImGearARTMarkType.REDACTION:
					return ((ImGearARTRedaction)legacyMark).cc;
				case ImGearARTMarkType.TEXT_FROM_FILE:
					return ((ImGearARTTextFromFile)legacyMark).textMark;
				case ImGearARTMarkType.TEXT_STAMP:
					return ((ImGearARTTextStamp)legacyMark).InnerText;
				case ImGearARTMarkType.TYPED_TEXT:
					return ((ImGearARTTypedText)legacyMark).InnerText;
				case ImGearARTMarkType.CALLOUT:
					return ((ImGearARTTextCallout)legacyMark).fb;
				default:
					return legacyMark;
			}
		}

		#endregion
	}
}
