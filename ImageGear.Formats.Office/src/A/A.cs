/*
 * Provides small value holders and drawing helpers for office documents: a spacing amount with a
 * rule, optional text size limits, a nested pagination exception, and fill holders that turn Open
 * XML fill elements into an XWC fill that later yields colors and brushes. It also provides a
 * nine-level text list style, where each Merge call layers new properties and returns a new
 * instance, three preset shapes, and a rule for choosing between two collision penalties. Each
 * shape registers named formulas through Formula.D, reads coordinates back through X, Y and
 * Formula.E, and returns the GVC paths it traces wrapped in NopiPathItem entries.
 */
using System;

namespace A
{
    internal class SpacingValue
    {
        /// <summary>
        /// The spacing amount; there is no range check, so negative or fractional values are kept
        /// exactly as assigned.
        /// </summary>
        private double _value;
        /// <summary>
        /// Rule paired with the amount; every constructor and Reset set it to GRC.A, so it differs
        /// from that only after a caller assigns Rule.
        /// </summary>
        private GRC _rule;

        /// <summary>
        /// Delegates to Reset so a new instance and a reset instance share one starting state:
        /// Value 0 and Rule GRC.A.
        /// </summary>
        public SpacingValue()
        {
            Reset();
        }

        /// <summary>
        /// Uses the same rule as Reset, so new SpacingValue(12) differs from new SpacingValue()
        /// only in Value, 12 against 0.
        /// </summary>
        public SpacingValue(double value)
        {
            this.Value = value;
            this.Rule  = GRC.A;
        }

        public double Value
        {
            get
            {
                return this._value;
            }
            set
            {
                this._value = value;
            }
        }

        public GRC Rule
        {
            get
            {
                return _rule;
            }
            set
            {
                _rule = value;
            }
        }

        /// <summary>
        /// Changes this object in place, so every holder of the same reference sees Value 0 and
        /// Rule GRC.A afterwards.
        /// </summary>
        public void Reset()
        {
            this.Value = 0;
            this.Rule  = GRC.A;
        }
    }

    /// <summary>
    /// Groups two optional widths and three optional line heights, each a nullable double where
    /// null means the limit is unset; nothing here checks that MinWidth stays at or below MaxWidth.
    /// </summary>
    internal class TextSizeLimits
    {
        private double? _minWidth, _maxWidth;

        private double? _firstLineHeight, _lastLineHeight, _maxLineHeight;

        /// <summary>
        /// Assigning null matches the field defaults, so a new instance reports HasValue false for
        /// all five limits until a caller sets them.
        /// </summary>
        public TextSizeLimits()
        {
            this.MinWidth        = null;
            this.MaxWidth        = null;
            this.FirstLineHeight = null;
            this.LastLineHeight  = null;
            this.MaxLineHeight   = null;
        }

        public double? MinWidth
        {
            get
            {
                return this._minWidth;
            }

            set
            {
                this._minWidth = value;
            }
        }

        public double? MaxWidth
        {
            get
            {
                return _maxWidth;
            }

            set
            {
                _maxWidth = value;
            }
        }

        public double? FirstLineHeight
        {
            get
            {
                return _firstLineHeight;
            }

            set
            {
                _firstLineHeight = value;
            }
        }

        public double? LastLineHeight
        {
            get
            {
                return _lastLineHeight;
            }

            set
            {
                _lastLineHeight = value;
            }
        }

        public double? MaxLineHeight
        {
            get
            {
                return _maxLineHeight;
            }

            set
            {
                _maxLineHeight = value;
            }
        }
    }

    /// <summary>
    /// Holds no state or behavior of its own; it only serves as the enclosing type for the nested
    /// pagination exception.
    /// </summary>
    internal class ExcelPagination
    {
        public ExcelPagination()
        {
        }

        /// <summary>
        /// An <see cref="ArgumentException"/> that describes an error in the Excel pagination.
        /// </summary>
        [Serializable]
        internal class IGExcelPaginationException : ArgumentException
        {
            /// <summary>
            /// This constructor and the three below each forward straight to the matching
            /// ArgumentException overload and add nothing of their own.
            /// </summary>
            public IGExcelPaginationException(String message)
                : base(message)
            {
            }

            public IGExcelPaginationException(String message, Exception innerException)
                : base(message, innerException)
            {
            }

            /// <summary>
            /// This overload fills ParamName on the base exception, so a handler can see which
            /// argument was rejected.
            /// </summary>
            public IGExcelPaginationException(
                String message,
                String paramName)
                : base(message, paramName)
            {
            }

