/*
 * Wraps one native PDF page handle taken from a PdfDocument and converts the page's markup
 * annotations to and from an ART page XML model. ExportArtPage reads Square, Circle, Line,
 * PolyLine, Polygon, FreeText and 3D annotation dictionaries into ART mark objects and removes
 * each annotation it converts; ImportArtPage goes the other way, creating annotations, filling
 * their dictionaries and building a normal appearance stream out of PDF content operators.
 * Coordinates move between top-left ART units and PDF fixed-point page space through CropBox,
 * MediaBox and page Rotation, with the nested RotationMath helper, while the nested TextRun
 * carries styled text between XHTML rich text, RTF and the appearance builder. The remaining
 * public members are thin wrappers over native page calls, most of which route exceptions to
 * Release_CS.
 */
using System;
using App.Metadata;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Xml;

using ImageGear.Core;
using ImageGear.ART.XML;
using ImageGear.Formats;
using ImageGear.Formats.PDF;
using ImageGear.Vector;
using ImageGear.Processing;

namespace FileStorage
{
	/// <summary>
	/// A page object bound to one native page handle in m_handle and to its owning document; every
	/// native call below takes that handle, so the object is only usable between Open or Create and
	/// Release.
	/// </summary>
	internal class PdfPage : ImGearPDFObject
	{
		#region Private fields

		/// <summary>
		/// Library name shared by every DllImport in this class, including the font name converters
		/// declared inside TextRun.
		/// </summary>
		private const string PdfLibrary = "IGPDF17nu.dll";

		/// <summary>
		/// Default arrowhead half-angle in degrees, stored in each exported line ending and read
		/// back by ShortenForLineEnding and AppendLineEnding when building arrow geometry.
		/// </summary>
		private const int m_arrowAngle = 30;
		/// <summary>
		/// Arrowhead length is the line width times this factor, so an exported line of width 2
		/// gets heads 18 units long.
		/// </summary>
		private const int m_arrowLengthFactor = 9;
		/// <summary>
		/// CharOffset given to runs whose CSS vertical-align starts with '+'; only the sign is
		/// later used by ToCssStyle, while BuildRtf hands the value to
		/// RichTextBox.SelectionCharOffset.
		/// </summary>
		private const int m_superscriptOffset = 6;
		/// <summary>
		/// CharOffset given to runs whose CSS vertical-align starts with '-', the subscript
		/// counterpart of the constant above.
		/// </summary>
		private const int m_subscriptOffset = -6;

		/// <summary>
		/// Owning document; its handle is passed to the native acquire and create calls, and it is
		/// the owner of every COS object this page builds for annotations.
		/// </summary>
		private PdfDocument m_PDFDoc;
		/// <summary>
		/// Page number recorded at construction: the value given to Open, or the create index plus
		/// one for Create. SaveAs and ExportPostScript pass it back to the document to pick this
		/// page.
		/// </summary>
		private int m_index;

		#endregion

		#region Native functions

		[DllImport(PdfLibrary)]
		private static extern int CPDPage_GetAnnotationCount(IntPtr hPage);
		[DllImport(PdfLibrary)]
		private static extern Int16 CPDPage_GetRotation(IntPtr hPage);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_SetRotation(IntPtr hPage, Int16 rotate);
		/// <summary>
		/// The rectangle is marshalled In/Out so the native side fills the caller's object; the
		/// CropBox getter relies on this to return the box in the object it allocated.
		/// </summary>
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_GetCropBox(IntPtr hPage, [In, Out, MarshalAs(UnmanagedType.LPStruct)] ImGearPDFFixedRect cropRect);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_SetCropBox(IntPtr hPage, ImGearPDFFixedRect cropRect);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_GetMediaBox(IntPtr hPage, [In, Out] ImGearPDFFixedRect mediaRect);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_SetMediaBox(IntPtr hPage, [In] ImGearPDFFixedRect mediaRect);

		/// <summary>
		/// Returns the native handle for an existing page of the document identified by hMgr; the
		/// private Open constructor stores it in m_handle.
		/// </summary>
		[DllImport(PdfLibrary)]
		private static extern IntPtr CPDPage_Acquire(IntPtr hMgr, int index);
		/// <summary>
		/// Creates a new native page at the given index with the given crop box; the private Create
		/// constructor stores the returned handle.
		/// </summary>
		[DllImport(PdfLibrary)]
		private static extern IntPtr CPDPage_Create(IntPtr hMgr, int index, [In] ImGearPDFFixedRect cropRect);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_Delete(IntPtr hPage);

		[DllImport(PdfLibrary)]
		private static extern IntPtr CPDPage_CreateAnnotation(IntPtr hPage, IntPtr hSubtype, [In] ImGearPDFFixedRect annotRect);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_AddAnnotation(IntPtr hPage, int index, IntPtr hAnnot);
		[DllImport(PdfLibrary)]
		private static extern IntPtr CPDPage_GetAnnotation(IntPtr hPage, int index);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_RemoveAnnotation(IntPtr hPage, int index);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_Release(IntPtr hPage);

		/// <summary>
		/// Renders into a caller-supplied byte buffer using the given pitch and resolution;
		/// DrawToMemory converts its rectangle to the native ImGearRect before calling.
		/// </summary>
		[DllImport(PdfLibrary)]
		private static extern Int32 CPDPage_DrawToMem(IntPtr hpage, ImGearPDFSmoothFlags flags, UInt32 flags_new, ref ImGearRect clipRect,
			UInt32 orientation, [MarshalAs(UnmanagedType.LPArray)] Byte[] pixels, Int32 pitch, Int32 resolution);
		[DllImport(PdfLibrary)]
		private static extern Int32 CPDPage_RenderTileToMemory(IntPtr hpage, ImGearPDFSmoothFlags flags, UInt32 flags_new, ref ImGearDoubleRectangle clipRect,
			[MarshalAs(UnmanagedType.LPArray)] Byte[] pixels, Int32 pitch, Double canvasWidth, Double canvasHeight);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_DrawToDC(IntPtr hpage, ref ImGearRect clipRect, ref ImGearRect realRect, UInt32 dwRealSizeFlag,
			IntPtr hDC, IntPtr hDSCDevice, IntPtr hdcPrintDC, UInt32 dwPrintModeFlags, Int32 bkRed, Int32 bkGreen, Int32 bkBlue, Boolean bCenterOnPage,
			UInt32 nDrawMode, UInt32 nFlagsNew);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_DrawToBitmapBuffer(IntPtr hpage, ref ImGearRect clipRect, ref ImGearRect realRect, UInt32 dwRealSizeFlag,
			IntPtr bmpHandle, [MarshalAs(UnmanagedType.LPArray)] Byte[] bmpBits, Int32 bmpBitsLength, IntPtr hdcMemory, UInt32 dwPrintModeFlags,
			Int32 bkRed, Int32 bkGreen, Int32 bkBlue, Boolean bCenterOnPage, UInt32 nDrawMode, UInt32 nFlagsNew);

		[DllImport(PdfLibrary)]
		private static extern void CPDPage_GetFlippedMatrix(IntPtr hPage, [In, Out] ImGearPDFFixedMatrix matrix);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_GetDefaultMatrix(IntPtr hPage, [In, Out] ImGearPDFFixedMatrix matrix);

		[DllImport(PdfLibrary)]
		private static extern void CPDPage_Rotate90(IntPtr hPage);
		[DllImport(PdfLibrary)]
		private static extern IntPtr CPDPage_AcquireContent(IntPtr hPage);
		[DllImport(PdfLibrary)]
		[return: MarshalAs(UnmanagedType.Bool)]
		private static extern bool CPDPage_SetContent(IntPtr hPage);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_ReleaseContent(IntPtr hPage);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_SetPDPage(IntPtr hPage, IntPtr pdPage);
		[DllImport(PdfLibrary)]
		private static extern void CPDPage_ResetDisplayCache(IntPtr hPage);

		#endregion

		#region Public interface

		/// <summary>
		/// Page number this object was built for, as stored in m_index.
		/// </summary>
		public int IndexInDoc
		{
			get
			{
				return m_index;
			}
		}

		public PdfDocument PDFDoc
		{
			get
			{
				return m_PDFDoc;
			}
		}

