/*
 * Converts annotation pages between their live object model and the XML-serializable classes in
 * both directions. On the read side, PageFromXml rebuilds groups, sends each mark object through
 * MarkEntryFromXml, then applies z-order, orientation and bounds. On the write side,
 * DocumentXmlFromPage wraps PageXmlFromPage, which walks groups through GroupXmlFromGroup and
 * MarkObjectXmlFromEntry. ItemChoiceFromMark and the switch in MarkEntryFromXml must cover the
 * same mark kinds, or a round trip loses marks. The Create* factories build skeleton XML objects
 * with sub-objects allocated and optional colors left null.
 */
using System;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.ART.XML;
using ImageGear.ART;

namespace ArtRendering
{
internal class ArtXmlConverter
{
	public ArtXmlConverter()
	{
	}

	/// <summary>
	/// Each group is added to the page before its marks, because _addMark looks the group up by
	/// name. A group whose Objects is null is still added, just empty. Null entries in Objects are
	/// skipped. Any other entry goes to MarkEntryFromXml, and its result is passed on as is.
	/// </summary>
	public static ImGearARTPage PageFromXml(ImGearARTPageXML pageXML)
	{
		ImGearARTPage page = new ImGearARTPage();
		if (pageXML.ARTGroup != null)
		{
			foreach(ImGearARTGroupXML groupXML in pageXML.ARTGroup)
			{
                ImGearARTGroup group = new ImGearARTGroup(groupXML.Name, groupXML.Description);
				page.Groups.Add(group);
				if (groupXML.Objects != null)
				{
					foreach(ImGearARTMarkObjectXML moXML in groupXML.Objects)
					{
						MarkEntry mo = null;
						if (moXML != null)
						{
							mo = MarkEntryFromXml(moXML);
							page._addMark(mo, group.Name);
						}
					}
				}
			}
		}
		// Z-order is applied only after every mark exists on the page. The string it reads is the
		// semicolon-separated id list that PageXmlFromPage writes.
		if (pageXML.ZOrder != null)
		{
			page.m_order.ApplyOrder(pageXML.ZOrder);
		}
		// The stored integer is cast straight to the orientation mode enum. When Bounds is absent,
		// the page keeps whatever bounds its constructor gave it.
		page.Orientation = new ImGearOrientation((ImGearOrientationModes)pageXML.Orientation);
		if (pageXML.Bounds != null)
		{
			page.Bounds = RectangleFromXml(pageXML.Bounds);
		}
		return page;
	}

	/// <summary>
	/// XML X and Y become the rectangle's origin, which is the reverse of RectXmlFromRectangle.
	/// That method writes Left and Top into X and Y.
	/// </summary>
	public static ImGearRectangle RectangleFromXml(ImGearARTXMLrect rectXML)
	{
		ImGearRectangle rect = new ImGearRectangle(rectXML.X, rectXML.Y, rectXML.Width, rectXML.Height);
		return rect;
	}

	/// <summary>
	/// A null XML color maps to a null quad rather than a default color. RgbXmlFromQuad applies the
	/// same null rule in the other direction.
	/// </summary>
	public static IImGearRGBQuad RgbFromXml(ImGearARTXMLrgb quadXML)
	{
		if (quadXML != null)
		{
			ImGearRGBQuad quad = new ImGearRGBQuad(quadXML.Red, quadXML.Green, quadXML.Blue, quadXML.Reserved);
			return quad;
		}
		return null;
	}

	public static ImGearPoint CreatePoint(int x, int y)
	{
		ImGearPoint point = new ImGearPoint(x, y);
		return point;
	}

	public static ImGearPoint PointFromXml(ImGearARTXMLpoint pointXML)
	{
		ImGearPoint point = new ImGearPoint();
		point.X = pointXML.X;
		point.Y = pointXML.Y;
		return point;
	}

