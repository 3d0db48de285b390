/*
 * Helpers for VML elements. They read a named property by reflection and resolve a shape's type
 * reference to a sibling Shapetype. They also wrap the first Formulas child in a QMC and turn a
 * stroke's dash style into a dash pattern. B builds on A: it reads the property named by
 * JZC.B(10487) and matches its text against the Id of each Shapetype under the same parent. D
 * builds a new array on each call, so E can scale that array in place without changing what later
 * calls to D return.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;

using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Vml;

namespace A
{
    internal static class FRC
    {
        /// <summary>
        /// The property is looked up on the element's runtime type by name, so any element class
        /// that has it works. Returns null when the element is null, when no readable property of
        /// that name exists, or when its value is null or not an OpenXmlSimpleType.
        /// </summary>
        public static OpenXmlSimpleType A(OpenXmlElement element, String propertyName)
        {
            if (element != null)
            {
                PropertyInfo pi = element.GetType().GetProperty(propertyName);
                if (pi != null && pi.CanRead)
                {
                    Object o = pi.GetValue(element, null);
                    return (o as OpenXmlSimpleType);
                }
            }
            return null;
        }

        /// <summary>
        /// Only the direct children of the element's parent are searched, and the first Shapetype
        /// whose Id equals the reference wins. A leading '#' is dropped first, so "#abc" matches a
        /// Shapetype with Id "abc". Returns null when the property is missing, the element has no
        /// parent, the text is empty or nothing matches.
        /// </summary>
        public static Shapetype B(OpenXmlElement element)
        {
            OpenXmlSimpleType type = FRC.A(element, JZC.B(10487));

            if (type != null)
            {
                if (element.Parent != null)
                {
                    String type2 = type.InnerText;

                    if (!String.IsNullOrEmpty(type2))
                    {
                        if (type2[0] == '#')
                        {
                            type2 = type2.Substring(1);
                        }

                        foreach (OpenXmlElement child in element.Parent.ChildElements)
                        {
                            Shapetype type3 = child as Shapetype;
                            if (type3 != null)
                            {
                                if ((String)type3.Id == type2)
                                {
                                    return type3;
                                }
                            }
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Only direct children are scanned, and only the first Formulas element found is used. A
        /// null principal or no Formulas child gives null.
        /// </summary>
        public static QMC C(OpenXmlElement principal, NQC context)
        {
            if (principal != null)
            {
                foreach (OpenXmlElement element in principal.Elements())
                {
                    Formulas type;
                    if ((type = element as Formulas) != null)
                    {
                        QMC result = new QMC(type, context);
                        return result;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Returns null when the stroke has no dash style or when its key equals the first name
        /// tested. Each other named style maps to a fixed array of relative dash and gap lengths. A
        /// value matching none of the names is read as space-separated numbers.
        /// </summary>
        [SuppressMessage("Microsoft.Globalization", "CA1308:NormalizeStringsToUppercase", Justification = "ONE MORE M$ NONSENSE.")]
        public static Double[] D(Stroke stroke)
        {
            if (stroke.DashStyle == null)
            {
                return null;
            }

            // Names are compared in lower case, so matching a named style ignores letter case. The
            // numeric fallback below splits the original value.
            String key = stroke.DashStyle.Value.ToLowerInvariant();

            if (key == JZC.B(12222))
            {
                return null;
            }

            if (key == JZC.B(12233))
            {
                return new Double[]
                {
                    1.75, 0.75
                };
            }

            if (key == JZC.B(12252))
            {
                return new Double[]
                {
                    0.5, 0.5
                };
            }

            if (key == JZC.B(12269))
            {
                return new Double[]
                {
                    1.75, 0.75, 0.5, 0.75
                };
            }

            if (key == JZC.B(12294))
            {
                return new Double[]
                {
                    1.75, 0.75, 0.5, 0.75, 0.5, 0.75
                };
            }

            if (key == JZC.B(12325))
            {
                return new Double[]
                {
                    1.0, 1.0
                };
            }

            if (key == JZC.B(12332))
            {
                return new Double[]
                {
                    2.5, 1.5
                };
            }

            if (key == JZC.B(12341))
            {
                return new Double[]
                {
                    4.5, 2.0
                };
            }

            if (key == JZC.B(12358))
            {
                return new Double[]
                {
                    2.5, 1.5, 1.0, 1.5
                };
            }

            if (key == JZC.B(12373))
            {
                return new Double[]
                {
                    4.5, 2.0, 1.0, 2.0
                };
            }

            if (key == JZC.B(12396))
            {
                return new Double[]
                {
                    4.5, 2.0, 1.0, 2.0, 1.0, 2.0
                };
            }

            // Each entry that fails to parse, or is zero or negative, becomes 1.0, so the array
            // keeps the length of the split: "3 x 0" gives {3, 1, 1}. Doubled spaces produce empty
            // entries, which also become 1.0. Parsing follows the current culture.
            String[] values = stroke.DashStyle.Value.Split(' ');
            Double[] result = new Double[values.Length];

            for (Int32 i = 0; i < values.Length; i++)
            {
                Double value;
                if (Double.TryParse(values[i], out value) && value > 0.0)
                {
                    result[i] = value;
                    continue;
                }

                result[i] = 1.0;
            }

            return result;
        }

        /// <summary>
        /// Every entry is multiplied in place and the same array is returned, so the caller's array
        /// changes: {1.75, 0.75} with factor 4 becomes {7, 3}. A null pattern comes back as null.
        /// </summary>
        public static Double[] E(Double[] pattern, Double factor)
        {
            if (pattern == null)
            {
                return null;
            }

            for (Int32 i = 0; i < pattern.Length; i++)
            {
                pattern[i] *= factor;
            }
            return pattern;
        }

    }
}
