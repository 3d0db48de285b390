namespace XXY
{
    using System;
    using System.Windows.Media;

    /// <summary>
    /// SVG &lt;radialGradient&gt; element.
    /// <para>Defines a radial gradient.</para>
    /// <para>Radial gradients are drawn by having the gradient vector represent the spokes of a wheel.</para>
    /// <para>The focal point represents the innermost part of the wheel.</para>
    /// <para>The gradient originates from the focal point and projects out along the vector.</para>
    /// The gradient continues until it reaches a limiting circle (e.g., the rim of the wheel).
    /// </summary>
    internal class DUC : CUC
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="DUC"/> class.
        /// </summary>
        /// <param name="element">XML element.</param>
        private DUC(VCD element)
            : 
            base(element)
        {
        }

        /// <summary>
        /// Gets or sets SVG cx attribute of &lt;radialGradient&gt; element.
        /// </summary>
        public double WE
        {
            get { return this.GetValue<double>(JZC.B(14262)); }
            // Only cx is rounded, to two decimals, e.g. 0.456 is stored as 0.46. The cy, r, fx and
            // fy values keep full precision.
            set { this.SetValue<double>(JZC.B(14262), Math.Round(value, 2)); }
        }

        /// <summary>
        /// Gets or sets SVG cy attribute of &lt;radialGradient&gt; element.
        /// </summary>
        public double XE
        {
            get { return this.GetValue<double>(JZC.B(14267)); }
            set { this.SetValue<double>(JZC.B(14267), value); }
        }

        /// <summary>
        /// Gets or sets SVG r attribute of &lt;radialGradient&gt; element.
        /// </summary>
        public double YE
        {
            get { return this.GetValue<double>(JZC.B(1518)); }
            set { this.SetValue<double>(JZC.B(1518), value); }
        }

        /// <summary>
        /// Gets or sets SVG fx attribute of &lt;radialGradient&gt; element.
        /// </summary>
        public double ZE
        {
            get { return this.GetValue<double>(JZC.B(17430)); }
            set { this.SetValue<double>(JZC.B(17430), value); }
        }

        /// <summary>
        /// Gets or sets SVG fy attribute of &lt;radialGradient&gt; element.
        /// </summary>
        public double AF
        {
            get { return this.GetValue<double>(JZC.B(17435)); }
            set { this.SetValue<double>(JZC.B(17435), value); }
        }

        /// <summary>
        /// Create new instance of <see cref="DUC"/> for &lt;radialGradient&gt;
        /// element based on the focus brush object.
        /// </summary>
        /// <param name="parent">The SVG document.</param>
        /// <param name="brush">The focus radial gradient brush object.</param>
        /// <returns> New instance of <see cref="DUC"/> for &lt;radialGradient&gt; element.</returns>
        public static DUC HE(NopiElement parent, RadialGradientBrush brush)
        {
            // The constructor is private, so instances come only from here or from OC.
            DUC radialGradient = new DUC(parent.BindingElement.SP.CreateElement(string.Empty, JZC.B(17440), JZC.B(1060)) as VCD);

            // The id number comes from the counter shared by all gradients and is
            // post-incremented. Each call gets a new number until UD resets it.
            radialGradient.Id = string.Format(JZC.B(17469), JZC.B(17482), AC++);

            radialGradient.WE = brush.Center.X;
            radialGradient.XE = brush.Center.Y;
            radialGradient.YE = brush.RadiusX;
            radialGradient.ZE = brush.GradientOrigin.X;
            radialGradient.AF = brush.GradientOrigin.Y;

            if (parent.BoundingBox.H != parent.BoundingBox.I)
            {
                double scaleX;
                double scaleY;

                if (parent.BoundingBox.H > parent.BoundingBox.I)
                {
                    radialGradient.XE *= parent.BoundingBox.I / parent.BoundingBox.H;
                    radialGradient.AF *= parent.BoundingBox.I / parent.BoundingBox.H;
                    scaleX = 1.0;
                    scaleY = parent.BoundingBox.H / parent.BoundingBox.I;
                }
                else
                {
                    radialGradient.WE *= parent.BoundingBox.H / parent.BoundingBox.I;
                    radialGradient.ZE *= parent.BoundingBox.H / parent.BoundingBox.I;
                    scaleX = parent.BoundingBox.I / parent.BoundingBox.H;
                    scaleY = 1.0;
                }

                // TE appends, but this element is new, so the transform holds only this scale.
                radialGradient.TE = string.Format(JZC.B(17499), scaleX, scaleY);
            }

            // Stops keep the order of the brush's collection.
            foreach (GradientStop stop in brush.GradientStops)
            {
                radialGradient.VE(stop.Offset, stop.Color);
            }

            // Find or create global definitions section of SVG document
            VCD defs = null;
            // The first matching definitions element anywhere in the document is reused; one is
            // created only when none exists.
            System.Xml.XmlNodeList defsList = parent.BindingElement.SP.GetElementsByTagName(JZC.B(17530), JZC.B(1060));
            if (0<defsList.Count)
            {
                // Get DEFS section of SVG document
                defs = defsList[0] as VCD;
            }
            else
            {
                // Create DEFS section of the SVG document at top level
                defs = parent.BindingElement.SP.CreateElement(string.Empty, JZC.B(17530), JZC.B(1060)) as VCD;

                // append
                VCD svg = parent.BindingElement.SP.AO as VCD;
                // The new section goes right after the root's first child. If the root has no
                // children, InsertAfter with a null reference puts it first.
                svg.InsertAfter(defs, svg.FirstChild);
            }

            // The gradient is added to the definitions section, not under parent.
            defs.AppendChild(radialGradient.BindingElement);

            return radialGradient;
        }

        /// <summary>
        ///  Create a copy of the current gradient instance.
        /// </summary>
        /// <param name="ownerDocument">SVG parent.</param>
        /// <returns>New instance of gradient.</returns>
        public override NopiElement Clone(JWD ownerDocument)
        {
            // The copy's element belongs to ownerDocument, which may differ from this instance's
            // document.
            DUC linked = new DUC((ownerDocument.CreateElement(string.Empty, JZC.B(4398), JZC.B(1060)) as VCD));

            linked.CopyFrom(this);

            return linked;
        }
    }
}
