namespace XXY
{
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Windows.Media;
    using System.Xml;

    /// <summary>
    /// SVG gradient.
    /// </summary>
    internal abstract class CUC : NopiElement
    {
        #region Protected constants

        /// <summary>
        /// SVG element name of a list of gradient stops.
        /// </summary>
        protected const string CB = "gradient";

        #endregion

        #region Protected Static fields

        /// <summary>
        /// Uniq global index of gradient.
        /// </summary>
        [SuppressMessage("Microsoft.StyleCop.CSharp.NamingRules", "SA1306:FieldNamesMustBeginWithLowerCaseLetter", Justification = "Shut up.")]
        [SuppressMessage("Microsoft.StyleCop.CSharp.MaintainabilityRules", "SA1401:FieldsMustBePrivate", Justification = "Shut up.")]
        protected static int AC;

        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="CUC"/> class.
        /// </summary>
        /// <param name="element">XML element.</param>
        protected CUC(VCD element)
            : 
            base(element)
        {
        }

        /// <summary>
        /// Gets or sets SVG transform attribute of the element.
        /// </summary>
        public string TE
        {
            get
            {
                return this.GetValue<string>(JZC.B(17269));
            }

            set
            {
                // Assigning appends rather than replaces. The new value goes after the current
                // transform, joined by JZC.B(6708) only when the current one is non-empty, so
                // setting twice keeps both parts.
                string transform = this.TE;
                if (!string.IsNullOrEmpty(transform))
                {
                    transform += JZC.B(6708);
                }

                transform += value;
                this.SetValue<string>(JZC.B(17269), transform);
            }
        }

        /// <summary>
        /// Gets or sets SVG gradientUnits attribute of the radial gradient.
        /// </summary>
        public string UE
        {
            get { return this.GetValue<string>(JZC.B(17304)); }
            set { this.SetValue<string>(JZC.B(17304), value); }
        }

        /// <summary>
        /// Reset unique stops ID's.
        /// </summary>
        public static void UD()
        {
            // Ids issued after a reset start again from zero, so they repeat numbers handed out
            // earlier.
            AC = 0;
        }

        /// <summary>
        ///  Add SVG &lt;stop/&gt; element to the gradient.
        /// </summary>
        /// <param name="offset">Offset of the stop.</param>
        /// <param name="stop">Stop color.</param>
        public void VE(double offset, Color stop)
        {
            // Opacity is alpha over 255, e.g. A = 255 gives 1 and A = 51 gives 0.2. It is written
            // into the style string, not as a separate attribute.
            string style = string.Format(JZC.B(17331), JZC.B(17362), YSC.M(stop, false), JZC.B(17383), (stop.A / 255d).ToString(CultureInfo.InvariantCulture));
            // Stops are appended in call order, so callers must add them in the order they should
            // appear in the gradient.
            VCD stopElement = this.BindingElement.SP.CreateElement(string.Empty, JZC.B(17408), JZC.B(1060)) as VCD;
            stopElement.SetAttribute(JZC.B(17417), offset.ToString(CultureInfo.InvariantCulture));
            stopElement.SetAttribute(JZC.B(3855), style);

            this.BindingElement.AppendChild(stopElement);
        }

        /// <summary>
        /// Recalculate boundaries on basis of new (x, y) position.
        /// </summary>
        /// <param name="x">The new x-coordinate value of the position of the brush object.</param>
        /// <param name="y">The new y-coordinate value of the position of the brush object.</param>
        public override void Offset(double x, double y)
        {
            base.Offset(x, y);

            // X and Y are reread from the box after the base call, so they reflect the new
            // position.
            this.X = this.BoundingBox.F;
            this.Y = this.BoundingBox.G;
        }

        /// <summary>
        /// Add XmlElement (Node) to specified place.
        /// </summary>
        /// <param name="parent">Parent XmlElement.</param>
        /// <param name="sibling">Sibling for added Element.</param>
        public override void Insert(XmlNode parent, XmlNode sibling)
        {
            // A null sibling appends the element as the parent's last child.
            if (sibling != null)
            {
                parent.InsertBefore(this.BindingElement, sibling);
            }
            else
            {
                parent.AppendChild(this.BindingElement);
            }
        }
    }
}
