/*
 * Turns Word run and paragraph properties into WPF text formatting and paragraph border data. BSC
 * starts from fixed values and the context defaults. It then overwrites each value that an NVC.Y
 * lookup reports as found. For size and font family it falls back to paragraph-level keys, but
 * only when the backing OpenXML style is a ParagraphProperties. ASC pairs an OpenXML
 * ParagraphBorders element with per-edge CSC objects: J builds one and registers it through a
 * setter, K passes the outer edges to CSC.P for drawing, L compares two border sets attribute by
 * attribute, and M grows a render area by the edge widths.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml.Wordprocessing;
using ImageGear.Formats.Office.Wordprocessing;
using ParagraphBorders = DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders;

namespace ImageGear.Formats.Office.DocX
{
    /// <summary>
    /// Run properties for WPF text formatting, fixed at construction. Every getter returns a field
    /// filled once by the constructor, so later changes to the source NVC are not seen.
    /// </summary>
    internal class BSC : TextRunProperties
    {
        /// <summary>
        /// Fills every field with a default first, so a null or empty NVC still gives a usable run.
        /// Each NVC.Y call then writes its ref argument only when the key is found and returns
        /// true, which keeps the default otherwise.
        /// </summary>
        [SuppressMessage("Microsoft.Performance", "CA1805:DoNotInitializeUnnecessarily", Justification = "Initialization is necessary to avoid VS warning as error.")]
        public BSC(NVC props, ONC context)
        {
            _backgroundBrush = null;
            _baselineAlignment = context.Defaults.BaselineAlignment;
            _cultureInfo = CultureInfo.CurrentUICulture;
            // Default size is 11 scaled by PQC.B; it survives only if neither size key below is
            // found.
            _emSize = 11 * PQC.B;
            _foregroundBrush = Brushes.Black;
            _textDecorations = new TextDecorationCollection();
            _typeface = context.Defaults.RegularTypeface;
            _typographyProperties = null;

            // With no properties the run keeps the defaults above, including a null typography
            // object that makes the getter use the base class value.
            if (props == null)
            {
                return;
            }

            // The run-level size key wins. The NNC.GC paragraph key is tried only when
            // OpenXmlStyle's exact runtime type is ParagraphProperties; a derived type would not
            // match the GetType comparison.
            if (!props.Y(TMC.J, ref _emSize))
            {
                if (null != props.OpenXmlStyle)
                {
                    if (props.OpenXmlStyle.GetType() == typeof(ParagraphProperties))
                    {
                        props.Y(NNC.GC, ref _emSize);
                    }
                }
            }

            // Each of these three lookups overwrites its field in place only when its key is
            // present.
            bool baselineAlignmentSet = props.Y(XMC.DB, ref _baselineAlignment);
            bool foregroundBrushSet = props.Y(TMC.N, ref _foregroundBrush);
            bool textDecorationsSet = props.Y(XMC.EB, ref _textDecorations);

            // Typeface parts start as copies from the default typeface, so any part not found
            // keeps its default. For example, if only the weight key is found, the new Typeface
            // gets the default family, style and stretch with the new weight.
            bool typefaceComponentsSet = false;
            System.Windows.Media.FontFamily fontFamily = _typeface.FontFamily;
            FontStretch fontStretch = _typeface.Stretch;
            FontStyle fontStyle = _typeface.Style;
            FontWeight fontWeight = _typeface.Weight;

            // Font family follows the same fallback as size: the run key first, then NNC.FC only
            // for a ParagraphProperties style.
            if (props.Y(TMC.I, ref fontFamily))
            {
                typefaceComponentsSet = true;
            }
            else if (null != props.OpenXmlStyle)
            {
                if (props.OpenXmlStyle.GetType() == typeof(ParagraphProperties))
                {
                    if (props.Y(NNC.FC, ref fontFamily))
                    {
                        typefaceComponentsSet = true;
                    }
                }
            }

            if (props.Y(TMC.K, ref fontStretch))
            {
                typefaceComponentsSet = true;
            }

            if (props.Y(TMC.L, ref fontStyle))
            {
                typefaceComponentsSet = true;
            }

            if (props.Y(TMC.M, ref fontWeight))
            {
                typefaceComponentsSet = true;
            }

            // A new Typeface is built only when at least one part changed; otherwise the default
            // typeface object is reused.
            if (typefaceComponentsSet)
            {
                // The Typeface constructor takes its arguments in the order family, style, weight,
                // stretch, which differs from the order they were looked up.
                _typeface = new Typeface(fontFamily, fontStyle, fontWeight, fontStretch);
            }

            // The typography object is kept only when RTC.X reports that it took something from
            // the properties; otherwise the field stays null.
            RTC typographyProps = new RTC();
            if (typographyProps.X(props))
            {
                _typographyProperties = typographyProps;
            }
        }

        public override Brush BackgroundBrush { get { return _backgroundBrush; } }
        public override BaselineAlignment BaselineAlignment { get { return _baselineAlignment; } }
        public override CultureInfo CultureInfo { get { return _cultureInfo; } }
        /// <summary>
        /// One size serves for both hinting and rendering.
        /// </summary>
        public override double FontHintingEmSize { get { return _emSize; } }
        public override double FontRenderingEmSize { get { return _emSize; } }
        public override Brush ForegroundBrush { get { return _foregroundBrush; } }
        public override TextDecorationCollection TextDecorations { get { return _textDecorations; } }
        /// <summary>
        /// Runs from this class never carry text effects.
        /// </summary>
        public override TextEffectCollection TextEffects { get { return null; } }
        public override Typeface Typeface { get { return _typeface; } }

        public override TextRunTypographyProperties TypographyProperties
        {
            // Falls back to the base class typography when no RTC was kept.
            get { return _typographyProperties ?? base.TypographyProperties; }
        }

        private Brush _backgroundBrush;
        private BaselineAlignment _baselineAlignment;
        private CultureInfo _cultureInfo;
        private double _emSize;
        private Brush _foregroundBrush;
        private TextDecorationCollection _textDecorations;
        private Typeface _typeface;
        private RTC _typographyProperties;
    }

    /// <summary>
    /// Paragraph border set: the OpenXML element used for comparison plus converted CSC edges used
    /// for drawing and layout. An edge is null when the document does not define it.
    /// </summary>
    internal class ASC : ICloneable
    {
        /// <summary>
        /// Element name of the WordprocessingML paragraph borders.
        /// </summary>
        private const string ElementName = "pBdr";

        /// <summary>
        /// Creates an ASC with every edge null and converts only the edges present in the OpenXML
        /// element through CSC.O. It then adds the result to the setter under the NNC.R key, so
        /// absent edges stay null.
        /// </summary>
        public static void J(ParagraphBorders borders, NVC setter, ONC context)
        {
            ASC value = new ASC(borders, null, null, null, null, null, null);
            if (null != borders.LeftBorder)
            {
                value.Left = CSC.O((BorderType)borders.LeftBorder, context);
            }

            if (null != borders.TopBorder)
            {
                value.Top = CSC.O((BorderType)borders.TopBorder, context);
            }

            if (null != borders.RightBorder)
            {
                value.Right = CSC.O((BorderType)borders.RightBorder, context);
            }

            if (null != borders.BottomBorder)
            {
                value.Bottom = CSC.O((BorderType)borders.BottomBorder, context);
            }

            if (null != borders.BetweenBorder)
            {
                value.Between = CSC.O((BorderType)borders.BetweenBorder, context);
            }

            if (null != borders.BarBorder)
            {
                value.Bar = CSC.O((BorderType)borders.BarBorder, context);
            }

            setter.Setters.Add(RSC.F(NNC.R, value));
        }

        public static void K(ASC source, NNC context, NPD render, List<SMC> bottommost)
        {
            // The first inline's binding element is passed to every edge call; it is null when the
            // paragraph has no inlines.
            VCD line = context.Inlines.Count > 0 ? context.Inlines[0].BindingElement : null;

            // Even without borders each of the four outer edges is still passed to CSC.P, with a
            // null border.
            if (source == null)
            {
                CSC.P(null, IGBorderEdgeType.Left, context.BindingElement, line, render, Exttext.Namespace, bottommost, null, null);
                CSC.P(null, IGBorderEdgeType.Top, context.BindingElement, line, render, Exttext.Namespace, bottommost, null, null);
                CSC.P(null, IGBorderEdgeType.Right, context.BindingElement, line, render, Exttext.Namespace, bottommost, null, null);
                CSC.P(null, IGBorderEdgeType.Bottom, context.BindingElement, line, render, Exttext.Namespace, bottommost, null, null);
                return;
            }

            CSC.P(source.Left, IGBorderEdgeType.Left, context.BindingElement, line, render, Exttext.Namespace, bottommost, null, null);
            // Top and Bottom also receive the Left and Right edges, while the side edges get null
            // for those two arguments. Between and Bar are not passed to CSC.P here.
            CSC.P(source.Top, IGBorderEdgeType.Top, context.BindingElement, line, render, Exttext.Namespace, bottommost, source.Left, source.Right);
            CSC.P(source.Right, IGBorderEdgeType.Right, context.BindingElement, line, render, Exttext.Namespace, bottommost, null, null);
            CSC.P(source.Bottom, IGBorderEdgeType.Bottom, context.BindingElement, line, render, Exttext.Namespace, bottommost, source.Left, source.Right);
        }

        /// <summary>
        /// Equality is decided on the OpenXML elements, not on the converted CSC edges. A null
        /// argument on either side gives false, even when both are null. It checks Left, Top,
        /// Right, Bottom and Between in turn; an edge missing from both sets counts as equal, and
        /// one missing from just one set makes them unequal.
        /// </summary>
        public static bool L(ASC first, ASC second)
        {
            if ((first == null) || (second == null))
            {
                return false;
            }
            if (null != first.OpenXmlBorders.LeftBorder)
            {
                if (null == second.OpenXmlBorders.LeftBorder)
                {
                    return false;
                }

                if (!L((BorderType)first.OpenXmlBorders.LeftBorder, (BorderType)second.OpenXmlBorders.LeftBorder))
                {
                    return false;
                }
            }
            else if (null != second.OpenXmlBorders.LeftBorder)
            {
                return false;
            }

            if (null != first.OpenXmlBorders.TopBorder)
            {
                if (null == second.OpenXmlBorders.TopBorder)
                {
                    return false;
                }

                if (!L((BorderType)first.OpenXmlBorders.TopBorder, (BorderType)second.OpenXmlBorders.TopBorder))
                {
                    return false;
                }
            }
            else if (null != second.OpenXmlBorders.TopBorder)
            {
                return false;
            }

            if (null != first.OpenXmlBorders.RightBorder)
            {
                if (null == second.OpenXmlBorders.RightBorder)
                {
                    return false;
                }

                if (!L((BorderType)first.OpenXmlBorders.RightBorder, (BorderType)second.OpenXmlBorders.RightBorder))
                {
                    return false;
                }
            }
            else if (null != second.OpenXmlBorders.RightBorder)
            {
                return false;
            }

            if (null != first.OpenXmlBorders.BottomBorder)
            {
                if (null == second.OpenXmlBorders.BottomBorder)
                {
                    return false;
                }

                if (!L((BorderType)first.OpenXmlBorders.BottomBorder, (BorderType)second.OpenXmlBorders.BottomBorder))
                {
                    return false;
                }
            }
            else if (null != second.OpenXmlBorders.BottomBorder)
            {
                return false;
            }

            if (null != first.OpenXmlBorders.BetweenBorder)
            {
                if (null == second.OpenXmlBorders.BetweenBorder)
                {
                    return false;
                }

                if (!L((BorderType)first.OpenXmlBorders.BetweenBorder, (BorderType)second.OpenXmlBorders.BetweenBorder))
                {
                    return false;
                }
            }
            else if (null != second.OpenXmlBorders.BetweenBorder)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Widens the NPD area by the edge widths in K. Left and Top move F and G back and add the
        /// same amount to H and I; Right and Bottom only add to H and I. Example: F=10, H=100,
        /// Left.K=2, Right.K=3 gives F=8 and H=105.
        /// </summary>
        public void M(NPD render)
        {
            if (Left != null)
            {
                render.F -= Left.K;
                render.H += Left.K;
            }

            if (Top != null)
            {
                render.G -= Top.K;
                render.I += Top.K;
            }

            if (Right != null)
            {
                render.H += Right.K;
            }

            if (Bottom != null)
            {
                render.I += Bottom.K;
            }
        }

        /// <summary>
        /// Shallow copy: the clone shares the same OpenXML element and the same CSC edge objects,
        /// so changing an edge object's state affects both. Reassigning an edge property on one
        /// copy does not change the other.
        /// </summary>
        public ASC N()
        {
            return new ASC(OpenXmlBorders, Left, Top, Right, Bottom, Between, Bar);
        }

        object ICloneable.Clone()
        {
            return N();
        }

        /// <summary>
        /// Compares seven attributes in turn: Val, Size, Space, ThemeColor, ThemeShade, ThemeTint
        /// and Color. When the first border has an attribute with a value, the second must have an
        /// equal value. When the first lacks one, the second must be null, so one side set and the
        /// other unset counts as unequal.
        /// </summary>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        private static bool L(BorderType first, BorderType second)
        {
            if ((null != first.Val) && first.Val.HasValue)
            {
                if (null == second.Val || !second.Val.HasValue)
                {
                    return false;
                }

                if (first.Val.Value != second.Val.Value)
                {
                    return false;
                }
            }
            else if (null != second.Val)
            {
                return false;
            }

            if ((null != first.Size) && first.Size.HasValue)
            {
                if (null == second.Size || !second.Size.HasValue)
                {
                    return false;
                }

                if (first.Size.Value != second.Size.Value)
                {
                    return false;
                }
            }
            else if (null != second.Size)
            {
                return false;
            }

            if ((null != first.Space) && first.Space.HasValue)
            {
                if (null == second.Space || !second.Space.HasValue)
                {
                    return false;
                }

                if (first.Space.Value != second.Space.Value)
                {
                    return false;
                }
            }
            else if (null != second.Space)
            {
                return false;
            }

            if ((null != first.ThemeColor) && first.ThemeColor.HasValue)
            {
                if (null == second.ThemeColor || !second.ThemeColor.HasValue)
                {
                    return false;
                }

                if (first.ThemeColor.Value != second.ThemeColor.Value)
                {
                    return false;
                }
            }
            else if (null != second.ThemeColor)
            {
                return false;
            }

            if ((null != first.ThemeShade) && first.ThemeShade.HasValue)
            {
                if (null == second.ThemeShade || !second.ThemeShade.HasValue)
                {
                    return false;
                }

                if (first.ThemeShade.Value != second.ThemeShade.Value)
                {
                    return false;
                }
            }
            else if (null != second.ThemeShade)
            {
                return false;
            }

            if ((null != first.ThemeTint) && first.ThemeTint.HasValue)
            {
                if (null == second.ThemeTint || !second.ThemeTint.HasValue)
                {
                    return false;
                }

                if (first.ThemeTint.Value != second.ThemeTint.Value)
                {
                    return false;
                }
            }
            else if (null != second.ThemeTint)
            {
                return false;
            }

            if ((null != first.Color) && first.Color.HasValue)
            {
                if (null == second.Color || !second.Color.HasValue)
                {
                    return false;
                }

                if (first.Color.Value != second.Color.Value)
                {
                    return false;
                }
            }
            else if (null != second.Color)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Private, so instances come only from J, which starts with no edges, and from N, which
        /// copies an existing set.
        /// </summary>
        private ASC(ParagraphBorders borders, CSC left, CSC top, CSC right, CSC bottom, CSC between, CSC bar)
        {
            OpenXmlBorders = borders;
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
            Between = between;
            Bar = bar;
        }

        /// <summary>
        /// OpenXmlBorders is fixed at creation, while the edge properties stay settable so that J
        /// can fill them in after construction.
        /// </summary>
        public ParagraphBorders OpenXmlBorders { get; private set; }
        public CSC Left { set; get; }
        public CSC Top { set; get; }
        public CSC Right { set; get; }
        public CSC Bottom { set; get; }
        public CSC Between { set; get; }
        public CSC Bar { set; get; }
    }
}
