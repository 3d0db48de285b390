/*
 * Turns one PresentationML shape-like element into a positioned YUC frame that holds drawn path
 * elements and laid-out paragraphs. A subclass first calls an EB overload with the non-visual
 * properties, which resolves placeholder inheritance by running JB with inheritOnly true on shapes
 * looked up through the context. It then applies its own style (KB) and shape properties (LB).
 * When inheritOnly is false, OB builds the geometry with fill and stroke, and ApplyTextBody lays
 * out the paragraphs. Fill, line, paragraph styles, transform and geometry are instance state
 * built up across these calls, so later calls replace or merge into the inherited values.
 */
using System;
using System.Collections.Generic;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Presentation;
using System.Windows;
using System.Windows.Media;
using BlipFill = DocumentFormat.OpenXml.Drawing.BlipFill;
using Brush = System.Windows.Media.Brush;
using Color = System.Windows.Media.Color;
using ConnectionShape = DocumentFormat.OpenXml.Presentation.ConnectionShape;
using NonVisualConnectionShapeProperties = DocumentFormat.OpenXml.Presentation.NonVisualConnectionShapeProperties;
using NonVisualGraphicFrameProperties = DocumentFormat.OpenXml.Presentation.NonVisualGraphicFrameProperties;
using NonVisualPictureProperties = DocumentFormat.OpenXml.Presentation.NonVisualPictureProperties;
using NonVisualShapeProperties = DocumentFormat.OpenXml.Presentation.NonVisualShapeProperties;
using Rect = System.Windows.Rect;
using Shape = DocumentFormat.OpenXml.Presentation.Shape;
using ShapeProperties = DocumentFormat.OpenXml.Presentation.ShapeProperties;
using ShapeStyle = DocumentFormat.OpenXml.Presentation.ShapeStyle;
using TextBody = DocumentFormat.OpenXml.Presentation.TextBody;

namespace A
{
    /// <summary>
    /// Abstract base for shape generators. Each instance serves one element and owns the frame it
    /// fills.
    /// </summary>
    internal abstract class HQC
    {
        private readonly JYC context;

        private readonly DTC parentGroup;
        private readonly YUC frame;
        private readonly ZQC bodyProperties;

        /// <summary>
        /// Cleared at the start of each non-inherit text layout and passed to every paragraph, so
        /// the paragraphs of one text body share the same numbering state.
        /// </summary>
        private readonly IDictionary<int, VVC> numbering = new Dictionary<int, VVC>(10);

        /// <summary>
        /// Null when the element is not a placeholder. EB replaces it only when it receives
        /// non-null properties.
        /// </summary>
        private PlaceholderShape placeholder;
        /// <summary>
        /// Starts as the context's default fill and can be replaced by a theme fill (by index) or
        /// by the background fill. LB sets it to null once a blip fill has been rendered into the
        /// frame, and OB then gives the paths no brush.
        /// </summary>
        private ElementFill fillStyle;

        private ShapeTypeValues? presetShape;
        private AdjustValueList adjustValues;
        private CustomGeometry customGeometry;
        /// <summary>
        /// Created only by OB for callout presets; it stays null for every other shape.
        /// </summary>
        private YUC calloutFrame;

        private ISC shapeTransform;
        private ZYC lineStyle;
        private NRC paraStyles;
        /// <summary>
        /// Taken from the TextBox attribute when present; otherwise the earlier value is kept.
        /// </summary>
        private bool isTextBox;

        protected HQC(JYC context, DTC parentGroup)
        {
            this.context = context;
            this.parentGroup = parentGroup;

            presetShape = null;

            fillStyle = AB.L.S();
            bodyProperties = ZQC.F(null);

            // The main frame is created once here and returned through Y. All text, and the
            // geometry of non-callout shapes, is added to it.
            frame = YUC.HE(context.O.SP, context.K);
            frame.HasFixedPosition = true;
        }

        public YUC Y
        {
            get
            {
                return frame;
            }
        }

        public YUC Z
        {
            get
            {
                return calloutFrame;
            }
        }

        protected JYC AB
        {
            get
            {
                return context;
            }
        }