	public static ImGearARTBorder BorderFromXml(ImGearARTXMLline lineXML)
	{
		ImGearARTBorder border = null;
		if (lineXML != null)
		{
			border = new ImGearARTBorder(lineXML);
		}
		return border;
	}

	public static ImGearARTPin PinFromXml(ImGearARTXMLpin pinXML)
	{
		ImGearARTPin pin = null;
		if (pinXML != null)
		{
            pin = new ImGearARTPin(pinXML);
		}
		return pin;
	}

	public static ImGearARTCallout CalloutFromXml(ImGearARTXMLcallout calloutXML)
	{
		ImGearARTCallout callout = null;
		if (calloutXML != null)
		{
			callout = new ImGearARTCallout(calloutXML);
		}
		return callout;
	}

	/// <summary>
	/// The XML element name decides which concrete XML class Item is cast to before
	/// ImGearARTMark.FromXml builds the mark. It covers the same sixteen kinds that
	/// ItemChoiceFromMark emits. For any other element name, mark stays null and the method returns
	/// null.
	/// </summary>
	public static MarkEntry MarkEntryFromXml(ImGearARTMarkObjectXML moXML)
	{
		ImGearARTMark mark = null;
		MarkEntry mo = null;
		switch(moXML.ItemElementName)
		{
			case ItemChoiceType.AUDIO:
				mark = ImGearARTMark.FromXml((ImGearARTAudioXML)moXML.Item);		
				break;
			case ItemChoiceType.BUTTON:
				mark = ImGearARTMark.FromXml((ImGearARTButtonXML)moXML.Item);		
				break;
			case ItemChoiceType.ELLIPSE:
				mark = ImGearARTMark.FromXml((ImGearARTEllipseXML)moXML.Item);			
				break;
			case ItemChoiceType.ENCRYPTION:
				mark = ImGearARTMark.FromXml((ImGearARTEncryptionXML)moXML.Item);
				break;
			case ItemChoiceType.HOTSPOT:
				mark = ImGearARTMark.FromXml((ImGearARTHotSpotXML)moXML.Item);
				break;
			case ItemChoiceType.LINE:
				mark = ImGearARTMark.FromXml((ImGearARTLineXML)moXML.Item);
				break;
			case ItemChoiceType.POLYLINE:
				mark = ImGearARTMark.FromXml((ImGearARTPolylineXML)moXML.Item);
				break;
			case ItemChoiceType.POLYGON:
				mark = ImGearARTMark.FromXml((ImGearARTPolygonXML)moXML.Item);
				break;
			case ItemChoiceType.RULER:
				mark = ImGearARTMark.FromXml((ImGearARTRulerXML)moXML.Item);
				break;
			case ItemChoiceType.PROTRACTOR:
				mark = ImGearARTMark.FromXml((ImGearARTProtractorXML)moXML.Item);
				break;
			case ItemChoiceType.RECTANGLE:
				mark = ImGearARTMark.FromXml((ImGearARTRectangleXML)moXML.Item);
				break;
			case ItemChoiceType.TEXT:
				mark = ImGearARTMark.FromXml((ImGearARTTextXML)moXML.Item);
				break;
			case ItemChoiceType.RICH_TEXT:
				mark = ImGearARTMark.FromXml((ImGearARTRichTextXML)moXML.Item);
				break;
			case ItemChoiceType.IMAGE:
				mark = ImGearARTMark.FromXml((ImGearARTImageXML)moXML.Item);
				break;
			case ItemChoiceType.POINT:
				mark = ImGearARTMark.FromXml((ImGearARTPointXML)moXML.Item);
				break;
			case ItemChoiceType.CURVE:
				mark = ImGearARTMark.FromXml((ImGearARTCurveXML)moXML.Item);
				break;
		}
		// EndUpdate is called on each mark built from XML before it is wrapped. The stored
		// coordinates type byte is cast back to the enum, and the XML ID becomes the entry's mark
		// id.
		if (mark != null)
		{
			mark.EndUpdate();
			mo = new MarkEntry(mark, (ImGearARTCoordinatesType)moXML.CoordinatesType, moXML.ID);
		}
		return mo;
	}