            public IGExcelPaginationException(
                String message,
                String paramName,
                Exception innerException)
                : base(message, paramName, innerException)
            {
            }
        }
    }

    /// <summary>
    /// An abstract base class for brush elements in PowerPoint and Excel.
    /// </summary>
    internal abstract class FillBrushBase
    {
        /// <summary>
        /// The fill that every brush reads. The protected default constructor replaces the null
        /// initializer with a no-fill XWC, while the copy constructor leaves it null when the
        /// source's fill is null.
        /// </summary>
        private XWC _fill = null;

        /// <summary>
        /// Base constructor for the inheriting brush classes.
        /// </summary>
        protected FillBrushBase()
        {
            // Derived classes that chain to this constructor start with a non-null, empty fill
            // that ApplyFill or SetFill can then replace.
            this._fill = new XWC(); // default is noFill
        }

        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="copy">The element to copy</param>
        protected FillBrushBase(FillBrushBase copy)
        {
            // The copy's fill is the result of FB on the source fill; when the source's field is
            // null, this field stays null until SetFill or ApplyFill assigns one.
            if (copy._fill != null)
                this._fill = copy._fill.FB();
        }

        /// <summary>
        /// The fill style.
        /// </summary>
        public XWC FillStyle
        {
            // Returns the field itself; it is null only for an instance copied from one whose fill
            // was null, with no fill set since.
            get
            {
                return this._fill;
            }
        }

        /// <summary>
        /// Gets the color for a theme's color alias.
        /// </summary>
        public System.Windows.Media.Color? GetColor(CTC colorMap)
        {
            // Hands the color map straight to GB on the current fill and returns its nullable
            // result unchanged.
            return this._fill.GB(colorMap);
        }

        /// <summary>
        /// Creates a brush for the fill within the specified bounds.
        /// </summary>
        public System.Windows.Media.Brush CreateBrush(CTC colorMap, System.Windows.Rect bounds, double value)
        {
            // Passes the color map, the target bounds and the extra value through to HB unchanged,
            // so the resulting brush is whatever the fill produces for those bounds.
            return this._fill.HB(colorMap, bounds, value);
        }

        /// <summary>
        /// Replaces the current fill outright, including a fill that was built up from style
        /// references, with a new XWC built from the solid fill. The gradient overload below works
        /// the same way.
        /// </summary>
        public void SetFill(DocumentFormat.OpenXml.Drawing.SolidFill fill)
        {
            this._fill = new XWC(fill);
        }

        public void SetFill(DocumentFormat.OpenXml.Drawing.GradientFill fill)
        {
            this._fill = new XWC(fill);
        }

        /// <summary>
        /// The argument is never read, so any call, even one passing null, resets the fill to an
        /// empty XWC.
        /// </summary>
        public void SetFill(DocumentFormat.OpenXml.Drawing.NoFill fill)
        {
            this._fill = new XWC(); // no fill
        }

        /// <summary>
        /// Unlike the overloads that replace the fill, a style reference is layered onto the
        /// existing fill through IB. A new XWC is built from the reference only when no fill exists
        /// yet.
        /// </summary>
        public void SetFill(DocumentFormat.OpenXml.Drawing.StyleMatrixReferenceType reference)
        {
            if (this._fill == null) this._fill = new XWC(reference);
            else this._fill.IB(reference);
        }

        /// <summary>
        /// Follows the same choice as the style matrix overload: build from the background
        /// reference when there is no fill, otherwise pass the reference to IB on the current fill.
        /// </summary>
        public void SetFill(DocumentFormat.OpenXml.Presentation.BackgroundStyleReference reference)
        {
            if (this._fill == null) this._fill = new XWC(reference);
            else this._fill.IB(reference);
        }

        /// <summary>
        /// Tests the element against each fill type in turn and stops at the first match. A null
        /// element, a pattern fill, a group fill or any other element type leaves the current fill
        /// as it was.
        /// </summary>
        protected void ApplyFill(DocumentFormat.OpenXml.OpenXmlElement element)
        {
            if (element == null) return;
            DocumentFormat.OpenXml.Drawing.NoFill noFill = element as DocumentFormat.OpenXml.Drawing.NoFill;
            if (noFill != null)
            {
                this._fill = new XWC(); // no fill
                return;
            }

            DocumentFormat.OpenXml.Drawing.SolidFill solidFill = element as DocumentFormat.OpenXml.Drawing.SolidFill;
            if (solidFill != null)
            {
                this._fill = new XWC(solidFill);
                return;
            }

            DocumentFormat.OpenXml.Drawing.GradientFill gradientFill = element as DocumentFormat.OpenXml.Drawing.GradientFill;
            if (gradientFill != null)
            {
                this._fill = new XWC(gradientFill);
                return;
            }

            // Pattern and group fills are recognized but not converted. For example, an
            // ElementFill built from a PatternFill keeps the empty XWC that the base constructor
            // assigned.
            DocumentFormat.OpenXml.Drawing.PatternFill patternFill = element as DocumentFormat.OpenXml.Drawing.PatternFill;
            if (patternFill != null)
                return;

            DocumentFormat.OpenXml.Drawing.GroupFill groupFill = element as DocumentFormat.OpenXml.Drawing.GroupFill;
            if (groupFill != null)
                return;
        }
    }