        protected ISC ShapeTransform
        {
            get
            {
                return shapeTransform;
            }
            private set
            {
                shapeTransform = value;
            }
        }

        protected ZYC LineStyle
        {
            get
            {
                return lineStyle;
            }
            set
            {
                lineStyle = value;
            }
        }

        protected NRC ParaStyles
        {
            get
            {
                return paraStyles;
            }
            private set
            {
                paraStyles = value;
            }
        }

        protected bool IsTextBox
        {
            get
            {
                return isTextBox;
            }
            private set
            {
                isTextBox = value;
            }
        }

        protected bool BB
        {
            get
            {
                return placeholder != null;
            }
        }

        /// <summary>
        /// Falls back to Object when there is no placeholder or the placeholder has no type.
        /// </summary>
        protected PlaceholderValues CB
        {
            get
            {
                if (placeholder == null || placeholder.Type == null)
                {
                    return PlaceholderValues.Object;
                }

                return placeholder.Type.Value;
            }
        }

        /// <summary>
        /// True only for the sixteen listed callout presets. OB draws those into a separate callout
        /// frame instead of Y.
        /// </summary>
        protected bool DB
        {
            get
            {
                if (!presetShape.HasValue)
                {
                    return false;
                }

                switch (presetShape.GetValueOrDefault())
                {
                    case ShapeTypeValues.Callout1:
                    case ShapeTypeValues.Callout2:
                    case ShapeTypeValues.Callout3:
                    case ShapeTypeValues.AccentCallout1:
                    case ShapeTypeValues.AccentCallout2:
                    case ShapeTypeValues.AccentCallout3:
                    case ShapeTypeValues.BorderCallout1:
                    case ShapeTypeValues.BorderCallout2:
                    case ShapeTypeValues.BorderCallout3:
                    case ShapeTypeValues.AccentBorderCallout1:
                    case ShapeTypeValues.AccentBorderCallout2:
                    case ShapeTypeValues.AccentBorderCallout3:
                    case ShapeTypeValues.WedgeRectangleCallout:
                    case ShapeTypeValues.WedgeRoundRectangleCallout:
                    case ShapeTypeValues.WedgeEllipseCallout:
                    case ShapeTypeValues.CloudCallout:
                        return true;

                    default:
                        return false;
                }
            }
        }

        /// <summary>
        /// Each EB overload records the placeholder and then always runs ApplyPlaceholderStyles. It
        /// must run before the element's own style and properties are applied, so that those
        /// override the inherited values.
        /// </summary>
        protected void EB(NonVisualPictureProperties properties)
        {
            if (properties != null)
            {
                placeholder = properties.ApplicationNonVisualDrawingProperties.PlaceholderShape;
            }

            ApplyPlaceholderStyles();
        }

        protected void EB(NonVisualShapeProperties properties)
        {
            if (properties != null)
            {
                placeholder = properties.ApplicationNonVisualDrawingProperties.PlaceholderShape;
                if (properties.NonVisualShapeDrawingProperties != null)
                {
                    // The null-coalescing keeps the earlier value when the TextBox attribute is
                    // absent.
                    IsTextBox = properties.NonVisualShapeDrawingProperties.TextBox ?? IsTextBox;
                }
            }

            ApplyPlaceholderStyles();
        }

        protected void EB(NonVisualConnectionShapeProperties properties)
        {
            if (properties != null)
            {
                placeholder = properties.ApplicationNonVisualDrawingProperties.PlaceholderShape;
            }

            ApplyPlaceholderStyles();
        }

        protected void EB(NonVisualGraphicFrameProperties properties)
        {
            if (properties != null)
            {
                placeholder = properties.ApplicationNonVisualDrawingProperties.PlaceholderShape;
            }

            ApplyPlaceholderStyles();
        }

        /// <summary>
        /// The first transform creates the ISC. Later ones, such as the element's own after an
        /// inherited one, are merged into it through I.
        /// </summary>
        protected void FB(Transform2D transform)
        {
            if (ShapeTransform == null)
            {
                ShapeTransform = ISC.H(transform);
            }
            else
            {
                ShapeTransform.I(transform);
            }
        }