	public static ImGearARTXMLrect CreateRectXml()
	{
		ImGearARTXMLrect rectXML = new ImGearARTXMLrect();
		return rectXML;
	}

	public static ImGearARTXMLrect RectXmlFromRectangle(IImGearRectangle rect)
	{
		ImGearARTXMLrect rectXML = new ImGearARTXMLrect();
		rectXML.X = rect.Left;
		rectXML.Y = rect.Top;
		rectXML.Width = rect.Width;
		rectXML.Height = rect.Height;
		return rectXML;
	}

	/// <summary>
	/// Builds an inclusive bounding box from two corners in any order. For example, (10,20) and
	/// (4,25) give X=4, Y=20, Width=|4-10|+1=7 and Height=|25-20|+1=6. Two equal points give a 1x1
	/// rectangle.
	/// </summary>
	public static ImGearARTXMLrect RectXmlFromPoints(IImGearPoint point1, IImGearPoint point2)
	{
		ImGearARTXMLrect rectXML = new ImGearARTXMLrect();
		rectXML.X = Math.Min(point1.X, point2.X);
		rectXML.Y = Math.Min(point1.Y, point2.Y);
		rectXML.Width = Math.Abs(point2.X - point1.X) + 1;
		rectXML.Height = Math.Abs(point2.Y - point1.Y) + 1;
		return rectXML;
	}

	public static ImGearARTXMLrgb CreateRgbXml()
	{
		ImGearARTXMLrgb quadXML = new ImGearARTXMLrgb();
		return quadXML;
	}

	public static ImGearARTXMLrgb RgbXmlFromQuad(IImGearRGBQuad quad)
	{
		if (quad != null)
		{
			ImGearARTXMLrgb quadXML = new ImGearARTXMLrgb();
			quadXML.Red = quad.Red;
			quadXML.Green = quad.Green;
			quadXML.Blue = quad.Blue;
			quadXML.Reserved = quad.Reserved;
			return quadXML;
		}
		return null;
	}

	/// <summary>
	/// Reserved is fixed at 0, so only the three color channels come from the caller.
	/// </summary>
	public static ImGearARTXMLrgb RgbXmlFromBytes(byte r, byte g, byte b)
	{
		ImGearARTXMLrgb quadXML = new ImGearARTXMLrgb();
		quadXML.Red = r;
		quadXML.Green = g;
		quadXML.Blue = b;
		quadXML.Reserved = 0;
		return quadXML;
	}

	public static ImGearARTXMLfont CreateFontXml()
	{
		ImGearARTXMLfont fontXML = new ImGearARTXMLfont();
		return fontXML;
	}

	/// <summary>
	/// System.Drawing converts the log font held in font.hy into a Font. Its point size and
	/// FontStyle flags, cast to int, go into the XML. DisablePPM is set only when element 9 of
	/// font.ia equals 1. Otherwise the constructor's value is kept.
	/// </summary>
	public static ImGearARTXMLfont FontXmlFromLogFont(MarkRecord font)
	{
		ImGearARTXMLfont fontXML = new ImGearARTXMLfont();
		Font Font = Font.FromLogFont(font.hy);
		fontXML.@Name = Font.Name;
		fontXML.Size = Font.SizeInPoints;
		fontXML.Style = (int)Font.Style;
		if (font.ia[9] == 1)
			fontXML.DisablePPM = true;
		return fontXML;
	}

	/// <summary>
	/// This is the reverse of FontXmlFromLogFont. The Font constructor takes Size in points, and
	/// Style is cast back to FontStyle flags. ToLogFont writes the result into font.hy. Element 9
	/// of font.ia is written only when DisablePPM is true. Otherwise it keeps its previous value.
	/// </summary>
	public static void FontXmlToLogFont(ImGearARTXMLfont fontXML, MarkRecord font)
	{
		Font Font = new Font(fontXML.Name, fontXML.Size, (FontStyle)fontXML.Style);
		Font.ToLogFont(font.hy);
		if (fontXML.DisablePPM == true)
			font.ia[9] = 1;
	}