    /// <summary>
    /// A class that represents the list of text styles for a Title, Outline, or 'other' text shape.
    /// </summary>
    internal class TextListStyle
    {
        /// <summary>
        /// Nine slots, where index 0 holds level 1 and index 8 holds level 9. Every constructor
        /// fills all nine, and GetLevel and the Merge methods index them without null checks.
        /// </summary>
        private readonly YYC[] _levels = new YYC[9];
        /// <summary>
        /// Set only by the private constructors; an instance made through the public constructor
        /// reports a null ColorMap until a Merge returns a new instance that carries a map.
        /// </summary>
        private readonly CTC _colorMap;

        /// <summary>
        /// Initializes a new instance that defaults each of the 9 levels, paragraph properties and text run properties
        /// </summary>
        public TextListStyle(DocumentFormat.OpenXml.Presentation.TextListStyleType listStyle, bool flag)
        {
            // Initialize each of the 9 paragraph levels with the specified text list style
            if (listStyle == null)
            {
                // no list style specified, so default each level
                DefaultLevels();
                // Leaves the nine default levels from DefaultLevels in place; the color map also
                // stays null on this path.
                return;
            }

            // Each level is built from its own LevelN element, which is null when the list style
            // omits that level; the same flag goes to all nine levels.
            this._levels[0] = new YYC(listStyle.Level1ParagraphProperties, flag);
            this._levels[1] = new YYC(listStyle.Level2ParagraphProperties, flag);
            this._levels[2] = new YYC(listStyle.Level3ParagraphProperties, flag);
            this._levels[3] = new YYC(listStyle.Level4ParagraphProperties, flag);
            this._levels[4] = new YYC(listStyle.Level5ParagraphProperties, flag);
            this._levels[5] = new YYC(listStyle.Level6ParagraphProperties, flag);
            this._levels[6] = new YYC(listStyle.Level7ParagraphProperties, flag);
            this._levels[7] = new YYC(listStyle.Level8ParagraphProperties, flag);
            this._levels[8] = new YYC(listStyle.Level9ParagraphProperties, flag);
        }

        /// <summary>
        /// Initializes a new instance with the specified text styles.
        /// </summary>
        private TextListStyle(YYC[] levels, CTC colorMap)
        {
            // Copy the specified paragraph properties
            this._levels = levels;

            // Set each of these paragraph properties parent as this instance
            for (int index = 0; index < this._levels.Length; index++)
                this._levels[index].U(this);

            // Set the master color map
            this._colorMap = colorMap;
        }

        /// <summary>
        /// Initializes a new instance with the specified text styles.
        /// </summary>
        private TextListStyle(TextListStyle source, CTC colorMap)
        {
            // Use the master color map from the source
            this._colorMap = colorMap;

            // A null source gives default levels but still keeps the color map assigned above, so
            // the map is already set when DefaultLevels hands this instance to each new level.
            if (source == null)
            {
                // no list style specified, so default each level
                DefaultLevels();
                return;
            }

            // Initialize each of the 9 paragraph levels with the source section
            this._levels[0] = source._levels[0].Q();
            // Each level is the result of Q on the matching source level, so the source must have
            // all nine slots filled, which every constructor ensures.
            this._levels[1] = source._levels[1].Q();
            this._levels[2] = source._levels[2].Q();
            this._levels[3] = source._levels[3].Q();
            this._levels[4] = source._levels[4].Q();
            this._levels[5] = source._levels[5].Q();
            this._levels[6] = source._levels[6].Q();
            this._levels[7] = source._levels[7].Q();
            this._levels[8] = source._levels[8].Q();
        }

        public CTC ColorMap
        {
            get
            {
                return _colorMap;
            }
        }