        protected void FB(DocumentFormat.OpenXml.Presentation.Transform transform)
        {
            if (ShapeTransform == null)
            {
                ShapeTransform = ISC.H(transform);
            }
            else
            {
                ShapeTransform.I(transform);
            }
        }

        /// <summary>
        /// Forwards to the parent group only for shapes nested in a group; at top level nothing
        /// happens.
        /// </summary>
        protected void GB(DTC group)
        {
            if (parentGroup != null)
            {
                parentGroup.K(group);
            }
        }

        /// <summary>
        /// Only a geometry with a Preset changes state, and the adjust list is replaced with it,
        /// even when that list is null.
        /// </summary>
        protected void HB(PresetGeometry geometry)
        {
            if (geometry != null)
            {
                if (geometry.Preset != null)
                {
                    presetShape = geometry.Preset.Value;
                    adjustValues = geometry.AdjustValueList;
                }
            }
        }

        /// <summary>
        /// Same create-or-merge pattern as FB: the first outline creates the line style and later
        /// ones update it through J.
        /// </summary>
        protected void IB(Outline outline)
        {
            if (LineStyle == null)
            {
                LineStyle = new ZYC(outline);
            }
            else
            {
                LineStyle.J(outline);
            }
        }

        /// <summary>
        /// The order is style, background flag, shape properties, then geometry and text. Because
        /// KB runs first, explicit fills and outlines in the shape properties are applied on top of
        /// the style references. With inheritOnly true, no geometry is built and the text body only
        /// contributes body properties and list styles.
        /// </summary>
        protected void JB(Shape shape, bool inheritOnly)
        {
            if (shape == null)
            {
                return;
            }

            KB(shape.ShapeStyle);

            // Not the prettiest way to handle UseBackgroundFill but is functional
            if (shape.UseBackgroundFill != null && shape.UseBackgroundFill.Value)
            {
                // The background fill replaces the style fill. Fill elements in the shape
                // properties are still applied to it afterwards by LB.
                fillStyle = AB.Background.G;
            }

            LB(shape.ShapeProperties, inheritOnly);

            EPC textBinding = null;
            if (!inheritOnly)
            {
                textBinding = OB();
            }

            ApplyTextBody(shape.TextBody, textBinding, inheritOnly);
        }

        /// <summary>
        /// Connectors have no text body, so the binding returned by OB is discarded.
        /// </summary>
        protected void JB(ConnectionShape shape, bool inheritOnly)
        {
            if (shape == null)
            {
                return;
            }

            KB(shape.ShapeStyle);

            LB(shape.ShapeProperties, inheritOnly);

            if (!inheritOnly)
            {
                OB();
            }
        }

        /// <summary>
        /// Each reference first selects a theme entry by its index through AB.L (R for fill, Q for
        /// line), then applies the reference's own settings to it. The font reference derives new
        /// paragraph styles from the current ones.
        /// </summary>
        protected void KB(ShapeStyle style)
        {
            if (style == null)
            {
                return;
            }

            if (style.FillReference != null)
            {
                if (style.FillReference.Index != null)
                {
                    fillStyle = AB.L.R(style.FillReference.Index.Value);
                }

                if (fillStyle != null)
                {
                    fillStyle.SetFill(style.FillReference);
                }
            }

            if (style.LineReference != null)
            {
                if (style.LineReference.Index != null)
                {
                    LineStyle = AB.L.Q(style.LineReference.Index.Value);
                }

                if (LineStyle != null)
                {
                    LineStyle.J(style.LineReference);
                }
            }

            if (style.FontReference != null)
            {
                ParaStyles = ParaStyles.D(style.FontReference);
            }
        }