	public static ImGearARTXMLpoint CreatePointXml()
	{
		ImGearARTXMLpoint pointXML = new ImGearARTXMLpoint();
		return pointXML;
	}

	public static ImGearARTXMLpoint PointXmlFromPoint(IImGearPoint point)
	{
		ImGearARTXMLpoint pointXML = new ImGearARTXMLpoint();
		pointXML.X = point.X;
		pointXML.Y = point.Y;
		return pointXML;
	}

	/// <summary>
	/// Unlike LineXmlFromStyle with a null color, this always allocates a Color object.
	/// </summary>
	public static ImGearARTXMLline CreateLineXml()
	{
		ImGearARTXMLline lineXML = new ImGearARTXMLline();
		ImGearARTXMLrgb color = CreateRgbXml();
		lineXML.Color = color;
		return lineXML;
	}

	public static ImGearARTXMLline LineXmlFromStyle(int width, int style, IImGearRGBQuad color)
	{
		ImGearARTXMLline lineXML = new ImGearARTXMLline();
		lineXML.Width = width;
		lineXML.Style = style;
		lineXML.Color = RgbXmlFromQuad(color);
		return lineXML;
	}

	/// <summary>
	/// A null border yields a null line. A border's null Color yields a null Color in the XML,
	/// through RgbXmlFromQuad.
	/// </summary>
	public static ImGearARTXMLline LineXmlFromBorder(ImGearARTBorder border)
	{
		ImGearARTXMLline lineXML = null;
		if (border != null)
		{
			lineXML = new ImGearARTXMLline();
			lineXML.Width = border.Width;
			lineXML.Style = (int)border.Style;
			ImGearARTXMLrgb color = RgbXmlFromQuad(border.Color);
			lineXML.Color = color;
		}
		return lineXML;
	}

	public static ImGearARTXMLpin CreatePinXml()
	{
		ImGearARTXMLpin pinXML = new ImGearARTXMLpin();
		ImGearARTXMLrgb color = CreateRgbXml();
		pinXML.Color = color;
		return pinXML;
	}

	public static ImGearARTXMLpin PinXmlFromAlignment(int alignment, IImGearRGBQuad color)
	{
		ImGearARTXMLpin pinXML = new ImGearARTXMLpin();
		pinXML.Alignment = alignment;
		pinXML.Color = RgbXmlFromQuad(color);
		return pinXML;
	}

	public static ImGearARTXMLcallout CalloutXmlFromType(int type, int x, int y)
	{
		ImGearARTXMLcallout calloutXML = new ImGearARTXMLcallout();
		calloutXML.Type = type;
		calloutXML.X = x;
		calloutXML.Y = y;
		return calloutXML;
	}

	/// <summary>
	/// The callout's Line stays null when no border is given, because LineXmlFromBorder returns
	/// null for a null border.
	/// </summary>
	public static ImGearARTXMLcallout CalloutXmlWithLine(int type, int x, int y, ImGearARTBorder border)
	{
		ImGearARTXMLcallout calloutXML = new ImGearARTXMLcallout();
		calloutXML.Type = type;
		calloutXML.X = x;
		calloutXML.Y = y;
		calloutXML.Line = LineXmlFromBorder(border);
		return calloutXML;
	}

	public static ImGearARTXMLhead CreateHeadXml()
	{
		ImGearARTXMLhead headXML = new ImGearARTXMLhead();
		return headXML;
	}

	public static ImGearARTXMLencryption CreateEncryptionXml()
	{
		ImGearARTXMLencryption encryptionXML = new ImGearARTXMLencryption();
		return encryptionXML;
	}

