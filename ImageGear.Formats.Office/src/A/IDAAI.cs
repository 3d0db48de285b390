/*
 * Reads spreadsheet cell formatting out of an OpenXml stylesheet, wraps a shared string table as a
 * list of BQC items, and defines LMC and MMC, abstract element types whose state lives in XML
 * attributes on a bound VCD node. JMC.L resolves a cell format's style-format, cell-style,
 * alignment, border, fill, font, number-format and protection entries into one JMC, choosing per
 * part between the cell's own value and its style format. LMC keeps a two-way link with its node:
 * the constructor stores the wrapper in the node's CQ, ND walks child nodes back to their
 * wrappers, and typed properties read and write attributes through OD and PD. Elements can be
 * chained through Previous and Next. MMC registers text-related dependency properties and DD turns
 * the ones present in the element's Style into a semicolon-separated style string.
 */
using System;
using System.Collections.Generic;

using System.Xml.XPath;
using System.Globalization;
using DocumentFormat.OpenXml.Spreadsheet;

namespace A
{
    #region JMC

    /// <summary>
    /// 单元格格式信息
    ///     汇总单元格所用的样式、对齐、边框、填充、字体、数字格式与保护设置
    /// </summary>
    class JMC
    {
        /// <summary>
        /// Filled only by L; every style field holds the same element object found in the
        /// stylesheet passed to L, so later edits to those elements show through here.
        /// </summary>
        private DocumentFormat.OpenXml.Spreadsheet.CellStyle cellStyle;

        /// <summary>
        /// The cellStyleXfs entry picked by the cell format's FormatId; L falls back to it for any
        /// part the cell format does not apply itself.
        /// </summary>
        private DocumentFormat.OpenXml.Spreadsheet.CellFormat cellStyleFormat;

        private DocumentFormat.OpenXml.Spreadsheet.CellFormat cellFormat;

        private DocumentFormat.OpenXml.Spreadsheet.Border border;

        private DocumentFormat.OpenXml.Spreadsheet.Fill fill;

        private DocumentFormat.OpenXml.Spreadsheet.Alignment alignment;

        private DocumentFormat.OpenXml.Spreadsheet.Font font;

        private DocumentFormat.OpenXml.Spreadsheet.NumberingFormat numberingFormat;

        /// <summary>
        /// Set only when L finds a non-zero number format id with no matching custom entry; it
        /// stays 0 when NumberingFormat is set or no id was given.
        /// </summary>
        private uint numberingFormatIndex;

        /// <summary>
        /// Written only when the cell format applies protection; otherwise stays at the bool
        /// default false, which the constructor does not reset.
        /// </summary>
        private bool isHidden;

        private bool isLocked;

        /// <summary>
        /// 构造函数
        /// </summary>
        internal JMC()
        {
            // IsHidden and IsLocked are not assigned here and so start false.
            this.Alignment = null;
            this.Border = null;
            this.CellFormat = null;
            this.CellStyle = null;
            this.CellStyleFormat = null;
            this.Fill = null;
            this.Font = null;
            this.NumberingFormat = null;
            this.NumberingFormatIndex = 0;
        }

        /// <summary>
        /// 单元格样式
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.CellStyle CellStyle
        {
            get
            {
                return this.cellStyle;
            }
            set
            {
                this.cellStyle = value;
            }
        }

        /// <summary>
        /// 单元格样式格式
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.CellFormat CellStyleFormat
        {
            get
            {
                return this.cellStyleFormat;
            }
            set
            {
                this.cellStyleFormat = value;
            }
        }

        /// <summary>
        /// 单元格格式
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.CellFormat CellFormat
        {
            get
            {
                return this.cellFormat;
            }
            set
            {
                this.cellFormat = value;
            }
        }

        /// <summary>
        /// 边框
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.Border Border
        {
            get
            {
                return this.border;
            }
            set
            {
                this.border = value;
            }
        }

        /// <summary>
        /// 填充
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.Fill Fill
        {
            get
            {
                return this.fill;
            }
            set
            {
                this.fill = value;
            }
        }

        /// <summary>
        /// 对齐方式
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.Alignment Alignment
        {
            get
            {
                return this.alignment;
            }
            set
            {
                this.alignment = value;
            }
        }

        /// <summary>
        /// 字体
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.Font Font
        {
            get
            {
                return this.font;
            }
            set
            {
                this.font = value;
            }
        }

        /// <summary>
        /// 自定义数字格式
        /// </summary>
        internal DocumentFormat.OpenXml.Spreadsheet.NumberingFormat NumberingFormat
        {
            get
            {
                return this.numberingFormat;
            }
            set
            {
                this.numberingFormat = value;
            }
        }