        /// <summary>
        /// When neither this element nor an inherited shape has supplied a transform, it returns
        /// before reading any other child, so geometry, outline and fills in these properties are
        /// ignored.
        /// </summary>
        protected void LB(ShapeProperties properties, bool inheritOnly)
        {
            if (properties == null)
            {
                return;
            }

            if (properties.Transform2D != null)
            {
                FB(properties.Transform2D);
            }

            if (ShapeTransform == null)
            {
                return;
            }

            if (parentGroup != null)
            {
                // The parent group receives the transform before its box is copied into the frame.
                parentGroup.K(ShapeTransform);
            }

            Y.BoundingBox.F = ShapeTransform.BoundingBox.F;
            Y.BoundingBox.G = ShapeTransform.BoundingBox.G;
            Y.BoundingBox.H = ShapeTransform.BoundingBox.H;
            Y.BoundingBox.I = ShapeTransform.BoundingBox.I;

            // Children are handled in document order, so the last fill element of a given kind
            // wins. The Transform2D was already applied above.
            foreach (OpenXmlElement element in properties.Elements())
            {
                if (element is Transform2D)
                {
                    continue;
                }

                var geometry = element as PresetGeometry;
                if (geometry != null)
                {
                    HB(geometry);
                    continue;
                }

                var custom = element as CustomGeometry;
                if (custom != null)
                {
                    customGeometry = custom;
                    continue;
                }

                var outline = element as Outline;
                if (outline != null)
                {
                    IB(outline);
                    continue;
                }

                if (element is NoFill)
                {
                    fillStyle.SetFill((NoFill)element);
                    continue;
                }

                var solidFill = element as SolidFill;
                if (solidFill != null)
                {
                    fillStyle.SetFill(solidFill);
                    continue;
                }

                var blipFill = element as BlipFill;
                // A blip is rendered only when not inheriting. The image is sized to the frame's
                // width and height truncated to int, and a successful fill clears fillStyle so
                // that paths get no brush. The continue also stops a blip read during inheritance
                // from reaching the gradient check.
                if (blipFill != null && !inheritOnly)
                {
                    var imagePart = AB.P(blipFill.Blip.Embed) as ImagePart;
                    if (imagePart != null)
                    {
                        var fill = WWC.HE(Y.BindingElement, imagePart.GetStream(), (int)Y.BoundingBox.H, (int)Y.BoundingBox.I, blipFill.SourceRectangle, null, AB.K);
                        if (fill != null)
                        {
                            Y.CF(fill);
                            fillStyle = null;
                        }
                    }

                    continue;
                }

                var gradFill = element as GradientFill;
                if (gradFill != null)
                {
                    fillStyle.SetFill(gradFill);
                }
            }
        }

        /// <summary>
        /// MB and NB both map through parentGroup.L with no null check, so they can only be used
        /// inside a group.
        /// </summary>
        protected double MB(double value)
        {
            return parentGroup.L(value);
        }

        protected double NB(double value)
        {
            return parentGroup.L(value);
        }