	/// <summary>
	/// The document always holds a single-element ARTPage array containing this one page.
	/// </summary>
	public static ImGearARTDocumentXML DocumentXmlFromPage(ImGearARTPage page)
	{
		ImGearARTDocumentXML docXML = new ImGearARTDocumentXML();
		ImGearARTPageXML pageXML = PageXmlFromPage(page);
		if (pageXML != null)
		{
			docXML.ARTPage = new ImGearARTPageXML[1];
			docXML.ARTPage[0] = pageXML;
		}
		return docXML;
	}

	/// <summary>
	/// Builds one row per mark in z-order. Column 0 holds the mark id. Column 1 holds the view
	/// background color for image marks and keeps the array default 0 for every other kind. For
	/// example, marks 5 (ellipse) and 9 (image) give {{5,0},{9,bkColor}}. Rows are counted from
	/// page.MarkCount, while the loop walks page.m_order.
	/// </summary>
	public static int[,] BuildMarkTable(ImGearARTPage page)
	{
		int[,] ids = new int[page.MarkCount,2];
		int i = 0;
		foreach (MarkEntry mo in page.m_order)
		{
			ids[i, 0] = mo.markId;
			if (mo.mark is ImGearARTImage)
			{
				ImGearARTImage image = mo.mark as ImGearARTImage;
				ids[i, 1] = image.GetViewBkColor();
			}
			i++;
		}
		return ids;
	}

	public static ImGearARTPageXML PageXmlFromPage(ImGearARTPage page)
	{
		ImGearARTPageXML pageXML = new ImGearARTPageXML();
		if (page.Bounds != null)
			pageXML.Bounds = RectXmlFromRectangle(page.Bounds);
		pageXML.Orientation = (int)page.Orientation.Value;
		// The z-order is appended as "id;" per mark. The property starts null, and interpolating
		// null adds nothing. So marks 3 then 7 give "3;7;", while a page with no marks leaves
		// ZOrder null, and PageFromXml then skips ApplyOrder.
		foreach (MarkEntry mo in page.m_order)
		{
			pageXML.ZOrder = $"{pageXML.ZOrder}{mo.markId};";
		}
		// Groups are written in the page's enumeration order, one XML group per page group. A page
		// with no groups gets an empty array, not null.
		pageXML.ARTGroup = new ImGearARTGroupXML[page.Groups.Count];
		int gi = 0;
		foreach (ImGearARTGroup group in page.Groups)
		{
			ImGearARTGroupXML groupXML = GroupXmlFromGroup(group); 
			pageXML.ARTGroup[gi] = groupXML;
			gi++;
		}
		return pageXML;
	}

	/// <summary>
	/// Entries are read by index from 0 to Count-1, so their XML order matches the group's order.
	/// An empty group produces an empty Objects array.
	/// </summary>
	public static ImGearARTGroupXML GroupXmlFromGroup(ImGearARTGroup group)
	{
		ImGearARTGroupXML groupXML = new ImGearARTGroupXML();
		int count = group.Count;
		groupXML.Description = group.Description;
		groupXML.Name = group.Name;
		groupXML.Objects = new ImGearARTMarkObjectXML[count];
		for (int i = 0; i < count; i++)
		{
			MarkEntry markObject = group.GetEntry(i);
			groupXML.Objects[i] = MarkObjectXmlFromEntry(markObject);
		}
		return groupXML;
	}

	/// <summary>
	/// BeginUpdate is called on the mark before GetState captures its XML state object. The element
	/// name comes from ItemChoiceFromMark, which MarkEntryFromXml later switches on to pick the
	/// cast for Item. The coordinates type is narrowed to a byte, and the mark id is cast to int.
	/// </summary>
	public static ImGearARTMarkObjectXML MarkObjectXmlFromEntry(MarkEntry markObject)
	{
		ImGearARTMarkObjectXML moXML = new ImGearARTMarkObjectXML();
		moXML.CoordinatesType = (byte)markObject.coordinatesType;
		markObject.mark.BeginUpdate();
		moXML.Item = markObject.mark.GetState();
		moXML.ID = (int)markObject.markId;
		moXML.ItemElementName = ItemChoiceFromMark(markObject.mark);
		return moXML;
	}

