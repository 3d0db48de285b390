/*
 * Turns one deserialized annotation object at a time into an ImageGear ART mark wrapped in a
 * MarkEntry. ConvertAnnotation stores the object in a field. CreateMark then picks a per-shape
 * builder by comparing the object's runtime type name against StringTable entries. The chosen
 * builder casts the stored object to its concrete XML type, copies geometry, colors, pen, font and
 * visibility onto a new ART mark, and records the source's Selected flag on the converter. Set
 * ImageDecodePassword and the two resolutions before converting, because the text, stamp, note and
 * image builders read the password and ruler building reads the resolutions; after
 * ConvertAnnotation returns, Mark and IsSelected describe that conversion.
 */
using System;

namespace App.Annotations
{
    /// <summary>
    /// Class used for converting NX objects to ART marks.
    /// </summary>
    internal class AnnotationConverter
    {
        /// <summary>
        /// The NX mark being converted
        /// </summary>
        private object nxMark;

        /// <summary>
        /// True if mark must be selected.
        /// </summary>
        private bool isSelected;

        /// <summary>
        /// The converted mark entry.
        /// </summary>
        private MarkEntry markEntry;

        /// <summary>
        /// Image Password for decoding text
        /// </summary>
        private string imageDecodePassword;

        /// <summary>
        /// Horizontal resolution read only by SetRulerMeasurement. A value above zero scales the
        /// ruler's X aspect denominator; zero or less leaves the unit's own ratio in place.
        /// </summary>
        private int resolutionX;

        /// <summary>
        /// Vertical counterpart of resolutionX, read only by SetRulerMeasurement to scale the Y
        /// aspect denominator when above zero.
        /// </summary>
        private int resolutionY;

        #region Public Properties

        /// <summary>
        /// True if mark must be selected.
        /// </summary>
        internal bool IsSelected
        {
            get
            {
                return this.isSelected;
            }
        }

        /// <summary>
        /// The entry built by the most recent ConvertAnnotation call. It is null before any call
        /// and after a call whose annotation type matched no builder.
        /// </summary>
        internal MarkEntry Mark
        {
            get
            {
                return markEntry;
            }
        }

        /// <summary>
        /// Must be set before ConvertAnnotation to affect the result. The text, stamp and note
        /// builders use it only when it is non-empty; the image builder passes it through as is,
        /// null included.
        /// </summary>
        internal string ImageDecodePassword
        {
            get
            {
                return imageDecodePassword;
            }
            set
            {
                imageDecodePassword = value;
            }
        }

        /// <summary>
        /// Read during ruler conversion only, so setting it after ConvertAnnotation has no effect
        /// on a mark already built.
        /// </summary>
        internal int ResolutionX
        {
            get
            {
                return resolutionX;
            }
            set
            {
                resolutionX = value;
            }
        }

        /// <summary>
        /// Read during ruler conversion only, like ResolutionX, but for the Y axis.
        /// </summary>
        internal int ResolutionY
        {
            get
            {
                return resolutionY;
            }
            set
            {
                resolutionY = value;
            }
        }

        #endregion // Public Properties