        /// <summary>
        /// 内置数字格式编号
        /// </summary>
        internal uint NumberingFormatIndex
        {
            get
            {
                return this.numberingFormatIndex;
            }
            set
            {
                this.numberingFormatIndex = value;
            }
        }

        /// <summary>
        /// 是否隐藏
        /// </summary>
        internal bool IsHidden
        {
            get
            {
                return this.isHidden;
            }
            set
            {
                this.isHidden = value;
            }
        }

        /// <summary>
        /// 是否锁定
        /// </summary>
        internal bool IsLocked
        {
            get
            {
                return this.isLocked;
            }
            set
            {
                this.isLocked = value;
            }
        }

        /// <summary>
        /// 根据样式表与单元格格式生成格式信息
        /// </summary>
        /// <param name="stylesheet">样式表</param>
        /// <param name="cellFormat">单元格格式</param>
        /// <returns>格式信息，参数为空时返回null</returns>
        public static JMC L(
            DocumentFormat.OpenXml.Spreadsheet.Stylesheet stylesheet,
            DocumentFormat.OpenXml.Spreadsheet.CellFormat cellFormat
        )
        {
            // A missing argument yields null rather than an empty JMC, so callers must check the
            // result.
            if (null == stylesheet || null == cellFormat)
            {
                return null;
            }
            JMC result = new JMC();
            result.CellFormat = cellFormat;

            // A cell format without FormatId uses 0, that is the first cellStyleXfs entry.
            uint formatId = 0;
            if (null != cellFormat.FormatId && cellFormat.FormatId.HasValue)
            {
                formatId = cellFormat.FormatId.Value;
            }

            DocumentFormat.OpenXml.Spreadsheet.CellFormat styleFormat = null;
            if (null != stylesheet.CellStyleFormats)
            {
                // cellStyleXfs is indexed by position, so FormatId 2 picks the third child; the
                // as-cast leaves styleFormat null when that child is not a CellFormat.
                styleFormat = System.Linq.Enumerable.ElementAt<DocumentFormat.OpenXml.OpenXmlElement>(
                    stylesheet.CellStyleFormats,
                    (int)formatId) as DocumentFormat.OpenXml.Spreadsheet.CellFormat;
                result.CellStyleFormat = styleFormat;
            }

            // A stylesheet with no cellStyles element leaves CellStyle null.
            if (null != stylesheet.CellStyles)
            foreach (DocumentFormat.OpenXml.OpenXmlElement element in stylesheet.CellStyles.Elements())
            {
                // Unlike cellStyleXfs, cell styles are matched by their FormatId value, not
                // position; the first match wins and later duplicates are ignored.
                DocumentFormat.OpenXml.Spreadsheet.CellStyle style = element as DocumentFormat.OpenXml.Spreadsheet.CellStyle;
                if (null != style && null != style.FormatId && style.FormatId.HasValue
                    && style.FormatId.Value == formatId)
                {
                    result.CellStyle = style;
                    break;
                }
            }

            // The cell's own alignment is used only when ApplyAlignment is true and the element
            // exists; otherwise the style format's alignment is taken, which may itself be null.
            DocumentFormat.OpenXml.Spreadsheet.Alignment alignment = null;
            if (null != cellFormat.ApplyAlignment && cellFormat.ApplyAlignment.Value
                && null != cellFormat.Alignment)
            {
                alignment = cellFormat.Alignment;
            }
            else if (null != styleFormat)
            {
                alignment = styleFormat.Alignment;
            }
            if (null != alignment)
            {
                result.Alignment = alignment;
            }

            // When ApplyBorder is true the cell's BorderId is used, or 0 if absent, with no
            // fallback to the style format; otherwise the style format's id is used, or 0.
            // Example: ApplyBorder false and style format BorderId 3 gives the fourth border.
            uint borderId = 0;
            if (null != cellFormat.ApplyBorder && cellFormat.ApplyBorder.Value)
            {
                if (null != cellFormat.BorderId && cellFormat.BorderId.HasValue)
                {
                    borderId = cellFormat.BorderId.Value;
                }
            }
            else if (null != styleFormat && null != styleFormat.BorderId && styleFormat.BorderId.HasValue)
            {
                borderId = styleFormat.BorderId.Value;
            }
            // Borders are looked up by position, so stylesheet.Borders must be present and hold at
            // least borderId + 1 children.
            DocumentFormat.OpenXml.Spreadsheet.Border border = System.Linq.Enumerable.ElementAt<DocumentFormat.OpenXml.OpenXmlElement>(
                stylesheet.Borders,
                (int)borderId) as DocumentFormat.OpenXml.Spreadsheet.Border;
            if (null != border)
            {
                result.Border = border;
            }

            // Same choice as for borders: the cell's FillId when ApplyFill is true, else the style
            // format's FillId, else 0; the fills list is then indexed by position.
            uint fillId = 0;
            if (null != cellFormat.ApplyFill && cellFormat.ApplyFill.Value)
            {
                if (null != cellFormat.FillId && cellFormat.FillId.HasValue)
                {
                    fillId = cellFormat.FillId.Value;
                }
            }
            else if (null != styleFormat && null != styleFormat.FillId && styleFormat.FillId.HasValue)
            {
                fillId = styleFormat.FillId.Value;
            }
            DocumentFormat.OpenXml.Spreadsheet.Fill fill = System.Linq.Enumerable.ElementAt<DocumentFormat.OpenXml.OpenXmlElement>(
                stylesheet.Fills,
                (int)fillId) as DocumentFormat.OpenXml.Spreadsheet.Fill;
            if (null != fill)
            {
                result.Fill = fill;
            }

            // Same choice for fonts, with the fonts list indexed by position; the cell's FontId
            // wins only when ApplyFont is true.
            uint fontId = 0;
            if (null != cellFormat.ApplyFont && cellFormat.ApplyFont.Value)
            {
                if (null != cellFormat.FontId && cellFormat.FontId.HasValue)
                {
                    fontId = cellFormat.FontId.Value;
                }
            }
            else if (null != styleFormat && null != styleFormat.FontId && styleFormat.FontId.HasValue)
            {
                fontId = styleFormat.FontId.Value;
            }
            DocumentFormat.OpenXml.Spreadsheet.Font font = System.Linq.Enumerable.ElementAt<DocumentFormat.OpenXml.OpenXmlElement>(
                stylesheet.Fonts,
                (int)fontId) as DocumentFormat.OpenXml.Spreadsheet.Font;
            if (null != font)
            {
                result.Font = font;
            }

            // Same choice for the number format id, but the id is then matched by value against
            // custom formats instead of indexed.
            uint numberFormatId = 0;
            if (null != cellFormat.ApplyNumberFormat && cellFormat.ApplyNumberFormat.Value)
            {
                if (null != cellFormat.NumberFormatId && cellFormat.NumberFormatId.HasValue)
                {
                    numberFormatId = cellFormat.NumberFormatId.Value;
                }
            }
            else if (null != styleFormat && null != styleFormat.NumberFormatId && styleFormat.NumberFormatId.HasValue)
            {
                numberFormatId = styleFormat.NumberFormatId.Value;
            }
            // Id 0 skips the lookup entirely, leaving NumberingFormat null and
            // NumberingFormatIndex 0.
            if (numberFormatId > 0)
            {
                DocumentFormat.OpenXml.Spreadsheet.NumberingFormat numberingFormat = null;
                if (null != stylesheet.NumberingFormats)
                {
                    // Custom numbering formats are matched by their NumberFormatId value; the
                    // first match wins.
                    foreach (DocumentFormat.OpenXml.Spreadsheet.NumberingFormat item in stylesheet.NumberingFormats.Elements())
                    {
                        if (null != item.NumberFormatId && item.NumberFormatId.HasValue
                            && item.NumberFormatId.Value == numberFormatId)
                        {
                            numberingFormat = item;
                            break;
                        }
                    }
                }
                // With no custom entry the id is kept as a number, e.g. id 14 with no matching
                // numFmt gives NumberingFormat null and NumberingFormatIndex 14.
                if (null != numberingFormat)
                {
                    result.NumberingFormat = numberingFormat;
                }
                else
                {
                    result.NumberingFormat = null;
                    result.NumberingFormatIndex = numberFormatId;
                }
            }

            // Protection is read only when ApplyProtection is true; then the defaults are locked
            // and not hidden, and each of Hidden and Locked on the Protection element overrides
            // only when present. Example: Protection with only Hidden true gives IsLocked true,
            // IsHidden true.
            if (null != cellFormat.ApplyProtection && cellFormat.ApplyProtection.Value)
            {
                result.IsLocked = true;
                result.IsHidden = false;
                if (null != cellFormat.Protection)
                {
                    if (null != cellFormat.Protection.Hidden && cellFormat.Protection.Hidden.HasValue)
                    {
                        result.IsHidden = cellFormat.Protection.Hidden.Value;
                    }
                    if (null != cellFormat.Protection.Locked && cellFormat.Protection.Locked.HasValue)
                    {
                        result.IsLocked = cellFormat.Protection.Locked.Value;
                    }
                }
            }
            return result;
        }
    }