	/// <summary>
	/// Serializes a mark with no page entry, so the coordinates type is fixed to DELTA rather than
	/// read from an entry.
	/// </summary>
	public static ImGearARTMarkObjectXML MarkObjectXmlFromMark(ImGearARTMark mark)
	{
		ImGearARTMarkObjectXML moXML = new ImGearARTMarkObjectXML();
		moXML.CoordinatesType = (byte)ImGearARTCoordinatesType.DELTA;
		mark.BeginUpdate();
		moXML.Item = mark.GetState();
		moXML.ID = -1;					//	Not used by ImageGear .NET.
		moXML.ItemElementName = ItemChoiceFromMark(mark);
		return moXML;
	}

	public static ImGearARTMarkXML CreateMarkXml()
	{
		ImGearARTMarkXML markXML = new ImGearARTMarkXML();
		return markXML;
	}

	public static ImGearARTAudioXML CreateAudioXml()
	{
		ImGearARTAudioXML audioXML = new ImGearARTAudioXML();
		audioXML.Mark = CreateMarkXml();
		audioXML.Bounds = CreateRectXml();
		return audioXML;
	}

	public static ImGearARTButtonXML CreateButtonXml()
	{
		ImGearARTButtonXML buttonXML = new ImGearARTButtonXML();
		buttonXML.Mark = CreateMarkXml();
		buttonXML.Bounds = CreateRectXml();
		// RgbXmlFromQuad returns null for a null quad, so FillColor and TextColor start out null.
		buttonXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		buttonXML.TextColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		buttonXML.Font = CreateFontXml();
		return buttonXML;
	}

	public static ImGearARTRectangleXML CreateRectangleXml()
	{
		ImGearARTRectangleXML rectangleXML = new ImGearARTRectangleXML();
		rectangleXML.Mark = CreateMarkXml();
		rectangleXML.Bounds = CreateRectXml();
		rectangleXML.Border = null;
		rectangleXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		return rectangleXML;
	}

	/// <summary>
	/// The text skeleton has no border or pin, and its colors are null. Mark, bounds and font
	/// objects are allocated.
	/// </summary>
	public static ImGearARTTextXML CreateTextXml()
	{
		ImGearARTTextXML textXML = new ImGearARTTextXML();
		textXML.Mark = CreateMarkXml();
		textXML.Bounds = CreateRectXml();
		textXML.Border = null;
		textXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		textXML.TextColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		textXML.Text = new string((char[])null);
		textXML.Font = CreateFontXml();
		textXML.Pin = null;
		return textXML;
	}

	public static ImGearARTRichTextXML CreateRichTextXml()
	{
		ImGearARTRichTextXML richTextXML = new ImGearARTRichTextXML();
		richTextXML.Mark = CreateMarkXml();
		richTextXML.Bounds = CreateRectXml();
		richTextXML.RTF = null;
		return richTextXML;
	}

	public static ImGearARTImageXML CreateImageXml()
	{
		ImGearARTImageXML imageXML = new ImGearARTImageXML();
		imageXML.Mark = CreateMarkXml();
		imageXML.Bounds = CreateRectXml();
		imageXML.FileName = null;
		imageXML.Data = null;
		return imageXML;
	}

	public static ImGearARTEllipseXML CreateEllipseXml()
	{
		ImGearARTEllipseXML ellipseXML = new ImGearARTEllipseXML();
		ellipseXML.Mark = CreateMarkXml();
		ellipseXML.Bounds = CreateRectXml();
		ellipseXML.Border = null;
		ellipseXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		return ellipseXML;
	}

