/*
 * Abstract base for layout objects bound to a VCD XML element. The constructor stores the element
 * and sets the element's CQ back to this object, which lets IE find objects by walking an
 * element's children. JE and KE read and write the element's attributes as typed values. The
 * properties with table-derived names wrap those two methods and convert numbers, colors and
 * comma-separated lists with the invariant culture. A mutable bounding box, a style, neighbour
 * links and a tag hold layout state, and the virtual hooks SD, RD and OD let subclasses place,
 * shift and style themselves.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Windows;
using System.Windows.Media;
using System.Xml;

namespace IGPowerpoint
{
    internal abstract class SMC : DependencyObject
    {
        public abstract SMC ND(JWD context);

        /// <summary>
        /// Registers a language property whose default comes from PQC.D; OD reads the style's value
        /// for it and writes that language's IETF tag to the element.
        /// </summary>
        public static readonly DependencyProperty A = DependencyProperty.Register(JZC.B(123), typeof(System.Windows.Markup.XmlLanguage), typeof(SMC), new PropertyMetadata(PQC.D(JZC.B(140))));

        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors", Justification = "By design overriden method cannot be called in the constructor.")]
        public SMC(VCD element)
        {
            this.BindingElement = element;
            if (this.BindingElement != null)
            {
                // IE depends on this back-link from element to object. With a null element the
                // object stays unbound, and JE and KE then do nothing.
                this.BindingElement.CQ = this;
            }

            // The box is assigned only here. RD, SD and LE change its fields in place, which also
            // shows that NPD is a reference type.
            this.BoundingBox = new NPD(0, 0, 0, 0);
            this.Style = null;
            this.Previous = this.Next = null;
            this.Tag = null;
        }

        private VCD bindingElement;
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

        private NPD boundingBox;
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

        private NVC style;
        public virtual NVC Style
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

        private SMC previous;
        public SMC Previous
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

        private SMC next;
        public SMC Next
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

        private object tag;
        public object Tag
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
        /// By default this returns the same box object as BoundingBox, and subclasses may report a
        /// different one.
        /// </summary>
        public virtual NPD KD
        {
            get
            {
                return this.BoundingBox;
            }
        }

        public virtual double LD
        {
            get { return this.JE<double>(JZC.B(1)); }
            set { this.KE<double>(JZC.B(1), value); }
        }

        public virtual double MD
        {
            get { return this.JE<double>(JZC.B(4)); }
            set { this.KE<double>(JZC.B(4), value); }
        }

        public string DE
        {
            get { return this.JE<string>(JZC.B(7)); }
            set { this.KE<string>(JZC.B(7), value); }
        }

        public double EE
        {
            get { return this.JE<double>(JZC.B(12)); }
            set { this.KE<double>(JZC.B(12), value); }
        }

        public Color? FE
        {
            get
            {
                string ret = this.JE<string>(JZC.B(37));
                // An empty attribute, or one equal to the table's no-color string in any case,
                // reads as null. The setter writes that string for null, so null survives a round
                // trip.
                return string.IsNullOrEmpty(ret) || string.Compare(ret, JZC.B(50), StringComparison.OrdinalIgnoreCase) == 0 ? (Color?)null : (Color?)PQC.G(ret);
            }

            set
            {
                this.KE<string>(JZC.B(37), value.HasValue ? PQC.H(value.Value, false) : JZC.B(50));
            }
        }

        public double[] GE
        {
            get
            {
                string ret = this.JE<string>(JZC.B(59));
                if (string.IsNullOrEmpty(ret))
                {
                    return null;
                }
                else
                {
                    // Splits on commas, drops empty pieces and parses each trimmed piece with the
                    // invariant culture, so "1, 2,,3" gives {1, 2, 3}. A piece that is not numeric
                    // throws FormatException.
                    string[] nums = ret.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                    double[] result = new double[nums.Length];
                    for (int i = 0; i < nums.Length; i++)
                    {
                        result[i] = Convert.ToDouble(nums[i].Trim(), CultureInfo.InvariantCulture);
                    }

                    return result;
                }
            }

            set
            {
                // A null or empty array removes the attribute through KE. Otherwise the values are
                // joined with the table's separator string, with none after the last value.
                if (value == null || value.Length == 0)
                {
                    this.KE<string>(JZC.B(59), null);
                }
                else
                {
                    string res = string.Empty;
                    for (int i = 0; i < value.Length; i++)
                    {
                        res += Convert.ToString(value[i], CultureInfo.InvariantCulture);
                        if (i < value.Length - 1)
                        {
                            res += JZC.B(92);
                        }
                    }

                    this.KE<string>(JZC.B(59), res);
                }
            }
        }

        public Color? HE
        {
            get
            {
                string ret = this.JE<string>(JZC.B(97));
                return string.IsNullOrEmpty(ret) || string.Compare(ret, JZC.B(50), StringComparison.OrdinalIgnoreCase) == 0 ? (Color?)null : (Color?)PQC.G(ret);
            }

            set
            {
                this.KE<string>(JZC.B(97), value.HasValue ? PQC.H(value.Value, false) : JZC.B(50));
            }
        }

        public static T IE<T>(VCD element, string attrName, string attrValue) where T : SMC
        {
            // Only the direct children of element are searched. The method returns the first bound
            // object that is a T and whose attribute attrName equals attrValue exactly, or null
            // when none matches.
            foreach (XmlNode nod in element.ChildNodes)
            {
                VCD el = nod as VCD;
                if (el != null)
                {
                    T ret = el.CQ as T;
                    if (ret != null && ret.BindingElement != null)
                    {
                        XmlAttribute att = ret.BindingElement.Attributes.GetNamedItem(attrName) as XmlAttribute;
                        if (att != null)
                        {
                            if (att.Value == attrValue)
                            {
                                return ret;
                            }
                        }
                    }
                }
            }

            return null;
        }

        public virtual void OD()
        {
            // Without a style there is nothing to apply, and the element keeps its current
            // attributes.
            if (this.Style == null)
            {
                return;
            }

            RSC effect = this.Style.X<SMC>(A);
            if (effect != null)
            {
                System.Windows.Markup.XmlLanguage language = effect.Value as System.Windows.Markup.XmlLanguage;
                this.KE<string>(JZC.B(106), language.IetfLanguageTag);
            }
        }

        public virtual void PD()
        {
        }

        public virtual void QD(XmlNode source, XmlNode target)
        {
        }

        public virtual void RD(double dx, double dy)
        {
            // Shifts only the position: F 10 with dx 5 becomes 15. The size fields and the
            // element's attributes stay unchanged.
            this.BoundingBox.F += dx;
            this.BoundingBox.G += dy;
        }

        public virtual void SD(double left, double top, double width, double height, double extent, System.Windows.FlowDirection flowDirection, ONC layout)
        {
            // Left and top go both to the element attributes behind LD and MD and to the box's F
            // and G. The remaining arguments are not used by this base version.
            this.LD = this.BoundingBox.F = left;
            this.MD = this.BoundingBox.G = top;
        }

        public virtual void TD(NPD rootOffset)
        {
        }

        public T JE<T>(string name)
        {
            if (this.BindingElement == null)
            {
                // An unbound object reads as default(T), for example 0 for double.
                return default(T);
            }

            XmlAttribute attributeItem = this.BindingElement.Attributes.GetNamedItem(name) as XmlAttribute;

            if (attributeItem == null)
            {
                // A missing attribute reads as -1 converted to T for value types, for example -1.0
                // for double, and as null for reference types. So -1 means absent for numeric
                // properties.
                return (T)(typeof(T).IsValueType ? Convert.ChangeType((double)(-1), typeof(T), CultureInfo.InvariantCulture) : (object)null);
            }

            // Present values are converted with the invariant culture, and text that does not fit
            // T makes Convert.ChangeType throw.
            return (T)Convert.ChangeType(attributeItem.Value, typeof(T), CultureInfo.InvariantCulture);
        }

        public void KE<T>(string name, T value)
        {
            this.KE<T>(name, null, value);
        }

        public void KE<T>(string name, string namespaceUri, T value)
        {
            if (this.BindingElement == null)
            {
                return;
            }

            // Only a null reference clears the attribute; value types, including 0, are always
            // written.
            bool isNull = !typeof(T).IsValueType && value == null;

            XmlAttribute attrItem = this.BindingElement.Attributes.GetNamedItem(name) as XmlAttribute;
            if (attrItem == null)
            {
                if (isNull)
                {
                    return;
                }

                // A new attribute is created through the element's SP, with a namespace only when
                // one is given, and is then appended to the element.
                attrItem = string.IsNullOrEmpty(namespaceUri) ? this.BindingElement.SP.CreateAttribute(name) : this.BindingElement.SP.CreateAttribute(name, namespaceUri);
                attrItem.Value = Convert.ToString(value, CultureInfo.InvariantCulture);
                this.BindingElement.Attributes.Append(attrItem);
            }
            else
            {
                if (isNull)
                {
                    // Writing null removes an existing attribute, so a later JE treats it as
                    // missing.
                    this.BindingElement.Attributes.Remove(attrItem);
                }
                else
                {
                    attrItem.Value = Convert.ToString(value, CultureInfo.InvariantCulture);
                }
            }
        }

        public void LE(SMC newOne)
        {
            // Copies the box fields, style and tag from newOne, then copies each of newOne's
            // attributes through KE by name and namespace. Matching attributes are overwritten and
            // new ones are added, while attributes found only on this element are kept.
            this.BoundingBox.F = newOne.BoundingBox.F;
            this.BoundingBox.G = newOne.BoundingBox.G;
            this.BoundingBox.H = newOne.BoundingBox.H;
            this.BoundingBox.I = newOne.BoundingBox.I;
            this.Style = newOne.Style;
            this.Tag = newOne.Tag;

            foreach (XmlAttribute att in newOne.BindingElement.Attributes)
            {
                this.KE<string>(att.Name, att.NamespaceURI, att.Value);
            }
        }
    }
}