		/// <summary>
		/// Asks the native page for its annotation count on each read; if the call throws, the
		/// exception goes to Release_CS and 0 is returned.
		/// </summary>
		public int AnnCount
		{
			get
			{
				int val = 0;
				
				try
				{
					val = CPDPage_GetAnnotationCount(m_handle);
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
				return val;
			}
		}

		/// <summary>
		/// Maps the native rotation in degrees onto IGPDFRotationValues; any value other than 0,
		/// 90, 180 or 270 leaves the result at VALUE_0.
		/// </summary>
		public IGPDFRotationValues Rotation
		{
			get
			{
				IGPDFRotationValues val = IGPDFRotationValues.VALUE_0;
				
				try
				{
					switch (CPDPage_GetRotation(m_handle))
					{
						case 0:
							val = IGPDFRotationValues.VALUE_0;
							break;
						case 90:
							val = IGPDFRotationValues.VALUE_90;
							break;
						case 180:
							val = IGPDFRotationValues.VALUE_180;
							break;
						case 270:
							val = IGPDFRotationValues.VALUE_270;
							break;
					}
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
				return val;
			}
			set
			{
				try
				{
					// The enum's numeric value is sent straight to the native setter as degrees,
					// which matches the getter and the arithmetic in
					// RotationMath.SubtractRotation.
					CPDPage_SetRotation(m_handle, (short)(int)value);
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
			}
		}

		/// <summary>
		/// Each read allocates a new rectangle and asks the native page to fill it, so callers that
		/// read CropBox several times make several native calls and get separate objects.
		/// </summary>
		public ImGearPDFFixedRect CropBox
		{
			get
			{
				ImGearPDFFixedRect val = new ImGearPDFFixedRect();

				try
				{
					CPDPage_GetCropBox(m_handle, val);
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
				return val;
			}
			set
			{
				try
				{
					CPDPage_SetCropBox(m_handle, value);
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
			}
		}

		/// <summary>
		/// Read and written the same way as CropBox; RotationMath.RotatePoint uses its Right and
		/// Top as offsets when rotating annotation points.
		/// </summary>
		public ImGearPDFFixedRect MediaBox
		{
			get
			{
				ImGearPDFFixedRect val = new ImGearPDFFixedRect();
				
				try
				{
					CPDPage_GetMediaBox(m_handle, val);
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
				return val;
			}
			set
			{
				try
				{
					CPDPage_SetMediaBox(m_handle, value);
				}
				catch (Exception ex)
				{
					Release_CS(ex);
				}
			}
		}

		/// <summary>
		/// Opens an existing page: the handle is acquired from the document at index pg and m_index
		/// keeps pg unchanged.
		/// </summary>
		public static PdfPage Open( PdfDocument pdfDoc, int pg )
		{
			return new PdfPage( pdfDoc, pg );
		}
		private PdfPage( PdfDocument pdfDoc, int pg )
			: base()
		{
			m_handle = CPDPage_Acquire(pdfDoc.m_handle, pg);
			m_PDFDoc = pdfDoc;
			m_index = pg;
		}

		/// <summary>
		/// Creates a new page in the document at index pg with crop_box as its crop box; unlike
		/// Open, the stored IndexInDoc is pg plus one.
		/// </summary>
		public static PdfPage Create( PdfDocument pdfDoc, int pg, ImGearPDFFixedRect crop_box )
		{
			return new PdfPage( pdfDoc, pg, crop_box );
		}
		private PdfPage( PdfDocument pdfDoc, int pg, ImGearPDFFixedRect crop_box )
			: base()
		{
			m_handle = CPDPage_Create(pdfDoc.m_handle, pg, crop_box);
			m_PDFDoc = pdfDoc;
			m_index = pg+1;
		}
 
		/// <summary>
		/// Releases and then deletes the native page handle; exceptions are swallowed so that
		/// disposal never throws from here.
		/// </summary>
		internal override void Release()
		{
			try
			{
				CPDPage_Release(m_handle);
				CPDPage_Delete(m_handle);
			}
			catch (Exception)
			{
				
			}
		}

		/// <summary>
		/// Shrinks a font size to two thirds for offset (super or subscript) text; BuildRtf applies
		/// it, e.g. 12 becomes 8.
		/// </summary>
		private static float ToOffsetFontSize(float size)
		{
			return size * 2f / 3f;
		}

		/// <summary>
		/// Inverse of ToOffsetFontSize, used by TextRun.ToCssStyle to restore the full size before
		/// writing CSS, e.g. 8 becomes 12.
		/// </summary>
		private static float FromOffsetFontSize(float size)
		{
			return size * 3f / 2f;
		}

		#endregion

		#region Annotations conversion

		/// <summary>
		/// Converts the page's annotations into an ART page XML object and returns it, or null when
		/// the page has none. Each converted annotation becomes one mark object stored at the slot
		/// equal to its annotation index and is then removed from the page, so calling this twice
		/// does not export the same annotation twice. Annotations of other subtypes are left on the
		/// page and their slots stay null.
		/// </summary>
		public object ExportArtPage()
		{
			ImGearARTPageXML artPage = null;
			int count = CPDPage_GetAnnotationCount(m_handle);
			if (count > 0)
			{
				// One group named "[Untitled]" holds all marks, with one slot per annotation so
				// the annotation index can be used directly as the array index.
				artPage = new ImGearARTPageXML();
				artPage.ARTGroup = new ImGearARTGroupXML[1];
				artPage.ARTGroup[0] = new ImGearARTGroupXML();
				artPage.ARTGroup[0].Name = "[Untitled]";
				artPage.ARTGroup[0].Objects = new ImGearARTMarkObjectXML[count];
				// The page rotation is stored as an ART orientation using clockwise mapping;
				// ImportArtPage turns it back into a rotation to undo the difference between this
				// value and the page rotation at import time.
				artPage.Orientation = (int)RotationMath.RotationToOrientation(this.Rotation, true);
			}
			// Walks from the last annotation to the first so that removing a converted annotation
			// by index does not shift the indices of the ones still to be visited.
			for (int index = count - 1; index >= 0; index--)
			{
				bool converted = false;
				// The constructor always yields an object, so the null check below always passes;
				// each iteration disposes the wrapper and its COS object before moving on.
				PdfAnnotation annot = new PdfAnnotation(CPDPage_GetAnnotation(m_handle, index));
				if (annot != null)
				{
					ImGearPDFBasObj cosObj = annot.GetCosObject();
					if (cosObj is ImGearPDFBasDict)
					{
						ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
						// Dispatches on the annotation subtype name; each case fills one ART item
						// type, assigns its own mark type number, and stores it with ID equal to
						// the annotation index.
						switch (annot.Type.String)
						{
							case "3D":
							{
								ImGearARTImageXML image = new ImGearARTImageXML();
								image.Mark = CreateMark(annot, 606);
								image.Bounds = GetArtRect(annot, dict, this.CropBox);
								// Both sides get one added before dividing, e.g. bounds of 100 by
								// 50 give an aspect ratio of 101/51, about 1.98, and a zero-height
								// box cannot divide by zero.
								image.AspectRatio = (image.Bounds.Width + 1d) / (image.Bounds.Height + 1d);
								// Only a 3D annotation carrying a 3DD stream produces an image
								// object; without one the case still marks the annotation
								// converted, so it is removed while its slot stays null.
								if (dict.Known(new ImGearPDFAtom("3DD")))
								{
									ImGearPDFBasStream stream3D = (ImGearPDFBasStream)dict.Get(new ImGearPDFAtom("3DD"));
									byte[] data = stream3D.Value;
									image.Data = data;
									// Background starts as opaque black and is overwritten only if
									// the annotation's 3DV view declares a DeviceRGB background of
									// three components.
									IImGearRGBQuad bkColor = new ImGearRGBQuad(0, 0, 0, 255);
									ReadBackgroundColor(dict, bkColor);
									// The view data string built from the stream's VA array, with
									// the background appended to each view, travels in the mark's
									// UserData.
									image.Mark.UserData = BuildViewData(stream3D, bkColor);
									image.AlignmentH = 16;
									image.AlignmentV = 1;
									ImGearARTMarkObjectXML imageObject = new ImGearARTMarkObjectXML();
									imageObject.ID = index;
									imageObject.CoordinatesType = 1;
									imageObject.Item = image;
									imageObject.ItemElementName = ItemChoiceType.IMAGE;
									artPage.ARTGroup[0].Objects[index] = imageObject;
								}
								converted = true;
								break;
							}
							case "Square":
							{
								ImGearARTRectangleXML rectangle = new ImGearARTRectangleXML();
								rectangle.Mark = CreateMark(annot, 600);
								rectangle.Bounds = GetArtRect(annot, dict, this.CropBox);
								rectangle.Opacity = GetOpacity(dict);
								rectangle.Border = GetLineStyle(dict);
								rectangle.FillColor = GetIntColor(dict);
								ImGearARTMarkObjectXML rectangleObject = new ImGearARTMarkObjectXML();
								rectangleObject.ID = index;
								rectangleObject.CoordinatesType = 1;
								rectangleObject.Item = rectangle;
								rectangleObject.ItemElementName = ItemChoiceType.RECTANGLE;
								artPage.ARTGroup[0].Objects[index] = rectangleObject;
								converted = true;
								break;
							}
							case "Circle":
							{
								ImGearARTEllipseXML ellipse = new ImGearARTEllipseXML();
								ellipse.Mark = CreateMark(annot, 601);
								ellipse.Bounds = GetArtRect(annot, dict, this.CropBox);
								ellipse.Opacity = GetOpacity(dict);
								ellipse.Border = GetLineStyle(dict);
								ellipse.FillColor = GetIntColor(dict);
								ImGearARTMarkObjectXML ellipseObject = new ImGearARTMarkObjectXML();
								ellipseObject.ID = index;
								ellipseObject.CoordinatesType = 1;
								ellipseObject.Item = ellipse;
								ellipseObject.ItemElementName = ItemChoiceType.ELLIPSE;
								artPage.ARTGroup[0].Objects[index] = ellipseObject;
								converted = true;
								break;
							}
							case "Line":
							{
								ImGearARTLineXML line = new ImGearARTLineXML();
								line.Mark = CreateMark(annot, 3);
								// Line endpoints come from the L array, converted to crop-relative
								// top-left coordinates; the bounds are then derived from these two
								// points rather than from the annotation rectangle.
								line.Points = GetLine(dict, this.CropBox);
								line.Bounds = GetLineRect(line.Points);
								line.Opacity = GetOpacity(dict);
								line.Line = GetLineStyle(dict);
								// Index 0 of the LE array describes the start head and index 1 the
								// end head; both use the stroke width to size the arrow.
								line.StartHead = GetLineEnding(dict, 0, line.Line.Width);
								line.EndHead = GetLineEnding(dict, 1, line.Line.Width);
								line.FillColor = GetIntColor(dict);
								ImGearARTMarkObjectXML lineObject = new ImGearARTMarkObjectXML();
								lineObject.ID = index;
								lineObject.CoordinatesType = 1;
								lineObject.Item = line;
								lineObject.ItemElementName = ItemChoiceType.LINE;
								artPage.ARTGroup[0].Objects[index] = lineObject;
								converted = true;
								break;
							}
							case "PolyLine":
							{
								ImGearARTPolylineXML polyline = new ImGearARTPolylineXML();
								polyline.Mark = CreateMark(annot, 502);
								// PolyLine and Polygon read every point from the Vertices array
								// and take bounds from the smallest rectangle that covers them.
								polyline.Points = GetVertices(dict, this.CropBox);
								polyline.Bounds = GetPolyRect(polyline.Points);
								polyline.Opacity = GetOpacity(dict);
								polyline.Line = GetLineStyle(dict);
								polyline.StartHead = GetLineEnding(dict, 0, polyline.Line.Width);
								polyline.EndHead = GetLineEnding(dict, 1, polyline.Line.Width);
								polyline.FillColor = GetIntColor(dict);
								ImGearARTMarkObjectXML polylineObject = new ImGearARTMarkObjectXML();
								polylineObject.ID = index;
								polylineObject.CoordinatesType = 1;
								polylineObject.Item = polyline;
								polylineObject.ItemElementName = ItemChoiceType.POLYLINE;
								artPage.ARTGroup[0].Objects[index] = polylineObject;
								converted = true;
								break;
							}
							case "Polygon":
							{
								ImGearARTPolygonXML polygon = new ImGearARTPolygonXML();
								polygon.Mark = CreateMark(annot, 604);
								polygon.Points = GetVertices(dict, this.CropBox);
								polygon.Bounds = GetPolyRect(polygon.Points);
								polygon.Opacity = GetOpacity(dict);
								polygon.Border = GetLineStyle(dict);
								polygon.FillColor = GetIntColor(dict);
								ImGearARTMarkObjectXML polygonObject = new ImGearARTMarkObjectXML();
								polygonObject.ID = index;
								polygonObject.CoordinatesType = 1;
								polygonObject.Item = polygon;
								polygonObject.ItemElementName = ItemChoiceType.POLYGON;
								artPage.ARTGroup[0].Objects[index] = polygonObject;
								converted = true;
								break;
							}
							case "FreeText":
							{
								ArrayList runs = GetPDFText(dict);
								// A FreeText becomes rich text when there is more than one run, or
								// a single run with non-left alignment or a character offset; a
								// single plain run becomes a simple text mark.
								if (runs.Count > 1 || runs.Count == 1 && ((TextRun)runs[0]).HasFormatting())
								{
									ImGearARTRichTextXML richText = new ImGearARTRichTextXML();
									richText.Mark = CreateMark(annot, 515);
									richText.Bounds = GetArtRect(annot, dict, this.CropBox);
									richText.Opacity = GetOpacity(dict);
									richText.Orientation = GetRotateValue(dict);
									richText.Border = GetFreeTextLineStyle(dict);
									// For FreeText the C entry is read as the fill color, while
									// the border color comes from the DA string through
									// GetFreeTextLineStyle.
									richText.FillColor = GetBorderColor(dict);
									string contents = GetContents(dict);
									// The RTF is built from the Contents string with each run's
									// formatting applied over it, and stored as ASCII bytes.
									string rtf = BuildRtf(contents, runs);
									if (rtf != null)
									{
										richText.RTF = Encoding.ASCII.GetBytes(rtf);
									}
									ImGearARTMarkObjectXML richTextObject = new ImGearARTMarkObjectXML();
									richTextObject.ID = index;
									richTextObject.CoordinatesType = 1;
									richTextObject.Item = richText;
									richTextObject.ItemElementName = ItemChoiceType.RICH_TEXT;
									artPage.ARTGroup[0].Objects[index] = richTextObject;
								}
								else
								{
									ImGearARTTextXML text = new ImGearARTTextXML();
									text.Mark = CreateMark(annot, 605);
									text.Bounds = GetArtRect(annot, dict, this.CropBox);
									// Only plain text marks carry a callout, computed from the
									// first CL point relative to the bounds just set.
									text.Callout = GetCallout(dict, this.CropBox, text.Bounds);
									text.Opacity = GetOpacity(dict);
									text.Orientation = GetRotateValue(dict);
									text.Border = GetFreeTextLineStyle(dict);
									text.FillColor = GetBorderColor(dict);
									if (runs.Count > 0)
									{
										text.Font = ((TextRun)runs[0]).Font;
										// Carriage returns become line feeds because SetPDFText
										// writes line breaks as '\r' into Contents and the ART
										// text expects '\n'.
										text.Text = ((TextRun)runs[0]).Text.Replace('\r', '\n');
										text.TextColor = ((TextRun)runs[0]).TextColor;
									}
									ImGearARTMarkObjectXML textObject = new ImGearARTMarkObjectXML();
									textObject.ID = index;
									textObject.CoordinatesType = 1;
									textObject.Item = text;
									textObject.ItemElementName = ItemChoiceType.TEXT;
									artPage.ARTGroup[0].Objects[index] = textObject;
								}
								converted = true;
								break;
							}
						}
					}
					// The COS object and the annotation wrapper are disposed whether or not the
					// subtype was converted.
					if (cosObj != null)
					{
						cosObj.Dispose();
					}
					annot.Dispose();
					if (converted)
					{
						// Removal happens only after disposal and only for converted annotations,
						// so unsupported subtypes survive on the page.
						CPDPage_RemoveAnnotation(m_handle, index);
					}
				}
			}
			return artPage;
		}

		/// <summary>
		/// Turns each mark of an ART page XML object into a new PDF annotation with its dictionary
		/// entries and a generated normal appearance, appending it to the page. Anything that is
		/// not an ImGearARTPageXML is ignored. backgroundColors, when it is an int[,], supplies
		/// per-mark 3D background colors looked up by mark ID.
		/// </summary>
		public void ImportArtPage(object artPage, object backgroundColors)
		{
			if (!(artPage is ImGearARTPageXML))
			{
				return;
			}
			ImGearARTPageXML pageXml = (ImGearARTPageXML)artPage;
			for (int group = 0; group < pageXml.ARTGroup.Length; group++)
			{
				for (int item = 0; item < pageXml.ARTGroup[group].Objects.Length; item++)
				{
					PdfAnnotation annot = null;
					ImGearPDFBasObj cosObj = null;
					// A fresh box per mark; for rectangles, ellipses, text and images it holds the
					// mark bounds in crop-relative PDF units and becomes the appearance BBox.
					ImGearPDFFixedRect bbox = new ImGearPDFFixedRect();
					ImGearARTMarkObjectXML markObject = pageXml.ARTGroup[group].Objects[item];
					switch (markObject.ItemElementName)
					{
						case ItemChoiceType.IMAGE:
						{
							ImGearARTImageXML image = (ImGearARTImageXML)markObject.Item;
							// The annotation rectangle is computed from the mark bounds and the
							// orientation stored in the XML, so marks exported from a page with a
							// different rotation land in the right place.
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("3D").m_handle, GetAnnotRect(image.Bounds.X, image.Bounds.Y, image.Bounds.Width, image.Bounds.Height, pageXml.Orientation)));
							bbox.Left = ImGearPDF.IntToFixed(image.Bounds.X);
							// Flips Y from top-down to bottom-up using the crop height: with a
							// crop height of 792, Y 100 and height 50 give Top 692 and Bottom 642,
							// in fixed units.
							bbox.Top = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(image.Bounds.Y);
							bbox.Right = ImGearPDF.IntToFixed(image.Bounds.X + image.Bounds.Width);
							bbox.Bottom = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(image.Bounds.Y + image.Bounds.Height);
							cosObj = annot.GetCosObject();
							// PRINT is set here but SetAnnotFlags overwrites the flags below once
							// the dictionary is confirmed, so the final flags depend on the mark's
							// Visible value.
							annot.Flags |= IGPDFAnnotFlags.PRINT;
							if (cosObj is ImGearPDFBasDict)
							{
								byte[] data = image.Data;
								MemoryStream stream = new MemoryStream(data);
								// The image data is loaded as a page; only a vector page can
								// continue, otherwise the case exits after the annotation is
								// created but before its 3D entries are written.
								ImGearPage page = ImGearFileFormats.LoadPage(stream, 0);
								ImGearVectPage vectPage = page as ImGearVectPage;
								if (vectPage == null)
								{
									break;
								}
								ImGearVectorData vectorData = vectPage.VectorData;
								vectorData.GraphicsType = ImGearVectGraphics.GRAPHICS_3D;
								if (vectorData == null)
								{
									break;
								}
								// The background color for the active view is looked up by the
								// mark ID, packed as described at GetBackgroundColor.
								if (backgroundColors is int[,])
								{
									ImGearVectorColor bkColor = GetBackgroundColor((int[,])backgroundColors, markObject.ID);
									ImGearVectorView view = vectorData.GetView(vectorData.ActiveViewIndex);
									view.SetBkGnd(bkColor);
								}
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(image.Mark, annot);
								SetAnnotInfo(dict, "Image");
								// The 3DD stream, the 3DA activation dictionary and the 3DV
								// default view are written in that order, all from the same vector
								// data.
								MakeBufferPDFObject(dict, data, vectorData);
								MakeScript(dict);
								MakeView(dict, vectorData);
								// The U3D filter's Resolution3D parameter divided by the PDF
								// default DPI scales the raster preview; if the ratio were 2, a
								// 400 by 300 page would be rasterized at 800 by 600.
								int resolution3D = (int)ImGearFileFormats.Filters.Get(ImGearFormats.U3D).Parameters.GetByName("Resolution3D").Value;
								float scale = (float)resolution3D / (float)ImGearPDF.DEFAULT_DPI;
								int width = vectPage.DIB.Width;
								int height = vectPage.DIB.Height;
								int scaledWidth = (int)(width * scale);
								int scaledHeight = (int)(height * scale);
								// Each scaled side is clamped to at least one pixel so a small
								// scale cannot request an empty raster.
								if (scaledWidth < 1)
								{
									scaledWidth = 1;
								}
								if (scaledHeight < 1)
								{
									scaledHeight = 1;
								}
								// The vector page is resized, rasterized, then resized back to its
								// original size, so the preview uses the scaled size while the
								// vector page keeps its dimensions.
								ImGearProcessing.Resize(vectPage, scaledWidth, scaledHeight, ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE));
								ImGearPage raster = ((ImGearVectorPage)vectPage).Rasterize();
								ImGearProcessing.Resize(vectPage, width, height, ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE));
								// The form content is empty because the appearance is made only of
								// the rasterized image that SetAppearance adds.
								byte[] content = new byte[0];
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								SetAppearance(dict, bbox, content, resources, raster);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.RECTANGLE:
						{
							ImGearARTRectangleXML rectangle = (ImGearARTRectangleXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("Square").m_handle, GetAnnotRect(rectangle.Bounds.X, rectangle.Bounds.Y, rectangle.Bounds.Width, rectangle.Bounds.Height, pageXml.Orientation)));
							bbox.Left = ImGearPDF.IntToFixed(rectangle.Bounds.X);
							bbox.Top = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(rectangle.Bounds.Y);
							bbox.Right = ImGearPDF.IntToFixed(rectangle.Bounds.X + rectangle.Bounds.Width);
							bbox.Bottom = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(rectangle.Bounds.Y + rectangle.Bounds.Height);
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(rectangle.Mark, annot);
								SetAnnotInfo(dict, "Rectangle");
								SetOpacity(dict, rectangle.Opacity);
								SetLineColor(dict, rectangle.Border);
								SetIntColor(dict, rectangle.FillColor);
								// Appearance operators are built as text in a fixed order:
								// graphics state for opacity, fill color, stroke style, then the
								// path; later steps depend on the colors and widths set by earlier
								// ones.
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, rectangle.Opacity, resources);
								AppendFillColor(ref content, rectangle.FillColor);
								AppendLineStyle(ref content, rectangle.Border);
								// With no border the path is inset as if the border were 1 wide; a
								// non-null fill color chooses fill-and-stroke instead of stroke
								// only.
								AppendRectangle(ref content, rectangle.Border != null ? rectangle.Border.Width : 1, bbox, rectangle.FillColor != null);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, bbox, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.ELLIPSE:
						{
							ImGearARTEllipseXML ellipse = (ImGearARTEllipseXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("Circle").m_handle, GetAnnotRect(ellipse.Bounds.X, ellipse.Bounds.Y, ellipse.Bounds.Width, ellipse.Bounds.Height, pageXml.Orientation)));
							bbox.Left = ImGearPDF.IntToFixed(ellipse.Bounds.X);
							bbox.Top = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(ellipse.Bounds.Y);
							bbox.Right = ImGearPDF.IntToFixed(ellipse.Bounds.X + ellipse.Bounds.Width);
							bbox.Bottom = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(ellipse.Bounds.Y + ellipse.Bounds.Height);
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(ellipse.Mark, annot);
								SetAnnotInfo(dict, "Oval");
								SetOpacity(dict, ellipse.Opacity);
								SetLineColor(dict, ellipse.Border);
								SetIntColor(dict, ellipse.FillColor);
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, ellipse.Opacity, resources);
								AppendFillColor(ref content, ellipse.FillColor);
								AppendLineStyle(ref content, ellipse.Border);
								AppendEllipse(ref content, ellipse.Border != null ? ellipse.Border.Width : 1, bbox, ellipse.FillColor != null);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, bbox, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.LINE:
						{
							ImGearARTLineXML line = (ImGearARTLineXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("Line").m_handle, GetAnnotRect(line.Bounds.X, line.Bounds.Y, line.Bounds.Width, line.Bounds.Height, pageXml.Orientation)));
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(line.Mark, annot);
								SetAnnotInfo(dict, "Line");
								// Line, polyline and polygon marks store their points in L or
								// Vertices, rotated the same way as the annotation rectangle, and
								// use the annotation's Rect as the appearance box instead of a
								// computed bbox.
								SetLine(dict, line.Points, pageXml.Orientation);
								SetOpacity(dict, line.Opacity);
								SetLineColor(dict, line.Line);
								SetLineEnding(dict, line.StartHead, line.EndHead);
								SetIntColor(dict, line.FillColor);
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, line.Opacity, resources);
								AppendFillColor(ref content, line.FillColor);
								AppendLineStyle(ref content, line.Line);
								// AppendPolyline grows the passed rectangle with ExpandRect around
								// each arrowhead point it adds.
								AppendPolyline(ref content, line.Points, line.Line != null ? line.Line.Width : 1, annot.Rect, line.StartHead, line.EndHead);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, annot.Rect, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.POLYLINE:
						{
							ImGearARTPolylineXML polyline = (ImGearARTPolylineXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("PolyLine").m_handle, GetAnnotRect(polyline.Bounds.X, polyline.Bounds.Y, polyline.Bounds.Width, polyline.Bounds.Height, pageXml.Orientation)));
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(polyline.Mark, annot);
								SetAnnotInfo(dict, "Polygonal Line");
								SetVertices(dict, polyline.Points, pageXml.Orientation);
								SetOpacity(dict, polyline.Opacity);
								SetLineColor(dict, polyline.Line);
								SetLineEnding(dict, polyline.StartHead, polyline.EndHead);
								SetIntColor(dict, polyline.FillColor);
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, polyline.Opacity, resources);
								AppendFillColor(ref content, polyline.FillColor);
								AppendLineStyle(ref content, polyline.Line);
								AppendPolyline(ref content, polyline.Points, polyline.Line != null ? polyline.Line.Width : 1, annot.Rect, polyline.StartHead, polyline.EndHead);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, annot.Rect, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.POLYGON:
						{
							ImGearARTPolygonXML polygon = (ImGearARTPolygonXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("Polygon").m_handle, GetAnnotRect(polygon.Bounds.X, polygon.Bounds.Y, polygon.Bounds.Width, polygon.Bounds.Height, pageXml.Orientation)));
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(polygon.Mark, annot);
								SetAnnotInfo(dict, "Polygon");
								SetVertices(dict, polygon.Points, pageXml.Orientation);
								SetOpacity(dict, polygon.Opacity);
								SetLineColor(dict, polygon.Border);
								SetIntColor(dict, polygon.FillColor);
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, polygon.Opacity, resources);
								AppendFillColor(ref content, polygon.FillColor);
								AppendLineStyle(ref content, polygon.Border);
								AppendPolygon(ref content, polygon.Points, polygon.Border != null ? polygon.Border.Width : 1, annot.Rect, polygon.FillColor != null);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, annot.Rect, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.TEXT:
						{
							ImGearARTTextXML text = (ImGearARTTextXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("FreeText").m_handle, GetAnnotRect(text.Bounds.X, text.Bounds.Y, text.Bounds.Width, text.Bounds.Height, pageXml.Orientation)));
							bbox.Left = ImGearPDF.IntToFixed(text.Bounds.X);
							bbox.Top = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(text.Bounds.Y);
							bbox.Right = ImGearPDF.IntToFixed(text.Bounds.X + text.Bounds.Width);
							bbox.Bottom = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(text.Bounds.Y + text.Bounds.Height);
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(text.Mark, annot);
								SetAnnotInfo(dict, "Text Box");
								SetCallout(dict, text.Callout, pageXml.Orientation, text.Bounds);
								SetOpacity(dict, text.Opacity);
								// The difference between the current page rotation and the
								// rotation recorded in the XML; when nonzero it is combined with
								// the text's own orientation before being written as Rotate.
								IGPDFRotationValues rotation = RotationMath.SubtractRotation(this.Rotation, RotationMath.OrientationIntToRotation(pageXml.Orientation, true));
								if (rotation != IGPDFRotationValues.VALUE_0)
								{
									ImGearOrientation orientation = ImGearOrientation.CombineModes((ImGearOrientationModes)text.Orientation, RotationMath.RotationToOrientation(rotation, false));
									SetRotateValue(dict, (int)orientation.Value);
								}
								else
								{
									SetRotateValue(dict, text.Orientation);
								}
								SetFreeTextColor(dict, text.Border);
								SetBorderColor(dict, text.FillColor);
								string plainText = text.Text;
								// TextType 1 treats Text as a file path whose contents, decoded as
								// UTF-8, become the text; a missing file or read error leaves the
								// path string itself as the text.
								if (text.TextType == 1)
								{
									try
									{
										if (File.Exists(text.Text))
										{
											using (FileStream file = File.OpenRead(text.Text))
											{
												byte[] fileData = new byte[file.Length];
												UTF8Encoding utf8Enc = new UTF8Encoding(true);
												file.Read(fileData, 0, fileData.Length);
												plainText = utf8Enc.GetString(fileData);
											}
										}
									}
									catch (Exception)
									{
									}
								}
								ArrayList runs = new ArrayList();
								runs.Add(new TextRun(plainText, text.Font, text.TextColor));
								// SetPDFText writes the RC rich text and returns the same text
								// with line breaks turned into '\r', which is then stored as
								// Contents.
								plainText = SetPDFText(dict, runs);
								SetContents(dict, plainText);
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, text.Opacity, resources);
								AppendFillColor(ref content, text.FillColor);
								AppendLineStyle(ref content, text.Border);
								AppendRectangle(ref content, text.Border != null ? text.Border.Width : 1, bbox, text.FillColor != null);
								// Text is drawn after the box so it lies on top of the fill and
								// border; the border width is handed over as an inset for the text
								// area.
								AppendText(resources, ref content, text.Border != null ? text.Border.Width : 1, bbox, runs);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, bbox, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
						case ItemChoiceType.RICH_TEXT:
						{
							ImGearARTRichTextXML richText = (ImGearARTRichTextXML)markObject.Item;
							annot = new PdfAnnotation(CPDPage_CreateAnnotation(m_handle, new ImGearPDFAtom("FreeText").m_handle, GetAnnotRect(richText.Bounds.X, richText.Bounds.Y, richText.Bounds.Width, richText.Bounds.Height, pageXml.Orientation)));
							bbox.Left = ImGearPDF.IntToFixed(richText.Bounds.X);
							bbox.Top = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(richText.Bounds.Y);
							bbox.Right = ImGearPDF.IntToFixed(richText.Bounds.X + richText.Bounds.Width);
							bbox.Bottom = this.CropBox.Top - this.CropBox.Bottom - ImGearPDF.IntToFixed(richText.Bounds.Y + richText.Bounds.Height);
							cosObj = annot.GetCosObject();
							if (cosObj is ImGearPDFBasDict)
							{
								ImGearPDFBasDict dict = (ImGearPDFBasDict)cosObj;
								SetAnnotFlags(richText.Mark, annot);
								SetAnnotInfo(dict, "Text Box");
								SetOpacity(dict, richText.Opacity);
								IGPDFRotationValues rotation = RotationMath.SubtractRotation(this.Rotation, RotationMath.OrientationIntToRotation(pageXml.Orientation, true));
								if (rotation != IGPDFRotationValues.VALUE_0)
								{
									ImGearOrientation orientation = ImGearOrientation.CombineModes((ImGearOrientationModes)richText.Orientation, RotationMath.RotationToOrientation(rotation, false));
									SetRotateValue(dict, (int)orientation.Value);
								}
								else
								{
									SetRotateValue(dict, richText.Orientation);
								}
								SetFreeTextColor(dict, richText.Border);
								SetBorderColor(dict, richText.FillColor);
								// The RTF bytes are read as ASCII and split into runs of uniform
								// formatting, which then drive both RC and the appearance.
								ArrayList runs = ParseRtf(Encoding.ASCII.GetString(richText.RTF));
								string plainText = SetPDFText(dict, runs);
								SetContents(dict, plainText);
								string content = string.Empty;
								ImGearPDFBasDict resources = new ImGearPDFBasDict(m_PDFDoc, false, 1);
								AppendOpacity(ref content, richText.Opacity, resources);
								AppendFillColor(ref content, richText.FillColor);
								AppendLineStyle(ref content, richText.Border);
								AppendRectangle(ref content, richText.Border != null ? richText.Border.Width : 1, bbox, richText.FillColor != null);
								AppendText(resources, ref content, richText.Border != null ? richText.Border.Width : 1, bbox, runs);
								byte[] data = Encoding.ASCII.GetBytes(content);
								SetAppearance(dict, bbox, data, resources, null);
								resources.Dispose();
							}
							if (cosObj != null)
							{
								cosObj.Dispose();
							}
							break;
						}
					}
					if (annot != null)
					{
						// Each created annotation is added to the page and its wrapper disposed;
						// marks of unknown item types leave annot null and add nothing.
						CPDPage_AddAnnotation(m_handle, -2, annot.m_handle);
						annot.Dispose();
					}
				}
			}
		}

		#endregion

		#region Private function

		/// <summary>
		/// Finds the row whose first column equals the mark ID and unpacks the second column as
		/// RGBA from high byte to low: 0x11223344 gives r 0x11, g 0x22, b 0x33, a 0x44. No matching
		/// row, or null input, returns the default color.
		/// </summary>
		private ImGearVectorColor GetBackgroundColor(int[,] colors, int id)
		{
			ImGearVectorColor color = default(ImGearVectorColor);
			if (colors == null)
			{
				return color;
			}
			for (int i = 0; i < colors.GetLength(0); i++)
			{
				if (colors[i, 0] == id)
				{
					color.m_r = (byte)(colors[i, 1] >> 24);
					color.m_g = (byte)(colors[i, 1] >> 16);
					color.m_b = (byte)(colors[i, 1] >> 8);
					color.m_a = (byte)colors[i, 1];
					return color;
				}
			}
			return color;
		}

		/// <summary>
		/// Converts a top-left ART rectangle into a normalized PDF annotation rectangle. Points are
		/// offset from the crop box's left and top, Y is flipped, and both corners are rotated by
		/// the page rotation minus the stored orientation; the result is then reordered so Left is
		/// at most Right and Bottom at most Top.
		/// </summary>
		private ImGearPDFFixedRect GetAnnotRect(int x, int y, int width, int height, int orientation)
		{
			IGPDFRotationValues pageRotation = RotationMath.SubtractRotation(this.Rotation, RotationMath.OrientationIntToRotation(orientation, true));
			ImGearPDFFixedPoint pt0 = new ImGearPDFFixedPoint();
			ImGearPDFFixedPoint pt1 = new ImGearPDFFixedPoint();
			pt0.H = CropBox.Left + ImGearPDF.IntToFixed(x);
			pt1.H = CropBox.Left + ImGearPDF.IntToFixed(x + width);
			// For quarter-turn differences the vertical origin is the crop box's Right instead of
			// its Top, because the axes swap before the rotation is applied.
			if (pageRotation == IGPDFRotationValues.VALUE_90 || pageRotation == IGPDFRotationValues.VALUE_270)
			{
				pt0.V = CropBox.Right - ImGearPDF.IntToFixed(y);
				pt1.V = CropBox.Right - ImGearPDF.IntToFixed(y + height);
			}
			else
			{
				pt0.V = CropBox.Top - ImGearPDF.IntToFixed(y);
				pt1.V = CropBox.Top - ImGearPDF.IntToFixed(y + height);
			}
			pt0 = RotationMath.RotatePoint(pt0, pageRotation, MediaBox);
			pt1 = RotationMath.RotatePoint(pt1, pageRotation, MediaBox);
			ImGearPDFFixedRect rect = new ImGearPDFFixedRect();
			// Rotation can swap which corner is larger, so the rectangle is rebuilt from the
			// minimum and maximum of both points on each axis.
			rect.Left = Math.Min(pt0.H, pt1.H);
			rect.Right = Math.Max(pt0.H, pt1.H);
			rect.Top = Math.Max(pt0.V, pt1.V);
			rect.Bottom = Math.Min(pt0.V, pt1.V);
			return rect;
		}

		/// <summary>
		/// Starts an ART mark of the given type; it is made invisible when the annotation is either
		/// HIDDEN or INVISIBLE, and otherwise keeps the mark's own default visibility.
		/// </summary>
		private ImGearARTMarkXML CreateMark(PdfAnnotation annot, int type)
		{
			ImGearARTMarkXML mark = new ImGearARTMarkXML();
			mark.Type = type;
			if ((annot.Flags & IGPDFAnnotFlags.HIDDEN) != 0 || (annot.Flags & IGPDFAnnotFlags.INVISIBLE) != 0)
			{
				mark.Visible = false;
			}
			return mark;
		}

		/// <summary>
		/// Reverse of CreateMark: an invisible mark sets INVISIBLE and HIDDEN, replacing any flags,
		/// while a visible one sets only PRINT.
		/// </summary>
		private void SetAnnotFlags(ImGearARTMarkXML mark, PdfAnnotation annot)
		{
			if (!mark.Visible)
			{
				annot.Flags = IGPDFAnnotFlags.INVISIBLE | IGPDFAnnotFlags.HIDDEN;
				return;
			}
			annot.Flags = IGPDFAnnotFlags.PRINT;
		}

		/// <summary>
		/// Stamps the annotation with the current user name as T, the given subject as Subj, and
		/// the modification time as M.
		/// </summary>
		private void SetAnnotInfo(ImGearPDFBasDict dict, string subject)
		{
			ImGearPDFBasString pdfT = new ImGearPDFBasString(m_PDFDoc, false, Environment.UserName);
			dict.Put(new ImGearPDFAtom("T"), pdfT);
			pdfT.Dispose();
			ImGearPDFBasString pdfSubj = new ImGearPDFBasString(m_PDFDoc, false, subject);
			dict.Put(new ImGearPDFAtom("Subj"), pdfSubj);
			pdfSubj.Dispose();
			DateTime now = DateTime.Now;
			// Formats the local time as "D:" followed by a four-digit year and two-digit month,
			// day, hour, minute and second, then a fixed offset suffix.
			string date = String.Format("D:{0:D4}{1:D2}{2:D2}{3:D2}{4:D2}{5:D2}-04'00'", now.Year, now.Month, now.Day, now.Hour, now.Minute, now.Second);
			ImGearPDFBasString pdfM = new ImGearPDFBasString(m_PDFDoc, false, date);
			dict.Put(new ImGearPDFAtom("M"), pdfM);
			pdfM.Dispose();
		}

		/// <summary>
		/// Builds a form XObject from the content bytes and resources, with bbox as its BBox, and
		/// stores it as the N entry of the annotation's AP dictionary. When an image is given, the
		/// image is added to the form's content and the form is regenerated from the content's COS
		/// dictionaries so the stored appearance includes it.
		/// </summary>
		private void SetAppearance(ImGearPDFBasDict dict, ImGearPDFFixedRect bbox, byte[] content, ImGearPDFBasDict resources, ImGearPage image)
		{
			ImGearPDFBasDict apDict = new ImGearPDFBasDict(m_PDFDoc, false, 1);
			ImGearPDFStream stream = new ImGearPDFStream(content);
			ImGearPDFBasObj formObj = new ImGearPDFBasStream(m_PDFDoc, stream);
			ImGearPDFBasDict formDict = (formObj as ImGearPDFBasStream).Dict;
			// The form is given Subtype form, Type XObject and FormType 1, and a ProcSet of PDF is
			// placed into the shared resources dictionary.
			formDict.PutName(new ImGearPDFAtom("Subtype"), false, new ImGearPDFAtom("form"));
			ImGearPDFBasArray procSet = new ImGearPDFBasArray(m_PDFDoc, false, 1);
			procSet.PutName(0, false, new ImGearPDFAtom("PDF"));
			resources.Put(new ImGearPDFAtom("ProcSet"), procSet);
			formDict.PutName(new ImGearPDFAtom("Type"), false, new ImGearPDFAtom("XObject"));
			// PDF BBox order is left, bottom, right, top.
			ImGearPDFBasArray pdfBBox = new ImGearPDFBasArray(m_PDFDoc, false, 4);
			pdfBBox.PutFixed(0, false, bbox.Left);
			pdfBBox.PutFixed(1, false, bbox.Bottom);
			pdfBBox.PutFixed(2, false, bbox.Right);
			pdfBBox.PutFixed(3, false, bbox.Top);
			formDict.Put(new ImGearPDFAtom("BBox"), pdfBBox);
			formDict.PutInt(new ImGearPDFAtom("FormType"), false, 1);
			stream.Flush();
			ImGearPDFFixedMatrix matrix = new ImGearPDFFixedMatrix();
			// An identity matrix: only A and D are set to one, the rest are left at their zero
			// defaults.
			matrix.A = matrix.D = ImGearPDF.DoubleToFixed(1d);
			ImGearPDEForm form = new ImGearPDEForm(formDict, resources, matrix);
			if (image != null)
			{
				// The image is placed with a matrix spanning the bbox, see MakeImage; MakeImage
				// returns null for non-RGB pages.
				ImGearPDEImage pdeImage = MakeImage(image, bbox);
				ImGearPDEContent pdeContent = form.GetContent();
				pdeContent.AddElement(2147483646, pdeImage);
				ImGearPDFBasDict contentDict = null;
				ImGearPDFBasDict resourceDict = null;
				pdeContent.GetCosDictionaries(m_PDFDoc, ref contentDict, ref resourceDict);
				formObj = contentDict;
				form = new ImGearPDEForm(contentDict, resourceDict, matrix);
			}
			// formObj is the stream built above, or the regenerated content dictionary when an
			// image was added.
			apDict.Put(new ImGearPDFAtom("N"), formObj);
			dict.Put(new ImGearPDFAtom("AP"), apDict);
		}

		/// <summary>
		/// Adds a graphics state only when opacity is below 255, setting both stroke (CA) and fill
		/// (ca) alpha; 128 gives alpha 128/255, about 0.502. The state is always named R0, so only
		/// one opacity state per resources dictionary is supported, which holds because each
		/// annotation gets its own resources.
		/// </summary>
		private void AppendOpacity(ref string content, int opacity, ImGearPDFBasDict resources)
		{
			if (opacity < 255)
			{
				double alpha = opacity / 255d;
				ImGearPDFBasDict gState = new ImGearPDFBasDict(m_PDFDoc, false, 1);
				gState.PutName(new ImGearPDFAtom("Type"), false, new ImGearPDFAtom("ExtGState"));
				gState.PutFixed(new ImGearPDFAtom("CA"), false, ImGearPDF.DoubleToFixed(alpha));
				gState.PutFixed(new ImGearPDFAtom("ca"), false, ImGearPDF.DoubleToFixed(alpha));
				gState.PutBool(new ImGearPDFAtom("AIS"), false, false);
				ImGearPDFBasDict gStates = new ImGearPDFBasDict(m_PDFDoc, false, 1);
				gStates.Put(new ImGearPDFAtom("R0"), gState);
				resources.Put(new ImGearPDFAtom("ExtGState"), gStates);
				gStates.Dispose();
				content += "/R0 gs\n";
			}
		}

		/// <summary>
		/// A null color leaves the fill unchanged; equal red, green and blue write a single gray
		/// value with g, e.g. 128 becomes 0.50196... g, otherwise three values with rg, each
		/// divided by 255.
		/// </summary>
		private void AppendFillColor(ref string content, ImGearARTXMLrgb color)
		{
			if (color == null)
			{
				return;
			}
			if (color.Red == color.Green && color.Green == color.Blue)
			{
				content += String.Format(CultureInfo.InvariantCulture, "{0:R} g\n", color.Red / 255d);
				return;
			}
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} {2:R} rg\n", color.Red / 255d, color.Green / 255d, color.Blue / 255d);
		}

		/// <summary>
		/// Without a line or line color the stroke is black and zero wide; otherwise stroke color
		/// is written as G or RG like AppendFillColor, then width and dash pattern.
		/// </summary>
		private void AppendLineStyle(ref string content, ImGearARTXMLline line)
		{
			if (line == null || line.Color == null)
			{
				content += "0 G\n";
				content += "0 w\n";
				return;
			}
			if (line.Color.Red == line.Color.Green && line.Color.Green == line.Color.Blue)
			{
				content += String.Format(CultureInfo.InvariantCulture, "{0:R} G\n", line.Color.Red / 255d);
			}
			else
			{
				content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} {2:R} RG\n", line.Color.Red / 255d, line.Color.Green / 255d, line.Color.Blue / 255d);
			}
			// Width is written only when it differs from 1, the PDF default line width.
			if (line.Width != 1)
			{
				content += String.Format("{0:D} w\n", line.Width);
			}
			// The style number selects a dash array from GetDpattern, e.g. style 8 writes "[4 3 2
			// 3 ] 0 d"; styles without a pattern leave the line solid.
			float[] pattern = GetDpattern(line.Style);
			if (pattern != null && pattern.Length > 0)
			{
				content += "[";
				for (int i = 0; i < pattern.Length; i++)
				{
					int dash = (int)pattern[i];
					content += String.Format("{0:D} ", dash);
				}
				content += "] 0 d\n";
			}
		}

		/// <summary>
		/// Insets the rectangle by half the line width on every side so the stroke stays inside the
		/// box: left 100, bottom 100, right 200, top 150 with width 2 gives "101 101 98 48 re".
		/// Fill chooses B, fill and stroke, over S, stroke only.
		/// </summary>
		private void AppendRectangle(ref string content, double lineWidth, ImGearPDFFixedRect rect, bool fill)
		{
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} {2:R} {3:R} re\n",
				ImGearPDF.FixedToDouble(rect.Left) + lineWidth / 2d,
				ImGearPDF.FixedToDouble(rect.Bottom) + lineWidth / 2d,
				ImGearPDF.FixedToDouble(rect.Right - rect.Left) - lineWidth,
				ImGearPDF.FixedToDouble(rect.Top - rect.Bottom) - lineWidth);
			if (fill)
			{
				content += "B\n";
				return;
			}
			content += "S\n";
		}

		/// <summary>
		/// Draws an ellipse inside the rectangle as four cubic Bezier quarters starting at the top
		/// center and going clockwise, then closes the path. Each control point sits kappa, about
		/// 0.5523, of the half-axis from the axis point, the usual circle approximation, and all
		/// on-curve points are pulled in by half the line width.
		/// </summary>
		private void AppendEllipse(ref string content, double lineWidth, ImGearPDFFixedRect rect, bool fill)
		{
			const string curveFormat = "{0:R} {1:R} {2:R} {3:R} {4:R} {5:R} c\n";
			double x1, y1, x2, y2, x3, y3;
			// The center is computed in fixed units with integer division, then converted to
			// doubles for output.
			int centerX = (rect.Right - rect.Left) / 2 + rect.Left;
			int centerY = (rect.Top - rect.Bottom) / 2 + rect.Bottom;
			double kappa = (Math.Sqrt(2d) - 1d) * 4d / 3d;
			lineWidth /= 2d;

			double startX = ImGearPDF.FixedToDouble(centerX);
			double startY = ImGearPDF.FixedToDouble(rect.Top) - lineWidth;
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} m\n", startX, startY);

			x1 = ImGearPDF.FixedToDouble(rect.Right - centerX) * kappa + ImGearPDF.FixedToDouble(centerX);
			y1 = ImGearPDF.FixedToDouble(rect.Top) - lineWidth;
			x2 = ImGearPDF.FixedToDouble(rect.Right) - lineWidth;
			y2 = ImGearPDF.FixedToDouble(rect.Top - centerY) * kappa + ImGearPDF.FixedToDouble(centerY);
			x3 = ImGearPDF.FixedToDouble(rect.Right) - lineWidth;
			y3 = ImGearPDF.FixedToDouble(centerY);
			content += String.Format(CultureInfo.InvariantCulture, curveFormat, x1, y1, x2, y2, x3, y3);

			x1 = ImGearPDF.FixedToDouble(rect.Right) - lineWidth;
			y1 = ImGearPDF.FixedToDouble(centerY) - ImGearPDF.FixedToDouble(centerY - rect.Bottom) * kappa;
			x2 = ImGearPDF.FixedToDouble(rect.Right - centerX) * kappa + ImGearPDF.FixedToDouble(centerX);
			y2 = ImGearPDF.FixedToDouble(rect.Bottom) + lineWidth;
			x3 = ImGearPDF.FixedToDouble(centerX);
			y3 = ImGearPDF.FixedToDouble(rect.Bottom) + lineWidth;
			content += String.Format(CultureInfo.InvariantCulture, curveFormat, x1, y1, x2, y2, x3, y3);

			x1 = ImGearPDF.FixedToDouble(centerX) - ImGearPDF.FixedToDouble(centerX - rect.Left) * kappa;
			y1 = ImGearPDF.FixedToDouble(rect.Bottom) + lineWidth;
			x2 = ImGearPDF.FixedToDouble(rect.Left) + lineWidth;
			y2 = ImGearPDF.FixedToDouble(centerY) - ImGearPDF.FixedToDouble(centerY - rect.Bottom) * kappa;
			x3 = ImGearPDF.FixedToDouble(rect.Left) + lineWidth;
			y3 = ImGearPDF.FixedToDouble(centerY);
			content += String.Format(CultureInfo.InvariantCulture, curveFormat, x1, y1, x2, y2, x3, y3);

			x1 = ImGearPDF.FixedToDouble(rect.Left) + lineWidth;
			y1 = ImGearPDF.FixedToDouble(rect.Top - centerY) * kappa + ImGearPDF.FixedToDouble(centerY);
			x2 = ImGearPDF.FixedToDouble(centerX) - ImGearPDF.FixedToDouble(centerX - rect.Left) * kappa;
			y2 = ImGearPDF.FixedToDouble(rect.Top) - lineWidth;
			x3 = ImGearPDF.FixedToDouble(centerX);
			y3 = ImGearPDF.FixedToDouble(rect.Top) - lineWidth;
			content += String.Format(CultureInfo.InvariantCulture, curveFormat, x1, y1, x2, y2, x3, y3);

			content += "h\n";
			if (fill)
			{
				content += "B\n";
				return;
			}
			content += "S\n";
		}

		/// <summary>
		/// Draws an open path through the points in crop-relative PDF space and then its
		/// arrowheads. Fewer than two points draw nothing. The first and last points are handed to
		/// ShortenForLineEnding before the path is written, interior points are written as they
		/// are, and the heads are drawn from the same endpoints afterwards.
		/// </summary>
		private void AppendPolyline(ref string content, ImGearARTXMLpoint[] points, double lineWidth, ImGearPDFFixedRect rect, ImGearARTXMLhead startHead, ImGearARTXMLhead endHead)
		{
			if (points == null || points.Length < 2)
			{
				return;
			}
			double cropLeft = ImGearPDF.FixedToDouble(CropBox.Left);
			double cropTop = ImGearPDF.FixedToDouble(CropBox.Top);
			ImGearDoublePoint start = new ImGearDoublePoint(cropLeft + points[0].X, cropTop - points[0].Y);
			ImGearDoublePoint next = new ImGearDoublePoint(cropLeft + points[1].X, cropTop - points[1].Y);
			ShortenForLineEnding(start, next, lineWidth, startHead);
			ImGearDoublePoint end = new ImGearDoublePoint(cropLeft + points[points.Length - 1].X, cropTop - points[points.Length - 1].Y);
			ImGearDoublePoint prev = new ImGearDoublePoint(cropLeft + points[points.Length - 2].X, cropTop - points[points.Length - 2].Y);
			ShortenForLineEnding(end, prev, lineWidth, endHead);
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} m\n", start.X, start.Y);
			// Interior points run from the second to the second-to-last; the first and last are
			// written separately from their possibly shortened copies.
			for (int i = 1; i < points.Length - 1; i++)
			{
				content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} l\n", cropLeft + points[i].X, cropTop - points[i].Y);
			}
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} l\n", end.X, end.Y);
			content += "S\n";
			AppendLineEnding(ref content, start, next, lineWidth, rect, startHead);
			AppendLineEnding(ref content, end, prev, lineWidth, rect, endHead);
		}

		/// <summary>
		/// Moves a segment's endpoint toward its neighbour by half the line width divided by the
		/// sine of the head angle, and the neighbour back by the same amount. With width 2 and
		/// angle 30 degrees the shift is 2 / 0.5 / 2 = 2 units along the segment. A null head
		/// leaves both points unchanged.
		/// </summary>
		private void ShortenForLineEnding(ImGearDoublePoint point, ImGearDoublePoint next, double lineWidth, ImGearARTXMLhead head)
		{
			if (head == null)
			{
				return;
			}
			double pi = 3.1415926535;
			double angle = pi * head.Angle / 180d;
			double dx = next.X - point.X;
			double dy = next.Y - point.Y;
			double length = Math.Sqrt(Math.Pow(dx, 2d) + Math.Pow(dy, 2d));
			double shift = lineWidth / Math.Sin(angle) / 2d;
			point.X += shift * dx / length;
			point.Y += shift * dy / length;
			next.X -= shift * dx / length;
			next.Y -= shift * dy / length;
		}

		/// <summary>
		/// Draws one arrowhead at point, pointing away from next. The direction vector is rotated
		/// by plus and minus the head angle and scaled to head.Length: point (0,0), next (10,0),
		/// angle 30 and length 18 give wing points (15.59, 9) and (15.59, -9). OpenArrow strokes
		/// the two wings, ClosedArrow closes, fills and strokes them, and None draws nothing; the
		/// rectangle is grown to cover both wing points.
		/// </summary>
		private void AppendLineEnding(ref string content, ImGearDoublePoint point, ImGearDoublePoint next, double lineWidth, ImGearPDFFixedRect rect, ImGearARTXMLhead head)
		{
			ImGearPDFAtom ending = GetLineEnding(head);
			if (ending.String == "None")
			{
				return;
			}
			double pi = 3.1415926535;
			double angle = pi * head.Angle / 180d;
			double dx = next.X - point.X;
			double dy = next.Y - point.Y;
			double length = Math.Sqrt(Math.Pow(dx, 2d) + Math.Pow(dy, 2d));
			double rx = dx * Math.Cos(angle) - dy * Math.Sin(angle);
			double ry = dx * Math.Sin(angle) + dy * Math.Cos(angle);
			double x1 = rx * head.Length / length + point.X;
			double y1 = ry * head.Length / length + point.Y;
			ExpandRect(rect, lineWidth, x1, y1);
			rx = dx * Math.Cos(-angle) - dy * Math.Sin(-angle);
			ry = dx * Math.Sin(-angle) + dy * Math.Cos(-angle);
			double x2 = rx * head.Length / length + point.X;
			double y2 = ry * head.Length / length + point.Y;
			ExpandRect(rect, lineWidth, x2, y2);
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} m\n", x1, y1);
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} l\n", point.X, point.Y);
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} l\n", x2, y2);
			if (ending.String == "OpenArrow")
			{
				content += "S\n";
				return;
			}
			if (ending.String == "ClosedArrow")
			{
				content += "b\n";
			}
		}

		/// <summary>
		/// Grows the rectangle in place so it contains the point plus the line width on every side,
		/// converting each bound to fixed units.
		/// </summary>
		private void ExpandRect(ImGearPDFFixedRect rect, double lineWidth, double x, double y)
		{
			rect.Left = Math.Min(rect.Left, ImGearPDF.DoubleToFixed(x - lineWidth));
			rect.Bottom = Math.Min(rect.Bottom, ImGearPDF.DoubleToFixed(y - lineWidth));
			rect.Right = Math.Max(rect.Right, ImGearPDF.DoubleToFixed(x + lineWidth));
			rect.Top = Math.Max(rect.Top, ImGearPDF.DoubleToFixed(y + lineWidth));
		}

		/// <summary>
		/// Draws a closed polygon through all points, back to the first, and grows the rectangle
		/// around every vertex. Fewer than two points draw nothing; a non-null fill chooses B over
		/// S.
		/// </summary>
		private void AppendPolygon(ref string content, ImGearARTXMLpoint[] points, double lineWidth, ImGearPDFFixedRect rect, bool fill)
		{
			if (points == null || points.Length < 2)
			{
				return;
			}
			double cropLeft = ImGearPDF.FixedToDouble(CropBox.Left);
			double cropTop = ImGearPDF.FixedToDouble(CropBox.Top);
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} m\n", cropLeft + points[0].X, cropTop - points[0].Y);
			for (int i = 1; i < points.Length; i++)
			{
				content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} l\n", cropLeft + points[i].X, cropTop - points[i].Y);
				ExpandRect(rect, lineWidth, cropLeft + points[i].X, cropTop - points[i].Y);
			}
			content += String.Format(CultureInfo.InvariantCulture, "{0:R} {1:R} l\n", cropLeft + points[0].X, cropTop - points[0].Y);
			ExpandRect(rect, lineWidth, cropLeft + points[0].X, cropTop - points[0].Y);
			content += "h\n";
			if (fill)
			{
				content += "B\n";
				return;
			}
			content += "S\n";
		}

		/// <summary>
		/// Writes the text runs into the content stream through a TextAppearance bounded by the
		/// rectangle and inset by the line width; fonts it needs are registered in the given
		/// resources.
		/// </summary>
		private void AppendText(ImGearPDFBasDict resources, ref string content, double lineWidth, ImGearPDFFixedRect rect, ArrayList runs)
		{
			TextAppearance appearance = new TextAppearance(lineWidth, rect);
			appearance.BeginText();
			foreach (TextRun run in runs)
			{
				appearance.AddText(m_PDFDoc, resources, run.Text, run.Font.Name, run.Font.Size, run.Font.Style, run.TextColor.Red, run.TextColor.Green, run.TextColor.Blue);
			}
			appearance.EndText();
			appearance.ReadText(ref content);
			appearance.Dispose();
		}

		/// <summary>
		/// Returns the Contents string, or an empty string when the entry is absent.
		/// </summary>
		private string GetContents(ImGearPDFBasDict dict)
		{
			String contents = "";
			if (dict.Known(new ImGearPDFAtom("Contents")))
			{
				ImGearPDFBasObj pdfContents = dict.Get(new ImGearPDFAtom("Contents"));
				contents = ((ImGearPDFBasString)pdfContents).Value;
				pdfContents.Dispose();
			}
			return contents;
		}

		private void SetContents(ImGearPDFBasDict dict, string contents)
		{
			ImGearPDFBasString pdfContents = new ImGearPDFBasString(m_PDFDoc, false, contents);
			dict.Put(new ImGearPDFAtom("Contents"), pdfContents);
			pdfContents.Dispose();
		}

		/// <summary>
		/// Reads CA as a 0 to 255 opacity, defaulting to 255 when absent: CA 0.5 gives 127 after
		/// truncation, and values above 1 are capped at 255.
		/// </summary>
		private int GetOpacity(ImGearPDFBasDict dict)
		{
			int val = 255;  // Opacity Default value
			if (dict.Known(new ImGearPDFAtom("CA")))
			{
				ImGearPDFBasObj pdfOpac = dict.Get(new ImGearPDFAtom("CA"));
				val = (int)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfOpac).Value));
				if (val > 255) val = 255;
				pdfOpac.Dispose();
			}
			return val;
		}

		/// <summary>
		/// Writes the 0 to 255 opacity back as a fraction in CA; 255 becomes 1.
		/// </summary>
		private void SetOpacity(ImGearPDFBasDict dict, int val)
		{
			dict.PutFixed(new ImGearPDFAtom("CA"), false, ImGearPDF.DoubleToFixed(val / 255d));
		}

		private float Square(float a)
		{
			return (a * a);
		}

		/// <summary>
		/// Determinant of the 3 by 3 block made of elements 0-2, 4-6 and 8-10 of a 16-element
		/// matrix, expanded along elements 0, 4 and 8.
		/// </summary>
		private float CalculateFor4x4d(float[] m)
		{
			float a11 = m[5] * m[10] - m[6] * m[9];
			float a21 = m[1] * m[10] - m[2] * m[9];
			float a31 = m[1] * m[6] - m[2] * m[5];
			return m[0] * a11 - m[4] * a21 + m[8] * a31;
		}

		/// <summary>
		/// Inverts a 4 by 4 matrix whose last column is 0, 0, 0, 1. The 3 by 3 block is filled from
		/// cofactors multiplied by the determinant, which for a pure rotation with determinant 1
		/// gives the transpose, and the translation row becomes minus the old translation times
		/// that block.
		/// </summary>
		private float[] Inverse(float[] m)
		{
			float factor = CalculateFor4x4d(m);

			float[] res = new float[16];
			
			res[0] =  factor*(m[5]*m[10] - m[6]*m[9]);
			res[1] = -factor*(m[1]*m[10] - m[2]*m[9]);
			res[2] =  factor*(m[1]*m[6]  - m[2]*m[5]);
			res[3] =  0;

			res[4] = -factor*(m[4]*m[10] - m[6]*m[8]);
			res[5] =  factor*(m[0]*m[10] - m[2]*m[8]);
			res[6] = -factor*(m[0]*m[6]  - m[2]*m[4]);
			res[7] =  0;

			res[8]  = factor*(m[ 4]*m[9] - m[5]*m[8]);
			res[9]  = -factor*(m[0]*m[9] - m[1]*m[8]);
			res[10] = factor*(m[0]*m[5] - m[1]*m[4]);
			res[11] = 0;

			res[12] = -(m[12] * res[0] + m[13] * res[4] + m[14] * res[8]);
			res[13] = -(m[12] * res[1] + m[13] * res[5] + m[14] * res[9]);
			res[14] = -(m[12] * res[2] + m[13] * res[6] + m[14] * res[10]);
			res[15] = 1.0f;

			return res;
		}

		/// <summary>
		/// Serializes the views in the 3D stream's VA array into a string, one entry per view that
		/// has both XN and a 12-element C2W: the view name, the 16 values of the converted inverse
		/// matrix, and the background red, green, blue and reserved values, separated by commas and
		/// ended with a semicolon. Other views are skipped; with no VA the result is empty.
		/// </summary>
		private string BuildViewData(ImGearPDFBasStream pdf_object_stream, IImGearRGBQuad bk_color)
		{
			String mtr = "";
			ImGearPDFBasDict dict = pdf_object_stream.Dict;
			if( dict != null )
			{
				if( dict.Known( new ImGearPDFAtom("VA") ) )
				{
					ImGearPDFBasArray pdfView_array = (ImGearPDFBasArray)dict.Get( new ImGearPDFAtom("VA") );
					for( int i = 0; i < pdfView_array.Length; i++ )
					{
						ImGearPDFBasDict pdfView = (ImGearPDFBasDict)pdfView_array.Get((uint)i);
						if( pdfView.Known( new ImGearPDFAtom("XN") ) && pdfView.Known( new ImGearPDFAtom("C2W") ))
						{
							ImGearPDFBasString XN  = (ImGearPDFBasString) pdfView.Get( new ImGearPDFAtom("XN") );
							ImGearPDFBasArray  C2W = (ImGearPDFBasArray ) pdfView.Get( new ImGearPDFAtom("C2W"));

							if( C2W.Length == 12 )
							{
								mtr += XN.Value + ",";

								float[] matrix = new float[16];
								matrix[15] = 1.0f;
								// Packs the 12 C2W values into a row-major 4 by 4 matrix three at
								// a time, skipping every fourth slot: values land in indices 0-2,
								// 4-6, 8-10 and 12-14, and index 15 was already set to 1.
								for (int k = 0, j = 0; j < 12; j++)
								{
									ImGearPDFBasFixed pdfFixed = (ImGearPDFBasFixed)C2W.Get((uint)j);
									matrix[k] = (float)ImGearPDF.FixedToDouble(pdfFixed.Value);
									if ((j + 1) % 3 == 0) ++k;
									++k;
								}
								// Rows 0 and 2 are negated before inversion; MakeView applies the
								// same negation when writing C2W, so the two directions match.
								for (int j = 0; j < 3; j++) {
									matrix[j] = -matrix[j];
									matrix[j + 8] = -matrix[j + 8];
								}
								matrix = Inverse(matrix);
								foreach( float mx in matrix )
								{
									mtr += mx+",";
								}
								mtr += bk_color.Red + "," + bk_color.Green + "," + bk_color.Blue + "," + bk_color.Reserved + ";";
							}
						}
					}
				}
			}
			
			return mtr;
		}

		/// <summary>
		/// Reads the background from the 3DV default view when that entry exists; otherwise the
		/// caller's color is left as it was.
		/// </summary>
		private void ReadBackgroundColor(ImGearPDFBasDict dict, IImGearRGBQuad bk_color)
		{
			if( dict.Known( new ImGearPDFAtom("3DV") ) )
			{
				ImGearPDFBasDict pdfView = (ImGearPDFBasDict)dict.Get( new ImGearPDFAtom("3DV") );
				ReadViewBackgroundColor( pdfView, bk_color );
			}
		}

		/// <summary>
		/// Accepts only a BG whose CS, if present, is DeviceRGB, and a C array of exactly three
		/// components; each component is scaled by 255 and truncated, e.g. 0.5 gives 127, and the
		/// alpha is set to 255.
		/// </summary>
		private void ReadViewBackgroundColor(ImGearPDFBasDict pdfView, IImGearRGBQuad bk_color)
		{
			if( !pdfView.Known( new ImGearPDFAtom("BG") ) )
				return;
			ImGearPDFBasDict pdfBG = (ImGearPDFBasDict)pdfView.Get( new ImGearPDFAtom("BG") );
			if( pdfBG.Known( new ImGearPDFAtom("CS") ) )
			{
				ImGearPDFBasString pdfCS = (ImGearPDFBasString)pdfBG.Get( new ImGearPDFAtom("CS") );
				if( pdfCS.Value != "DeviceRGB" )
					return;
			}
			if( pdfBG.Known( new ImGearPDFAtom("C") ) )
			{
				ImGearPDFBasArray pdfC = (ImGearPDFBasArray)pdfBG.Get( new ImGearPDFAtom("C") );
				if( pdfC.Length == 3 )
				{
					ImGearPDFBasFixed r = (ImGearPDFBasFixed)pdfC.Get(0);
					ImGearPDFBasFixed g = (ImGearPDFBasFixed)pdfC.Get(1);
					ImGearPDFBasFixed b = (ImGearPDFBasFixed)pdfC.Get(2);
					bk_color.Red = (byte)( 255.0 * ImGearPDF.FixedToDouble( r.Value ) );
					bk_color.Green = (byte)( 255.0 * ImGearPDF.FixedToDouble( g.Value ) );
					bk_color.Blue = (byte)( 255.0 * ImGearPDF.FixedToDouble( b.Value ) );
					bk_color.Reserved = 0xff;
				}
			}
		}

		/// <summary>
		/// Stores the raw 3D data as a stream with Type 3D and Subtype U3D and a VA array built
		/// from every vector view, then puts it under 3DD in the annotation dictionary.
		/// </summary>
		private void MakeBufferPDFObject(ImGearPDFBasDict pdf_object, Byte[] buffer, ImGearVectorData v)
		{
			ImGearPDFStream stream = new ImGearPDFStream(buffer);

			if (stream != null)
			{
				ImGearPDFBasStream pdf_object_stream = new ImGearPDFBasStream(m_PDFDoc, stream);
				if (pdf_object_stream != null)
				{
					ImGearPDFBasDict dict = pdf_object_stream.Dict;
					if (dict != null)
					{
						dict.PutName(new ImGearPDFAtom("Type"), false, new ImGearPDFAtom("3D"));
						dict.PutName(new ImGearPDFAtom("Subtype"), false, new ImGearPDFAtom("U3D"));
						ImGearPDFBasArray pdfView_array = GetPDFView(v);
						if (pdfView_array != null)
						{
							dict.Put(new ImGearPDFAtom("VA"), pdfView_array);
						}
					}
					pdf_object.Put(new ImGearPDFAtom("3DD"), pdf_object_stream);
				}
			}
		}

		/// <summary>
		/// Writes the 3DA activation dictionary with fixed names for A, AIS, D and DIS.
		/// </summary>
		private void MakeScript(ImGearPDFBasDict dict)
		{
			ImGearPDFBasDict dic = new ImGearPDFBasDict(m_PDFDoc, false, 4);
			if (dic != null)
			{
				dic.PutName(new ImGearPDFAtom("A"), false, new ImGearPDFAtom("PV"));
				dic.PutName(new ImGearPDFAtom("AIS"), false, new ImGearPDFAtom("L"));
				dic.PutName(new ImGearPDFAtom("D"), false, new ImGearPDFAtom("PC"));
				dic.PutName(new ImGearPDFAtom("DIS"), false, new ImGearPDFAtom("I"));
				dict.Put(new ImGearPDFAtom("3DA"), dic);
			}
		}

		/// <summary>
		/// Builds the 3DV default view from the vector data's active view, attaching a BG
		/// dictionary from that view's background color.
		/// </summary>
		private void MakeView(ImGearPDFBasDict dict, ImGearVectorData v)
		{
			ImGearVectorView view = v.GetView(v.ActiveViewIndex);
			ImGearPDFBasDict pdfView = MakeView(view);
			if (pdfView != null)
			{
				ImGearPDFBasDict pdfBgDict = MakeBgDict(pdfView, view);
				if (pdfBgDict != null) pdfView.Put(new ImGearPDFAtom("BG"), pdfBgDict);
				dict.Put(new ImGearPDFAtom("3DV"), pdfView);
			}
			
		}

		/// <summary>
		/// Builds a 3D background dictionary with a DeviceRGB color whose components are the view
		/// background's red, green and blue divided by 255.
		/// </summary>
		private ImGearPDFBasDict MakeBgDict(ImGearPDFBasDict dict, ImGearVectorView view)
		{

			ImGearPDFBasDict bgDict = new ImGearPDFBasDict(m_PDFDoc, false, 4);
			ImGearVectorColor col = view.GetBkGnd();

			ImGearPDFBasArray c = new ImGearPDFBasArray(m_PDFDoc, false, 3);
			ImGearPDFBasFixed r = new ImGearPDFBasFixed(m_PDFDoc, false, ImGearPDF.DoubleToFixed(col.m_r / 255d));
			ImGearPDFBasFixed g = new ImGearPDFBasFixed(m_PDFDoc, false, ImGearPDF.DoubleToFixed(col.m_g / 255d));
			ImGearPDFBasFixed b = new ImGearPDFBasFixed(m_PDFDoc, false, ImGearPDF.DoubleToFixed(col.m_b / 255d));
			c.Put(0, r);
			c.Put(1, g);
			c.Put(2, b);

			bgDict.PutName(new ImGearPDFAtom("Type"), false, new ImGearPDFAtom("3DBG"));
			bgDict.PutName(new ImGearPDFAtom("Subtype"), false, new ImGearPDFAtom("SC"));
			bgDict.PutName(new ImGearPDFAtom("SC"), false, new ImGearPDFAtom("DeviceRGB"));
			bgDict.Put(new ImGearPDFAtom("C"), c);

			return bgDict;

		}

		/// <summary>
		/// Builds one 3D view dictionary from a vector view: its name goes into XN and IN, MS is
		/// set to M, and the inverse of the view matrix provides both C2W and CO. CO is the length
		/// of the inverse's translation, truncated to an integer, e.g. translation (3, 4, 0) gives
		/// 5.
		/// </summary>
		private ImGearPDFBasDict MakeView(ImGearVectorView view)
		{
			String name = view.GetName();
			
			float[] xcMatrix = view.GetMatrix();
			xcMatrix = Inverse( xcMatrix );
			int distanse = (int)Math.Sqrt( Square(xcMatrix[12]) + Square(xcMatrix[13]) + Square(xcMatrix[14]) );
			ImGearPDFBasDict dict = new ImGearPDFBasDict(m_PDFDoc, false, 5);
			if (dict == null) return null;

			ImGearPDFBasString xn = new ImGearPDFBasString(m_PDFDoc, false, name);
			dict.Put(new ImGearPDFAtom("XN"), xn);
			dict.PutName(new ImGearPDFAtom("IN"), false, new ImGearPDFAtom(name));
			dict.PutName(new ImGearPDFAtom("MS"), false, new ImGearPDFAtom("M"));
			dict.PutInt(new ImGearPDFAtom("CO"), false, distanse);

			ImGearPDFBasArray c2w = new ImGearPDFBasArray(m_PDFDoc, false, 12);
			// C2W takes the first three values of each row of the inverse, negating rows 0 and 2;
			// BuildViewData undoes this when reading.
			for (int i = 0; i < 3; i++)
			{
				c2w.PutFixed(i, false, ImGearPDF.DoubleToFixed(-xcMatrix[i]));
				c2w.PutFixed(i+3, false, ImGearPDF.DoubleToFixed(xcMatrix[i + 4]));
				c2w.PutFixed(i + 6, false, ImGearPDF.DoubleToFixed(-xcMatrix[i + 8]));
				c2w.PutFixed(i + 9, false, ImGearPDF.DoubleToFixed(xcMatrix[i + 12]));
			}
			dict.Put(new ImGearPDFAtom("C2W"), c2w);

			return dict;
		}

		/// <summary>
		/// Collects a view dictionary for every view in the vector data, in view order, into an
		/// array sized by ViewCount.
		/// </summary>
		private ImGearPDFBasArray GetPDFView(ImGearVectorData v)
		{
			ImGearPDFBasArray pdfView_array = new ImGearPDFBasArray(m_PDFDoc, false, (uint)v.ViewCount);
			for (int i = 0; i < v.ViewCount; ++i)
			{
				ImGearVectorView view = v.GetView(i);
				ImGearPDFBasDict pdfView = MakeView(view);
				if (pdfView != null)
				{
					pdfView_array.Put(i, pdfView);
				}
			}
			return pdfView_array;
		}

		/// <summary>
		/// Copies each raster row into one packed buffer of three bytes per pixel, so a 10 by 4
		/// image gives 120 bytes; rows are taken from their offsets so any row padding is dropped.
		/// </summary>
		private Byte[] GetPixelData(ImGearPage im)
		{
			ImGearDIB dib = im.DIB;
			int w = dib.Width * 3;
			Byte[] buffer = new Byte[w * dib.Height];
			for (int i = 0; i < dib.Height; i++)
			{
				ImGearArrayRef ar = dib.GetRaster(i);
				Array.Copy((Byte[])ar.Content, ar.Offset, buffer, i * w, w);
			}
			return buffer;
		}

		/// <summary>
		/// Builds an image element from an RGB page, returning null for any other color space.
		/// Pixels are 8 bits per component in DeviceRGB, with ASCII85Decode and FlateDecode
		/// filters, and the matrix scales the unit image square to the rectangle and moves it to
		/// its lower-left corner.
		/// </summary>
		private ImGearPDEImage MakeImage(ImGearPage im, ImGearPDFFixedRect rect)
		{
			ImGearDIB dib = im.DIB;
			if (dib.ColorSpace.Value != ImGearColorSpaceIDs.RGB) return null;

			Byte[] buffer = GetPixelData(im);
			if (buffer == null) return null;

			ImGearPDEColorSpace pdCS = new ImGearPDEColorSpace(new ImGearPDFAtom("DeviceRGB"));

			// The filter to be applied
			ImGearPDEFilterSpec fspec = new ImGearPDEFilterSpec();
			fspec.Name = new ImGearPDFAtom("ASCII85Decode");

			ImGearPDEFilterArray fa = new ImGearPDEFilterArray();
			fa.AddSpec(fspec);

			ImGearPDEFilterSpec flspec = new ImGearPDEFilterSpec();
			flspec.Name = new ImGearPDFAtom("FlateDecode");
			fa.AddSpec(flspec);

			ImGearPDEImageAttrs ia = new ImGearPDEImageAttrs();
			ia.Flags = ImGearPDEImageAttrFlags.EXTERNAL;
			ia.Width = dib.Width;
			ia.Height = dib.Height;
			ia.BitsPerComponent = 8;

			ImGearPDFFixedMatrix pdMatrix = new ImGearPDFFixedMatrix();
			pdMatrix.A = rect.Right - rect.Left;
			pdMatrix.D = rect.Top - rect.Bottom;
			pdMatrix.H = rect.Left;
			pdMatrix.V = rect.Bottom;

			return new ImGearPDEImage(ia, pdMatrix, ImGearPDEImageDataFlags.DECODED, pdCS, null, fa, null, buffer);
		}

		/// <summary>
		/// Reads Rotate as an ART orientation using the counterclockwise mapping, defaulting to 1
		/// when the entry is absent.
		/// </summary>
		private int GetRotateValue(ImGearPDFBasDict dict)
		{
			int val = 1;  // Orientation Default value
			if (dict.Known(new ImGearPDFAtom("Rotate")))
			{
				ImGearPDFBasObj pdfR = dict.Get(new ImGearPDFAtom("Rotate"));
				val = (int)RotationMath.RotationIntToOrientation(((ImGearPDFBasInt)pdfR).Value, false);
				pdfR.Dispose();
			}
			return val;
		}

		/// <summary>
		/// Converts an ART orientation to degrees and writes Rotate only when the result is above
		/// zero, so an unrotated mark leaves the entry absent.
		/// </summary>
		private void SetRotateValue(ImGearPDFBasDict dict, int val)
		{
			int r = (int)RotationMath.OrientationIntToRotation(val, false);
			if (r > 0) dict.PutInt(new ImGearPDFAtom("Rotate"), false, r);
		}

		/// <summary>
		/// Writes Rotate from a rotation value, leaving it absent for VALUE_0.
		/// </summary>
		private void SetRotateValue(ImGearPDFBasDict dict, IGPDFRotationValues val)
		{
			if (val != IGPDFRotationValues.VALUE_0) dict.PutInt(new ImGearPDFAtom("Rotate"), false, (int)val);
		}

		/// <summary>
		/// Reads IC as an RGB color, each component scaled by 255 and truncated; returns null when
		/// IC is absent and expects at least three numeric entries.
		/// </summary>
		private ImGearARTXMLrgb GetIntColor(ImGearPDFBasDict dict)
		{
			ImGearARTXMLrgb col = null;
			if (dict.Known(new ImGearPDFAtom("IC")))
			{
				ImGearPDFBasObj pdfC = dict.Get(new ImGearPDFAtom("IC"));
				col = new ImGearARTXMLrgb();
				col.Red = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(0)).Value));
				col.Green = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(1)).Value));
				col.Blue = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(2)).Value));
				col.Reserved = 0;
			}
			return col;
		}

		/// <summary>
		/// Same reading as GetIntColor, but from the C entry.
		/// </summary>
		private ImGearARTXMLrgb GetBorderColor(ImGearPDFBasDict dict)
		{
			ImGearARTXMLrgb col = null;
			if (dict.Known(new ImGearPDFAtom("C")))
			{
				ImGearPDFBasObj pdfC = dict.Get(new ImGearPDFAtom("C"));
				col = new ImGearARTXMLrgb();
				col.Red = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(0)).Value));
				col.Green = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(1)).Value));
				col.Blue = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(2)).Value));
				col.Reserved = 0;
			}
			return col;
		}

		/// <summary>
		/// Writes the color as three fractions in IC; a null color writes nothing, so the fill
		/// stays absent.
		/// </summary>
		private void SetIntColor(ImGearPDFBasDict dict, ImGearARTXMLrgb val)
		{
			if (val == null) return;

			ImGearPDFBasArray pdfC = new ImGearPDFBasArray(m_PDFDoc, false, 3);
			pdfC.PutFixed(0, false, ImGearPDF.DoubleToFixed(val.Red / 255d));
			pdfC.PutFixed(1, false, ImGearPDF.DoubleToFixed(val.Green / 255d));
			pdfC.PutFixed(2, false, ImGearPDF.DoubleToFixed(val.Blue / 255d));
			dict.Put(new ImGearPDFAtom("IC"), pdfC);
			pdfC.Dispose();
		}

		/// <summary>
		/// Writes the color as three fractions in C; a null color writes nothing.
		/// </summary>
		private void SetBorderColor(ImGearPDFBasDict dict, ImGearARTXMLrgb val)
		{
			if (val == null) return;

			ImGearPDFBasArray pdfC = new ImGearPDFBasArray(m_PDFDoc, false, 3);
			pdfC.PutFixed(0, false, ImGearPDF.DoubleToFixed(val.Red / 255d));
			pdfC.PutFixed(1, false, ImGearPDF.DoubleToFixed(val.Green / 255d));
			pdfC.PutFixed(2, false, ImGearPDF.DoubleToFixed(val.Blue / 255d));
			dict.Put(new ImGearPDFAtom("C"), pdfC);
			pdfC.Dispose();
		}

		/// <summary>
		/// Applies the BS dictionary to the line: W sets the width rounded to an integer, with zero
		/// clearing the color, and a dashed style S of D maps known D arrays back to style numbers.
		/// Arrays with other lengths or values leave the style unchanged; this table is the reverse
		/// of GetDpattern.
		/// </summary>
		private void ReadBorderStyle(ImGearPDFBasDict dict, ImGearARTXMLline ln)
		{
			if (dict.Known(new ImGearPDFAtom("BS"))) // Border Style
			{
				ImGearPDFBasObj pdfBorderStyle = dict.Get(new ImGearPDFAtom("BS"));
				if (pdfBorderStyle is ImGearPDFBasDict)
				{
					ImGearPDFBasDict pdfBorderStyleDict = (ImGearPDFBasDict)pdfBorderStyle;
					if (pdfBorderStyleDict.Known(new ImGearPDFAtom("W"))) // Width (1.0)
					{
						ImGearPDFBasObj pdfWidth = pdfBorderStyleDict.Get(new ImGearPDFAtom("W"));
						int w = (int)ImGearPDF.FixedRoundToInt(((ImGearPDFBasFixed)pdfWidth).Value);
						if (w == 0)
							ln.Color = null;
						ln.Width = w;
						pdfWidth.Dispose();
					}
					if (pdfBorderStyleDict.Known(new ImGearPDFAtom("S"))) // Style ('S')
					{
						ImGearPDFBasObj pdfStyle = pdfBorderStyleDict.Get(new ImGearPDFAtom("S"));
						if (((ImGearPDFBasName)pdfStyle).Value.String == "D")
						{
							ImGearPDFBasObj pdfD = pdfBorderStyleDict.Get(new ImGearPDFAtom("D"));
							ImGearPDFBasArray pdfDArray = (ImGearPDFBasArray)pdfD;
							if (pdfDArray.Length == 2)
							{
								int v1 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(0)).Value);
								int v2 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(1)).Value);
								if (v1 == 3 && v2 == 1)
									ln.Style = 1;
								else if (v1 == 1 && v2 == 1)
									ln.Style = 2;
								else if (v1 == 2 && v2 == 2)
									ln.Style = 5;
								else if (v1 == 3 && v2 == 3)
									ln.Style = 6;
								else if (v1 == 4 && v2 == 4)
									ln.Style = 7;
							}
							else if (pdfDArray.Length == 4)
							{
								int v1 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(0)).Value);
								int v2 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(1)).Value);
								int v3 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(2)).Value);
								int v4 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(3)).Value);
								if (v1 == 3 && v2 == 1 && v3 == 1 && v4 == 1)
									ln.Style = 3;
								else if (v1 == 4 && v2 == 3 && v3 == 2 && v4 == 3)
									ln.Style = 8;
								else if (v1 == 4 && v2 == 3 && v3 == 16 && v4 == 3)
									ln.Style = 9;
								else if (v1 == 8 && v2 == 4 && v3 == 4 && v4 == 4)
									ln.Style = 10;
							}
							else if (pdfDArray.Length == 6)
							{
								int v1 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(0)).Value);
								int v2 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(1)).Value);
								int v3 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(2)).Value);
								int v4 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(3)).Value);
								int v5 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(4)).Value);
								int v6 = (int)ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)pdfDArray.Get(5)).Value);
								if (v1 == 3 && v2 == 1 && v3 == 1 && v4 == 1 && v5 == 1 && v6 == 1)
									ln.Style = 4;
							}
							pdfD.Dispose();
						}
						pdfStyle.Dispose();
					}
				}
				pdfBorderStyle.Dispose();
			}
		}

		/// <summary>
		/// Starts from the C stroke color with style 0 and width 1 when C exists; without C the
		/// line keeps its default values and a null color. BS is applied afterwards and can
		/// override width, style and color.
		/// </summary>
		private ImGearARTXMLline GetLineStyle(ImGearPDFBasDict dict)
		{
			ImGearARTXMLline ln = new ImGearARTXMLline();
			if (dict.Known(new ImGearPDFAtom("C")))
			{
				ImGearPDFBasObj pdfC = dict.Get(new ImGearPDFAtom("C"));
				ln.Color = new ImGearARTXMLrgb();
				ln.Color.Red = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(0)).Value));
				ln.Color.Green = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(1)).Value));
				ln.Color.Blue = (byte)(255d * ImGearPDF.FixedToDouble(((ImGearPDFBasFixed)((ImGearPDFBasArray)pdfC).Get(2)).Value));
				ln.Color.Reserved = 0;
				ln.Style = 0;
				ln.Width = 1;
				pdfC.Dispose();
			}
			ReadBorderStyle(dict, ln);
			return ln;
		}

		/// <summary>
		/// Takes the stroke color from the DA string: brackets are removed, the string is split on
		/// spaces, and the three tokens before each rg are parsed as fractions. For "0 0 1 rg
		/// /Arial 11 Tf" this gives red 0, green 0 and blue 255; a later rg overrides an earlier
		/// one.
		/// </summary>
		private ImGearARTXMLline GetFreeTextLineStyle(ImGearPDFBasDict dict)
		{
			ImGearARTXMLline ln = new ImGearARTXMLline();
			if (dict.Known(new ImGearPDFAtom("DA")))
			{
				ImGearPDFBasObj DA = dict.Get(new ImGearPDFAtom("DA"));
				ImGearPDFBasString pdfDA = (ImGearPDFBasString)DA;
				String daText = pdfDA.Value.Replace("[", "").Replace("]", "");
				String[] daArray = daText.Split(' ');
				ln.Color = new ImGearARTXMLrgb();
				ln.Style = 0;
				ln.Width = 1;
				for (int i = 0; i < daArray.Length; i++)
				{
					if (daArray[i] == "rg")
					{
						ln.Color.Red = (byte)(255d * double.Parse(daArray[i - 3], CultureInfo.InvariantCulture));
						ln.Color.Green = (byte)(255d * double.Parse(daArray[i - 2], CultureInfo.InvariantCulture));
						ln.Color.Blue = (byte)(255d * double.Parse(daArray[i - 1], CultureInfo.InvariantCulture));
						ln.Color.Reserved = 0;
					}
				}
				DA.Dispose();
			}
			ReadBorderStyle(dict, ln);
			return ln;
		}

		/// <summary>
		/// Returns the dash array for a style number, or null for 0 and any number outside 1 to 10;
		/// the arrays match those recognised by ReadBorderStyle.
		/// </summary>
		private float[] GetDpattern(int val)
		{
			float[] pattern = null;
			switch (val)
			{
				case 1:
					pattern = new float[2];
					pattern[0] = 3f;
					pattern[1] = 1f;
					break;
				case 2:
					pattern = new float[2];
					pattern[0] = 1f;
					pattern[1] = 1f;
					break;
				case 3:
					pattern = new float[4];
					pattern[0] = 3f;
					pattern[1] = 1f;
					pattern[2] = 1f;
					pattern[3] = 1f;
					break;
				case 4:
					pattern = new float[6];
					pattern[0] = 3f;
					pattern[1] = 1f;
					pattern[2] = 1f;
					pattern[3] = 1f;
					pattern[4] = 1f;
					pattern[5] = 1f;
					break;
				case 5:
					pattern = new float[2];
					pattern[0] = 2f;
					pattern[1] = 2f;
					break;
				case 6:
					pattern = new float[2];
					pattern[0] = 3f;
					pattern[1] = 3f;
					break;
				case 7:
					pattern = new float[2];
					pattern[0] = 4f;
					pattern[1] = 4f;
					break;
				case 8:
					pattern = new float[4];
					pattern[0] = 4f;
					pattern[1] = 3f;
					pattern[2] = 2f;
					pattern[3] = 3f;
					break;
				case 9:
					pattern = new float[4];
					pattern[0] = 4f;
					pattern[1] = 3f;
					pattern[2] = 16f;
					pattern[3] = 3f;
					break;
				case 10:
					pattern = new float[4];
					pattern[0] = 8f;
					pattern[1] = 4f;
					pattern[2] = 4f;
					pattern[3] = 4f;
					break;
			}
			return pattern;
		}

		/// <summary>
		/// Writes BS from the line: a null line or a line without color writes width 0, a width
		/// other than 1 writes that width, and any style with a dash pattern adds S D and the D
		/// array. When none of these apply, BS is left out entirely.
		/// </summary>
		private void SetBorderStyle(ImGearPDFBasDict dict, ImGearARTXMLline val)
		{
			ImGearPDFBasDict pdfBorderStyleDict = null;
			if (val == null)
			{
				pdfBorderStyleDict = new ImGearPDFBasDict(m_PDFDoc, false, 1);
				pdfBorderStyleDict.PutFixed(new ImGearPDFAtom("W"), false, ImGearPDF.IntToFixed(0));
				dict.Put(new ImGearPDFAtom("BS"), pdfBorderStyleDict);
				pdfBorderStyleDict.Dispose();
			}
			else
			{
				if (val.Color == null)
				{
					if (pdfBorderStyleDict == null) pdfBorderStyleDict = new ImGearPDFBasDict(m_PDFDoc, false, 1);
					pdfBorderStyleDict.PutFixed(new ImGearPDFAtom("W"), false, ImGearPDF.IntToFixed(0));
				}
				else if (val.Width != 1)
				{
					if (pdfBorderStyleDict == null) pdfBorderStyleDict = new ImGearPDFBasDict(m_PDFDoc, false, 1);
					pdfBorderStyleDict.PutFixed(new ImGearPDFAtom("W"), false, ImGearPDF.IntToFixed(val.Width));
				}

				float[] pattern = GetDpattern(val.Style);
				if( pattern != null )
				{
					if (pdfBorderStyleDict == null) pdfBorderStyleDict = new ImGearPDFBasDict(m_PDFDoc, false, 1);
					ImGearPDFBasName pdfD = new ImGearPDFBasName(m_PDFDoc, false, new ImGearPDFAtom("D"));
					pdfBorderStyleDict.Put(new ImGearPDFAtom("S"), pdfD);
					pdfD.Dispose();
					ImGearPDFBasArray pdfDArray = new ImGearPDFBasArray(m_PDFDoc, false, (uint)pattern.Length);
					for (int i = 0; i < pattern.Length; i++)
					{
						pdfDArray.PutFixed(i, false, ImGearPDF.DoubleToFixed(pattern[i]));
					}
					pdfBorderStyleDict.Put(new ImGearPDFAtom("D"), pdfDArray);
					pdfDArray.Dispose();
				}

				if (pdfBorderStyleDict != null)
				{
					dict.Put(new ImGearPDFAtom("BS"), pdfBorderStyleDict);
					pdfBorderStyleDict.Dispose();
				}
			}
		}

		/// <summary>
		/// Writes the stroke color to C when present and then the border style; a null line writes
		/// nothing at all, including BS.
		/// </summary>
		private void SetLineColor(ImGearPDFBasDict dict, ImGearARTXMLline val)
		{
			if (val == null) return;
			
			if (val != null && val.Color != null)
			{
				ImGearPDFBasArray pdfC = new ImGearPDFBasArray(m_PDFDoc, false, 3);
				pdfC.PutFixed(0, false, ImGearPDF.DoubleToFixed(val.Color.Red / 255d));
				pdfC.PutFixed(1, false, ImGearPDF.DoubleToFixed(val.Color.Green / 255d));
				pdfC.PutFixed(2, false, ImGearPDF.DoubleToFixed(val.Color.Blue / 255d));
				dict.Put(new ImGearPDFAtom("C"), pdfC);
				pdfC.Dispose();
			}

			SetBorderStyle(dict, val);
		}

		/// <summary>
		/// Writes the text color into DA as "r g b rg /Arial 11 Tf" with fractions, e.g. pure red
		/// gives "1 0 0 rg /Arial 11 Tf", then writes the border style from the same line.
		/// </summary>
		private void SetFreeTextColor(ImGearPDFBasDict dict, ImGearARTXMLline val)
		{
			if (val != null && val.Color != null)
			{
				ImGearPDFBasString pdfDA = new ImGearPDFBasString(m_PDFDoc, false,
					String.Format(CultureInfo.InvariantCulture, "{0} {1} {2} rg /Arial 11 Tf", val.Color.Red / 255.0, val.Color.Green / 255.0, val.Color.Blue / 255.0));
				dict.Put(new ImGearPDFAtom("DA"), pdfDA);
				pdfDA.Dispose();
			}
			
			SetBorderStyle(dict, val);
		}

		/// <summary>
		/// Converts the annotation rectangle into top-left ART bounds relative to the crop box.
		/// When RD exists its four differences shrink the rectangle first: a rect from 100 to 200
		/// wide with RD left 5 and right 5 yields width 90. X and Y are measured from the crop
		/// box's left and top, and all values are rounded to integers.
		/// </summary>
		private ImGearARTXMLrect GetArtRect(PdfAnnotation ann, ImGearPDFBasDict dict, ImGearPDFFixedRect cropRect)
		{
			ImGearARTXMLrect rect = new ImGearARTXMLrect();
			ImGearPDFFixedRect annRect = ann.Rect;
			if (dict.Known(new ImGearPDFAtom("RD")))
			{
				ImGearPDFBasObj RD = dict.Get(new ImGearPDFAtom("RD"));
				annRect.Left += ((ImGearPDFBasFixed)((ImGearPDFBasArray)RD).Get(0)).Value;
				annRect.Bottom += ((ImGearPDFBasFixed)((ImGearPDFBasArray)RD).Get(1)).Value;
				annRect.Right -= ((ImGearPDFBasFixed)((ImGearPDFBasArray)RD).Get(2)).Value;
				annRect.Top -= ((ImGearPDFBasFixed)((ImGearPDFBasArray)RD).Get(3)).Value;
				RD.Dispose();
			}
			rect.X = ImGearPDF.FixedRoundToInt(annRect.Left - cropRect.Left);
			rect.Y = ImGearPDF.FixedRoundToInt(cropRect.Top - annRect.Top);
			rect.Width = ImGearPDF.FixedRoundToInt(annRect.Right - annRect.Left);
			rect.Height = ImGearPDF.FixedRoundToInt(annRect.Top - annRect.Bottom);
			return rect;
		}

		/// <summary>
		/// Bounds of a two-point line; the extents are inclusive, so points (10, 10) and (20, 15)
		/// give width 11 and height 6.
		/// </summary>
		private ImGearARTXMLrect GetLineRect(ImGearARTXMLpoint[] pt)
		{
			ImGearARTXMLrect rect = new ImGearARTXMLrect();
			rect.X = Math.Min(pt[0].X, pt[1].X);
			rect.Y = Math.Min(pt[0].Y, pt[1].Y);
			rect.Width = Math.Abs(pt[1].X - pt[0].X) + 1;
			rect.Height = Math.Abs(pt[1].Y - pt[0].Y) + 1;
			return rect;
		}

		/// <summary>
		/// Bounds covering all points, starting from an empty rectangle at the first point and
		/// joining each point in turn; the array must not be empty.
		/// </summary>
		private ImGearARTXMLrect GetPolyRect(ImGearARTXMLpoint[] pt)
		{
			ImGearRectangle cur = new ImGearRectangle(pt[0].X, pt[0].Y, 0, 0);
			for (int i = 0; i < pt.Length; i++)
			{
				cur.Join(new ImGearPoint(pt[i].X, pt[i].Y));
			}
			ImGearARTXMLrect rect = new ImGearARTXMLrect();
			rect.X = cur.Left;
			rect.Y = cur.Top;
			rect.Width = cur.Width;
			rect.Height = cur.Height;
			return rect;
		}

		/// <summary>
		/// Reads CL as pairs of coordinates in crop-relative top-left space but keeps only the
		/// first point, as an offset from the text bounds. Returns null when CL is absent.
		/// </summary>
		private ImGearARTXMLcallout GetCallout(ImGearPDFBasDict dict, ImGearPDFFixedRect cropRect, ImGearARTXMLrect rect)
		{
			ImGearARTXMLcallout callout = null;
			if (dict.Known(new ImGearPDFAtom("CL")))
			{
				callout = new ImGearARTXMLcallout();

				ImGearPDFBasObj CL = dict.Get(new ImGearPDFAtom("CL"));
				ImGearPDFBasArray arCL = (ImGearPDFBasArray)CL;
				ImGearARTXMLpoint[] calPt = new ImGearARTXMLpoint[arCL.Length / 2];
				for (uint i = 0; i < calPt.Length; i++)
				{
					calPt[i] = new ImGearARTXMLpoint();
					calPt[i].X = ImGearPDF.FixedRoundToInt(((ImGearPDFBasFixed)arCL.Get(i * 2)).Value - cropRect.Left);
					calPt[i].Y = ImGearPDF.FixedRoundToInt(cropRect.Top - ((ImGearPDFBasFixed)arCL.Get(i * 2 + 1)).Value);
				}
				CL.Dispose();
				callout.Type = 0;
				callout.X = calPt[0].X - rect.X;
				callout.Y = calPt[0].Y - rect.Y;
			}
			return callout;
		}
		
		/// <summary>
		/// Writes one CL point from the callout offset added to the text bounds, transformed like
		/// GetAnnotRect with the same quarter-turn choice of vertical origin. A null callout writes
		/// nothing.
		/// </summary>
		private void SetCallout(ImGearPDFBasDict dict, ImGearARTXMLcallout val, int rotate, ImGearARTXMLrect rect)
		{
			if (val == null) return;

			IGPDFRotationValues pageRotation = RotationMath.SubtractRotation(this.Rotation, RotationMath.OrientationIntToRotation(rotate, true));

			ImGearARTXMLpoint[] calPt = null;
			if (calPt == null)
			{
				calPt = new ImGearARTXMLpoint[1];
				calPt[0] = new ImGearARTXMLpoint();
				calPt[0].X = rect.X + val.X;
				calPt[0].Y = rect.Y + val.Y;
			}

			ImGearPDFBasArray arCL = new ImGearPDFBasArray(m_PDFDoc, false, (uint)(calPt.Length * 2));
			for (int i = 0; i < 1; i++)
			{
				ImGearPDFFixedPoint pt = new ImGearPDFFixedPoint();
				pt.H = CropBox.Left + ImGearPDF.IntToFixed(calPt[i].X);
				if (pageRotation == IGPDFRotationValues.VALUE_90 || pageRotation == IGPDFRotationValues.VALUE_270)
					pt.V = CropBox.Right - ImGearPDF.IntToFixed(calPt[i].Y);
				else
					pt.V = CropBox.Top - ImGearPDF.IntToFixed(calPt[i].Y);
				
				pt = RotationMath.RotatePoint(pt, pageRotation, MediaBox);
				arCL.PutFixed(i * 2, false, pt.H);
				arCL.PutFixed(i * 2 + 1, false, pt.V);
			}
			dict.Put(new ImGearPDFAtom("CL"), arCL);
			arCL.Dispose();
		}

		/// <summary>
		/// Reads the four L values as two endpoints, each measured from the crop box's left and top
		/// and rounded; L is required here.
		/// </summary>
		private ImGearARTXMLpoint[] GetLine(ImGearPDFBasDict dict, ImGearPDFFixedRect cropRect)
		{
			ImGearARTXMLpoint[] pt = new ImGearARTXMLpoint[2];

			ImGearPDFBasObj L = dict.Get(new ImGearPDFAtom("L"));
			ImGearPDFBasArray arL = (ImGearPDFBasArray)L;

			pt[0] = new ImGearARTXMLpoint();
			pt[0].X = ImGearPDF.FixedRoundToInt(((ImGearPDFBasFixed)arL.Get(0)).Value - cropRect.Left);
			pt[0].Y = ImGearPDF.FixedRoundToInt(cropRect.Top - ((ImGearPDFBasFixed)arL.Get(1)).Value);
			pt[1] = new ImGearARTXMLpoint();
			pt[1].X = ImGearPDF.FixedRoundToInt(((ImGearPDFBasFixed)arL.Get(2)).Value - cropRect.Left);
			pt[1].Y = ImGearPDF.FixedRoundToInt(cropRect.Top - ((ImGearPDFBasFixed)arL.Get(3)).Value);
			L.Dispose();

			return pt;
		}

		/// <summary>
		/// Writes the two endpoints into L, transformed with the same crop offset, Y flip and
		/// rotation as GetAnnotRect.
		/// </summary>
		private void SetLine(ImGearPDFBasDict dict, ImGearARTXMLpoint[] pt, int rotate)
		{
			if (pt == null) return;

			IGPDFRotationValues pageRotation = RotationMath.SubtractRotation(this.Rotation, RotationMath.OrientationIntToRotation(rotate, true));

			ImGearPDFFixedPoint pt0 = new ImGearPDFFixedPoint();
			ImGearPDFFixedPoint pt1 = new ImGearPDFFixedPoint();

			pt0.H = CropBox.Left + ImGearPDF.IntToFixed(pt[0].X);
			pt1.H = CropBox.Left + ImGearPDF.IntToFixed(pt[1].X);
			if (pageRotation == IGPDFRotationValues.VALUE_90 || pageRotation == IGPDFRotationValues.VALUE_270)
			{
				pt0.V = CropBox.Right - ImGearPDF.IntToFixed(pt[0].Y);
				pt1.V = CropBox.Right - ImGearPDF.IntToFixed(pt[1].Y);
			}
			else
			{
				pt0.V = CropBox.Top - ImGearPDF.IntToFixed(pt[0].Y);
				pt1.V = CropBox.Top - ImGearPDF.IntToFixed(pt[1].Y);
			}
			pt0 = RotationMath.RotatePoint(pt0, pageRotation, MediaBox);
			pt1 = RotationMath.RotatePoint(pt1, pageRotation, MediaBox);

			ImGearPDFBasArray pdfL = new ImGearPDFBasArray(m_PDFDoc, false, 4);
			pdfL.PutFixed(0, false, pt0.H);
			pdfL.PutFixed(1, false, pt0.V);
			pdfL.PutFixed(2, false, pt1.H);
			pdfL.PutFixed(3, false, pt1.V);
			dict.Put(new ImGearPDFAtom("L"), pdfL);
			pdfL.Dispose();
		}

		/// <summary>
		/// Writes every point into Vertices as H, V pairs, transformed like SetLine.
		/// </summary>
		private void SetVertices(ImGearPDFBasDict dict, ImGearARTXMLpoint[] pt, int rotate)
		{
			if (pt == null) return;

			IGPDFRotationValues pageRotation = RotationMath.SubtractRotation(this.Rotation, RotationMath.OrientationIntToRotation(rotate, true));

			ImGearPDFBasArray pdfVert = new ImGearPDFBasArray(m_PDFDoc, false, (uint)(pt.Length * 2));
			for (int i = 0; i < pt.Length; i++)
			{
				ImGearPDFFixedPoint pt0 = new ImGearPDFFixedPoint();
				pt0.H = CropBox.Left + ImGearPDF.IntToFixed(pt[i].X);
				if (pageRotation == IGPDFRotationValues.VALUE_90 || pageRotation == IGPDFRotationValues.VALUE_270)
					pt0.V = CropBox.Right - ImGearPDF.IntToFixed(pt[i].Y);
				else
					pt0.V = CropBox.Top - ImGearPDF.IntToFixed(pt[i].Y);
				
				pt0 = RotationMath.RotatePoint(pt0, pageRotation, MediaBox);
				pdfVert.PutFixed(i * 2, false, pt0.H);
				pdfVert.PutFixed(i * 2 + 1, false, pt0.V);
			}
			dict.Put(new ImGearPDFAtom("Vertices"), pdfVert);
			pdfVert.Dispose();
		}

		/// <summary>
		/// Reads Vertices as H, V pairs into crop-relative top-left points; an odd trailing value
		/// is ignored because the count is halved with integer division.
		/// </summary>
		private ImGearARTXMLpoint[] GetVertices(ImGearPDFBasDict dict, ImGearPDFFixedRect cropRect)
		{
			ImGearPDFBasObj V = dict.Get(new ImGearPDFAtom("Vertices"));
			ImGearPDFBasArray arV = (ImGearPDFBasArray)V;
			ImGearARTXMLpoint[] pt = new ImGearARTXMLpoint[arV.Length / 2];
			for (uint i = 0; i < pt.Length; i++)
			{
				pt[i] = new ImGearARTXMLpoint();
				pt[i].X = ImGearPDF.FixedRoundToInt(((ImGearPDFBasFixed)arV.Get(i * 2)).Value - cropRect.Left);
				pt[i].Y = ImGearPDF.FixedRoundToInt(cropRect.Top - ((ImGearPDFBasFixed)arV.Get(i * 2+1)).Value);
			}
			V.Dispose();
			return pt;
		}

		/// <summary>
		/// Builds a head sized from the line width, with Type set from the LE entry at the given
		/// index: OpenArrow 0, ClosedArrow 1, None 4. Other names, or an absent LE, leave Type at
		/// its default.
		/// </summary>
		private ImGearARTXMLhead GetLineEnding(ImGearPDFBasDict dict, uint index, int width)
		{
			ImGearARTXMLhead hd = new ImGearARTXMLhead();
			hd.Angle = m_arrowAngle;
			hd.Length = width * m_arrowLengthFactor;
			if (dict.Known(new ImGearPDFAtom("LE")))
			{
				ImGearPDFBasObj LE = dict.Get(new ImGearPDFAtom("LE"));
				ImGearPDFBasArray arLE = (ImGearPDFBasArray)LE;
				switch (((ImGearPDFBasName)arLE.Get(index)).Value.String)
				{
					case "OpenArrow":
						hd.Type = 0;
						break;
					case "ClosedArrow":
						hd.Type = 1;
						break;
					case "None":
						hd.Type = 4;
						break;
				}
				LE.Dispose();
			}
			return hd;
		}

		/// <summary>
		/// Maps head types to PDF ending names: 0 and 3 are OpenArrow, 1 and 2 are ClosedArrow, and
		/// null or any other type is None.
		/// </summary>
		private ImGearPDFAtom GetLineEnding(ImGearARTXMLhead val)
		{
			if (val == null) return new ImGearPDFAtom("None");
			switch (val.Type)
			{
				case 0:
					return new ImGearPDFAtom("OpenArrow");
				case 1:
					return new ImGearPDFAtom("ClosedArrow");
				case 2:
					return new ImGearPDFAtom("ClosedArrow");
				case 3:
					return new ImGearPDFAtom("OpenArrow");
				default:
					return new ImGearPDFAtom("None");
			}
		}

		/// <summary>
		/// Writes LE only when at least one end has an arrow; two None ends leave the entry absent.
		/// </summary>
		private void SetLineEnding(ImGearPDFBasDict dict, ImGearARTXMLhead start, ImGearARTXMLhead end)
		{
			ImGearPDFAtom atomStart = GetLineEnding(start);
			ImGearPDFAtom atomEnd = GetLineEnding(end);
			if (atomStart.String != "None" || atomEnd.String != "None")
			{
				ImGearPDFBasArray pdfLE = new ImGearPDFBasArray(m_PDFDoc, false, 2);
				pdfLE.PutName(0, false, atomStart);
				pdfLE.PutName(1, false, atomEnd);
				dict.Put(new ImGearPDFAtom("LE"), pdfLE);
				pdfLE.Dispose();
			}
		}

		/// <summary>
		/// Parses the RC rich text into runs of uniform style, or returns a single default run
		/// holding Contents when RC is absent. Each start tag pushes a clone of the current style
		/// with its own changes: body, p and span parse their style attributes, b adds 1 and i adds
		/// 2 to the font style bits. End tags pop, and each text node becomes a run with the style
		/// on top of the stack, merged into the previous run when the formatting matches.
		/// </summary>
		private ArrayList GetPDFText(ImGearPDFBasDict dict)
		{
			ArrayList textArray = new ArrayList();
			if (dict.Known(new ImGearPDFAtom("RC")))
			{
				ImGearPDFBasObj RC = dict.Get(new ImGearPDFAtom("RC"));
				ImGearPDFBasString pdfRC = (ImGearPDFBasString)RC;
				XmlNamespaceManager ns = new XmlNamespaceManager(new NameTable());
				XmlParserContext ctx = new XmlParserContext(null, ns, null, XmlSpace.None);
				// The XHTML is read as an element fragment with no resolver, so it is parsed
				// without fetching external resources.
				XmlTextReader reader = new XmlTextReader(pdfRC.Value, XmlNodeType.Element, ctx);
				reader.XmlResolver = null;
				ArrayList styleArray = new ArrayList();
				TextRun style = null;
				while (reader.Read())
				{
					if (reader.IsStartElement())
					{
						switch (reader.Name)
						{
							case "body":
								// The body run starts from Contents text with default Arial 11
								// formatting before its style attribute is applied; clones of it
								// inherit that text.
								TextRun bodyText = new TextRun(GetContents(dict));
								bodyText.ParseStyle(reader.GetAttribute("style"));
								styleArray.Add(bodyText);
								style = bodyText;
								break;
							case "p":
								TextRun parText = ((TextRun)styleArray[styleArray.Count - 1]).Clone();
								parText.ParseStyle(reader.GetAttribute("style"));
								styleArray.Add(parText);
								style = parText;
								break;
							case "b":
								TextRun boldText = ((TextRun)styleArray[styleArray.Count - 1]).Clone();
								boldText.Font.Style++;
								styleArray.Add(boldText);
								style = boldText;
								break;
							case "i":
								TextRun italicText = ((TextRun)styleArray[styleArray.Count - 1]).Clone();
								italicText.Font.Style += 2;
								styleArray.Add(italicText);
								style = italicText;
								break;
							case "span":
								TextRun spanText = ((TextRun)styleArray[styleArray.Count - 1]).Clone();
								spanText.ParseStyle(reader.GetAttribute("style"));
								styleArray.Add(spanText);
								style = spanText;
								break;
						}
					}
					else if (reader.HasValue && styleArray.Count > 0)
					{
						TextRun stext = ((TextRun)styleArray[styleArray.Count - 1]).Clone();
						stext.Text = reader.Value;
						if( textArray.Count > 0 )
						{
							TextRun lastText = (TextRun)textArray[textArray.Count - 1];
							if (lastText.MatchesRun(stext))
							{
								lastText.Text += stext.Text;
								continue;
							}
						}
						
						textArray.Add(stext);
					}
					else
					{
						switch (reader.Name)
						{
							case "p":
							case "b":
							case "i":
							case "span":
							case "body":
								styleArray.RemoveAt(styleArray.Count - 1);
								break;
						}
					}
				}
				reader.Close();
				// When RC has no text nodes, the last pushed style is returned as the only run,
				// carrying the inherited Contents text.
				if( textArray.Count == 0 && style != null ) textArray.Add( style );
			}
			else
			{
				TextRun text = new TextRun(GetContents(dict));
				textArray.Add(text);
			}

			return textArray;
		}

		/// <summary>
		/// Writes the runs as XHTML into RC, one span per run with its CSS, inside paragraphs, and
		/// returns the plain text. CRLF is first reduced to LF; LF is written as &amp;#13; in the
		/// markup and as '\r' in the returned text. A run ending in a line feed closes its
		/// paragraph and opens a new one: "ab\r\n" produces "ab&amp;#13;" in RC and "ab\r" as text.
		/// </summary>
		private string SetPDFText(ImGearPDFBasDict dict, ArrayList textArray)
		{
			String stext = "";
			String body = "<?xml version=\"1.0\"?>";
			body += "<body ";
			body += "xmlns=\"http://www.w3.org/1999/xhtml\" ";
			body += "xmlns:xfa=\"http://www.xfa.org/schema/xfa-data/1.0/\" ";
			body += "xfa:APIVersion=\"Acrobat:7.0.5\" ";
			body += "xfa:spec=\"2.0.2\">";
			body += "<p dir=\"ltr\">";

			foreach (TextRun text in textArray)
			{
				body += "<span style=\"";
				body += text.ToCssStyle();
				body += "\">";
				String ss = text.Text.Replace("\r\n", "\n");
				body += ss.Replace("\n", "&#13;");
				stext += ss.Replace('\n', '\r');
				body += "</span>";
				if (text.Text.EndsWith("\n"))
				{
					body += "</p><p dir=\"ltr\">";
				}
			}

			body += "</p>";
			body += "</body>";
			ImGearPDFBasString pdfRC = new ImGearPDFBasString(m_PDFDoc, false, body);
			dict.Put(new ImGearPDFAtom("RC"), pdfRC);
			pdfRC.Dispose();
			return stext;
		}

		/// <summary>
		/// Builds RTF by loading the plain text into a RichTextBox and, for each run in order,
		/// selecting the next occurrence of its text and applying alignment, offset, font and color
		/// to it. Searching resumes after the lengths applied so far, so repeated text is matched
		/// in sequence. Runs with a character offset have their font size reduced to two thirds
		/// here, which ToCssStyle later reverses.
		/// </summary>
		private string BuildRtf(string text, ArrayList runs)
		{
			System.Windows.Forms.RichTextBox box = new System.Windows.Forms.RichTextBox();
			box.Text = text;
			int start = 0;
			foreach (TextRun run in runs)
			{
				box.Find(run.Text, start, System.Windows.Forms.RichTextBoxFinds.None);
				box.SelectionAlignment = run.Alignment;
				if (run.CharOffset != 0)
				{
					run.Font.Size = ToOffsetFontSize(run.Font.Size);
				}
				box.SelectionCharOffset = run.CharOffset;
				box.SelectionFont = new System.Drawing.Font(run.Font.Name, run.Font.Size, (System.Drawing.FontStyle)run.Font.Style);
				box.SelectionColor = System.Drawing.Color.FromArgb(run.TextColor.Red, run.TextColor.Green, run.TextColor.Blue);
				start += box.SelectedText.Length;
			}
			return box.Rtf;
		}

		/// <summary>
		/// Splits RTF into runs of uniform formatting by loading it into a RichTextBox and reading
		/// the selection format with the caret just after each character. A character joins the
		/// current run when its format matches or when it is a line feed, so line breaks never
		/// start a new run. Empty text returns an empty list.
		/// </summary>
		private ArrayList ParseRtf(string rtf)
		{
			ArrayList runs = new ArrayList();
			System.Windows.Forms.RichTextBox box = new System.Windows.Forms.RichTextBox();
			box.Rtf = rtf;
			TextRun run = null;
			for (int i = 0; i < box.Text.Length; i++)
			{
				box.Select(i + 1, 0);
				if (run != null)
				{
					if (box.Text[i] == '\n' || run.MatchesFormat(box.SelectionFont, box.SelectionColor, box.SelectionAlignment, box.SelectionCharOffset))
					{
						run.Text += box.Text[i].ToString();
						continue;
					}
					runs.Add(run);
				}
				run = new TextRun(box.Text[i].ToString(), box.SelectionFont, box.SelectionColor, box.SelectionAlignment, box.SelectionCharOffset);
			}
			if (run != null)
			{
				runs.Add(run);
			}
			return runs;
		}

		#endregion

		#region Public function

		/// <summary>
		/// Wraps the native annotation at the given index; if the native call throws, the exception
		/// goes to Release_CS and null is returned.
		/// </summary>
		public PdfAnnotation GetAnnotation(int index)
		{
			PdfAnnotation ann = null;
			try
			{
				ann = new PdfAnnotation(CPDPage_GetAnnotation(m_handle, index));
			}
			catch( Exception ex )
			{
				Release_CS( ex );
			}
			return ann;
		}

		public void RemoveAnnotation(int index)
		{
			try
			{
				CPDPage_RemoveAnnotation(m_handle, index);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Releases the native page without deleting the handle, unlike Release; SaveAs uses it
		/// before a linearized save.
		/// </summary>
		public void ReleasePage()
		{
			try
			{
				CPDPage_Release(m_handle);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Copies the clip rectangle into the native rect type and renders at a fixed resolution of
		/// 720 into the caller's buffer, which must be large enough for the clip at the given
		/// pitch.
		/// </summary>
		public void DrawToMemory(ImGearPDFSmoothFlags flags, uint flags_new, ImGearRectangle clipRect, ImGearOrientationModes orientation, byte[] pixels, int pitch)
		{
			ImGearRect rc = new ImGearRect();
			try
			{
				int resolution = 720;
				rc.Left = (IntPtr)clipRect.Left;
				rc.Bottom = (IntPtr)clipRect.Bottom;
				rc.Right = (IntPtr)clipRect.Right;
				rc.Top = (IntPtr)clipRect.Top;
				CPDPage_DrawToMem(m_handle, flags, flags_new, ref rc, (uint)orientation, pixels, pitch, resolution);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Renders a tile given in double coordinates into the buffer, scaled against the given
		/// canvas size.
		/// </summary>
		public void RenderTileToMemory(ImGearPDFSmoothFlags flags, uint flags_new, ImGearDoubleRectangle clipRect, byte[] pixels, int pitch, double canvasWidth, double canvasHeight)
		{
			try
			{
				CPDPage_RenderTileToMemory(m_handle, flags, flags_new, ref clipRect, pixels, pitch, canvasWidth, canvasHeight);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}


		/// <summary>
		/// Renders into a device context. The native rect receives Left and Top as coordinates but
		/// Right and Bottom as width and height, for both the clip and the real rectangle; no
		/// separate print DC is passed.
		/// </summary>
		public void DrawToDeviceContext(IImGearRectangle clipRect, IImGearRectangle realRect, uint dwRealSizeFlag, IntPtr hDC, IntPtr hDSCDevice, uint dwPrintModeFlags,
			byte bkRed, byte bkGreen, byte bkBlue, bool bCenterOnPage, ImGearPDFPageDrawMode nDrawMode, uint nFlagsNew)
		{
			ImGearRectangle clip = new ImGearRectangle(clipRect);
			ImGearRectangle real = new ImGearRectangle(realRect);
			ImGearRect cRC = new ImGearRect();
			ImGearRect rRC = new ImGearRect();
			try
			{
				int t = clip.Width;
				int b = clip.Height;

				cRC.Left = (IntPtr)clip.Left;
				cRC.Top = (IntPtr)clip.Top;
				cRC.Right = (IntPtr)t;
				cRC.Bottom = (IntPtr)b;

				t = real.Width;
				b = real.Height;

				rRC.Left = (IntPtr)real.Left;
				rRC.Top = (IntPtr)real.Top;
				rRC.Right = (IntPtr)t;
				rRC.Bottom = (IntPtr)b;

				CPDPage_DrawToDC(m_handle, ref cRC, ref rRC, dwRealSizeFlag, hDC, hDSCDevice, IntPtr.Zero, dwPrintModeFlags,
					(int)bkRed, (int)bkGreen, (int)bkBlue, bCenterOnPage, (uint)nDrawMode, nFlagsNew);
			}
			catch( Exception ex )
			{
				Release_CS( ex );
			}
		}

		/// <summary>
		/// Same rectangle conversion as DrawToDeviceContext, but renders into the given bitmap and
		/// its bits buffer, with no memory DC passed.
		/// </summary>
		public void DrawToBitmapBuffer(IImGearRectangle clipRect, IImGearRectangle realRect, uint dwRealSizeFlag,
			IntPtr bmpHandle, byte[] bmpBits, int bmpBitsLength, uint dwPrintModeFlags,
			byte bkRed, byte bkGreen, byte bkBlue, bool bCenterOnPage, ImGearPDFPageDrawMode nDrawMode, uint nFlagsNew)
		{
			ImGearRectangle clip = new ImGearRectangle(clipRect);
			ImGearRectangle real = new ImGearRectangle(realRect);
			ImGearRect cRC = new ImGearRect();
			ImGearRect rRC = new ImGearRect();
			try
			{
				int t = clip.Width;
				int b = clip.Height;

				cRC.Left = (IntPtr)clip.Left;
				cRC.Top = (IntPtr)clip.Top;
				cRC.Right = (IntPtr)t;
				cRC.Bottom = (IntPtr)b;

				t = real.Width;
				b = real.Height;

				rRC.Left = (IntPtr)real.Left;
				rRC.Top = (IntPtr)real.Top;
				rRC.Right = (IntPtr)t;
				rRC.Bottom = (IntPtr)b;

				CPDPage_DrawToBitmapBuffer(m_handle, ref cRC, ref rRC, dwRealSizeFlag, bmpHandle, bmpBits, bmpBitsLength, IntPtr.Zero, dwPrintModeFlags,
					bkRed, bkGreen, bkBlue, bCenterOnPage, (uint)nDrawMode, nFlagsNew);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Returns a matrix the native page fills in; if the call throws, the identity-free default
		/// matrix object is returned after Release_CS.
		/// </summary>
		public ImGearPDFFixedMatrix GetFlippedMatrix()
		{
			ImGearPDFFixedMatrix mtrx = new ImGearPDFFixedMatrix();
			try
			{
				CPDPage_GetFlippedMatrix(m_handle, mtrx);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
			return mtrx;
		}

		public ImGearPDFFixedMatrix GetDefaultMatrix()
		{
			ImGearPDFFixedMatrix mtrx = new ImGearPDFFixedMatrix();
			try
			{
				CPDPage_GetDefaultMatrix(m_handle, mtrx);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
			return mtrx;
		}

		public void Rotate90()
		{
			try
			{
				CPDPage_Rotate90(m_handle);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Acquires the page content; a zero native pointer yields null, otherwise the content is
		/// wrapped. ReleaseContent releases it on the native side.
		/// </summary>
		public ImGearPDEContent GetContent()
		{
			ImGearPDEContent cont = null;
			try
			{
				IntPtr p = CPDPage_AcquireContent(m_handle);
				if( p != IntPtr.Zero )
					cont = new ImGearPDEContent(p);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}

			return cont;
		}

		/// <summary>
		/// Commits content back to the page through the native call and returns its result, or
		/// false if the call throws.
		/// </summary>
		public bool SetContent()
		{
			bool val = false;
			try
			{
				val = CPDPage_SetContent(m_handle);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
			return val;
		}

		public void ReleaseContent()
		{
			try
			{
				CPDPage_ReleaseContent(m_handle);
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Saves this single page as a new document: a new document gets one 612 by 792 page,
		/// ReplacePages is called with start 0, this page's document, IndexInDoc and a count of 1,
		/// and the result is saved with the given flags. For linearized saves the page is released
		/// first and its native page is reattached in finally, even when saving throws.
		/// </summary>
		public void SaveAs(ImGearPDFSaveFlags flags, int left, int right, EndianStream monitor)
		{
			try
			{
				if( (flags & ImGearPDFSaveFlags.LINEARIZED) != 0 ) ReleasePage();
				
				ImGearRectangle rect = new ImGearRectangle(612,792);

				PdfDocument pdfDoc = PdfDocument.Create();
				PdfPage page = pdfDoc.CreatePage(-1, rect);
				page.Dispose();
				pdfDoc.ReplacePages(0, PDFDoc, IndexInDoc, 1, true);

				pdfDoc.SaveDocument(flags, left, right, monitor);
			}
			finally
			{
				if( (flags & ImGearPDFSaveFlags.LINEARIZED) != 0 ) SetPdPage(PDFDoc.GetPdPage(IndexInDoc));
			}
		}

		public void SetPdPage(IntPtr pdPage)
		{
			try
			{
				CPDPage_SetPDPage( m_handle, pdPage );
			}
			catch (Exception ex)
			{
				Release_CS(ex);
			}
		}

		/// <summary>
		/// Prints this single page to PostScript by the same single-page document construction as
		/// SaveAs; exceptions here propagate to the caller.
		/// </summary>
		public void ExportPostScript(ImGearPSType type, ImGearPSLevel level, ImGearPDFTextEncoding encoding, EndianStream monitor)
		{
			ImGearRectangle rect = new ImGearRectangle(612,792);

			PdfDocument pdfDoc = PdfDocument.Create();
			PdfPage page = pdfDoc.CreatePage(-1, rect);
			page.Dispose();
			pdfDoc.ReplacePages(0, PDFDoc, IndexInDoc, 1, true);

			pdfDoc.PrintToStream(type, level, encoding, monitor);
		}

		/// <summary>
		/// Asks the native page to drop its cached display data so the next render redraws it.
		/// </summary>
		public void ResetDisplayCache()
		{
			try
			{
				CPDPage_ResetDisplayCache( m_handle );
			}
			catch( Exception ex )
			{
				Release_CS( ex );
			}
		}
		#endregion

		#region Utills

		/// <summary>
		/// Static helpers that treat IGPDFRotationValues as degrees and convert between rotations,
		/// ART orientation modes and rotated points.
		/// </summary>
		private class RotationMath
		{
			/// <summary>
			/// Subtracts two rotations and wraps negatives into range: 90 minus 270 gives -180,
			/// which becomes 180.
			/// </summary>
			public static IGPDFRotationValues SubtractRotation(IGPDFRotationValues val1, IGPDFRotationValues val2)
			{
				int val = (int)val1 - (int)val2;
				if (val < 0) val += 360;
				return (IGPDFRotationValues)val;
			}

			/// <summary>
			/// Rotates a fixed point about the origin by the given angle and then shifts it by the
			/// media box's Right, Top or both so the result stays in the positive quadrant. For 90
			/// degrees a point (H, V) becomes (Right - V, H); for 0 it is unchanged apart from
			/// truncation to integers.
			/// </summary>
			public static ImGearPDFFixedPoint RotatePoint(ImGearPDFFixedPoint pt, IGPDFRotationValues rotation, ImGearPDFFixedRect media_box)
			{
				ImGearPDFFixedPoint val = new ImGearPDFFixedPoint();
				double angle_pi = (int)rotation * 3.14159265359 / 180d;
				double cosA = Math.Cos(angle_pi);
				double sinA = Math.Sin(angle_pi);
				double minA = -Math.Sin(angle_pi);
				double cosB = Math.Cos(angle_pi);

				int off_left = 0;
				int off_top = 0;
				switch (rotation)
				{
					case IGPDFRotationValues.VALUE_90:
						off_left = media_box.Right;
						break;
					case IGPDFRotationValues.VALUE_180:
						off_left = media_box.Right;
						off_top = media_box.Top;
						break;
					case IGPDFRotationValues.VALUE_270:
						off_top = media_box.Top;
						break;
				}

				val.H = (int)(cosA * (pt.H) + minA * (pt.V)) + off_left;
				val.V = (int)(sinA * (pt.H) + cosB * (pt.V)) + off_top;
				
				return val;
			}

			/// <summary>
			/// Maps orientation modes to rotations, with the clockwise flag choosing whether
			/// LEFT_BOTTOM and RIGHT_TOP mean 270 and 90 or 90 and 270; any other mode gives
			/// VALUE_0.
			/// </summary>
			public static IGPDFRotationValues OrientationToRotation(ImGearOrientationModes orient, bool cwRotations)
			{
				IGPDFRotationValues val = IGPDFRotationValues.VALUE_0;
				switch (orient)
				{
					case ImGearOrientationModes.TOP_LEFT:
						val = IGPDFRotationValues.VALUE_0;
						break;
					case ImGearOrientationModes.LEFT_BOTTOM:
						if (cwRotations) val = IGPDFRotationValues.VALUE_270; else val = IGPDFRotationValues.VALUE_90;
						break;
					case ImGearOrientationModes.BOTTOM_RIGHT:
						val = IGPDFRotationValues.VALUE_180;
						break;
					case ImGearOrientationModes.RIGHT_TOP:
						if (cwRotations) val = IGPDFRotationValues.VALUE_90; else val = IGPDFRotationValues.VALUE_270;
						break;
				}
				return val;
			}

			public static IGPDFRotationValues OrientationIntToRotation(int orient, bool cwRotations)
			{
				return OrientationToRotation((ImGearOrientationModes)orient, cwRotations);
			}

			/// <summary>
			/// Inverse of OrientationToRotation with the same clockwise flag; values outside the
			/// four rotations give TOP_LEFT.
			/// </summary>
			public static ImGearOrientationModes RotationToOrientation(IGPDFRotationValues rotate, bool cwRotations)
			{
				ImGearOrientationModes val = ImGearOrientationModes.TOP_LEFT;
				switch (rotate)
				{
					case IGPDFRotationValues.VALUE_0:
						val = ImGearOrientationModes.TOP_LEFT;
						break;
					case IGPDFRotationValues.VALUE_90:
						if (cwRotations) val = ImGearOrientationModes.RIGHT_TOP; else val = ImGearOrientationModes.LEFT_BOTTOM;
						break;
					case IGPDFRotationValues.VALUE_180:
						val = ImGearOrientationModes.BOTTOM_RIGHT;
						break;
					case IGPDFRotationValues.VALUE_270:
						if (cwRotations) val = ImGearOrientationModes.LEFT_BOTTOM; else val = ImGearOrientationModes.RIGHT_TOP;
						break;
				}
				return val;
			}

			public static ImGearOrientationModes RotationIntToOrientation(int rotate, bool cwRotations)
			{
				return RotationToOrientation((IGPDFRotationValues)rotate, cwRotations);
			}
		}

		/// <summary>
		/// One span of text with a single font, color, alignment and character offset, used to
		/// carry styled text between RC XHTML, RTF and the appearance builder. Font.Style is a bit
		/// set: 1 bold, 2 italic, 4 underline, 8 line-through.
		/// </summary>
		private class TextRun
		{
			[DllImport(PdfLibrary)]
			private static extern void CPDFFontNameConverter_FromDict(
					[MarshalAs(UnmanagedType.LPStr)] String inDictName,
					[MarshalAs(UnmanagedType.LPStr)] StringBuilder outITFName );
			[DllImport(PdfLibrary)]
			private static extern void CPDFFontNameConverter_ToDict(
					[MarshalAs(UnmanagedType.LPStr)] String inITFName,
					[MarshalAs(UnmanagedType.LPStr)] StringBuilder outDictName);

			public String Text;
			public ImGearARTXMLfont Font = new ImGearARTXMLfont();
			public ImGearARTXMLrgb TextColor = new ImGearARTXMLrgb();
			public System.Windows.Forms.HorizontalAlignment Alignment;

			public int CharOffset;
			/// <summary>
			/// A default run: Arial, size 11, no style bits, a zero color and left alignment, so
			/// HasFormatting returns false.
			/// </summary>
			public TextRun(String Text)
			{
				this.Text = Text;
				Font.Name = "Arial";
				Font.Size = 11f;
				Font.Style = 0;
			}

			/// <summary>
			/// Keeps references to the given font and color objects rather than copying them.
			/// </summary>
			public TextRun(String Text, ImGearARTXMLfont Font, ImGearARTXMLrgb TextColor)
			{
				this.Text = Text;
				this.Font = Font;
				this.TextColor = TextColor;
			}

			/// <summary>
			/// Copies name, size, style bits and RGB out of the RichTextBox font and color.
			/// </summary>
			public TextRun(String Text, System.Drawing.Font Font, System.Drawing.Color TextColor, System.Windows.Forms.HorizontalAlignment Alignment, int CharOffset)
			{
				this.Text = Text;
				this.Font.Name = Font.Name;
				this.Font.Size = Font.Size;
				this.Font.Style = (int)Font.Style;
				this.TextColor.Red = TextColor.R;
				this.TextColor.Green = TextColor.G;
				this.TextColor.Blue = TextColor.B;
				this.Alignment = Alignment;
				this.CharOffset = CharOffset;
			}

			/// <summary>
			/// True only for non-left alignment or a nonzero character offset; font and color
			/// differences alone do not count as formatting here.
			/// </summary>
			public bool HasFormatting()
			{
				if (Alignment != System.Windows.Forms.HorizontalAlignment.Left)
					return true;
				if (CharOffset != 0)
					return true;
				return false;
			}

			/// <summary>
			/// Compares this run with a RichTextBox format field by field, including alignment and
			/// offset; ParseRtf uses it to decide whether a character continues the run.
			/// </summary>
			public bool MatchesFormat(System.Drawing.Font font, System.Drawing.Color color, System.Windows.Forms.HorizontalAlignment Alignment, int CharOffset)
			{
				if (Font.Name != font.Name) return false;
				if (Font.Size != font.Size) return false;
				if (Font.Style != (int)font.Style) return false;
				if (TextColor.Red != color.R) return false;
				if (TextColor.Green != color.G) return false;
				if (TextColor.Blue != color.B) return false;
				if (this.Alignment != Alignment) return false;
				if (this.CharOffset != CharOffset) return false;

				return true;
			}


			/// <summary>
			/// Same comparison as MatchesFormat against another run; GetPDFText uses it to join
			/// adjacent text nodes.
			/// </summary>
			public bool MatchesRun(TextRun text)
			{
				if (Font.Name != text.Font.Name) return false;
				if (Font.Size != text.Font.Size) return false;
				if (Font.Style != text.Font.Style) return false;
				if (TextColor.Red != text.TextColor.Red) return false;
				if (TextColor.Green != text.TextColor.Green) return false;
				if (TextColor.Blue != text.TextColor.Blue) return false;
				if (Alignment != text.Alignment) return false;
				if (CharOffset != text.CharOffset) return false;

				return true;
			}

			/// <summary>
			/// Reads a CSS style attribute by splitting on ':' and ';' and treating each known
			/// property name as followed by its value. "font-size:12pt;color:#FF0000" sets size 12
			/// and red 255. Bold, italic, underline and line-through add their bits to Font.Style;
			/// colors accept "#RRGGBB" or fixed-width "rgb(rrr,ggg,bbb)"; vertical-align only looks
			/// at the leading sign. A null attribute changes nothing.
			/// </summary>
			public void ParseStyle(String css)
			{
				if (css == null) return;
				char[] ch = new char[] { ':', ';' };
				String[] style = css.Split(ch);
				for (int i = 0; i < style.Length; i++)
				{
					switch (style[i])
					{
						case "font-family":
							i++;
							Font.Name = FromDictFontName(style[i]);
							break;
						case "font-size":
							i++;
							Font.Size = Convert.ToSingle(style[i].Split(new char[] { 'p' })[0], CultureInfo.InvariantCulture);
							break;
						case "font-weight":
							i++;
							if (style[i] == "bold")
								Font.Style++;
							break;
						case "font-style":
							i++;
							if (style[i] == "italic")
								Font.Style += 2;
							break;
						case "text-decoration":
							i++;
							if (style[i] == "underline")
								Font.Style += 4;
							if (style[i] == "line-through")
								Font.Style += 8;
							break;
						case "color":
							i++;
							TextColor = new ImGearARTXMLrgb();
							if (style[i].StartsWith("#"))
							{
								TextColor.Red = ParseColorComponent(style[i].Substring(1, 2));
								TextColor.Green = ParseColorComponent(style[i].Substring(3, 2));
								TextColor.Blue = ParseColorComponent(style[i].Substring(5, 2));
							}
							if (style[i].StartsWith("rgb("))
							{
								TextColor.Red = ParseColorComponent(style[i].Substring(4, 3));
								TextColor.Green = ParseColorComponent(style[i].Substring(8, 3));
								TextColor.Blue = ParseColorComponent(style[i].Substring(12, 3));
							}
							break;
						case "text-align":
							i++;
							if (style[i] == "left")
								Alignment = System.Windows.Forms.HorizontalAlignment.Left;
							if (style[i] == "right")
								Alignment = System.Windows.Forms.HorizontalAlignment.Right;
							if (style[i] == "center")
								Alignment = System.Windows.Forms.HorizontalAlignment.Center;
							break;
						case "vertical-align":
							i++;
							if (style[i].StartsWith("-"))
								CharOffset = m_subscriptOffset;
							if (style[i].StartsWith("+"))
								CharOffset = m_superscriptOffset;
							break;
					}
				}
			}

			/// <summary>
			/// Writes this run's formatting as CSS: color as #RRGGBB, center or right alignment, a
			/// signed zero vertical-align for offset text, the style bits, the size with two
			/// decimals and the dictionary font name. For offset runs the font size is first
			/// enlarged by three halves, which changes this run's stored size.
			/// </summary>
			public String ToCssStyle()
			{
				String name = "";
				if (TextColor != null) name += String.Format("color:#{0:X2}{1:X2}{2:X2};", TextColor.Red, TextColor.Green, TextColor.Blue);
				if (Alignment == System.Windows.Forms.HorizontalAlignment.Center) name += String.Format("text-align:center;");
				else if (Alignment == System.Windows.Forms.HorizontalAlignment.Right) name += String.Format("text-align:right;");
				if (CharOffset < 0) name += String.Format("vertical-align:-0.0pt;");
				else if (CharOffset > 0) name += String.Format("vertical-align:+0.0pt;");
				if (Font != null)
				{
					if (CharOffset != 0)
						Font.Size = PdfPage.FromOffsetFontSize(Font.Size);
					if ((Font.Style & 8) > 0) name += String.Format("text-decoration:line-through;");
					if ((Font.Style & 4) > 0) name += String.Format("text-decoration:underline;");
					if ((Font.Style & 2) > 0) name += String.Format("font-style:italic;");
					if ((Font.Style & 1) > 0) name += String.Format("font-weight:bold;");
					name += String.Format(CultureInfo.InvariantCulture, "font-size:{0:F2}pt;", Font.Size);
					name += String.Format("font-family:{0}", ToDictFontName(Font.Name));
				}
				return name;
			}

			/// <summary>
			/// Converts a PDF dictionary font name through the native converter into a
			/// 256-character buffer; if the native call throws, the input name is returned
			/// unchanged.
			/// </summary>
			public String FromDictFontName(String inDictName)
			{
				StringBuilder outITFName = new StringBuilder(256);
				try { CPDFFontNameConverter_FromDict(inDictName, outITFName); }
				catch (Exception)
				{
					return inDictName;
				}
				return outITFName.ToString();
			}

			/// <summary>
			/// Converts a font name to its dictionary form the same way, returning the input if the
			/// native call throws.
			/// </summary>
			public String ToDictFontName(String inITFName)
			{
				StringBuilder outDictName = new StringBuilder(256);
				try { CPDFFontNameConverter_ToDict(inITFName, outDictName); }
				catch (Exception)
				{
					return inITFName;
				}
				return outDictName.ToString();
			}

			/// <summary>
			/// Two-character strings are read as hex, so "FF" gives 255, except blank or " 0",
			/// which give 0; any other length is read as decimal, so "128" gives 128.
			/// </summary>
			private byte ParseColorComponent(String str)
			{
				if (str.Length != 2)
					return Convert.ToByte(str);
				if (str == "  " || str == " 0")
					return 0;
				return Convert.ToByte(str, 16);
			}

			/// <summary>
			/// Makes a deep copy with new font and color objects, so a clone pushed onto
			/// GetPDFText's style stack can be changed without affecting its parent.
			/// </summary>
			public TextRun Clone()
			{
				TextRun cloneText = new TextRun(this.Text);
				cloneText.Font = new ImGearARTXMLfont();
				cloneText.Font.Name = this.Font.Name;
				cloneText.Font.Size = this.Font.Size;
				cloneText.Font.Style = this.Font.Style;
				cloneText.TextColor = new ImGearARTXMLrgb();
				cloneText.TextColor.Red = this.TextColor.Red;
				cloneText.TextColor.Green = this.TextColor.Green;
				cloneText.TextColor.Blue = this.TextColor.Blue;
				cloneText.TextColor.Reserved = this.TextColor.Reserved;
				cloneText.Alignment = this.Alignment;
				cloneText.CharOffset = this.CharOffset;
				return cloneText;
			}
		}
		#endregion
	}
}
