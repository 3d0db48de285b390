/*
 * Turns a style string of semicolon-separated name:value pairs into a dictionary and offers typed
 * readings of it: lengths scaled to 96 units per inch, coordinate pairs, position mode,
 * visibility, colors, fill flag, opacity, fixed-point duration and clip lists. The constructor
 * parses the string once. Most getters then look up their key and parse the raw text on every
 * read, so nothing is cached, and a missing key gives that getter's fixed default. SetClipRect is
 * the only other writer: it merges two clip lists into the stored entry that ClipRect reads back.
 */
#define CODE_ANALYSIS

using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Media.TextFormatting;
using System.Globalization;

namespace Drarivan.PresentationsKnowledge
{
    internal class NQC
    {
        #region Constructors

        /// <summary>
        /// A null or empty style string leaves the dictionary empty, so every dictionary-backed
        /// property returns its default.
        /// </summary>
        public NQC(string styleString)
        {
            // The dictionary has to exist before ParseAttributes runs, because parsing adds
            // entries to it directly.
            m_props = new Dictionary<string, string>();
            ParseAttributes(styleString);
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Converts length text to a double and reports through found whether a recognized suffix
        /// was present. For example, a centimeter value of 2.54 gives 2.54 * 37.795… = 96, the same
        /// as one inch. "50%" gives 50 with found true. A bare "12" gives 12 with found false,
        /// which is the difference HasWidthUnit tests.
        /// </summary>
        private static double ParseString(string str, out bool found)
        {
            // Null or empty input yields 0 with found false.
            if (string.IsNullOrEmpty(str))
            {
                found = false;
                return 0.0;
            }
            // Upper-casing first means that lower-case and upper-case input compare alike against
            // the suffix constants.
            str = str.ToUpperInvariant();

            string number = str;
            double multiplier = 1.0;
            // found starts true and is cleared only when no suffix matches.
            found = true;

            // A percentage keeps multiplier 1, so the caller gets the raw number rather than a
            // fraction. str cannot be empty here, because that case has already returned.
            if (str[str.Length - 1] == '%') // percentage
            {
                number = str.Substring(0, str.Length - 1);
            }
            else if (str.EndsWith(JZC.B(11080), StringComparison.Ordinal)) // inches
            {
                // This gives 96 units per inch. The centimeter and millimeter factors below are 96
                // / 2.54 and 96 / 25.4.
                multiplier = 96.0;
                // Each unit suffix in this chain is removed by cutting two characters off the end.
                number = str.Substring(0, str.Length - 2);
            }
            else if (str.EndsWith(JZC.B(11085), StringComparison.Ordinal)) // centimeters
            {
                multiplier = 37.79527559055118;
                number = str.Substring(0, str.Length - 2);
            }
            else if (str.EndsWith(JZC.B(11090), StringComparison.Ordinal)) // millimeters
            {
                multiplier = 3.7795275590551185;
                number = str.Substring(0, str.Length - 2);
            }
            else if (str.EndsWith(JZC.B(11095), StringComparison.Ordinal)) // points
            {
                // The point factor is 4/3, which is 96 / 72, so 12 points give 16 units.
                multiplier = PQC.PptToImagingCoef;
                number = str.Substring(0, str.Length - 2);
            }
            else if (str.EndsWith(JZC.B(11100), StringComparison.Ordinal))
            {
                // This suffix is recognized, so found stays true, but its multiplier of 0 makes
                // every such value read as 0.
                multiplier = 0.0;
                number = str.Substring(0, str.Length - 2);
            }
            else
            {
                // With no known suffix, the whole string is parsed as a plain number with
                // multiplier 1.
                found = false;
            }

            // A string holding only a suffix yields 0, as does a number part that is not a valid
            // invariant-culture double.
            if (!string.IsNullOrEmpty(number))
            {
                double ret;
                // Float plus AllowThousands in the invariant culture accepts exponents and
                // grouping commas, so "1,000" reads as 1000 and "1.5E2" as 150.
                if (!double.TryParse(number, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out ret))
                    return 0.0;
                ret = ret * multiplier;
                return ret;
            }
            else
                return 0.0;
        }

        #endregion Methods

        #region Nested Types

        /// <summary>
        /// Position produces this value from the style; a missing or unrecognized value maps to
        /// Static.
        /// </summary>
        public enum PositionMode
        {
            Static,
            Absolute,
            Relative
        }

        #endregion Nested Types
        private bool m_clipToBounds = true;

        #region Properties

        /// <summary>
        /// Returns the live dictionary itself, so anything a caller adds or changes through it is
        /// seen by every getter of this instance.
        /// </summary>
        public Dictionary<string, string> Properties
        {
            get { return m_props; }
        }

        /// <summary>
        /// Returns null when the key is absent. Otherwise it removes every occurrence of one fixed
        /// substring and lower-cases the rest, so ids that differ only in case or in that substring
        /// come out equal. An empty value is returned unchanged.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", Justification = "It is difficult to switch to upper case strnigs. As we use only English ASCII subset of the characters there are no differences between lower and upper case comparison.")]
        public string ReferenceId
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(11020)))
                    return null;
                string id = m_props[JZC.B(11020)];
                if (!string.IsNullOrEmpty(id))
                {
                    id = id.Replace(JZC.B(6708), string.Empty);
                    id = id.ToLowerInvariant();
                }
                return id;
            }
        }

        /// <summary>
        /// True only when the width text ends in one of ParseString's recognized suffixes, percent
        /// included. A bare number or a missing key gives false.
        /// </summary>
        public bool HasWidthUnit
        {
            get 
            {
                if (!m_props.ContainsKey(JZC.B(10530)))
                    return false;
                bool found;
                ParseString(m_props[JZC.B(10530)], out found);
                return found;
            }
        }

        /// <summary>
        /// Reads "x,y" into a Point, passing each part through ParseString so units are converted.
        /// Returns null when the key is missing or the text does not split into exactly two comma
        /// parts.
        /// </summary>
        public System.Nullable<System.Windows.Point> CoordOrigin
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(4124)))
                    return null;
                return ParsePair<Point>(m_props[JZC.B(4124)]);
            }
        }

        /// <summary>
        /// The value is upper-cased before it is compared, so the match ignores the case of the
        /// style text.
        /// </summary>
        public PositionMode Position
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10626)))
                    return PositionMode.Static;
                string val = m_props[JZC.B(10626)].ToUpper(System.Globalization.CultureInfo.InvariantCulture);
                if (val == JZC.B(10655))
                    return PositionMode.Static;
                if (val == JZC.B(10668))
                    return PositionMode.Absolute;
                if (val == JZC.B(10685))
                    return PositionMode.Relative;
                return PositionMode.Static;
            }
        }

        /// <summary>
        /// Pair parsing works as in CoordOrigin but builds a Size. A negative part makes the Size
        /// constructor throw, and the exception reaches the caller wrapped by the reflective
        /// Invoke.
        /// </summary>
        public System.Nullable<System.Windows.Size> CoordSize
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(4023)))
                    return null;
                return ParsePair<Size>(m_props[JZC.B(4023)]);
            }
        }

        /// <summary>
        /// A missing key gives 0. Otherwise units convert as in ParseString, and a percentage comes
        /// back as its raw number, so "50%" gives 50. Height, Left, Top and StrokeWeight read the
        /// same way.
        /// </summary>
        public double Width
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10530)))
                    return 0.0;
                return ParseString(m_props[JZC.B(10530)]);
            }
        }

        public double Height
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10553)))
                    return 0.0;
                return ParseString(m_props[JZC.B(10553)]);
            }
        }

        /// <summary>
        /// True when the key is missing. Once the key is present, only one value counts as visible
        /// (compared ignoring case); any other text, including empty text, returns false.
        /// </summary>
        public bool IsVisible
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10578)))
                    return true;
                bool visible = string.Compare(m_props[JZC.B(10578)], JZC.B(10611), StringComparison.OrdinalIgnoreCase) == 0;
                return visible;
            }
        }

        public double Left
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10702)))
                    return 0.0;
                return ParseString(m_props[JZC.B(10702)]);
            }
        }

        public double Top
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10723)))
                    return 0.0;
                return ParseString(m_props[JZC.B(10723)]);
            }
        }

        /// <summary>
        /// Read like a length: a bare number passes through unchanged, and a recognized suffix
        /// would scale it.
        /// </summary>
        public double Rotation
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(3969)))
                    return 0.0;
                return ParseString(m_props[JZC.B(3969)]);
            }
        }

        /// <summary>
        /// The left margin, read like MarginTop (callers take it with MarginTop as a shape's position).
        /// Its key is an entry of the part's hidden string table whose offset no file names: the table
        /// is not in the files, so the key is left for the table's loader to set and, while it is
        /// unset, reading the margin stops here.
        /// </summary>
        public double MarginLeft
        {
            get
            {
                if (ms_marginLeftKey == null)
                    ImageGear.Core.ImGearException.ThrowError(ImageGear.Core.ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The style's left margin key is an entry of the hidden string table at an offset no file names.");
                if (!m_props.ContainsKey(ms_marginLeftKey))
                    return 0.0;
                return ParseString(m_props[ms_marginLeftKey]);
            }
        }

        public double MarginTop
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10742)))
                    return 0.0;
                return ParseString(m_props[JZC.B(10742)]);
            }
        }

        public double WrapDistanceLeft
        {
            get
            {
                // This default applies only when the key is missing. A value that is present but
                // cannot be parsed yields 0, not 12.4.
                if (!m_props.ContainsKey(JZC.B(10775)))
                    return 12.4;
                return ParseString(m_props[JZC.B(10775)]);
            }
        }

        public double WrapDistanceTop
        {
            get
            {
                // As with the left distance, the default is used only for a missing key.
                if (!m_props.ContainsKey(JZC.B(10832)))
                    return 6.2;
                return ParseString(m_props[JZC.B(10832)]);
            }
        }

        public double WrapDistanceRight
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(10887)))
                    return 12.4;
                return ParseString(m_props[JZC.B(10887)]);
            }
        }

        public double WrapDistanceBottom
        {
            get
            {
                // The bottom default is 0, unlike the other three wrap distances.
                if (!m_props.ContainsKey(JZC.B(10946)))
                    return 0;
                return ParseString(m_props[JZC.B(10946)]);
            }
        }

        public bool IsFilled
        {
            get 
            {
                // An absent key means filled. A present value goes through ParseMarkerBool, which
                // also falls back to true for text it does not recognize.
                if (!m_props.ContainsKey(JZC.B(11007)))
                    return true;
                return ParseMarkerBool(m_props[JZC.B(11007)], true);
            }
        }

        /// <summary>
        /// Null when the key is missing or when ParseColor cannot read the value. StrokeColor
        /// behaves the same way.
        /// </summary>
        public System.Nullable<System.Windows.Media.Color> FillColor
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(4042)))
                    return null;
                return ParseColor(m_props[JZC.B(4042)]);
            }
        }

        public System.Nullable<System.Windows.Media.Color> StrokeColor
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(4061)))
                    return null;
                return ParseColor(m_props[JZC.B(4061)]);
            }
        }

        public double StrokeWeight
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(4084)))
                    return 0.0;
                return ParseString(m_props[JZC.B(4084)]);
            }
        }

        public bool ClipToBounds
        {
            get { return m_clipToBounds; }
        }

        /// <summary>
        /// Returns the stored clip list as numbers, with entries that cannot be parsed as 0.
        /// Returns null for a missing or empty value. ParseDoubleArray splits on both comma and
        /// space, so "10, 20" gives three entries: 10, 0 and 20.
        /// </summary>
        public double[] ClipRect
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(11041)))
                    return null;

                string dashArray = m_props[JZC.B(11041)];

                if (string.IsNullOrEmpty(dashArray))
                {
                    return null;
                }

                return ParseDoubleArray(dashArray);
            }
        }

        /// <summary>
        /// A missing or empty value gives 0. Otherwise ParseFixedValue reads the text, so "65536f"
        /// gives 1.
        /// </summary>
        public double Duration
        {
            get
            {
                if (!m_props.ContainsKey(JZC.B(11048)))
                    return 0;

                string duration = m_props[JZC.B(11048)];
                if (string.IsNullOrEmpty(duration))
                {
                    return 0;
                }

                return ParseFixedValue(duration);
            }
        }

        public double Opacity
        {
            get
            {
                // Defaults to 0.2 when the key is absent. MarkerToDouble also returns 0.2 for text
                // it cannot parse.
                if (!m_props.ContainsKey(JZC.B(4109)))
                    return 0.2;
                return MarkerToDouble(m_props[JZC.B(4109)]);
            }
        }

        #endregion Properties

        #region Methods

        /// <summary>
        /// Merges two clip value lists: values of the first list are preferred,
        /// values missing there are taken from the second one, the rest become 0.
        /// </summary>
        public void SetClipRect(string clip1, string clip2)
        {
            // clipArray ends up as the merged list. It stays null only when both inputs are null
            // or empty, because a non-empty string always parses to at least one value.
            double[] clipArray = null;
            double[] clipArray1 = null;
            double[] clipArray2 = null;

            if (!string.IsNullOrEmpty(clip1))
            {
                // Entries of the first list that cannot be parsed become NaN, which marks them as
                // gaps for the second list to fill. The second list's failed entries become 0
                // directly.
                clipArray1 = ParseDoubleArray(clip1, double.NaN);
            }

            if (!string.IsNullOrEmpty(clip2))
            {
                clipArray2 = ParseDoubleArray(clip2);
            }

            if (clipArray1 != null)
            {
                clipArray = clipArray1;
            }

            if ((clipArray2 != null) || (clipArray != null))
            {
                if (clipArray == null)
                {
                    clipArray = clipArray2;
                }
                else if (clipArray2 == null)
                {
                    // Only the first list exists. Its NaN gaps become 0 in place, since clipArray
                    // is that same array.
                    for (int i = 0; i < clipArray.Length; i++)
                    {
                        if (double.IsNaN(clipArray[i]))
                        {
                            clipArray[i] = 0;
                        }
                    }
                }
                else
                {
                    int i = 0;
                    int minLength;
                    double[] longestArray;
                    // Both lists exist, and the result takes the longer length. For example, a
                    // first list "5,,7" gives 5, NaN, 7, and a second list "1,2,3,4" gives 1, 2,
                    // 3, 4. The overlap yields 5, 2, 7 and the tail adds 4.
                    if (clipArray1.Length >= clipArray2.Length)
                    {
                        minLength = clipArray2.Length;
                        longestArray = clipArray1;
                    }
                    else
                    {
                        minLength = clipArray1.Length;
                        longestArray = clipArray2;
                    }
                    clipArray = new double[longestArray.Length];
                    for (; i < minLength; i++)
                    {
                        clipArray[i] =
                            double.IsNaN(clipArray1[i]) ?
                            clipArray2[i] :
                            clipArray1[i];
                    }
                    // Past the end of the shorter list, values come only from the longer one, and
                    // any NaN there becomes 0.
                    for (; i < longestArray.Length; i++)
                    {
                        clipArray[i] = longestArray[i];
                        if (double.IsNaN(clipArray[i]))
                        {
                            clipArray[i] = 0;
                        }
                    }
                }
            }

            // Nothing is written when neither input yields values, so any clip entry from the
            // style string stays as it was.
            if (clipArray != null && clipArray.Length > 0)
            {
                string clipRect = string.Empty;
                for (int i = 0; i < clipArray.Length - 1; i++)
                {
                    // Values are written in the invariant culture and joined with a fixed
                    // separator. ClipRect reads this text back through ParseDoubleArray.
                    clipRect += clipArray[i].ToString(CultureInfo.InvariantCulture) + JZC.B(11077);
                }
                clipRect += clipArray[clipArray.Length - 1].ToString(CultureInfo.InvariantCulture);
                // Replaces the clip key if it is already present, for example when it was in the
                // style string or this method was called before.
                m_props[JZC.B(11041)] = clipRect;
            }
        }

        /// <summary>
        /// Splits the string on ';' into entries and each entry on ':'. Only entries with exactly
        /// one colon are kept, so an entry with no colon, or with a colon inside its value, is
        /// dropped. Keys are trimmed, lower-cased and given a fixed prefix; values are only
        /// trimmed. A repeated key keeps its last value, so "width:1;width:2" stores 2.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", Justification = "It is difficult to switch to upper case strnigs. As we use only English ASCII subset of the characters there are no differences between lower and upper case comparison.")]
        private void ParseAttributes(string str)
        {
            if (string.IsNullOrEmpty(str))
                return;
            string[] props = str.Split(';');
            foreach (string attr in props)
            {
                string[] keyValue = attr.Split(':');
                if (keyValue != null && keyValue.Length == 2)
                {
                    // Every stored key has this prefixed, lower-case form. A getter's key constant
                    // finds an entry only if it is spelled the same way.
                    string key = JZC.B(11141) + keyValue[0].Trim().ToLower(System.Globalization.CultureInfo.InvariantCulture);
                    string val = keyValue[1].Trim();
                    if (!m_props.ContainsKey(key))
                        m_props.Add(key, val);
                    else
                        m_props[key] = val;
                }
            }
        }

        /// <summary>
        /// Trims and upper-cases the text, then checks two spellings meaning true and two meaning
        /// false. Anything else, and null or empty text, returns defVal.
        /// </summary>
        private static bool ParseMarkerBool(string str, bool defVal)
        {
            if (!string.IsNullOrEmpty(str))
            {
                string val = str.ToUpperInvariant().Trim();
                if (val == JZC.B(6846) || val == JZC.B(11105))
                    return true;
                if (val == JZC.B(11114) || val == JZC.B(11117))
                    return false;
                return defVal;
            }
            else
                return defVal;
        }

        /// <summary>
        /// Splits on commas and spaces and puts val in place of any piece that fails to parse,
        /// including the empty pieces left between adjacent separators. A non-null string always
        /// yields at least one element.
        /// </summary>
        private static double[] ParseDoubleArray(string dashArray, double val)
        {
            // Parses with the invariant culture, as ParseString does.
            string[] values = dashArray.Split(new char[] { ',', ' ' });
            if (values != null && values.Length > 0)
            {
                double[] dashes = new double[values.Length];

                for (int i = 0; i < values.Length; i++)
                {
                    double dashVal = 0.0;
                    if (!double.TryParse(values[i], NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out dashVal))
                    {
                        dashVal = val;
                    }

                    dashes[i] = dashVal;
                }
                return dashes;
            }

            return null;
        }

        /// <summary>
        /// Reads a fraction capped at 1. A trailing F divides by 65536, so "32768f" gives 0.5. A
        /// trailing % divides by 100, so "150%" gives 1. A bare number is taken as is. Only the
        /// upper bound is enforced, so a negative value passes through. Empty or unparsable text
        /// gives 0.2.
        /// </summary>
        private static double MarkerToDouble(string val)
        {
            if (string.IsNullOrEmpty(val))
                return 0.2;

            char ch = val[val.Length - 1];
            switch (ch)
            {
                case 'F':
                case 'f':
                    {
                        double scale = 0.0;
                        val = val.Substring(0, val.Length - 1);
                        // This branch and the percent branch parse with the current culture,
                        // unlike the default branch, which uses the invariant culture.
                        if (double.TryParse(val, out scale))
                        {
                            scale = scale / 65536.0;
                            if (scale > 1)
                                return 1;
                            else
                                return scale;
                        }
                    }
                    break;
                case '%':
                    {
                        double scale = 0.0;
                        val = val.Substring(0, val.Length - 1);
                        if (double.TryParse(val, out scale))
                        {
                            scale = scale / 100;
                            if (scale > 1)
                                return 1;
                            else
                                return scale;
                        }
                    }
                    break;
                default:
                    {
                        double scale = 0.0;
                        if (double.TryParse(val, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out scale))
                        {
                            if (scale > 1)
                                return 1;
                            else
                                return scale;
                        }
                    }
                    break;
            }
            return 0.2;
        }

        /// <summary>
        /// Entries that cannot be parsed become 0.
        /// </summary>
        private static double[] ParseDoubleArray(string str)
        {
            return ParseDoubleArray(str, 0.0);
        }

        /// <summary>
        /// For callers that do not need to know whether a suffix was found.
        /// </summary>
        private static double ParseString(string str)
        {
            bool found;
            return ParseString(str, out found);
        }

        /// <summary>
        /// A trailing F, or F followed by D in either case, divides the number by 65536, so
        /// "32768f" and "32768fd" both give 0.5. A trailing D without an F before it gives 0. Any
        /// other text parses with scale 1, so "3" gives 3. Parsing uses the current culture, and
        /// null, empty or unparsable text gives 0.
        /// </summary>
        private static double ParseFixedValue(string val)
        {
            if (!string.IsNullOrEmpty(val))
            {
                double scale = 1.0;
                char ch = val[val.Length - 1];
                if (ch == 'F' || ch == 'f')
                {
                    val = val.Substring(0, val.Length - 1);
                    scale = 65536.0;
                }
                else if (ch == 'D' || ch == 'd')
                {
                    // A lone D has no character before it to check.
                    if (val.Length < 2)
                        return 0.0;
                    ch = val[val.Length - 2];
                    if (ch != 'f' && ch != 'F')
                        return 0.0;
                    val = val.Substring(0, val.Length - 2);
                    scale = 65536.0;
                }

                double duration;
                if (double.TryParse(val, out duration))
                {
                    return duration / scale;
                }
            }
            return 0.0;
        }

        /// <summary>
        /// Used here only with Point and Size, both of which have a (double, double) constructor
        /// that is found by reflection. Each part is trimmed and converted by ParseString. Text
        /// that does not split into exactly two comma parts gives null.
        /// </summary>
        private static System.Nullable<T> ParsePair<T>(string a)
            where T : struct
        {
            if (!string.IsNullOrEmpty(a))
            {
                String[] strPair = a.Split(new Char[] { ',' });
                if (strPair != null && strPair.Length == 2)
                {
                    return ((T)typeof(T).GetConstructor(new Type[] { typeof(double), typeof(double) }).Invoke(new object[] { ParseString(strPair[0].Trim()), ParseString(strPair[1].Trim()) }));
                }
            }
            return null;
        }
        /// <summary>
        /// Keeps only the text before the first whitespace or bracket, upper-cases it, and then
        /// reads it one of three ways. One prefix sends it to WPF's ColorConverter. A second prefix
        /// reads three components inside parentheses. Anything else also goes to ColorConverter. A
        /// FormatException from the converter, and every shape that matches none of these, returns
        /// null.
        /// </summary>
        private static System.Nullable<System.Windows.Media.Color> ParseColor(string str)
        {
            try
            {
                if (!string.IsNullOrEmpty(str))
                {
                    int index = str.IndexOfAny(new Char[] { ' ', '\r', '\n', '\t', '\u000C', '[', ']' }); // space, return, newline, tab, form feed, brackets
                    if (index != -1)
                    {
                        str = str.Substring(0, index).Trim();
                    }

                    str = str.ToUpperInvariant();
                    if (str.StartsWith(JZC.B(11128), StringComparison.Ordinal))
                    {
                        Color c = (Color)ColorConverter.ConvertFromString(str);
                        return c;
                    }
                    else if (str.StartsWith(JZC.B(11131), StringComparison.Ordinal))
                    {
                        int bracketIndex = str.IndexOf('(');
                        int bracketIndex1 = str.IndexOf(')', 0);
                        // Both parentheses must be present with at least one character between
                        // them; the first ')' in the string is the one used.
                        if (bracketIndex != -1 && bracketIndex1 != -1 && bracketIndex1 - bracketIndex >= 2)
                        {
                            str = str.Substring(bracketIndex + 1, bracketIndex1 - bracketIndex - 1);
                            string[] components = str.Split(',');

                            // There must be exactly three components; any other count falls
                            // through to null.
                            if (components != null && components.Length == 3)
                            {
                                components[0] = components[0].Trim();
                                components[1] = components[1].Trim();
                                components[2] = components[2].Trim();

                                // When the first component ends with the suffix constant, all
                                // three are read as percentages. If only some of them end with it,
                                // the result is null.
                                if (components[0].EndsWith(JZC.B(11138), StringComparison.Ordinal))
                                {
                                    if (components[1].EndsWith(JZC.B(11138), StringComparison.Ordinal) && components[2].EndsWith(JZC.B(11138), StringComparison.Ordinal))
                                    {
                                        double[] numComponents = new double[3];
                                        for (int i = 0; i < 3; i++)
                                        {
                                            // Each percentage drops its one-character suffix,
                                            // parses with the current culture and is capped at
                                            // 100. The byte cast truncates, so 50 gives 127 (255 *
                                            // 0.5 = 127.5).
                                            if (!double.TryParse(components[i].Substring(0, components[i].Length - 1), out numComponents[i]))
                                            {
                                                return null;
                                            }
                                            if (numComponents[i] > 100)
                                            {
                                                numComponents[i] = 100;
                                            }
                                        }
                                        return new Color()
                                        {
                                            A = 255,
                                            R = (byte)(255 * (numComponents[0] / 100.0)),
                                            G = (byte)(255 * (numComponents[1] / 100.0)),
                                            B = (byte)(255 * (numComponents[2] / 100.0))
                                        };
                                    }
                                }
                                else
                                {
                                    // Otherwise the components are integers capped at 255, and
                                    // alpha is always 255.
                                    int[] numComponents = new int[3];
                                    for (int i = 0; i < 3; i++)
                                    {
                                        if (!int.TryParse(components[i], out numComponents[i]))
                                        {
                                            return null;
                                        }
                                        if (numComponents[i] > 255)
                                        {
                                            numComponents[i] = 255;
                                        }
                                    }
                                    return new Color()
                                    {
                                        A = 255,
                                        R = (byte)numComponents[0],
                                        G = (byte)numComponents[1],
                                        B = (byte)numComponents[2]
                                    };
                                }
                            }
                        }
                    }
                    else
                    {
                        Color c = (Color)ColorConverter.ConvertFromString(str);
                        return c;
                    }
                }
            }
            catch (FormatException) { } // means invalid color.
            return null; // invalid color.
        }

        #endregion Methods

        #region Fields

        /// <summary>
        /// Maps each prefixed, lower-case key to its trimmed text. ParseAttributes fills it, and
        /// SetClipRect or callers using Properties can update it.
        /// </summary>
        private Dictionary<string, string> m_props;

        /// <summary>
        /// Set by the hidden string table's loader (see MarginLeft); the table is not in the files.
        /// </summary>
        private static readonly string ms_marginLeftKey;

        #endregion Fields
    }
}