        /// <summary>
        /// Builds the geometry for the current transform and style, adds the resulting elements to
        /// a frame, and returns the binding that ApplyTextBody uses for the text insets.
        /// ShapeTransform must already be set.
        /// </summary>
        protected EPC OB()
        {
            // The shape's own transforms come first and the group's are appended, so in the
            // TransformGroup the shape transform is applied before the group's.
            System.Windows.Media.TransformGroup currTransforms = ShapeTransform.J();

            if (parentGroup != null)
            {
                System.Windows.Media.TransformGroup transforms = parentGroup.J();
                foreach (System.Windows.Media.Transform transform in transforms.Children)
                {
                    currTransforms.Children.Add(transform);
                }
            }

            YUC graphicalFrame = frame;
            CNC binding;
            // Custom geometry takes precedence over any preset recorded by HB.
            if (customGeometry != null)
            {
                binding = NYC.A(graphicalFrame, customGeometry, currTransforms, LineStyle);
            }
            else
            {
                // A callout gets its own frame with the same box, so Y keeps only the text while
                // the callout outline goes to Z.
                if (DB)
                {
                    calloutFrame = YUC.HE(AB.O.SP, AB.K);
                    calloutFrame.HasFixedPosition = true;

                    calloutFrame.BoundingBox.F = ShapeTransform.BoundingBox.F;
                    calloutFrame.BoundingBox.G = ShapeTransform.BoundingBox.G;
                    calloutFrame.BoundingBox.H = ShapeTransform.BoundingBox.H;
                    calloutFrame.BoundingBox.I = ShapeTransform.BoundingBox.I;

                    graphicalFrame = calloutFrame;
                }

                binding = NYC.A(graphicalFrame, presetShape, adjustValues, currTransforms, LineStyle);
            }

            // When no geometry could be built, null is returned and no elements are added.
            if (binding == null)
            {
                return null;
            }

            Color? strokeColor = null;
            double strokeWidth = 0.0;
            double[] strokeDashes = null;
            var childs = new List<NopiElement>(2);
            var colorings = binding.W(childs);
            if (LineStyle != null)
            {
                // The line width is scaled by YSC.B. With no line style the width stays 0, and the
                // color and dash array stay null.
                strokeWidth = LineStyle.Width * YSC.B;
                strokeColor = LineStyle.H(AB.L);
                strokeDashes = LineStyle.M();
            }

            if (colorings != null)
            {
                var boundingBox = new Rect(graphicalFrame.BoundingBox.F, graphicalFrame.BoundingBox.G, graphicalFrame.BoundingBox.H, graphicalFrame.BoundingBox.I);
                double angle = ShapeTransform != null ? ShapeTransform.RotationAngle : 0.0;

                foreach (NopiPathItem coloring in colorings)
                {
                    NopiPathItem c = coloring;

                    NopiElement element = c.Element;

                    // Make sure the colour is intially uncoloured.
                    element.FillColor = null;

                    Brush fillBrush = null;
                    if (fillStyle != null)
                    {
                        XWC fill = fillStyle.FillStyle;
                        // The Lighten modes pass 0.75 or 0.55 as the fourth argument with -1.0 as
                        // the fifth. The Darken modes pass -1.0 as the fourth with 0.45 or 0.65 as
                        // the fifth. The default branch, which covers Norm, uses the plain brush;
                        // None leaves the brush null.
                        switch (c.Fill)
                        {
                            case PathFillModeValues.None:
                                break;
                            case PathFillModeValues.Lighten:
                                fillBrush = fill.HB(AB.L, boundingBox, angle, 0.75, -1.0);
                                break;
                            case PathFillModeValues.LightenLess:
                                fillBrush = fill.HB(AB.L, boundingBox, angle, 0.55, -1.0);
                                break;
                            case PathFillModeValues.Darken:
                                fillBrush = fill.HB(AB.L, boundingBox, angle, -1.0, 0.45);
                                break;
                            case PathFillModeValues.DarkenLess:
                                fillBrush = fill.HB(AB.L, boundingBox, angle, -1.0, 0.65);
                                break;
                            default:
                                fillBrush = fillStyle.CreateBrush(AB.L, boundingBox, angle);
                                break;
                        }
                    }

                    element.FillBrush = fillBrush;

                    // Only paths flagged for stroking get the line; the others keep the fill
                    // alone.
                    if (c.Stroke)
                    {
                        element.StrokeWidth = strokeWidth;
                        element.StrokeColor = strokeColor;
                        element.StrokeDashArray = strokeDashes;
                    }

                    graphicalFrame.CF(element);
                }
            }

            // Extra elements that W adds to childs always get the stroke. They are also filled
            // with the stroke color, except GVC instances that are not closed, whose fill stays
            // null.
            foreach (NopiElement child in childs)
            {
                child.StrokeWidth = strokeWidth;
                child.StrokeColor = strokeColor;
                child.FillColor = child is GVC && !((GVC)child).IsClosed ? null : strokeColor;
                graphicalFrame.CF(child);
            }

            return binding.V;
        }