        /// <summary>
        /// Merges the list style properties from the source into this instance, where the source higher-priority.
        /// </summary>
        public TextListStyle Merge(DocumentFormat.OpenXml.Presentation.TextListStyleType listStyle, CTC colorMap)
        {
            // Even when there is nothing to merge, the result is a new instance, built from Q
            // copies of each level, that carries the given color map instead of the current one.
            if (listStyle == null) return new TextListStyle(this, colorMap);
            YYC[] merged = new YYC[9];
            merged[0] = this._levels[0].S(listStyle.Level1ParagraphProperties);
            merged[1] = this._levels[1].S(listStyle.Level2ParagraphProperties);
            merged[2] = this._levels[2].S(listStyle.Level3ParagraphProperties);
            merged[3] = this._levels[3].S(listStyle.Level4ParagraphProperties);
            merged[4] = this._levels[4].S(listStyle.Level5ParagraphProperties);
            merged[5] = this._levels[5].S(listStyle.Level6ParagraphProperties);
            merged[6] = this._levels[6].S(listStyle.Level7ParagraphProperties);
            merged[7] = this._levels[7].S(listStyle.Level8ParagraphProperties);
            merged[8] = this._levels[8].S(listStyle.Level9ParagraphProperties);
            // Both private constructors in use here keep their inputs. This one adopts the merged
            // array as its levels and calls U(this) on every entry, so all nine results of S must
            // be non-null.
            return new TextListStyle(merged, colorMap);
        }

        public TextListStyle Merge(DocumentFormat.OpenXml.Drawing.ListStyle listStyle)
        {
            // This overload and the two after it keep this instance's own color map; only the
            // presentation list style overload can change it.
            if (listStyle == null) return new TextListStyle(this, _colorMap);
            YYC[] merged = new YYC[9];
            merged[0] = this._levels[0].S(listStyle.Level1ParagraphProperties);
            merged[1] = this._levels[1].S(listStyle.Level2ParagraphProperties);
            merged[2] = this._levels[2].S(listStyle.Level3ParagraphProperties);
            merged[3] = this._levels[3].S(listStyle.Level4ParagraphProperties);
            merged[4] = this._levels[4].S(listStyle.Level5ParagraphProperties);
            merged[5] = this._levels[5].S(listStyle.Level6ParagraphProperties);
            merged[6] = this._levels[6].S(listStyle.Level7ParagraphProperties);
            merged[7] = this._levels[7].S(listStyle.Level8ParagraphProperties);
            merged[8] = this._levels[8].S(listStyle.Level9ParagraphProperties);
            return new TextListStyle(merged, _colorMap);
        }

        /// <summary>
        /// A font reference has no per-level parts, so the same reference is merged into all nine
        /// levels.
        /// </summary>
        public TextListStyle Merge(DocumentFormat.OpenXml.Drawing.FontReference fontReference)
        {
            if (fontReference == null) return new TextListStyle(this, _colorMap);
            YYC[] merged = new YYC[9];
            for (int index = 0; index < merged.Length; index++)
                merged[index] = this._levels[index].S(fontReference);
            return new TextListStyle(merged, _colorMap);
        }

        /// <summary>
        /// Like the font reference overload, one cell text style is merged into all nine levels in
        /// turn.
        /// </summary>
        public TextListStyle Merge(DocumentFormat.OpenXml.Drawing.TableCellTextStyle cellTextStyle)
        {
            if (cellTextStyle == null) return new TextListStyle(this, _colorMap);
            YYC[] merged = new YYC[9];
            for (int index = 0; index < merged.Length; index++)
                merged[index] = this._levels[index].S(cellTextStyle);
            return new TextListStyle(merged, _colorMap);
        }

        /// <summary>
        /// Gets the merged text paragraph properties for the specified text level.
        /// </summary>
        public YYC GetLevel(int level)
        {
            // Out-of-range levels fall back to the last slot instead of throwing. For example, -1
            // and 9 both return index 8, while 0 returns the first level, so callers pass
            // zero-based levels.
            if (level < 0 || level >= this._levels.Length)
                level = this._levels.Length - 1; // default to 9th level
            return this._levels[level];
        }

        /// <summary>
        /// Gives every slot a fresh YYC built with this instance. In the public constructor this
        /// runs while the color map is still null.
        /// </summary>
        private void DefaultLevels()
        {
            // no list style specified, so default each level
            for (int index = 0; index < this._levels.Length; index++)
                this._levels[index] = new YYC(this);
        }
    }