	/// <summary>
	/// The point array is sized for the two line endpoints, and its elements are left unset. Both
	/// arrow heads and the line style are allocated, and the fill color is null.
	/// </summary>
	public static ImGearARTLineXML CreateLineMarkXml()
	{
		ImGearARTLineXML lineXML = new ImGearARTLineXML();
		lineXML.Mark = CreateMarkXml();
		lineXML.Bounds = CreateRectXml();
		lineXML.Line = CreateLineXml();
		lineXML.StartHead = CreateHeadXml();
		lineXML.EndHead = CreateHeadXml();
		lineXML.Points = new ImGearARTXMLpoint[2];
		lineXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		return lineXML;
	}

	/// <summary>
	/// The count sets the number of vertex slots. The caller must fill each slot before
	/// serializing, since no slot is set here.
	/// </summary>
	public static ImGearARTPolylineXML PolylineXmlWithPoints(int count)
	{
		ImGearARTPolylineXML polylineXML = new ImGearARTPolylineXML();
		polylineXML.Mark = CreateMarkXml();
		polylineXML.Bounds = CreateRectXml();
		polylineXML.Line = CreateLineXml();
		polylineXML.StartHead = CreateHeadXml();
		polylineXML.EndHead = CreateHeadXml();
		polylineXML.Points = new ImGearARTXMLpoint[count];
		polylineXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		return polylineXML;
	}

	/// <summary>
	/// Uses a default of two vertices. PolylineXmlWithPoints is the call to use for any other
	/// count.
	/// </summary>
	public static ImGearARTPolylineXML CreatePolylineXml()
	{
		ImGearARTPolylineXML polylineXML = PolylineXmlWithPoints(2);
		return polylineXML;
	}

	/// <summary>
	/// Same layout as the polyline, but with a null border in place of a line style and without
	/// arrow heads.
	/// </summary>
	public static ImGearARTPolygonXML PolygonXmlWithPoints(int count)
	{
		ImGearARTPolygonXML polygonXML = new ImGearARTPolygonXML();
		polygonXML.Mark = CreateMarkXml();
		polygonXML.Bounds = CreateRectXml();
		polygonXML.Border = null;
		polygonXML.Points = new ImGearARTXMLpoint[count];
		polygonXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		return polygonXML;
	}

	public static ImGearARTPolygonXML CreatePolygonXml()
	{
		ImGearARTPolygonXML polygonXML = PolygonXmlWithPoints(2);
		return polygonXML;
	}

	public static ImGearARTEncryptionXML CreateEncryptionMarkXml()
	{
		ImGearARTEncryptionXML encryptionXML = new ImGearARTEncryptionXML();
		encryptionXML.Mark = CreateMarkXml();
		encryptionXML.Bounds = CreateRectXml();
		encryptionXML.Data = CreateEncryptionXml();
		return encryptionXML;
	}

	/// <summary>
	/// The ruler gets two point slots for its endpoints, plus line style and font objects.
	/// </summary>
	public static ImGearARTRulerXML CreateRulerXml()
	{
		ImGearARTRulerXML rulerXML = new ImGearARTRulerXML();
		rulerXML.Mark = CreateMarkXml();
		rulerXML.Bounds = CreateRectXml();
		rulerXML.Line = CreateLineXml();
		rulerXML.Points = new ImGearARTXMLpoint[2];
		rulerXML.Font = CreateFontXml();
		return rulerXML;
	}

	/// <summary>
	/// The protractor gets three point slots, one more than the ruler, along with line style and
	/// font objects.
	/// </summary>
	public static ImGearARTProtractorXML CreateProtractorXml()
	{
		ImGearARTProtractorXML protractorXML = new ImGearARTProtractorXML();
		protractorXML.Mark = CreateMarkXml();
		protractorXML.Bounds = CreateRectXml();
		protractorXML.Line = CreateLineXml();
		protractorXML.Points = new ImGearARTXMLpoint[3];
		protractorXML.Font = CreateFontXml();
		return protractorXML;
	}