    #endregion

    #region IDACD

    /// <summary>
    /// 共享字符串列表
    /// </summary>
    class KMC
        : List<BQC>
    {
        /// <summary>
        /// 构造函数
        /// </summary>
        public KMC() : base()
        {
        }


        /// <summary>
        /// 读取SharedStringTable
        /// </summary>
        /// <param name="table">共享字符串表</param>
        /// <param name="context">ZWC对象</param>
        /// <returns></returns>
        internal static KMC A(
            DocumentFormat.OpenXml.Spreadsheet.SharedStringTable table,
            ZWC context
        )
        {
            // Builds one BQC per SharedStringItem in document order, so a cell's shared string
            // index can be used directly as an index into this list; other child elements are
            // skipped.
            KMC list = new KMC();
            foreach (DocumentFormat.OpenXml.OpenXmlElement element in table.Elements())
            {
                DocumentFormat.OpenXml.Spreadsheet.SharedStringItem item = element as DocumentFormat.OpenXml.Spreadsheet.SharedStringItem;
                if (null != item)
                {
                    BQC text = BQC.F(item, context);
                    list.Add(text);
                }
            }
            return list;
        }

        /// <summary>
        /// 清空列表
        /// </summary>
        internal void B()
        {
            // Empties the list in place, so any code holding this instance sees it empty
            // afterwards.
            this.Clear();
        }
    }