    /// <summary>
    /// A fill taken from a single Open XML element, with Clone for producing independent instances
    /// through the base copy constructor.
    /// </summary>
    internal class ElementFill : FillBrushBase
    {
        /// <summary>
        /// The base default constructor runs first and sets an empty fill, so an element that
        /// ApplyFill does not convert, or a null one, yields no fill rather than a null field.
        /// </summary>
        public ElementFill(DocumentFormat.OpenXml.OpenXmlElement element)
        {
            this.ApplyFill(element);
        }

        private ElementFill(ElementFill copy) : base(copy)
        {
        }

        /// <summary>
        /// Uses the private copy constructor, so the clone's fill comes from FB on this instance's
        /// fill.
        /// </summary>
        public ElementFill Clone()
        {
            return new ElementFill(this);
        }
    }

    /// <summary>
    /// An eight-sided preset shape whose corner cut-offs come from the calculated formulas.
    /// </summary>
    internal class OctagonShape : CNC
    {
        public OctagonShape(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        /// <summary>
        /// Registers the two base formulas in this override of U. T then adds its calculated values
        /// through the same Formula object.
        /// </summary>
        protected override void U()
        {
            // Formulas
            this.Formula.D(JZC.B(1540), JZC.B(11651));
            this.Formula.D(JZC.B(1568), JZC.B(12425));
        }

        /// <summary>
        /// All fourteen calculated values are registered before any X, Y or Formula.E read, because
        /// those reads look up formulas by name.
        /// </summary>
        protected override System.Collections.Generic.ICollection<NopiPathItem> T(System.Collections.Generic.ICollection<NopiElement> handles)
        {
            // calculated values
            this.Formula.D(JZC.B(1586), JZC.B(1591));
            this.Formula.D(JZC.B(1624), JZC.B(1629));
            this.Formula.D(JZC.B(12436), JZC.B(1963));
            this.Formula.D(JZC.B(12443), JZC.B(12450));
            this.Formula.D(JZC.B(12471), JZC.B(1805));
            this.Formula.D(JZC.B(12478), JZC.B(12485));
            this.Formula.D(JZC.B(12506), JZC.B(12513));
            this.Formula.D(JZC.B(6849), JZC.B(12534));
            this.Formula.D(JZC.B(7019), JZC.B(12559));
            this.Formula.D(JZC.B(1388), JZC.B(12584));
            this.Formula.D(JZC.B(1416), JZC.B(11795));
            this.Formula.D(JZC.B(1444), JZC.B(12603));
            this.Formula.D(JZC.B(1472), JZC.B(12624));
            // The four edges and the six corner points below are read after the formulas above are
            // in place. Reordering the reads ahead of the D calls would look up names that are not
            // registered yet.
            double left = this.X(JZC.B(1515));
            double right = this.X(JZC.B(1518));
            double top = this.Y(JZC.B(1113));
            double bottom = this.Y(JZC.B(2094));
            double topX1 = this.X(JZC.B(12436));
            double topX2 = this.X(JZC.B(12443));
            // sideY1 reads the same calculated value as topX1, once through Y instead of X.
            double sideY1 = this.Y(JZC.B(12436));
            double sideY2 = this.Y(JZC.B(12506));
            double bottomX1 = this.X(JZC.B(12471));
            double bottomX2 = this.X(JZC.B(12478));

            // text rectangle
            this.V.Left   = this.Formula.E(JZC.B(1388));
            // Left and top insets are used directly, while right and bottom subtract their insets
            // from Width and Height. With Width 100 and a right inset of 10, for example, Right is
            // 90.
            this.V.Top    = this.Formula.E(JZC.B(1444));
            this.V.Right  = this.Width - this.Formula.E(JZC.B(1416));
            this.V.Bottom = this.Height - this.Formula.E(JZC.B(1472));

            // shape
            GVC path = GVC.HE(this.Shape.BindingElement, JZC.B(12645));
            // The outline runs clockwise through eight vertices: across the top from topX1 to
            // topX2, down the right side at sideY1 and sideY2, back along the bottom, and up the
            // left side. IsClosed joins the last vertex to the first.
            path.IsClosed = true;
            path.EF();
            path.TC(topX1, top, true);
            path.HF(topX2, top, true);
            path.HF(right, sideY1, true);
            path.HF(right, sideY2, true);
            path.HF(bottomX2, bottom, true);
            path.HF(bottomX1, bottom, true);
            path.HF(left, sideY2, true);
            path.HF(left, sideY1, true);
            // ShapeTransform is applied after every point is added, followed by FF and QC, in the
            // same order as in the other shapes here.
            path.GF(this.ShapeTransform);
            path.FF();
            path.QC();
            // The shape returns this single path item, with a capacity of one in the list.
            NopiPathItem shapePath = new NopiPathItem(path, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            System.Collections.Generic.List<NopiPathItem> paths = new System.Collections.Generic.List<NopiPathItem>(1);
            paths.Add(shapePath);
            return paths;
        }
    }

    /// <summary>
    /// A rectangle with one corner cut diagonally, using a single base formula.
    /// </summary>
    internal class SnipSingleCornerRectangleShape : CNC
    {
        public SnipSingleCornerRectangleShape(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        /// <summary>
        /// Registers the one base formula that the calculated values in T build on.
        /// </summary>
        protected override void U()
        {
            // Formulas
            this.Formula.D(JZC.B(11041), JZC.B(11651));
        }

        /// <summary>
        /// Registers five calculated values before reading them, then reads the edges and the two
        /// snip coordinates.
        /// </summary>
        protected override System.Collections.Generic.ICollection<NopiPathItem> T(System.Collections.Generic.ICollection<NopiElement> handles)
        {
            // calculated values
            this.Formula.D(JZC.B(12672), JZC.B(12675));
            this.Formula.D(JZC.B(1736), JZC.B(12706));
            this.Formula.D(JZC.B(1772), JZC.B(1777));
            this.Formula.D(JZC.B(1444), JZC.B(12735));
            this.Formula.D(JZC.B(1416), JZC.B(12756));
            double left = this.X(JZC.B(1515));
            double right = this.X(JZC.B(1518));
            double top = this.Y(JZC.B(1113));
            double bottom = this.Y(JZC.B(2094));
            // snipX ends the top edge and snipY starts the right edge, so the diagonal between
            // them forms the cut corner.
            double snipX = this.X(JZC.B(1772));
            double snipY = this.Y(JZC.B(1736));

            // text rectangle
            this.V.Left   = this.Formula.E(JZC.B(1515));
            // The left inset is the same formula read as the left edge and the bottom inset is the
            // one read as the bottom edge; only top and right use values calculated here.
            this.V.Top    = this.Formula.E(JZC.B(1444));
            this.V.Right  = this.Width - this.Formula.E(JZC.B(1416));
            this.V.Bottom = this.Height - this.Formula.E(JZC.B(2094));

            // shape
            GVC path = GVC.HE(this.Shape.BindingElement, JZC.B(12775));
            path.IsClosed = true;
            path.EF();
            // The five vertices run from the top-left corner, along the top to the snip,
            // diagonally down to the right side, then to the bottom-right and bottom-left corners.
            // Closing the path returns to the start.
            path.TC(left, top, true);
            path.HF(snipX, top, true);
            path.HF(right, snipY, true);
            path.HF(right, bottom, true);
            path.HF(left, bottom, true);
            path.GF(this.ShapeTransform);
            path.FF();
            path.QC();
            NopiPathItem shapePath = new NopiPathItem(path, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            System.Collections.Generic.List<NopiPathItem> paths = new System.Collections.Generic.List<NopiPathItem>(1);
            paths.Add(shapePath);
            return paths;
        }
    }

    /// <summary>
    /// A preset shape drawn as two filled regions plus a separate outline, built mostly from
    /// elliptical arcs.
    /// </summary>
    internal class ThreePartArcShape : CNC
    {
        public ThreePartArcShape(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        /// <summary>
        /// Registers three base formulas that the long run of calculated values in T builds on.
        /// </summary>
        protected override void U()
        {
            // Formulas
            this.Formula.D(JZC.B(1540), JZC.B(1549));
            this.Formula.D(JZC.B(1568), JZC.B(5704));
            this.Formula.D(JZC.B(1577), JZC.B(1549));
        }

        /// <summary>
        /// Every calculated value is registered before the first coordinate read, because later
        /// formulas and the X, Y and Formula.E reads all look values up by name.
        /// </summary>
        protected override System.Collections.Generic.ICollection<NopiPathItem> T(
            System.Collections.Generic.ICollection<NopiElement> handles)
        {
            // Calculated values
            this.Formula.D(JZC.B(7944), JZC.B(12794));
            this.Formula.D(JZC.B(1624), JZC.B(8023));
            this.Formula.D(JZC.B(1586), JZC.B(7988));
            this.Formula.D(JZC.B(8291), JZC.B(1963));
            this.Formula.D(JZC.B(8296), JZC.B(1805));
            this.Formula.D(JZC.B(8301), JZC.B(8306));
            this.Formula.D(JZC.B(12821), JZC.B(12826));
            this.Formula.D(JZC.B(8355), JZC.B(12849));
            this.Formula.D(JZC.B(8379), JZC.B(8384));
            this.Formula.D(JZC.B(8405), JZC.B(8410));
            this.Formula.D(JZC.B(8431), JZC.B(8438));
            this.Formula.D(JZC.B(8459), JZC.B(8466));
            this.Formula.D(JZC.B(1350), JZC.B(12868));
            this.Formula.D(JZC.B(5309), JZC.B(12891));
            this.Formula.D(JZC.B(1662), JZC.B(5363));
            this.Formula.D(JZC.B(8539), JZC.B(11675));
            this.Formula.D(JZC.B(1836), JZC.B(12924));
            this.Formula.D(JZC.B(8565), JZC.B(12945));
            this.Formula.D(JZC.B(8587), JZC.B(8592));
            this.Formula.D(JZC.B(8613), JZC.B(8618));
            this.Formula.D(JZC.B(8639), JZC.B(8644));
            this.Formula.D(JZC.B(7019), JZC.B(12962));
            this.Formula.D(JZC.B(5519), JZC.B(12983));
            this.Formula.D(JZC.B(13004), JZC.B(13009));
            this.Formula.D(JZC.B(8727), JZC.B(8732));
            this.Formula.D(JZC.B(8753), JZC.B(8758));
            this.Formula.D(JZC.B(1928), JZC.B(13030));
            this.Formula.D(JZC.B(13051), JZC.B(13056));
            this.Formula.D(JZC.B(8824), JZC.B(8831));
            this.Formula.D(JZC.B(13077), JZC.B(13082));
            this.Formula.D(JZC.B(1700), JZC.B(13103));
            this.Formula.D(JZC.B(8895), JZC.B(13122));
            this.Formula.D(JZC.B(8965), JZC.B(8978));
            this.Formula.D(JZC.B(9029), JZC.B(13141));
            this.Formula.D(JZC.B(9003), JZC.B(13162));
            this.Formula.D(JZC.B(9055), JZC.B(9062));
            this.Formula.D(JZC.B(9081), JZC.B(13183));
            this.Formula.D(JZC.B(9115), JZC.B(9394));
            this.Formula.D(JZC.B(13206), JZC.B(13221));
            this.Formula.D(JZC.B(9199), JZC.B(13248));
            this.Formula.D(JZC.B(9157), JZC.B(9427));
            this.Formula.D(JZC.B(13277), JZC.B(13290));

            // Only the left, top and bottom edges are needed, because the right-hand side of the
            // outline is formed by arc end points.
            double left = this.X(JZC.B(1515));
            double top = this.Y(JZC.B(1113));
            double bottom = this.Y(JZC.B(2094));

            // arc radii
            double radiusX = this.Formula.E(JZC.B(12821));
            // The radii come from Formula.E rather than X or Y, so they are plain values and not
            // positioned coordinates.
            double radiusY = this.Formula.E(JZC.B(13319));

            double x1 = this.X(JZC.B(1836));
            double x2 = this.X(JZC.B(1928));
            double x3 = this.X(JZC.B(5519));
            double x4 = this.X(JZC.B(13077));
            double x5 = this.X(JZC.B(13004));
            double x6 = this.X(JZC.B(13051));
            double y1 = this.Y(JZC.B(1700));
            // x7 reads the same calculated value as radiusX, but through X, so it is a coordinate
            // rather than a length.
            double x7 = this.X(JZC.B(12821));
            double x8 = this.X(JZC.B(8291));
            double x9 = this.X(JZC.B(9003));
            double y2 = this.Y(JZC.B(9029));
            // One angle and one direction flag are shared by every arc below. Each KF call passes
            // the same radii and angle, varying only the direction flag and the end point.
            double angle = this.Z();
            // Arcs that pass !co sweep the opposite way to those that pass co, so flipping this
            // flag mirrors every arc's direction together.
            bool co = this.IsCounterClockWise;

            // first path
            GVC a = GVC.HE(this.Shape.BindingElement, JZC.B(13322));
            // The first region is closed and starts at (x4, top). It runs through two points at
            // y1, then returns through three arcs and a line.
            a.IsClosed = true;
            a.EF();
            a.TC(x4, top, true);
            a.HF(x6, y1, true);
            a.HF(x5, y1, true);
            a.KF(radiusX, radiusY, angle, false, co, x1, bottom, true);
            a.KF(radiusX, radiusY, angle, false, co, x9, y2, true);
            // This third arc is the only one in the first region that uses !co, turning back
            // toward (x3, y1) before the closing line.
            a.KF(radiusX, radiusY, angle, false, !co, x3, y1, true);
            a.HF(x2, y1, true);
            a.GF(this.ShapeTransform);
            a.FF();
            a.QC();

            // second path
            GVC b = GVC.HE(this.Shape.BindingElement, JZC.B(13351));
            // The second region is closed and bounded by two arcs joined by straight runs along
            // the bottom and top edges.
            b.IsClosed = true;
            b.EF();
            b.TC(x7, bottom, true);
            b.KF(radiusX, radiusY, angle, false, co, left, top, true);
            b.HF(x8, top, true);
            b.KF(radiusX, radiusY, angle, false, !co, x1, bottom, true);
            b.GF(this.ShapeTransform);
            b.FF();
            b.QC();

            // outline
            GVC c = GVC.HE(this.Shape.BindingElement, JZC.B(13380));
            // The outline leaves IsClosed unset and retraces the edges of both regions in one open
            // path, ending with two consecutive arcs.
            c.EF();
            c.TC(x9, y2, true);
            c.KF(radiusX, radiusY, angle, false, !co, x3, y1, true);
            c.HF(x2, y1, true);
            c.HF(x4, top, true);
            c.HF(x6, y1, true);
            c.HF(x5, y1, true);
            c.KF(radiusX, radiusY, angle, false, co, x1, bottom, true);
            c.HF(x7, bottom, true);
            c.KF(radiusX, radiusY, angle, false, co, left, top, true);
            c.HF(x8, top, true);
            c.KF(radiusX, radiusY, angle, false, !co, x9, y2, true);
            c.KF(radiusX, radiusY, angle, false, !co, x1, bottom, true);
            c.GF(this.ShapeTransform);
            c.FF();
            c.QC();
            // The regions use fill modes Norm and DarkenLess with false as the second argument.
            // The outline alone passes true, with fill mode None.
            NopiPathItem d = new NopiPathItem(a, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            NopiPathItem e = new NopiPathItem(b, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.DarkenLess);
            // The list keeps the two regions ahead of the outline; the items go in as first
            // region, second region, then outline.
            NopiPathItem f = new NopiPathItem(c, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.None); // path fill 'none'
            System.Collections.Generic.List<NopiPathItem> g = new System.Collections.Generic.List<NopiPathItem>(3);
            g.Add(d);
            g.Add(e);
            g.Add(f);
            return g;
        }
    }

    /// <summary>
    /// Values used for calculating collision penalties.
    /// </summary>
    internal class CollisionPenalty
    {
        /// <summary>
        /// The penalty amount; GetHigherPriority never compares it, since priority depends only on
        /// IsDirectFormatting.
        /// </summary>
        private double _value;
        /// <summary>
        /// Marks a penalty set directly on the collision; it decides which of two penalties wins in
        /// GetHigherPriority.
        /// </summary>
        private bool _isDirectFormatting;

        /// <summary>
        /// Initializes a new instance with the specified value as the penalty.
        /// </summary>
        public CollisionPenalty(double value, bool isDirectFormatting)
        {
            // Both values are stored as given, through the public setters.
            Value              = value;
            IsDirectFormatting = isDirectFormatting;
        }

        /// <summary>
        /// The value used to calculate a new collision penalty.
        /// </summary>
        public double Value
        {
            get
            {
                return this._value;
            }

            set
            {
                this._value = value;
            }
        }

        /// <summary>
        /// Flag indicating if the collision penalty was directly formatted to the collision, thereby
        /// giving it a high priority weight.
        /// </summary>
        public bool IsDirectFormatting
        {
            get
            {
                return _isDirectFormatting;
            }

            set
            {
                _isDirectFormatting = value;
            }
        }

        /// <summary>
        /// Gets the highest priority interaction.
        /// </summary>
        public static CollisionPenalty GetHigherPriority(CollisionPenalty first, CollisionPenalty second)
        {
            // A null argument yields the other argument, so two nulls yield null.
            if (first == null)
                return second;
            if (second == null)
                return first;
            // Ties go to the second argument: (direct, direct) returns second, and so does (not
            // direct, not direct) through the next test.
            if (first.IsDirectFormatting && second.IsDirectFormatting)
                return second;
            // A non-direct first loses whatever the second is, so (not direct, direct) also
            // returns second.
            if (!first.IsDirectFormatting)
                return second;
            // Reached only when first is direct and second is not, the single case in which first
            // wins.
            return first;
        }
    }
}