        /// <summary>
        /// Converts an NX annotation object into an ART mark entry.
        /// </summary>
        /// <param name="annotation">The NX mark to be converted.</param>
        /// <param name="markId">The id given to the converted mark.</param>
        /// <returns>True if the annotation was converted.</returns>
        internal bool ConvertAnnotation(object annotation, int markId)
        {
            // The builders read the annotation from this field rather than from a parameter, so it
            // has to be stored before CreateMark runs.
            this.nxMark = annotation;

            // Returns null for any runtime type that matches none of the supported names; in that
            // case isSelected is also set to false.
            ImageGear.ART.ImGearARTMark mark = CreateMark();
            // Cleared after CreateMark so that a failed conversion leaves Mark null instead of
            // exposing the entry from an earlier call.
            this.markEntry = null;
            if (null != mark)
            {
                // Called with null on each successfully built mark before it is wrapped, whatever
                // the mark's type.
                mark.UB(null);
                // The entry is tagged with image coordinates and carries the caller's markId
                // unchanged.
                this.markEntry = new MarkEntry(mark, ImageGear.ART.ImGearARTCoordinatesType.IMAGE_COORD, markId);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Converts an NX annotation object into an ART mark.
        /// </summary>
        /// <returns>The ART mark, or null if the annotation type is not supported.</returns>
        private ImageGear.ART.ImGearARTMark CreateMark()
        {
            // Dispatch uses only the short runtime type name, without namespace, so same-named
            // types from different namespaces reach the same builder.
            System.Type markType = this.nxMark.GetType();
            string typeName = markType.Name;
            if (typeName != null)
            {
                // Comparisons run in order and the first matching name wins. Each builder casts
                // nxMark to its own concrete type, so the name read here and the cast inside the
                // builder must refer to the same type, or the cast throws InvalidCastException.
                if (typeName == StringTable.ReadString(501))
                    return this.CreateRectangle();
                if (typeName == StringTable.ReadString(584))
                    return this.CreateBlockHighlight();
                if (typeName == StringTable.ReadString(677))
                    return this.CreateEllipse();
                if (typeName == StringTable.ReadString(756))
                    return this.CreatePolygon();
                if (typeName == StringTable.ReadString(835))
                    return this.CreatePolyline();
                if (typeName == StringTable.ReadString(916))
                    return this.CreateFreehand();
                if (typeName == StringTable.ReadString(997))
                    return this.CreateLine();
                if (typeName == StringTable.ReadString(1070))
                    return this.CreateRuler();
                if (typeName == StringTable.ReadString(1145))
                    return CreateText();
                if (typeName == StringTable.ReadString(1218))
                    return this.CreateNote();
                if (typeName == StringTable.ReadString(1291))
                    return CreateStamp();
                if (typeName == StringTable.ReadString(1366))
                    return this.CreateImage();
                if (typeName == StringTable.ReadString(1441))
                    return this.CreateProtractor();
            }
            // Reached only when no name matched; each successful builder sets isSelected itself
            // from the source's Selected flag.
            this.isSelected = false;

            return null;
        }

        /// <summary>
        /// Creates an ImGearARTRectangle from a rectangle NX object.
        /// </summary>
        /// <returns>An ImGearARTRectangle.</returns>
        private ImageGear.ART.ImGearARTMark CreateRectangle()
        {
            // The cast relies on CreateMark having matched the type name; any other runtime type
            // would throw here.
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerRectangle source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerRectangle)this.nxMark;

            string fillColorText = source.FillColor;

            // The fill color is parsed even when it is later discarded for a transparent back
            // style.
            ImageGear.Core.IImGearRGBQuad fillColor = NotateConverter.ParseHexColor(fillColorText);
            // BoundingRectangle must hold at least two points. Elements 0 and 1 become the two
            // corners, each coordinate cast to int; for example (10,20) and (110,70) give a 100 by
            // 50 box.
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[1].X, (int)source.BoundingRectangle[1].Y));
            ImageGear.ART.ImGearARTRectangle result = new ImageGear.ART.ImGearARTRectangle(bounds, fillColor);
            // Border color and width both come from the pen fields through
            // NotateConverter.CreateBorder.
            result.Border = NotateConverter.CreateBorder(source.PenColor, source.PenWidth);
            // Opacity is always taken from the back style. For a transparent back style the fill
            // is then removed as well, so the mark keeps its border but has no fill color.
            result.Opacity = NotateConverter.GetBackStyleAlpha(source.BackStyle);
            if (source.BackStyle == ImageGear.ART.NotateXpress.Xml.BackStyle.Transparent)
            {
                result.FillColor = null;
            }
            result.Visible = source.Visible;
            // Stored on the converter, not on the mark, so callers read it through IsSelected
            // after ConvertAnnotation.
            this.isSelected = source.Selected;

            return result;
        }

        /// <summary>
        /// Creates an ImGearARTRectangle from a  NotateXpress.Xml.NotateXpressAnnotationsPageLayerBlockHighlight object.
        /// </summary>
        /// <returns>An ImGearARTRectangle.</returns>
        private ImageGear.ART.ImGearARTMark CreateBlockHighlight()
        {
            // Uses the same corner handling as CreateRectangle, but sets no border and ignores the
            // source's back style.
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerBlockHighlight source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerBlockHighlight)this.nxMark;

