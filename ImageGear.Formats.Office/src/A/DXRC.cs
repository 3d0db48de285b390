/*
 * Supports shape and text layout with several small types. TRC keeps a table of named numeric
 * guides and evaluates formulas made of an operator token followed by operand tokens, where each
 * operand is a guide name or a number. URC holds fixed default text settings, and VRC joins two
 * strings. WRC works out the vertical gap between two paragraphs from their styles' paragraph and
 * line spacing, asking the context's formatter to measure a first line when needed. XRC hands a
 * paragraph's runs to the WPF text formatter, and YRC wraps an ellipse element whose center, radii
 * and bounding box are set together.
 */
namespace A {
    using System;
    using System.Collections.Generic;
    using System.Windows;
    using System.Windows.Media;
    /// <summary>
    /// Formula evaluator over a case-insensitive table of named guides. Each formula is computed
    /// once and its number stored, so a guide must exist before any formula that names it is
    /// evaluated.
    /// </summary>
    internal class TRC {
        /// <summary>
        /// Fixed guides copied into every instance before the page size and the built-in formulas;
        /// capacity 9 matches the nine entries added below.
        /// </summary>
        private static readonly Dictionary<string, double> BuiltInValues = new Dictionary<string, double>(9, StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Built-in guides defined by formulas and evaluated by each constructor; capacity 21
        /// matches the entries added below. Some entries share the same formula text.
        /// </summary>
        private static readonly Dictionary<string, string> BuiltInFormulas = new Dictionary<string, string>(21, StringComparer.OrdinalIgnoreCase);
        static TRC() {
            BuiltInValues[JZC.B(13657)] = 270.0;
            BuiltInValues[JZC.B(13666)] = 135.0;
            BuiltInValues[JZC.B(13675)] = 225.0;
            BuiltInValues[JZC.B(13684)] = 315.0;
            BuiltInValues[JZC.B(13693)] = 180.0;
            BuiltInValues[JZC.B(13700)] = 90.0;
            BuiltInValues[JZC.B(13707)] = 45.0;
            // Two different names both map to 0.0.
            BuiltInValues[JZC.B(1515)] = 0.0;
            BuiltInValues[JZC.B(1113)] = 0.0;
            BuiltInFormulas[JZC.B(2094)] = JZC.B(13714);
            BuiltInFormulas[JZC.B(8213)] = JZC.B(13725);
            BuiltInFormulas[JZC.B(1533)] = JZC.B(13750);
            BuiltInFormulas[JZC.B(13775)] = JZC.B(13782);
            BuiltInFormulas[JZC.B(13807)] = JZC.B(13814);
            BuiltInFormulas[JZC.B(13839)] = JZC.B(13846);
            BuiltInFormulas[JZC.B(13871)] = JZC.B(13878);
            BuiltInFormulas[JZC.B(13903)] = JZC.B(13908);
            BuiltInFormulas[JZC.B(1518)] = JZC.B(13923);
            BuiltInFormulas[JZC.B(13934)] = JZC.B(13939);
            BuiltInFormulas[JZC.B(13954)] = JZC.B(13963);
            BuiltInFormulas[JZC.B(13990)] = JZC.B(13999);
            BuiltInFormulas[JZC.B(14026)] = JZC.B(14035);
            BuiltInFormulas[JZC.B(14062)] = JZC.B(14071);
            BuiltInFormulas[JZC.B(1521)] = JZC.B(13750);
            BuiltInFormulas[JZC.B(1526)] = JZC.B(13725);
            BuiltInFormulas[JZC.B(14098)] = JZC.B(14105);
            BuiltInFormulas[JZC.B(14130)] = JZC.B(14137);
            BuiltInFormulas[JZC.B(14162)] = JZC.B(14169);
            BuiltInFormulas[JZC.B(14194)] = JZC.B(14201);
            BuiltInFormulas[JZC.B(14226)] = JZC.B(14235);
        }
        /// <summary>
        /// Per-instance guide table: fixed values, width, height, built-in formula results, and
        /// anything added through D. Names are compared case-insensitively.
        /// </summary>
        private readonly Dictionary<string, double> guides = new Dictionary<string, double>(40, StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Order matters: fixed values and the two size guides are stored first, so the built-in
        /// formulas can refer to them.
        /// </summary>
        public TRC(double width, double height) {
            foreach (var entry in BuiltInValues) {
                this.guides[entry.Key] = entry.Value;
            }
            // The supplied width and height are stored under two guide names so formulas can scale
            // by them.
            this.guides[JZC.B(9241)] = width;
            this.guides[JZC.B(13319)] = height;
            // Each formula's result is stored as soon as it is computed, so a later built-in
            // formula can name an earlier one. A formula that names an undefined guide makes the
            // constructor throw a FormatException through Resolve.
            foreach (var formula in BuiltInFormulas) {
                this.guides[formula.Key] = this.F(formula.Value);
            }
        }
        /// <summary>
        /// Adds or overwrites a guide with the evaluated result of formula. Only the number is
        /// kept, so redefining a guide does not recompute guides already derived from it.
        /// </summary>
        public void D(string name, string formula) {
            this.guides[name] = this.F(formula);
        }
        /// <summary>
        /// Looks up a guide by name and falls back to parsing the name as a number. Unlike Resolve
        /// it never throws: an unknown, non-numeric name gives 0, because double.TryParse sets its
        /// out value to 0 on failure.
        /// </summary>
        public double E(string name) {
            double result;
            if (!this.guides.TryGetValue(name, out result)) {
                // Parsing uses the current culture's number format.
                if (double.TryParse(name, out result)) {
                    return result;
                }
            }
            return result;
        }
        /// <summary>
        /// Splits the formula on spaces and tabs, picks the operation from the first token, and
        /// passes the remaining tokens as operands. For example, "X w 3 4" becomes four tokens,
        /// with X as the operator. Tokens beyond what an operation needs are ignored.
        /// </summary>
        public double F(string formula) {
            var parts = formula.Split(new char[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
            // An empty formula, or one with only an operator token, yields 0 without checking
            // whether the operator is known.
            if (parts.Length < 2) {
                return 0.0;
            }
            var operation = parts[0];
            if (operation != null) {
                // The operator-to-index table is built on the first call and reused afterwards. It
                // uses the default comparer, so operator tokens are matched case-sensitively,
                // while guide names are not.
                if (HZC.U == null) {
                    HZC.U = new Dictionary<string, int>(17) {
                        {
                            JZC.B(13409),
                            0
                        },
                        {
                            JZC.B(13414),
                            1
                        },
                        {
                            JZC.B(13419),
                            2
                        },
                        {
                            JZC.B(13424),
                            3
                        },
                        {
                            JZC.B(636),
                            4
                        },
                        {
                            JZC.B(13429),
                            5
                        },
                        {
                            JZC.B(13436),
                            6
                        },
                        {
                            JZC.B(728),
                            7
                        },
                        {
                            JZC.B(650),
                            8
                        },
                        {
                            JZC.B(643),
                            9
                        },
                        {
                            JZC.B(662),
                            10
                        },
                        {
                            JZC.B(13445),
                            11
                        },
                        {
                            JZC.B(13452),
                            12
                        },
                        {
                            JZC.B(721),
                            13
                        },
                        {
                            JZC.B(669),
                            14
                        },
                        {
                            JZC.B(769),
                            15
                        },
                        {
                            JZC.B(591),
                            16
                        }
                    };
                }
                // Unknown operators fall through to the FormatException below.
                if (HZC.U.TryGetValue(operation, out var index)) {
                    switch (index) {
                        case 0:
                            // Required counts include the operator token, so three-operand
                            // operations need 4 tokens and one-operand operations need 2.
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.MultiplyDivide(parts[1], parts[2], parts[3]);
                        case 1:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.AddSubtract(parts[1], parts[2], parts[3]);
                        case 2:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.AddDivide(parts[1], parts[2], parts[3]);
                        case 3:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.IfElse(parts[1], parts[2], parts[3]);
                        case 4:
                            CheckArgumentCount(operation, 2, parts.Length);
                            return this.Absolute(parts[1]);
                        case 5:
                            CheckArgumentCount(operation, 3, parts.Length);
                            return this.ArcTangent(parts[1], parts[2]);
                        case 6:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.CosineOfArcTangent(parts[1], parts[2], parts[3]);
                        case 7:
                            CheckArgumentCount(operation, 3, parts.Length);
                            return this.Cosine(parts[1], parts[2]);
                        case 8:
                            CheckArgumentCount(operation, 3, parts.Length);
                            return this.Maximum(parts[1], parts[2]);
                        case 9:
                            CheckArgumentCount(operation, 3, parts.Length);
                            return this.Minimum(parts[1], parts[2]);
                        case 10:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.Modulus(parts[1], parts[2], parts[3]);
                        case 11:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.Pin(parts[1], parts[2], parts[3]);
                        case 12:
                            CheckArgumentCount(operation, 4, parts.Length);
                            return this.SineOfArcTangent(parts[1], parts[2], parts[3]);
                        case 13:
                            CheckArgumentCount(operation, 3, parts.Length);
                            return this.Sine(parts[1], parts[2]);
                        case 14:
                            CheckArgumentCount(operation, 2, parts.Length);
                            return this.SquareRoot(parts[1]);
                        case 15:
                            CheckArgumentCount(operation, 3, parts.Length);
                            return this.Tangent(parts[1], parts[2]);
                        case 16:
                            CheckArgumentCount(operation, 2, parts.Length);
                            return this.Value(parts[1]);
                    }
                }
            }
            // Reached only for an operator not found in the table.
            var message = JZC.B(13461) + operation + JZC.B(13502);
            throw new FormatException(message);
        }
        /// <summary>
        /// Throws FormatException when a formula has fewer tokens than its operation needs, so the
        /// helpers never index past the token array.
        /// </summary>
        private static void CheckArgumentCount(string operation, int required, int actual) {
            if (actual < required) {
                throw new FormatException(JZC.B(13507) + operation + JZC.B(13570));
            }
        }
        /// <summary>
        /// Multiplies by π/180; for example, 90 gives about 1.5708.
        /// </summary>
        private static double DegreesToRadians(double degrees) {
            return degrees * 0.017453292519943295;
        }
        /// <summary>
        /// Multiplies by 180/π, the inverse of DegreesToRadians.
        /// </summary>
        private static double RadiansToDegrees(double radians) {
            return radians * 57.29577951308232;
        }
        /// <summary>
        /// Resolves an operand token: a guide name takes priority, then a number in the current
        /// culture's format. Anything else throws FormatException, so a misspelled guide name is
        /// reported rather than read as 0.
        /// </summary>
        private double Resolve(string operand) {
            double result;
            if (this.guides.TryGetValue(operand, out result)) {
                return result;
            }
            if (double.TryParse(operand, out result)) {
                return result;
            }
            throw new FormatException(JZC.B(13591) + operand + JZC.B(13630));
        }
        /// <summary>
        /// All operands are resolved before any arithmetic, so an unresolvable operand throws even
        /// when it would not affect the result. Multiplication happens before division: 10, 3, 4
        /// gives 30 / 4 = 7.5. A zero divisor follows IEEE rules and gives infinity or NaN instead
        /// of throwing.
        /// </summary>
        private double MultiplyDivide(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            return x * y / z;
        }
        /// <summary>
        /// Example: 10, 3, 4 gives 10 + 3 - 4 = 9.
        /// </summary>
        private double AddSubtract(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            return x + y - z;
        }
        /// <summary>
        /// Sums the first two operands before dividing: 10, 2, 4 gives 12 / 4 = 3.
        /// </summary>
        private double AddDivide(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            return (x + y) / z;
        }
        /// <summary>
        /// Both branches are resolved first, so an undefined name in the unchosen branch still
        /// throws.
        /// </summary>
        private double IfElse(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            // Written as "not greater than zero" so that zero, negatives and NaN all select the
            // third operand. For example, 0, 5, 7 gives 7 and 1, 5, 7 gives 5.
            if (!(x > 0.0)) {
                return z;
            }
            return y;
        }
        /// <summary>
        /// Example: -4 gives 4.
        /// </summary>
        private double Absolute(string first) {
            double x = this.Resolve(first);
            return Math.Abs(x);
        }
        private double ArcTangent(string first, string second) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            // Math.Atan2 takes the quadrant into account, so the result lies between -180 and
            // 180 degrees. When x is 0 and y is not, the result is ±90.
            return RadiansToDegrees(Math.Atan2(y, x));
        }
        /// <summary>
        /// Angle from Atan2 stays in radians, so no degree conversion is applied here.
        /// </summary>
        private double CosineOfArcTangent(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            // Scales x by the cosine of the angle of the vector (y, z). For example, 10, 3, 4
            // gives 10 × 3/5 = 6.
            return x * Math.Cos(Math.Atan2(z, y));
        }
        /// <summary>
        /// Scales x by the cosine of y degrees: 10, 60 gives 10 × 0.5 = 5.
        /// </summary>
        private double Cosine(string first, string second) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            return x * Math.Cos(DegreesToRadians(y));
        }
        /// <summary>
        /// Example: 3, 8 gives 8. When an operand is NaN, Math.Max returns NaN.
        /// </summary>
        private double Maximum(string first, string second) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            return Math.Max(x, y);
        }
        /// <summary>
        /// Example: 3, 8 gives 3. When an operand is NaN, Math.Min returns NaN.
        /// </summary>
        private double Minimum(string first, string second) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            return Math.Min(x, y);
        }
        /// <summary>
        /// Length of the three-component vector: 3, 4, 12 gives sqrt(9 + 16 + 144) = 13.
        /// </summary>
        private double Modulus(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            return Math.Sqrt(x * x + y * y + z * z);
        }
        /// <summary>
        /// Clamps the middle operand between the first (lower) and third (upper). With 0, 15, 10 it
        /// returns 10, with 0, -5, 10 it returns 0, and with 0, 5, 10 it returns 5. The lower bound
        /// is tested first, so it wins when the bounds are reversed.
        /// </summary>
        private double Pin(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            if (!(y < x)) {
                if (!(y > z)) {
                    return y;
                }
                return z;
            }
            return x;
        }
        /// <summary>
        /// Scales x by the sine of the angle of the vector (y, z): 10, 3, 4 gives 10 × 4/5 = 8.
        /// </summary>
        private double SineOfArcTangent(string first, string second, string third) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            double z = this.Resolve(third);
            return x * Math.Sin(Math.Atan2(z, y));
        }
        /// <summary>
        /// Example: 10, 30 gives 10 × 0.5 = 5.
        /// </summary>
        private double Sine(string first, string second) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            return x * Math.Sin(DegreesToRadians(y));
        }
        /// <summary>
        /// A negative operand gives NaN rather than an exception.
        /// </summary>
        private double SquareRoot(string first) {
            double x = this.Resolve(first);
            return Math.Sqrt(x);
        }
        /// <summary>
        /// Example: 10, 45 gives about 10. Near 90 degrees the result becomes very large.
        /// </summary>
        private double Tangent(string first, string second) {
            double x = this.Resolve(first);
            double y = this.Resolve(second);
            return x * Math.Tan(DegreesToRadians(y));
        }
        /// <summary>
        /// Returns the operand resolved as a guide or number, which lets a guide copy another guide
        /// or a constant.
        /// </summary>
        private double Value(string first) {
            double x = this.Resolve(first);
            return x;
        }
    }
    /// <summary>
    /// Read-only bundle of default text and page settings. Every setter is private, so the values
    /// set in the constructor stay fixed for the object's lifetime.
    /// </summary>
    internal class URC {
        private Typeface regularTypeface;
        private TextAlignment justification;
        private TextAlignment numberJustification;
        private TextAlignment booleanJustification;
        private FlowDirection flowDirection;
        private BaselineAlignment baselineAlignment;
        private Size pageSize;
        private DocumentFormat.OpenXml.EnumValue<DocumentFormat.OpenXml.Spreadsheet.VerticalAlignmentValues> verticalAlignment;
        private double tabStopSize;
        /// <summary>
        /// Defaults depend on the kind of content: general text is left-aligned, numbers are
        /// right-aligned and booleans centered. Flow is left to right and vertical alignment is at
        /// the bottom.
        /// </summary>
        public URC() {
            this.RegularTypeface = new Typeface(new System.Windows.Media.FontFamily(JZC.B(315)), FontStyles.Normal, FontWeights.Normal, FontStretches.Normal);
            this.Justification = TextAlignment.Left;
            this.NumberJustification = TextAlignment.Right;
            this.BooleanJustification = TextAlignment.Center;
            this.FlowDirection = FlowDirection.LeftToRight;
            this.BaselineAlignment = BaselineAlignment.Baseline;
            // Page size in WPF device-independent units.
            this.PageSize = new Size(816, 1056);
            this.VerticalAlignment = DocumentFormat.OpenXml.Spreadsheet.VerticalAlignmentValues.Bottom;
            // Tab stop width is 36 multiplied by the factor PXC.B.
            TabStopSize = 36 * PXC.B;
        }
        public Typeface RegularTypeface {
            get {
                return this.regularTypeface;
            }

            private set {
                this.regularTypeface = value;
            }
        }

        public TextAlignment Justification {
            get {
                return this.justification;
            }

            private set {
                this.justification = value;
            }
        }

        public TextAlignment NumberJustification {
            get {
                return this.numberJustification;
            }

            private set {
                this.numberJustification = value;
            }
        }

        public TextAlignment BooleanJustification {
            get {
                return this.booleanJustification;
            }

            private set {
                this.booleanJustification = value;
            }
        }

        public FlowDirection FlowDirection {
            get {
                return this.flowDirection;
            }

            private set {
                this.flowDirection = value;
            }
        }

        public BaselineAlignment BaselineAlignment {
            get {
                return this.baselineAlignment;
            }

            private set {
                this.baselineAlignment = value;
            }
        }

        public Size PageSize {
            get {
                return this.pageSize;
            }

            private set {
                this.pageSize = value;
            }
        }

        public DocumentFormat.OpenXml.EnumValue<DocumentFormat.OpenXml.Spreadsheet.VerticalAlignmentValues> VerticalAlignment {
            get {
                return this.verticalAlignment;
            }

            private set {
                this.verticalAlignment = value;
            }
        }

        public double TabStopSize {
            get {
                return this.tabStopSize;
            }

            private set {
                this.tabStopSize = value;
            }
        }
    }
    internal static class VRC {
        public const string A = ", ";
        /// <summary>
        /// Joins two strings with a separator only when both are non-empty. For example, ("a", "")
        /// gives "a" and ("", "b") gives "b". When both are null or empty, first is returned
        /// unchanged, so null can come back.
        /// </summary>
        private static string Join(string first, string second) {
            if (string.IsNullOrEmpty(second)) {
                return first;
            } else if (!string.IsNullOrEmpty(first)) {
                return first + JZC.B(92) + second;
            }
            return second;
        }
    }
    /// <summary>
    /// Line-spacing settings for the top and bottom of a paragraph. C reads Top and Bottom without
    /// null checks.
    /// </summary>
    internal class WRC {
        private ZOC top;
        private ZOC bottom;
        /// <summary>
        /// Private constructor that creates both parts, so instances built here never have a null
        /// Top or Bottom.
        /// </summary>
        private WRC() {
            this.Top = new ZOC();
            this.Bottom = new ZOC();
        }
        public ZOC Top {
            get {
                return this.top;
            }

            private set {
                this.top = value;
            }
        }

        public ZOC Bottom {
            get {
                return this.bottom;
            }

            private set {
                this.bottom = value;
            }
        }

        /// <summary>
        /// Returns the vertical distance to place between previous and current. It first sums
        /// paragraph spacing (the previous paragraph's bottom and the current one's top), then adds
        /// a line-height part chosen by the previous bottom and current top spacing types. previous
        /// may be null, but current must not be. Some cases call context.Formatter.H to measure the
        /// current paragraph's first line.
        /// </summary>
        public static double C(LTC previous, LTC current, ZWC context) {
            WRC previousLineSpacing = null;
            WRC currentLineSpacing = null;
            IOC previousParagraphSpacing = null;
            IOC currentParagraphSpacing = null;
            AXC previousStyle = null;
            AXC currentStyle = null;
            // Spacing objects are taken only from styles, so a paragraph without a style
            // contributes no spacing.
            if (previous != null) {
                if (previous.Style != null) {
                    previousStyle = previous.Style;
                    previousStyle.S<WRC>(LTC.DC, ref previousLineSpacing);
                    previousStyle.S<IOC>(LTC.DC, ref previousParagraphSpacing);
                }
            }
            if (current.Style != null) {
                currentStyle = current.Style;
                currentStyle.S<WRC>(LTC.DC, ref currentLineSpacing);
                currentStyle.S<IOC>(LTC.DC, ref currentParagraphSpacing);
            }
            // Running total of paragraph spacing; every return below adds the line-height part to
            // it.
            var spacing = 0.0;
            // The previous paragraph's bottom spacing counts only when it has inlines, so an empty
            // previous paragraph adds nothing here.
            if (previousParagraphSpacing != null) {
                if (previous.Inlines.Count > 0) {
                    // Same style id and a positive IOC.M check collapse duplicated spacing: when
                    // both paragraphs set a top value, the current top is cleared, and when both
                    // set a bottom value, the previous bottom is cleared. Only one copy of each
                    // then reaches the sum.
                    if (currentStyle != null && previousStyle.Id == currentStyle.Id && IOC.M(previousParagraphSpacing, currentParagraphSpacing)) {
                        if (previousParagraphSpacing.Top != null) {
                            if (currentParagraphSpacing.Top != null) {
                                currentParagraphSpacing.Top = null;
                            }
                        }
                        if (previousParagraphSpacing.Bottom != null) {
                            if (currentParagraphSpacing.Bottom != null) {
                                previousParagraphSpacing.Bottom = null;
                            }
                        }
                    }
                    // Each spacing side adds its M and N parts together.
                    if (previousParagraphSpacing.Bottom != null) {
                        spacing += previousParagraphSpacing.Bottom.M + previousParagraphSpacing.Bottom.N;
                    }
                }
            }
            if (currentParagraphSpacing != null) {
                if (currentParagraphSpacing.Top != null) {
                    spacing += currentParagraphSpacing.Top.M + currentParagraphSpacing.Top.N;
                }
            }
            // Case 1: the previous paragraph has no line spacing or its bottom type is the default
            // value.
            if (previousLineSpacing == null || previousLineSpacing.Bottom.SpacingType == default(YOC)) {
                // With no usable current top type, or type D, only the paragraph spacing is
                // returned.
                if (currentLineSpacing == null || currentLineSpacing.Top.SpacingType == default(YOC) || currentLineSpacing.Top.SpacingType == YOC.D) {
                    return spacing;
                }
                // Type B adds the current top value directly.
                if (currentLineSpacing.Top.SpacingType == YOC.B) {
                    return spacing + currentLineSpacing.Top.Value;
                }
                // Any other current top type adds the measured first-line height. FirstLineHeight
                // is read with .Value, and presetting it to 0 keeps that read valid even if H
                // leaves it unset.
                var unsetMetrics = new KRC();
                unsetMetrics.FirstLineHeight = 0.0;
                context.Formatter.H(current, unsetMetrics);
                return spacing + unsetMetrics.FirstLineHeight.Value;
            }
            // Case 2: the previous bottom type is D. Its default is the previous paragraph's last
            // line height.
            if (previousLineSpacing.Bottom.SpacingType == YOC.D) {
                if (currentLineSpacing == null || currentLineSpacing.Top.SpacingType == default(YOC) || currentLineSpacing.Top.SpacingType == YOC.D) {
                    return spacing + previous.LastLineHeight;
                }
                // A type-B top value replaces the previous last-line height only when it is
                // non-zero; a zero value drops through to measuring the first line.
                if (currentLineSpacing.Top.SpacingType == YOC.B) {
                    if (currentLineSpacing.Top.Value != 0.0) {
                        return spacing + currentLineSpacing.Top.Value;
                    }
                }
                // Reached for a type-B top with value 0 or any other top type; the measured
                // first-line height is added.
                var autoMetrics = new KRC();
                autoMetrics.FirstLineHeight = 0.0;
                context.Formatter.H(current, autoMetrics);
                return spacing + autoMetrics.FirstLineHeight.Value;
            }
            // Contextual spacing applies only when both paragraphs share a style id and the
            // previous style has IsContextualSpacing set. In that case the cases below return the
            // difference of the two heights, or nothing, instead of the larger one.
            var contextual = previousStyle != null && currentStyle != null && previousStyle.Id == currentStyle.Id && previousStyle.IsContextualSpacing;
            // Case 3: the previous bottom type is B, so its Value is the height to compare
            // against.
            if (previousLineSpacing.Bottom.SpacingType == YOC.B) {
                // Example: a previous bottom of 12 adds 12, or 0 when contextual.
                if (currentLineSpacing == null || currentLineSpacing.Top.SpacingType == default(YOC)) {
                    if (contextual) {
                        return spacing;
                    }
                    return spacing + previousLineSpacing.Bottom.Value;
                }
                // A non-zero previous value is used as is; a zero value makes the code measure the
                // current first line. Example: with 0 and a measured 16, the result is max(0, 16)
                // = 16, and contextual also gives |0 - 16| = 16.
                if (currentLineSpacing.Top.SpacingType == YOC.D) {
                    if (previousLineSpacing.Bottom.Value != 0.0) {
                        if (contextual) {
                            return spacing;
                        }
                        return spacing + previousLineSpacing.Bottom.Value;
                    }
                    var exactAutoMetrics = new KRC();
                    exactAutoMetrics.FirstLineHeight = 0.0;
                    context.Formatter.H(current, exactAutoMetrics);
                    return spacing + (contextual ? Math.Abs(previousLineSpacing.Bottom.Value - exactAutoMetrics.FirstLineHeight.Value) : Math.Max(previousLineSpacing.Bottom.Value, exactAutoMetrics.FirstLineHeight.Value));
                }
                // Both sides are fixed values. Example: 12 and 18 give max 18, or |12 - 18| = 6
                // when contextual.
                if (currentLineSpacing.Top.SpacingType == YOC.B) {
                    return spacing + (contextual ? Math.Abs(previousLineSpacing.Bottom.Value - currentLineSpacing.Top.Value) : Math.Max(previousLineSpacing.Bottom.Value, currentLineSpacing.Top.Value));
                }
                // Other current top types scale the measured first line by the top value. Example:
                // 1.5 × 16 = 24 against a previous 12 gives 24, or 12 when contextual.
                var exactMultipleMetrics = new KRC();
                exactMultipleMetrics.FirstLineHeight = 0.0;
                context.Formatter.H(current, exactMultipleMetrics);
                var multipleHeight = currentLineSpacing.Top.Value * exactMultipleMetrics.FirstLineHeight.Value;
                return spacing + (contextual ? Math.Abs(previousLineSpacing.Bottom.Value - multipleHeight) : Math.Max(previousLineSpacing.Bottom.Value, multipleHeight));
            }
            // Case 4: any other previous bottom type uses the previous paragraph's last line
            // height in place of a fixed bottom value.
            if (currentLineSpacing == null || (currentLineSpacing.Top.SpacingType == default(YOC) || currentLineSpacing.Top.SpacingType == YOC.D)) {
                if (contextual) {
                    return spacing;
                }
                return spacing + previous.LastLineHeight;
            }
            // Example: a last line of 14 and a top of 20 give 20, or 6 when contextual.
            if (currentLineSpacing.Top.SpacingType == YOC.B) {
                return spacing + (contextual ? Math.Abs(previous.LastLineHeight - currentLineSpacing.Top.Value) : Math.Max(previous.LastLineHeight, currentLineSpacing.Top.Value));
            }
            // Same scaling as case 3: the top value times the measured first-line height, compared
            // with the previous last-line height.
            var multipleMetrics = new KRC();
            multipleMetrics.FirstLineHeight = 0.0;
            context.Formatter.H(current, multipleMetrics);
            var lineHeight = currentLineSpacing.Top.Value * multipleMetrics.FirstLineHeight.Value;
            return spacing + (contextual ? Math.Abs(previous.LastLineHeight - lineHeight) : Math.Max(previous.LastLineHeight, lineHeight));
        }

        /// <summary>
        /// Returns false for every style; the argument is not read.
        /// </summary>
        public static bool D(AXC style) {
            return false;
        }
    }
    /// <summary>
    /// WPF text source that supplies the runs of one paragraph to a TextFormatter.
    /// </summary>
    internal class XRC : System.Windows.Media.TextFormatting.TextSource {
        private LTC paragraph;
        private ZWC context;
        public XRC(ZWC context) {
            this.context = context;
        }

        /// <summary>
        /// Write-only paragraph to read runs from. It must be set before formatting starts, because
        /// GetTextRun dereferences it.
        /// </summary>
        public LTC C {
            set {
                this.paragraph = value;
            }
        }

        /// <summary>
        /// The paragraph builds the run at the given character index using the shared context.
        /// </summary>
        public override System.Windows.Media.TextFormatting.TextRun GetTextRun(int textSourceCharacterIndex) {
            return this.paragraph.FD(textSourceCharacterIndex, this.context);
        }

        /// <summary>
        /// Throws NotSupportedException, as the text-effect index mapping below also does, so
        /// formatting through this source must not request either.
        /// </summary>
        public override System.Windows.Media.TextFormatting.TextSpan<System.Windows.Media.TextFormatting.CultureSpecificCharacterBufferRange> GetPrecedingText(int textSourceCharacterIndexLimit) {
            throw new System.NotSupportedException(JZC.B(4288));
        }

        public override int GetTextEffectCharacterIndexFromTextSourceCharacterIndex(int textSourceCharacterIndex) {
            throw new System.NotSupportedException(JZC.B(4288));
        }
    }
    /// <summary>
    /// Ellipse shape bound to an element. Center and radii are stored on the element through OD/PD
    /// under fixed keys, separate from the bounding box.
    /// </summary>
    internal class YRC : LMC {
        private YRC(VCD element) : base(element) {
        }

        /// <summary>
        /// Center x, moved together with the bounding box by AD and BD.
        /// </summary>
        public override double UC {
            get {
                return this.OD<double>(JZC.B(14262));
            }

            set {
                this.PD<double>(JZC.B(14262), value);
            }
        }

        public override double VC {
            get {
                return this.OD<double>(JZC.B(14267));
            }

            set {
                this.PD<double>(JZC.B(14267), value);
            }
        }

        /// <summary>
        /// Horizontal radius; BD uses it to place the center relative to a left edge.
        /// </summary>
        public double HE {
            get {
                return this.OD<double>(JZC.B(14272));
            }

            set {
                this.PD<double>(JZC.B(14272), value);
            }
        }

        /// <summary>
        /// Vertical radius; BD uses it to place the center relative to a top edge.
        /// </summary>
        public double IE {
            get {
                return this.OD<double>(JZC.B(14277));
            }

            set {
                this.PD<double>(JZC.B(14277), value);
            }
        }

        /// <summary>
        /// Creates an ellipse element, sets its center and radii, and derives the bounding box.
        /// Example: center (50, 40) with radii (20, 10) gives a box at (30, 30) of size 40 × 20.
        /// Box width and height use the absolute radii, but the box origin does not.
        /// </summary>
        public static YRC TD(JWD document, VCD insertBefore, double centerX, double centerY, double radiusX, double radiusY) {
            YRC ellipse = new YRC(document.CreateElement(string.Empty, JZC.B(678), JZC.B(1060)) as VCD);
            ellipse.UC = centerX;
            ellipse.VC = centerY;
            ellipse.HE = radiusX;
            ellipse.IE = radiusY;
            ellipse.BoundingBox.F = centerX - radiusX;
            ellipse.BoundingBox.G = centerY - radiusY;
            ellipse.BoundingBox.H = Math.Abs(radiusX) * 2;
            ellipse.BoundingBox.I = Math.Abs(radiusY) * 2;
            // With a non-null insertBefore, the element is inserted into that node's parent just
            // before it. With null, the ellipse is returned unattached.
            if (insertBefore != null) {
                insertBefore.ParentNode.InsertBefore(ellipse.BindingElement, insertBefore);
            }
            return ellipse;
        }

        /// <summary>
        /// Creates a new element of the same kind and passes this instance to QD on the new
        /// ellipse.
        /// </summary>
        public override LMC WC(JWD document) {
            YRC ellipse = new YRC(document.CreateElement(string.Empty, JZC.B(678), JZC.B(1060)) as VCD);
            ellipse.QD(this);
            return ellipse;
        }

        /// <summary>
        /// Moves through the base class first, then shifts the stored center by the same offsets so
        /// it stays aligned with the moved box. The radii are unchanged.
        /// </summary>
        public override void AD(double offsetX, double offsetY) {
            base.AD(offsetX, offsetY);
            this.UC += offsetX;
            this.VC += offsetY;
        }

        /// <summary>
        /// Places the ellipse with its box's top-left corner at (x, y), keeping the current radii.
        /// Example: x = 10 with radius 20 puts the center at 30. Only x and y are read; the other
        /// arguments do not change the radii or the box size.
        /// </summary>
        public override void BD(double x, double y, double width, double height, double size, FlowDirection flowDirection, List<double> values, ZWC context) {
            this.UC = x + this.HE;
            this.VC = y + this.IE;
            this.BoundingBox.F = x;
            this.BoundingBox.G = y;
        }
    }
}