    #endregion

    #region ECD

    /// <summary>
    /// LMC类
    /// </summary>
    abstract class LMC
        : System.Windows.DependencyObject
    {
        /// <summary>
        /// XmlElement类
        /// </summary>
        private VCD bindingElement;

        /// <summary>
        /// 四个量确定一个矩形
        /// </summary>
        private NPD boundingBox;

        /// <summary>
        /// StyleDefinition类
        /// </summary>
        private AXC style;

        /// <summary>
        /// 上一个元素
        /// </summary>
        private LMC previous;

        /// <summary>
        /// 下一个元素
        /// </summary>
        private LMC next;

        /// <summary>
        /// Caller-owned data that is never written to the bound XML; QD copies it by reference.
        /// </summary>
        private Object tag;

        /// <summary>
        /// Each concrete subclass must supply WC.
        /// </summary>
        public abstract LMC WC(JWD A);

        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="element">绑定的元素</param>
        public LMC(
            VCD element
        ) : base()
        {
            // The back-reference in CQ lets ND and other code go from an XML node to its wrapper.
            // A null element is allowed; OD then returns default values and PD does nothing.
            this.BindingElement = element;
            if (null != this.BindingElement) {
                this.BindingElement.CQ = this;
            }
            // Each instance gets its own zero box; AD, BD and QD change its fields in place rather
            // than replacing it.
            this.BoundingBox = new NPD(0, 0, 0, 0);
            this.Style = null;
            this.Previous = this.Next = null;
            this.Tag = null;
        }

        /// <summary>
        /// 静态属性
        /// </summary>
        public static readonly System.Windows.DependencyProperty A = System.Windows.DependencyProperty.Register(
            JZC.B(123),
            typeof(System.Windows.Markup.XmlLanguage),
            typeof(LMC),
            new System.Windows.PropertyMetadata(PXC.D(JZC.B(140)))
            );

        /// <summary>
        /// 属性
        /// </summary>
        public virtual VCD BindingElement
        {
            get
            {
                return this.bindingElement;
            }
            private set
            {
                this.bindingElement = value;
            }
        }

        /// <summary>
        /// 属性
        /// </summary>
        public NPD BoundingBox
        {
            get
            {
                return this.boundingBox;
            }
            private set
            {
                this.boundingBox = value;
            }
        }

        /// <summary>
        /// 属性
        /// </summary>
        public virtual AXC Style
        {
            get
            {
                return this.style;
            }
            set
            {
                this.style = value;
            }
        }

        /// <summary>
        /// PreviousText 属性
        /// </summary>
        public LMC Previous
        {
            get
            {
                return this.previous;
            }
            set
            {
                this.previous = value;
            }
        }

        /// <summary>
        /// NextText 属性
        /// </summary>
        public LMC Next
        {
            get
            {
                return this.next;
            }
            set
            {
                this.next = value;
            }
        }

        /// <summary>
        /// Object 属性
        /// </summary>
        public Object Tag
        {
            get
            {
                return this.tag;
            }
            set
            {
                this.tag = value;
            }
        }

        /// <summary>
        /// 属性
        /// </summary>
        public virtual NPD TC
        {
            // By default reports the same object as BoundingBox; the property is virtual so a
            // subclass can report another box.
            get
            {
                return this.BoundingBox;
            }
        }

        /// <summary>
        /// 属性
        /// </summary>
        public virtual double UC
        {
            get
            {
                // Stored as an attribute on the bound element; when the attribute is missing OD
                // returns -1 for value types, so UC reads -1 rather than 0 until it has been set.
                return this.OD<double>(JZC.B(1));
            }
            set
            {
                this.PD<double>(JZC.B(1), value);
            }
        }

        /// <summary>
        /// 属性
        /// </summary>
        public virtual double VC
        {
            get
            {
                // Same storage rule as UC under its own attribute name, so a missing attribute
                // reads as -1.
                return this.OD<double>(JZC.B(4));
            }
            set
            {
                this.PD<double>(JZC.B(4), value);
            }
        }

        /// <summary>
        /// 属性
        /// </summary>
        public String ID
        {
            get
            {
                // A missing attribute reads as null, since String is a reference type.
                return this.OD<String>(JZC.B(7));
            }
            set
            {
                this.PD<String>(JZC.B(7), value);
            }
        }

        public double JD
        {
            get
            {
                // Like UC, reads -1 while its attribute is missing.
                return this.OD<double>(JZC.B(12));
            }
            set
            {
                this.PD<double>(JZC.B(12), value);
            }
        }

        public System.Windows.Media.Color? KD
        {
            get
            {
                // The attribute text is compared case-insensitively with the JZC.B(50) marker; a
                // match or empty text means no colour, and any other text is parsed by PXC.H.
                String text = this.OD<String>(JZC.B(37));
                if (null != text && 0 == String.Compare(
                    text,
                    JZC.B(50),
                    System.StringComparison.OrdinalIgnoreCase))
                {
                    text = null;
                }
                return (String.IsNullOrEmpty(text) ? null : new System.Windows.Media.Color?(
                    PXC.H(text)));
            }
            set
            {
                // Null is stored as the JZC.B(50) marker rather than by removing the attribute, so
                // the getter reads it back as null.
                this.PD<String>(JZC.B(37), (null == value ? JZC.B(50) : PXC.I(value.Value, false)));
            }
        }

        public double[] LD
        {
            get
            {
                // Parses a comma-separated list of doubles in the invariant culture; empty entries
                // are dropped and each part trimmed, so "1, ,2" gives {1, 2}. A missing or empty
                // attribute gives null, not an empty array.
                String text = this.OD<String>(JZC.B(59));
                if (String.IsNullOrEmpty(text))
                {
                    return null;
                }
                String[] parts = text.Split(new char[] {
                    ','
                }, StringSplitOptions.RemoveEmptyEntries);
                double[] values = new double[parts.Length];
                for (int i = 0; i < parts.Length; i++)
                {
                    values[i] = Convert.ToDouble(
                        parts[i].Trim(),
                        System.Globalization.CultureInfo.InvariantCulture);
                }
                return values;
            }
            set
            {
                // Joins the values in the invariant culture with the JZC.B(92) separator between
                // them, so {1.5, 2} becomes "1.5", separator, "2" with no trailing separator.
                if (null != value && 0 != value.Length)
                {
                    String text = String.Empty;
                    for (int i = 0; i < value.Length; i++)
                    {
                        text += Convert.ToString(
                            value[i],
                            System.Globalization.CultureInfo.InvariantCulture);
                        if (i < value.Length - 1)
                        {
                            text += JZC.B(92);
                        }
                    }
                    this.PD<String>(JZC.B(59), text);
                }
                else
                {
                    // A null or empty array passes a null string, which makes PD remove the
                    // attribute.
                    this.PD<String>(JZC.B(59), (String)null);
                }
            }
        }

        public System.Windows.Media.Color? MD
        {
            get
            {
                // Works like KD, including the JZC.B(50) marker for no colour, but under a
                // different attribute name.
                String text = this.OD<String>(JZC.B(97));
                if (null != text && 0 == String.Compare(
                    text,
                    JZC.B(50),
                    System.StringComparison.OrdinalIgnoreCase))
                {
                    text = null;
                }
                return (String.IsNullOrEmpty(text) ? null : new System.Windows.Media.Color?(
                    PXC.H(text)));
            }
            set
            {
                this.PD<String>(JZC.B(97), (null == value ? JZC.B(50) : PXC.I(value.Value, false)));
            }
        }

        /// <summary>
        /// 在子节点中查找指定属性值的元素
        /// </summary>
        /// <typeparam name="T">元素类型</typeparam>
        /// <param name="parent">父节点</param>
        /// <param name="name">某节点目标属性名</param>
        /// <param name="value">某节点目标属性值</param>
        /// <returns></returns>
        public static T ND<T>(VCD parent, String name, String value) where T : LMC
        {
            // Scans only direct children of parent, skips nodes that are not VCD or whose wrapper
            // is not a T with a bound element, and compares the attribute by exact string
            // equality. The first match is returned; none gives null. parent must not be null.
            foreach (System.Xml.XmlNode node in parent.ChildNodes)
            {
                VCD element = node as VCD;
                if (null == element)
                {
                    continue;
                }
                T item = element.CQ as T;
                if (null == item || null == item.BindingElement)
                {
                    continue;
                }
                System.Xml.XmlAttribute attribute = item.BindingElement.Attributes.GetNamedItem(name) as System.Xml.XmlAttribute;
                if (null != attribute && attribute.Value == value)
                {
                    return item;
                }
            }
            return default(T);
        }

        /// <summary>
        /// 将样式中的语言写入属性
        /// </summary>
        public virtual void XC()
        {
            // Without a style there is nothing to copy and the element is left unchanged.
            if (null == this.Style)
            {
                return;
            }
            // Looks up the language property A in the style through R; when found, its IETF tag is
            // written to the JZC.B(106) attribute.
            INC language = this.Style.R<LMC>(LMC.A);
            if (null != language)
            {
                System.Windows.Markup.XmlLanguage xmlLanguage = language.Value as System.Windows.Markup.XmlLanguage;
                this.PD<String>(
                    JZC.B(106),
                    xmlLanguage.IetfLanguageTag
                    );
            }
        }

        /// <summary>
        /// Empty in the base class; subclasses can override it.
        /// </summary>
        public virtual void YC()
        {
        }

        /// <summary>
        /// Empty in the base class; subclasses can override it.
        /// </summary>
        public virtual void ZC(System.Xml.XmlNode A, System.Xml.XmlNode B)
        {
        }

        /// <summary>
        /// 平移矩形
        /// </summary>
        /// <param name="offsetX">横向偏移</param>
        /// <param name="offsetY">纵向偏移</param>
        public virtual void AD(double offsetX, double offsetY)
        {
            // Moves only the box origin, e.g. F 10 with offsetX 5 becomes 15; width and height
            // stay put, and unlike BD the UC and VC attributes are not updated.
            this.BoundingBox.F += offsetX;
            this.BoundingBox.G += offsetY;
        }

        /// <summary>
        /// 赋值
        /// </summary>
        /// <param name="A">横坐标</param>
        /// <param name="B">纵坐标</param>
        /// <param name="C"></param>
        /// <param name="D"></param>
        /// <param name="E"></param>
        /// <param name="F">文本流布局方向</param>
        /// <param name="G"></param>
        /// <param name="H"></param>
        public virtual void BD(
            double A,
            double B,
            double C,
            double D,
            double E,
            System.Windows.FlowDirection F,
            List<double> G,
            ZWC H
            )
        {
            // The base class uses only A and B, writing each into both the box and the UC and VC
            // attributes so the two stay equal; the remaining parameters are for overrides.
            this.UC = this.BoundingBox.F = A;
            this.VC = this.BoundingBox.G = B;
        }

        /// <summary>
        /// Empty in the base class; subclasses can override it.
        /// </summary>
        public virtual void CD(
            NPD A
        )
        {
        }

        /// <summary>
        /// 读取绑定元素的属性值
        /// </summary>
        /// <typeparam name="T">属性值类型</typeparam>
        /// <param name="name">属性名</param>
        /// <returns></returns>
        public T OD<
            T
        >(
            String name
        )
        {
            // Three outcomes: no bound element gives default(T), e.g. 0 or null; a missing
            // attribute gives -1 converted to T for value types and null otherwise; a present
            // attribute is converted from its text in the invariant culture, so "12.5" reads as
            // 12.5 on any machine.
            if (null == this.BindingElement)
            {
                return default(T);
            }
            System.Xml.XmlAttribute attribute = this.BindingElement.Attributes.GetNamedItem(name) as System.Xml.XmlAttribute;
            if (null == attribute)
            {
                return (T)(typeof(T).IsValueType ? Convert.ChangeType(
                    -1d,
                    typeof(T),
                    System.Globalization.CultureInfo.InvariantCulture)
                    : null);
            }

            // Text that cannot be converted to T makes Convert.ChangeType throw.
            return (T)Convert.ChangeType(
                attribute.Value,
                typeof(T),
                System.Globalization.CultureInfo.InvariantCulture
                );
        }

        /// <summary>
        /// 设置绑定元素的属性值
        /// </summary>
        /// <typeparam name="T">属性值类型</typeparam>
        /// <param name="name">属性名</param>
        /// <param name="value">属性值</param>
        public void PD<T>(String name, T value)
        {
            // Passes no namespace, so a newly created attribute has none.
            this.PD<T>(name, null, value);
        }

        /// <summary>
        /// 设置绑定元素的属性值，值为null时删除属性
        /// </summary>
        /// <typeparam name="T">属性值类型</typeparam>
        /// <param name="name">属性名</param>
        /// <param name="namespaceUri">命名空间</param>
        /// <param name="value">属性值</param>
        public void PD<T>(String name, String namespaceUri, T value)
        {
            // Without a bound element writes are silently dropped.
            if (null == this.BindingElement)
            {
                return;
            }
            // Only a null reference-type value removes the attribute; value types are always
            // written, so 0 becomes "0".
            bool remove = !typeof(T).IsValueType && null == (Object)value;
            System.Xml.XmlAttribute attribute = this.BindingElement.Attributes.GetNamedItem(name) as System.Xml.XmlAttribute;
            // Lookup is by qualified name only, so the namespace argument has no effect when the
            // attribute already exists.
            if (null == attribute)
            {
                // Removing an attribute that is not there is a no-op.
                if (remove)
                {
                    return;
                }
                // New attributes are created through the element's owner document SP, with a
                // namespace only when one is given.
                attribute = (
                    String.IsNullOrEmpty(namespaceUri) ? this.BindingElement.SP.CreateAttribute(name) : this.BindingElement.SP.CreateAttribute(name, namespaceUri)
                    );
                attribute.Value = Convert.ToString(
                    value,
                    System.Globalization.CultureInfo.InvariantCulture);
                // New attributes are appended after the existing ones.
                this.BindingElement.Attributes.Append(attribute);
            }
            else if (remove)
            {
                this.BindingElement.Attributes.Remove(attribute);
            }
            else
            {
                // An existing attribute keeps its namespace and position; only its text changes.
                attribute.Value = Convert.ToString(
                    value,
                    System.Globalization.CultureInfo.InvariantCulture
                    );
            }
        }

        /// <summary>
        /// 复制另一元素的矩形、样式、标记和属性
        /// </summary>
        /// <param name="source">源元素</param>
        public void QD(
            LMC source
            )
        {
            // Copies the box into this element's own box field by field; style and tag are shared
            // by reference.
            this.BoundingBox.F = source.BoundingBox.F;
            this.BoundingBox.G = source.BoundingBox.G;
            this.BoundingBox.H = source.BoundingBox.H;
            this.BoundingBox.I = source.BoundingBox.I;
            this.Style = source.Style;
            this.Tag = source.Tag;
            // Each source attribute goes through PD, so attributes that only this element has are
            // kept; the result is a merge, not a replacement. source must have a bound element.
            foreach (System.Xml.XmlAttribute attribute in source.BindingElement.Attributes)
            {
                this.PD<String>(
                    attribute.Name,
                    attribute.NamespaceURI,
                    attribute.Value);
            }
        }
    }
    #endregion