            string fillColorText = source.FillColor;

            ImageGear.Core.IImGearRGBQuad fillColor = NotateConverter.ParseHexColor(fillColorText);
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[1].X, (int)source.BoundingRectangle[1].Y));
            ImageGear.ART.ImGearARTRectangle result = new ImageGear.ART.ImGearARTRectangle(bounds, fillColor);
            // Opacity is fixed to the translucent alpha whatever the source says, and the parsed
            // fill color is always kept.
            result.Opacity = NotateConverter.GetBackStyleAlpha(ImageGear.ART.NotateXpress.Xml.BackStyle.Translucent);
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTEllipse object.
        /// </summary>
        /// <returns>The ImGearARTEllipse object.</returns>
        private ImageGear.ART.ImGearARTMark CreateEllipse()
        {
            // Follows CreateRectangle step by step; the only difference is that it builds an
            // ellipse inside the same two-corner bounds.
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerEllipse source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerEllipse)this.nxMark;

            string fillColorText = source.FillColor;

            ImageGear.Core.IImGearRGBQuad fillColor = NotateConverter.ParseHexColor(fillColorText);
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[1].X, (int)source.BoundingRectangle[1].Y));
            ImageGear.ART.ImGearARTEllipse result = new ImageGear.ART.ImGearARTEllipse(bounds, fillColor);
            result.Border = NotateConverter.CreateBorder(source.PenColor, source.PenWidth);
            result.Opacity = NotateConverter.GetBackStyleAlpha(source.BackStyle);
            // A transparent back style removes the fill after opacity has been set, leaving only
            // the border.
            if (source.BackStyle == ImageGear.ART.NotateXpress.Xml.BackStyle.Transparent)
            {
                result.FillColor = null;
            }
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTPolygon object.
        /// </summary>
        /// <returns>The ImGearARTPolygon object.</returns>
        private ImageGear.ART.ImGearARTMark CreatePolygon()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerPolygon source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerPolygon)this.nxMark;

            string fillColorText = source.FillColor;

            ImageGear.Core.IImGearRGBQuad fillColor = NotateConverter.ParseHexColor(fillColorText);

            // Produces one ART point per source point, in the same order. A null Points array
            // throws here, and an empty one passes an empty array to the constructor.
            ImageGear.Core.ImGearPoint[] points = new ImageGear.Core.ImGearPoint[source.Points.Length];
            int index = 0;
            foreach (ImageGear.ART.NotateXpress.Xml.NotateXpressPointType point in source.Points)
            {
                // index advances in step with foreach, so after the loop it equals
                // source.Points.Length and every slot is filled.
                points[index++] = new ImageGear.Core.ImGearPoint((int)point.X, (int)point.Y);
            }
            ImageGear.ART.ImGearARTPolygon result = new ImageGear.ART.ImGearARTPolygon(points, fillColor);
            result.Border = NotateConverter.CreateBorder(source.PenColor, source.PenWidth);
            result.Opacity = NotateConverter.GetBackStyleAlpha(source.BackStyle);
            // As for rectangles, a transparent back style keeps the opacity value but drops the
            // fill color.
            if (source.BackStyle == ImageGear.ART.NotateXpress.Xml.BackStyle.Transparent) {
                result.FillColor = null;
            }
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTPolyline object.
        /// </summary>
        /// <returns>The ImGearARTPolyline object.</returns>
        private ImageGear.ART.ImGearARTMark CreatePolyline()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerPolyLine source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerPolyLine)this.nxMark;
            // For polylines the pen color is the stroke color, and it is reused for the head fill
            // below.
            string penColorText = source.PenColor;

            ImageGear.Core.IImGearRGBQuad penColor = NotateConverter.ParseHexColor(penColorText);

            ImageGear.Core.ImGearPoint[] points = new ImageGear.Core.ImGearPoint[source.Points.Length];
            int index = 0;
            foreach (ImageGear.ART.NotateXpress.Xml.NotateXpressPointType point in source.Points)
            {
                points[index++] = new ImageGear.Core.ImGearPoint((int)point.X, (int)point.Y);
            }
            ImageGear.ART.ImGearARTPolyline result = new ImageGear.ART.ImGearARTPolyline(points, penColor);
            // Width goes through NotateConverter.ParseIntOrDefault. Opacity comes from the pen
            // fill style rather than from the back style used by filled shapes.
            result.Width = NotateConverter.ParseIntOrDefault(source.PenWidth);
            result.Style = NotateConverter.ToPenStyle(source.PenStyle);
            result.Opacity = NotateConverter.GetPenFillAlpha(source.PenFillStyle);
            // Head fill reuses the stroke color so that any line heads match the line.
            result.HeadFillColor = penColor;
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTPolyline object.
        /// </summary>
        /// <returns>The ImGearARTPolyline object.</returns>
        private ImageGear.ART.ImGearARTMark CreateFreehand()
        {
            // Freehand strokes are built exactly like polylines, with the same point copy, pen
            // settings and head fill, and also produce an ImGearARTPolyline.
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerFreehand source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerFreehand)this.nxMark;

            ImageGear.Core.IImGearRGBQuad penColor = NotateConverter.ParseHexColor(source.PenColor);

            ImageGear.Core.ImGearPoint[] points = new ImageGear.Core.ImGearPoint[source.Points.Length];
            int index = 0;
            foreach (ImageGear.ART.NotateXpress.Xml.NotateXpressPointType point in source.Points)
            {
                points[index++] = new ImageGear.Core.ImGearPoint((int)point.X, (int)point.Y);
            }
            ImageGear.ART.ImGearARTPolyline result = new ImageGear.ART.ImGearARTPolyline(points, penColor);
            result.Width = NotateConverter.ParseIntOrDefault(source.PenWidth);
            result.Style = NotateConverter.ToPenStyle(source.PenStyle);
            result.Opacity = NotateConverter.GetPenFillAlpha(source.PenFillStyle);
            result.HeadFillColor = penColor;
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTLine object.
        /// </summary>
        /// <returns>The ImGearARTLine object.</returns>
        private ImageGear.ART.ImGearARTMark CreateLine()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerLine source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerLine)this.nxMark;

            // The pen color serves both as the line color and, below, as the head fill.
            ImageGear.Core.IImGearRGBQuad penColor = NotateConverter.ParseHexColor(source.PenColor);

            ImageGear.Core.ImGearPoint[] points = new ImageGear.Core.ImGearPoint[source.Points.Length];
            int index = 0;
            foreach (ImageGear.ART.NotateXpress.Xml.NotateXpressPointType point in source.Points)
            {
                points[index++] = new ImageGear.Core.ImGearPoint((int)point.X, (int)point.Y);
            }

            // Only the first two points are used, so Points must contain at least two; any extra
            // points are copied into the array but ignored.
            ImageGear.ART.ImGearARTLine result = new ImageGear.ART.ImGearARTLine(points[0], points[1], penColor);
            int headLength;
            int headAngle;
            // ToLineHeadType returns the head type and fills headLength and headAngle through out
            // parameters. The start values must be stored before the second call below, which
            // reuses the same two variables for the end head.
            result.StartHeadType = NotateConverter.ToLineHeadType(source.BeginPointStyle, out headLength, out headAngle);
            result.StartHeadAngle = headAngle;
            result.StartHeadLength = headLength;
            result.HeadFillColor = penColor;
            // Overwrites headLength and headAngle with the values for the end point style.
            result.EndHeadType = NotateConverter.ToLineHeadType(source.EndPointStyle, out headLength, out headAngle);
            result.EndHeadAngle = headAngle;
            result.EndHeadLength = headLength;
            result.Width = NotateConverter.ParseIntOrDefault(source.PenWidth);
            result.Style = NotateConverter.ToPenStyle(source.PenStyle);
            result.Opacity = NotateConverter.GetPenFillAlpha(source.PenFillStyle);
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTText object.
        /// </summary>
        /// <returns>The ImGearARTText object.</returns>
        private ImageGear.ART.ImGearARTMark CreateText()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerText source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerText)this.nxMark;
            string textColorText = source.TextColor;

            ImageGear.Core.IImGearRGBQuad textColor = NotateConverter.ParseHexColor(textColorText);
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[1].X, (int)source.BoundingRectangle[1].Y));
            // When a password is set, the text is passed through TextDecryptor.B and written back
            // into source.TextString, so the source object itself is changed. A null or empty
            // password leaves the text as read.
            if (!string.IsNullOrEmpty(ImageDecodePassword))
            {
                source.TextString = TextDecryptor.B(source.TextString, ImageDecodePassword);
            }
            // The text color becomes the glyph color; the bounds come from the two bounding
            // corners, as in the rectangle builder.
            ImageGear.ART.ImGearARTText result = new ImageGear.ART.ImGearARTText(bounds, source.TextString, textColor);
            result.Border = NotateConverter.CreateBorder(source.PenColor, source.PenWidth);
            result.Opacity = NotateConverter.GetBackStyleAlpha(source.BackStyle);
            // FillColor is taken from BackColor here, then cleared again below when the back style
            // is transparent.
            result.FillColor = NotateConverter.ParseHexColor(source.BackColor);
            result.AlignmentH = NotateConverter.ToAlignmentH(source.TextJustification);
            result.Orientation = NotateConverter.ToOrientation(source.TextOrientation);
            // Font name, size and style are each derived from the same source.Font value through
            // FontConverter.
            result.FontName = FontConverter.GetFontName(source.Font);
            result.FontSize = FontConverter.GetFontSize(source.Font);
            result.FontStyleART = FontConverter.GetFontStyles(source.Font);
            // FontDisablePPM is set to false on every font-bearing mark built in this class.
            result.FontDisablePPM = false;
            // AutoSize is on only for the SizeToContents setting; any other value leaves it off.
            result.AutoSize = source.AutoSize == ImageGear.ART.NotateXpress.Xml.AutoSize.SizeToContents;
            if (source.BackStyle == ImageGear.ART.NotateXpress.Xml.BackStyle.Transparent)
            {
                result.FillColor = null;
            }
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTText object.
        /// </summary>
        /// <returns>The ImGearARTText object.</returns>
        private ImageGear.ART.ImGearARTMark CreateStamp()
        {
            // Stamps go through the same steps as CreateText and also produce an ImGearARTText;
            // only the source type differs.
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerStamp source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerStamp)this.nxMark;

            string textColorText = source.TextColor;
            ImageGear.Core.IImGearRGBQuad textColor = NotateConverter.ParseHexColor(textColorText);
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[1].X, (int)source.BoundingRectangle[1].Y));
            // As in CreateText, a non-empty password replaces source.TextString in place before
            // the mark is built.
            if (!string.IsNullOrEmpty(ImageDecodePassword))
            {
                source.TextString = TextDecryptor.B(source.TextString, ImageDecodePassword);
            }
            ImageGear.ART.ImGearARTText result = new ImageGear.ART.ImGearARTText(bounds, source.TextString, textColor);
            result.Border = NotateConverter.CreateBorder(source.PenColor, source.PenWidth);
            result.Opacity = NotateConverter.GetBackStyleAlpha(source.BackStyle);
            result.FillColor = NotateConverter.ParseHexColor(source.BackColor);
            result.AlignmentH = NotateConverter.ToAlignmentH(source.TextJustification);
            result.Orientation = NotateConverter.ToOrientation(source.TextOrientation);
            result.FontName = FontConverter.GetFontName(source.Font);
            result.FontSize = FontConverter.GetFontSize(source.Font);
            result.FontStyleART = FontConverter.GetFontStyles(source.Font);
            result.FontDisablePPM = false;
            result.AutoSize = source.AutoSize == ImageGear.ART.NotateXpress.Xml.AutoSize.SizeToContents;
            if (source.BackStyle == ImageGear.ART.NotateXpress.Xml.BackStyle.Transparent)
            {
                result.FillColor = null;
            }
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create an ImGearARTPopupText object.
        /// </summary>
        /// <returns>The ImGearARTPopupText object.</returns>
        private ImageGear.ART.ImGearARTMark CreateNote()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerNote source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerNote)this.nxMark;

            ImageGear.ART.ImGearARTPopupText result = null;

            string textColorText = source.TextColor;
            ImageGear.Core.IImGearRGBQuad textColor = NotateConverter.ParseHexColor(textColorText);
            // The second bounding point is ignored, and the note box is always 150 by 100 from the
            // first corner; for example, a corner at (40,60) gives bounds (40,60)-(190,160).
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X + 150, (int)source.BoundingRectangle[0].Y + 100));
            // The same in-place text replacement as CreateText, applied only when the password is
            // non-empty.
            if (!string.IsNullOrEmpty(ImageDecodePassword))
            {
                source.TextString = TextDecryptor.B(source.TextString, ImageDecodePassword);
            }
            result = new ImageGear.ART.ImGearARTPopupText(bounds, source.TextString, textColor);
            // The border is not taken from the source: it uses a default-constructed RGB quad at
            // width 1, and no opacity or orientation is copied for notes.
            result.Border = new ImageGear.ART.ImGearARTBorder(new ImageGear.Core.ImGearRGBQuad(), 1);
            result.FillColor = NotateConverter.ParseHexColor(source.BackColor);
            result.AlignmentH = NotateConverter.ToAlignmentH(source.TextJustification);
            result.FontName = FontConverter.GetFontName(source.Font);
            result.FontSize = FontConverter.GetFontSize(source.Font);
            result.FontStyleART = FontConverter.GetFontStyles(source.Font);
            result.FontDisablePPM = false;
            // Notes always auto-size and get a uniform padding of 20, regardless of the source's
            // settings.
            result.AutoSize = true;
            result.Padding = new ImageGear.ART.ImGearARTThickness(20);
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            return result;
        }

        /// <summary>
        /// Create ImGearARTRuler object.
        /// </summary>
        /// <returns>The ImGearARTRuler object.</returns>
        private ImageGear.ART.ImGearARTMark CreateRuler()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerRuler source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerRuler)this.nxMark;
            string penColorText = source.PenColor;
            ImageGear.Core.IImGearRGBQuad penColor = NotateConverter.ParseHexColor(penColorText);
            // Points[0] and Points[1] become the two ends of the ruler, so at least two points are
            // required.
            ImageGear.ART.ImGearARTRuler result = new ImageGear.ART.ImGearARTRuler(new ImageGear.Core.ImGearPoint((int)source.Points[0].X,
                (int)source.Points[0].Y), new ImageGear.Core.ImGearPoint((int)source.Points[1].X, (int)source.Points[1].Y), penColor);
            int value;
            // Both end-line lengths get the same gauge value, and an empty, null or non-numeric
            // GaugeLength sets both to 0; for example, "12" gives 12 at each end and "abc" gives
            // 0.
            if (!string.IsNullOrEmpty(source.GaugeLength))
            {
                if (int.TryParse(source.GaugeLength, out value))
                {
                    result.EndLineLength = value;
                    result.StartLineLength = value;
                }
                else
                {
                    result.EndLineLength = 0;
                    result.StartLineLength = 0;
                }
            }
            else
            {
                result.EndLineLength = 0;
                result.StartLineLength = 0;
            }
            // Unlike the gauge length, a missing or unparsable pen width leaves Width at whatever
            // the constructor set.
            if (!string.IsNullOrEmpty(source.PenWidth))
            {
                if (int.TryParse(source.PenWidth, out value))
                {
                    result.Width = value;
                }
            }
            // int.TryParse returns false for null, so a missing Precision also keeps the
            // constructor's value.
            if (int.TryParse(source.Precision, out value))
            {
                result.Precision = value;
            }
            result.Visible = source.Visible;
            this.isSelected = source.Selected;
            // Ruler opacity follows the back style, as for filled shapes, not the pen fill style
            // used by lines.
            result.Opacity = NotateConverter.GetBackStyleAlpha(source.BackStyle);
            // Label text and aspect ratios are set here. They depend on the values of ResolutionX
            // and ResolutionY at this moment.
            this.SetRulerMeasurement(result, source.MeasureChoice, source.ShowLength, source.ShowAbbreviations);
            result.FontName = FontConverter.GetFontName(source.Font);
            result.FontSize = FontConverter.GetFontSize(source.Font);
            result.FontStyleART = FontConverter.GetFontStyles(source.Font);
            result.FontDisablePPM = false;
            return result;
        }

        /// <summary>
        /// Set the ART ruler measurement attributes.
        /// </summary>
        private void SetRulerMeasurement(ImageGear.ART.ImGearARTRuler ruler, ImageGear.ART.NotateXpress.Xml.Measurement measurement, bool showLength, bool showAbbreviation)
        {
            // Measurement values not listed in GetMeasurementUnit fall back to Pixel.
            ImageGear.ART.ImGearARTMeasurementUnit unit = this.GetMeasurementUnit(measurement);
            // showLength controls only the label's visibility; the label text is set either way.
            ruler.IsLabelVisible = showLength;
            if (showAbbreviation)
            {
                // With abbreviations on, the unit's abbreviation is used unchanged.
                ruler.Label = unit.Abbreviation;
            }
            else
            {
                // Without abbreviations, the unit's full name is adjusted: one specific name gets
                // a suffix, another is replaced outright, and every other name gets a different
                // suffix, all taken from StringTable.
                string label = unit.Name;
                if (label == StringTable.ReadString(1526))
                {
                    label += StringTable.ReadString(1535);
                }
                else if (label == StringTable.ReadString(1540))
                {
                    label = StringTable.ReadString(1549);
                }
                else
                {
                    label += StringTable.ReadString(1558);
                }
                ruler.Label = label;
            }
            // Both axes start with the unit's own numerator and denominator, which stay in effect
            // when the matching resolution is zero or negative.
            ruler.AspectNumeratorX = unit.AspectNumerator;
            ruler.AspectDenominatorX = unit.AspectDenominator;
            ruler.AspectNumeratorY = unit.AspectNumerator;
            ruler.AspectDenominatorY = unit.AspectDenominator;
            if (ResolutionX > 0)
            {
                ruler.AspectNumeratorX = unit.AspectNumerator;
                // The denominator becomes the unit denominator × ResolutionX × 39.37, truncated by
                // the int cast. For a denominator of 1 and ResolutionX 300 that is 11811; for
                // ResolutionX 96 it is 3779.52, stored as 3779.
                ruler.AspectDenominatorX = (int)((double)unit.AspectDenominator * (double)(ResolutionX) * 39.37);
            }
            if (ResolutionY > 0)
            {
                ruler.AspectNumeratorY = unit.AspectNumerator;
                // Applies the same scaling to the Y axis using ResolutionY, so unequal resolutions
                // give the two axes different denominators.
                ruler.AspectDenominatorY = (int)((double)unit.AspectDenominator * (double)(ResolutionY) * 39.37);
            }
        }

        /// <summary>
        /// Get the ImGearARTMeasurementUnit enumeration, given an NX.ART mark measurement string.
        /// </summary>
        private ImageGear.ART.ImGearARTMeasurementUnit GetMeasurementUnit(ImageGear.ART.NotateXpress.Xml.Measurement measurement)
        {
            // Each listed NotateXpress unit maps to the ART unit of the matching name.
            switch (measurement)
            {
                case ImageGear.ART.NotateXpress.Xml.Measurement.Inches:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Inch;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Feet:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Foot;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Yards:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Yard;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Miles:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Mile;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Micrometers:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Micrometer;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Millimeters:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Millimeter;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Centimeters:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Centimeter;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Decimeters:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Decimeter;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Meters:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Meter;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Dekameters:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Dekameter;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Kilometers:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Kilometer;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Pixels:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Pixel;
                case ImageGear.ART.NotateXpress.Xml.Measurement.Twips:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Twip;
                // Any value outside the listed cases becomes Pixel, the same result as the
                // explicit Pixels case.
                default:
                    return ImageGear.ART.ImGearARTMeasurementUnit.Pixel;
            }
        }

        /// <summary>
        /// Create an ImGearARTImage object.
        /// </summary>
        /// <returns>The ImGearARTImage object.</returns>
        private ImageGear.ART.ImGearARTMark CreateImage()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerImage source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerImage)this.nxMark;

            // Uses the same two-corner bounds as the rectangle builder, so BoundingRectangle needs
            // at least two points.
            ImageGear.Core.ImGearRectangle bounds = new ImageGear.Core.ImGearRectangle(new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[0].X,
                (int)source.BoundingRectangle[0].Y), new ImageGear.Core.ImGearPoint((int)source.BoundingRectangle[1].X, (int)source.BoundingRectangle[1].Y));
            ImageGear.ART.ImGearARTImage result = new ImageGear.ART.ImGearARTImage(bounds);
            // The page is loaded from the base64 ImageData, with the current password passed
            // straight through whether it is null, empty or set. No fill or opacity is applied to
            // image marks.
            result.Page = NotateConverter.LoadRasterPageFromBase64(source.ImageData, this.ImageDecodePassword);
            result.Border = NotateConverter.CreateBorder(source.PenColor, source.PenWidth);
            result.Visible = source.Visible;
            this.isSelected = source.Selected;

            return result;
        }

        /// <summary>
        /// Create an ImGearARTProtractor object.
        /// </summary>
        /// <returns>The ImGearARTProtractor object.</returns>
        private ImageGear.ART.ImGearARTProtractor CreateProtractor()
        {
            ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerProtractor source = (ImageGear.ART.NotateXpress.Xml.NotateXpressAnnotationsPageLayerProtractor)this.nxMark;

            string penColorText = source.PenColor;

            ImageGear.Core.IImGearRGBQuad penColor = NotateConverter.ParseHexColor(penColorText);
            // Points[0], Points[1] and Points[2] are all required, and each coordinate is cast to
            // int. The three points go to the protractor constructor in that order.
            ImageGear.ART.ImGearARTProtractor result = new ImageGear.ART.ImGearARTProtractor(new ImageGear.Core.ImGearPoint((int)source.Points[0].X,
                (int)source.Points[0].Y), new ImageGear.Core.ImGearPoint((int)source.Points[1].X, (int)source.Points[1].Y), new ImageGear.Core.ImGearPoint((int)source.Points[2].X,
                (int)source.Points[2].Y), penColor);
            result.FontName = FontConverter.GetFontName(source.Font);
            result.FontSize = FontConverter.GetFontSize(source.Font);
            result.FontStyleART = FontConverter.GetFontStyles(source.Font);
            result.FontDisablePPM = false;

            result.Width = NotateConverter.ParseIntOrDefault(source.PenWidth);
            result.Style = NotateConverter.ToPenStyle(source.PenStyle);
            result.Opacity = NotateConverter.GetPenFillAlpha(source.PenFillStyle);
            // The angle label shows only when ShowAngleSpecified and ShowAngle are both true, so
            // an unspecified ShowAngle hides it.
            result.IsLabelVisible = source.ShowAngleSpecified && source.ShowAngle;
            // ArcRadius changes only when ShowGauge is on and GaugeLength parses as an int;
            // otherwise the constructor's radius is kept.
            if (source.ShowGauge)
            {
                int gaugeLength = 0;
                if (!string.IsNullOrEmpty(source.GaugeLength))
                {
                    if (int.TryParse(source.GaugeLength, out gaugeLength))
                    {
                        result.ArcRadius = gaugeLength;
                    }
                }
            }
            // Precision is copied only when the string is non-empty and parses; a failed parse
            // leaves the protractor's own value.
            int precision = 0;
            if (!string.IsNullOrEmpty(source.Precision))
            {
                if (int.TryParse(source.Precision, out precision))
                {
                    result.Precision = precision;
                }
            }
            result.Visible = source.Visible;
            // As in every other builder, the selection flag is recorded on the converter for
            // IsSelected.
            this.isSelected = source.Selected;
            return result;
        }
    }
}