        /// <summary>
        /// Body properties are merged on every call. During inheritance only the list style is
        /// folded into ParaStyles; otherwise the insets come from the geometry binding and each
        /// paragraph is laid out and added to Y.
        /// </summary>
        private void ApplyTextBody(TextBody textBody, EPC textBinding, bool inheritOnly)
        {
            if (textBody == null)
            {
                return;
            }

            bodyProperties.G(textBody.BodyProperties);

            if (inheritOnly)
            {
                ListStyle listStyle = textBody.ListStyle;
                ParaStyles = (listStyle != null) ? ParaStyles.D(listStyle) : ParaStyles;
                return;
            }

            bodyProperties.Inset.E(textBinding);

            // The text body's list style is applied to a derived copy here and not stored back, so
            // it affects only this layout.
            NRC styles = ParaStyles.D(textBody.ListStyle);

            // The text origin is the frame's top-left moved in by the left and top insets.
            Y.BindingElement.SP.BO.N.X = Y.BoundingBox.F + bodyProperties.Inset.Left;
            Y.BindingElement.SP.BO.N.Y = Y.BoundingBox.G + bodyProperties.Inset.Top;

            // When the frame has no positive height, the transform's height is used for anchoring.
            double height = Y.BoundingBox.I;
            if (height <= 0)
            {
                height = ShapeTransform.BoundingBox.I;
            }

            numbering.Clear();
            YPC prevPara = null;

            foreach (OpenXmlElement element in textBody.Elements())
            {
                var para = element as Paragraph;
                if (para != null)
                {
                    // Each paragraph is chained to the one before it. The available width is the
                    // frame width minus the left and right insets, clamped at 0; for example,
                    // width 200 with insets 10 and 10 gives 180.
                    prevPara = YPC.ND(para, prevPara, Y.BindingElement, Math.Max(0, Y.BoundingBox.H - (bodyProperties.Inset.Left + bodyProperties.Inset.Right)), styles, bodyProperties, AB, numbering);
                    Y.CF(prevPara);
                }
            }

            // The paragraphs' combined vertical extent is measured and then shifted as a whole.
            // Center splits the free space: height 100, insets 5 and 5, and text 40 tall give an
            // offset of (90 − 40) / 2 = 25. Bottom uses all of it, giving 50. Any other anchor
            // leaves the offset at 0.
            if (bodyProperties.Anchor != TextAnchoringTypeValues.Top)
            {
                double min = double.MaxValue;
                double max = double.MinValue;

                foreach (NopiElement element in Y.BF)
                {
                    if (element is YPC)
                    {
                        min = Math.Min(min, element.BoundingBox.G);
                        max = Math.Max(max, element.BoundingBox.G + element.BoundingBox.I);
                    }
                }

                double bboxHeight = max - min;
                double offset = 0;
                switch (bodyProperties.Anchor)
                {
                    case TextAnchoringTypeValues.Center:
                        offset = ((height - bodyProperties.Inset.Top - bodyProperties.Inset.Bottom) - bboxHeight) / 2.0;
                        break;

                    case TextAnchoringTypeValues.Bottom:
                        offset = ((height - bodyProperties.Inset.Top - bodyProperties.Inset.Bottom) - bboxHeight);
                        break;
                }

                if (offset != 0)
                {
                    foreach (NopiElement element in Y.BF)
                    {
                        if (element is YPC)
                        {
                            element.Offset(0, offset);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sets the base paragraph styles, then inherits twice through JB with inheritOnly true:
        /// first from the AB.N shape chosen by type, then from the AB.M shape matched by index (or
        /// by type when the index is 0). The second lookup runs last, so its values override the
        /// first.
        /// </summary>
        private void ApplyPlaceholderStyles()
        {
            if (!BB)
            {
                ParaStyles = AB.L.P(BTC.D);
                return;
            }

            // Title and CenteredTitle select BTC.F; every other placeholder type selects BTC.G.
            // Non-placeholders got BTC.D above.
            BTC mode = CB == PlaceholderValues.Title || CB == PlaceholderValues.CenteredTitle ? BTC.F : BTC.G;
            // A missing index becomes 0, which sends the second lookup to matching by type.
            uint index = placeholder.Index != null ? (uint)placeholder.Index : 0;

            ParaStyles = AB.L.P(mode);

            Shape shape;

            // CenteredTitle is looked up as Title; date, slide number and footer by their own
            // type; everything else as Body.
            switch (CB)
            {
                case PlaceholderValues.Title:
                case PlaceholderValues.CenteredTitle:
                    shape = AB.N.J(PlaceholderValues.Title);
                    break;

                case PlaceholderValues.DateAndTime:
                case PlaceholderValues.SlideNumber:
                case PlaceholderValues.Footer:
                    shape = AB.N.J(CB);
                    break;

                default:
                    shape = AB.N.J(PlaceholderValues.Body);
                    break;
            }

            JB(shape, true);

            if (index != 0)
            {
                shape = AB.M.J(index);
            }
            else
            {
                shape = AB.M.J(placeholder.Type);
            }

            JB(shape, true);
        }
    }
}