    #region FCD
    /// <summary>
    /// Abstract element that adds text and font dependency properties; DD reads them from the
    /// element's Style.
    /// </summary>
    abstract class MMC
        : LMC
    {
        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="element">构造形参</param>
        public MMC(VCD element) : base(element)
        {
        }

        /// <summary>
        /// 以下成员变量均为依赖属性
        /// </summary>
        public static readonly System.Windows.DependencyProperty H = System.Windows.DependencyProperty.Register(
            JZC.B(273),
            typeof(System.Windows.Media.Brush),
            typeof(MMC),
            new System.Windows.PropertyMetadata((System.Windows.PropertyChangedCallback)null)
            );

        /// <summary>
        /// The default family name comes from JZC.B(315).
        /// </summary>
        public static readonly System.Windows.DependencyProperty I = System.Windows.DependencyProperty.Register(
            JZC.B(294),
            typeof(System.Windows.Media.FontFamily),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                new System.Windows.Media.FontFamily(JZC.B(315)))
            );

        /// <summary>
        /// The default size is 11 scaled by PXC.B.
        /// </summary>
        public static readonly System.Windows.DependencyProperty J = System.Windows.DependencyProperty.Register(
            JZC.B(330),
            typeof(double),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                (11d * PXC.B))
            );

        /// <summary>
        /// K, L and M default to Normal, and DD writes those properties only when they differ from
        /// Normal.
        /// </summary>
        public static readonly System.Windows.DependencyProperty K = System.Windows.DependencyProperty.Register(
            JZC.B(347),
            typeof(System.Windows.FontStretch),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                System.Windows.FontStretches.Normal)
            );

        public static readonly System.Windows.DependencyProperty L = System.Windows.DependencyProperty.Register(
            JZC.B(370),
            typeof(System.Windows.FontStyle),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                System.Windows.FontStyles.Normal)
            );

        public static readonly System.Windows.DependencyProperty M = System.Windows.DependencyProperty.Register(
            JZC.B(389),
            typeof(System.Windows.FontWeight),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                System.Windows.FontWeights.Normal)
            );

        /// <summary>
        /// The default foreground is a black brush.
        /// </summary>
        public static readonly System.Windows.DependencyProperty N = System.Windows.DependencyProperty.Register(
            JZC.B(410),
            typeof(System.Windows.Media.Brush),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                System.Windows.Media.Brushes.Black)
            );

        /// <summary>
        /// No default text effects.
        /// </summary>
        public static readonly System.Windows.DependencyProperty O = System.Windows.DependencyProperty.Register(
            JZC.B(431),
            typeof(System.Windows.Media.TextEffectCollection),
            typeof(MMC),
            new System.Windows.PropertyMetadata(
                (System.Windows.PropertyChangedCallback)null)
            );

        /// <summary>
        /// 由样式中的字体设置生成样式文本
        /// </summary>
        /// <returns>样式文本</returns>
        public virtual String DD()
        {
            // Each S call returns true when the style supplies the property and then writes its
            // value through ref; hasFont becomes true if any of the seven is present. Style must
            // not be null.
            bool hasFont = false;
            System.Windows.Media.FontFamily fontFamily = null;
            if (this.Style.S<System.Windows.Media.FontFamily>(MMC.I, ref fontFamily))
            {
                hasFont = true;
            }
            // NegativeInfinity marks "no size" so that any real size, including 0, is written.
            double fontSize = Double.NegativeInfinity;
            if (this.Style.S<double>(MMC.J, ref fontSize))
            {
                hasFont = true;
            }
            System.Windows.FontStretch fontStretch = System.Windows.FontStretches.Normal;
            if (this.Style.S<System.Windows.FontStretch>(MMC.K, ref fontStretch))
            {
                hasFont = true;
            }
            System.Windows.FontStyle fontStyle = System.Windows.FontStyles.Normal;
            if (this.Style.S<System.Windows.FontStyle>(MMC.L, ref fontStyle))
            {
                hasFont = true;
            }
            System.Windows.FontWeight fontWeight = System.Windows.FontWeights.Normal;
            if (this.Style.S<System.Windows.FontWeight>(MMC.M, ref fontWeight))
            {
                hasFont = true;
            }
            System.Windows.Media.Brush foreground = null;
            if (this.Style.S<System.Windows.Media.Brush>(MMC.N, ref foreground))
            {
                hasFont = true;
            }
            System.Windows.Media.TextEffectCollection textEffects = null;
            if (this.Style.S<System.Windows.Media.TextEffectCollection>(MMC.O, ref textEffects))
            {
                hasFont = true;
            }
            // Parts are "name:value" joined by ';' in a fixed order of family, size, stretch,
            // style, weight and colour, e.g. size and bold only give the size part, ';', then the
            // weight part.
            String result = String.Empty;
            if (hasFont)
            {
                String part = String.Empty;
                if (null != fontFamily)
                {
                    // A family is written only when PXC.I yields non-empty text.
                    part = PXC.I(fontFamily);
                    if (part.Length > 0)
                    {
                        result += (JZC.B(151) + ':' + part);
                    }
                }
                if (fontSize != Double.NegativeInfinity)
                {
                    // The size is rounded to six decimals before formatting with the invariant
                    // culture, e.g. 10.6666666667 becomes 10.666667.
                    part = JZC.B(174) + ':' + String.Format(
                        System.Globalization.CultureInfo.InvariantCulture,
                        JZC.B(193),
                        Math.Round(fontSize, 6));
                    if (result.Length > 0)
                    {
                        result += ';';
                    }
                    result += part;
                }
                // Normal values are not written even when the style sets them explicitly, so they
                // read the same as unset.
                if (fontStretch != System.Windows.FontStretches.Normal)
                {
                    part = JZC.B(204) + ':' + PXC.I(fontStretch);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }
                    result += part;
                }
                if (fontStyle != System.Windows.FontStyles.Normal)
                {
                    part = JZC.B(229) + ':' + PXC.I(fontStyle);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }
                    result += part;
                }
                if (fontWeight != System.Windows.FontWeights.Normal)
                {
                    part = JZC.B(250) + ':' + PXC.I(fontWeight);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }
                    result += part;
                }
                if (null != foreground)
                {
                    System.Windows.Media.SolidColorBrush solidBrush = foreground as System.Windows.Media.SolidColorBrush;
                    // The colour uses the JZC.B(97) name, the same attribute name MD reads and
                    // writes.
                    part = JZC.B(97) + ':' + PXC.I(solidBrush.Color, false);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }
                    result += part;
                }
            }
            // An empty string means the style supplied none of the seven properties, or only
            // values that are not written.
            return result;
        }

    }
    #endregion
}