	public static ImGearARTHotSpotXML CreateHotSpotXml()
	{
		ImGearARTHotSpotXML hotSpotXML = new ImGearARTHotSpotXML();
		hotSpotXML.Mark = CreateMarkXml();
		hotSpotXML.Bounds = CreateRectXml();
		hotSpotXML.FillColor = RgbXmlFromQuad((IImGearRGBQuad)null);
		return hotSpotXML;
	}

	/// <summary>
	/// A point mark has a single point object instead of bounds, and its color is null.
	/// </summary>
	public static ImGearARTPointXML CreatePointMarkXml()
	{
		ImGearARTPointXML pointXML = new ImGearARTPointXML();
		pointXML.Mark = CreateMarkXml();
		pointXML.Point = CreatePointXml();
		pointXML.Color = RgbXmlFromQuad((IImGearRGBQuad)null);
		return pointXML;
	}

	/// <summary>
	/// A curve has no fill color or arrow heads, only bounds, line style and the given number of
	/// point slots.
	/// </summary>
	public static ImGearARTCurveXML CurveXmlWithPoints(int count)
	{
		ImGearARTCurveXML curveXML = new ImGearARTCurveXML();
		curveXML.Mark = CreateMarkXml();
		curveXML.Bounds = CreateRectXml();
		curveXML.Line = CreateLineXml();
		curveXML.Points = new ImGearARTXMLpoint[count];
		return curveXML;
	}

	public static ImGearARTCurveXML CreateCurveXml()
	{
		ImGearARTCurveXML curveXML = CurveXmlWithPoints(2);
		return curveXML;
	}

	/// <summary>
	/// Maps the mark's super type to the XML element name used for Item. Any super type not listed
	/// stays RESERVED, and MarkEntryFromXml has no case for RESERVED, so such a mark is not rebuilt
	/// on load.
	/// </summary>
	public static ItemChoiceType ItemChoiceFromMark(ImGearARTMark Mark)
	{
		ItemChoiceType type = ItemChoiceType.RESERVED;;
		switch(Mark.GetSuperType())
		{
			case IGARTMarkSuperType.AUDIO:
				type = ItemChoiceType.AUDIO;
				break;
			case IGARTMarkSuperType.BUTTON:
				type = ItemChoiceType.BUTTON;
				break;
			case IGARTMarkSuperType.ELLIPSE:
				type = ItemChoiceType.ELLIPSE;		
				break;
			case IGARTMarkSuperType.ENCRYPTION:
				type = ItemChoiceType.ENCRYPTION;
				break;
			case IGARTMarkSuperType.HOTSPOT:
				type = ItemChoiceType.HOTSPOT;
				break;
			case IGARTMarkSuperType.IMAGE:
				type = ItemChoiceType.IMAGE;
				break;
			case IGARTMarkSuperType.LINE:
				type = ItemChoiceType.LINE;
				break;
			case IGARTMarkSuperType.POLYGON:
				type = ItemChoiceType.POLYGON;
				break;
			case IGARTMarkSuperType.POLYLINE:
				type = ItemChoiceType.POLYLINE;
				break;
			case IGARTMarkSuperType.PROTRACTOR:
				type = ItemChoiceType.PROTRACTOR;
				break;
			case IGARTMarkSuperType.RECTANGLE:
				type = ItemChoiceType.RECTANGLE;
				break;
			case IGARTMarkSuperType.RICH_TEXT:
				type = ItemChoiceType.RICH_TEXT;
				break;
			case IGARTMarkSuperType.RULER:
				type = ItemChoiceType.RULER;
				break;
			case IGARTMarkSuperType.TEXT:
				type = ItemChoiceType.TEXT;
				break;
			case IGARTMarkSuperType.POINT:
				type = ItemChoiceType.POINT;
				break;
			case IGARTMarkSuperType.CURVE:
				type = ItemChoiceType.CURVE;
				break;
		}
		return type;
	}
}
}
