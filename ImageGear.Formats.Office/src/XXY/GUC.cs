namespace XXY
{
    using System.Collections.Generic;
    using System.Linq;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Vml;

    /// <summary>
    ///  Group class strucure corresponds to VML element defined in the namespace urn:schemas-microsoft-com:vml.
    /// </summary>
    internal class GUC : LOC
    {
        /// <summary>
        /// VML Group object.
        /// </summary>
        private Group group;

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="group">Group object.</param>
        /// <param name="p">Paragraph reference.</param>
        /// <param name="stl">Resolved style reference.</param>
        /// <param name="pag">Page reference.</param>
        /// <param name="pare">Parent reference.</param>
        public GUC(
            Group group,
            NNC p,
            NVC stl,
            ONC pag,
            LOC pare)
            : 
            base(group, p, stl, pag, pare)
        {
            this.group = group;
        }

        /// <summary>
        /// Render pictures.
        /// </summary>
        /// <param name="group">Group object.</param>
        /// <param name="para">Paragraph reference.</param>
        /// <param name="style">Resolved style reference.</param>
        /// <param name="page">Page reference.</param>
        public static void Y(
            Group group,
            NNC para,
            NVC style,
            ONC page)
        {
            // No parent is passed, so this group is top-level. Its shape is added to the paragraph
            // only after all children were rendered.
            GUC g = new GUC(group, para, style, page, null);
            g.Y();

            para.VF(g.Shape);
        }

        /// <summary>
        /// Initialization.
        /// </summary>
        public override void Y()
        {
            // Base initialization runs before any child shape is added to this.Shape.
            base.Y();

            // Only direct children are visited. Each one matches at most one of the four VML
            // types, and any other element is skipped. Children get this group as parent and share
            // its paragraph, style and document.
            foreach (var item in this.group.Elements())
            {
                DocumentFormat.OpenXml.Vml.Rectangle rectangle = item as DocumentFormat.OpenXml.Vml.Rectangle;
                DocumentFormat.OpenXml.Vml.RoundRectangle roundRectangle = item as DocumentFormat.OpenXml.Vml.RoundRectangle;
                DocumentFormat.OpenXml.Vml.Oval oval = item as DocumentFormat.OpenXml.Vml.Oval;
                DocumentFormat.OpenXml.Vml.Shape shape = item as DocumentFormat.OpenXml.Vml.Shape;

                if (rectangle != null)
                {
                    OTC r = new OTC(rectangle, this.ParentParagraph, this.Style, this.Document, this);
                    r.Y();
                    this.Shape.CF(r.Shape);
                }
                else if(roundRectangle!= null)
                {
                    MOC r = new MOC(roundRectangle, this.ParentParagraph, this.Style, this.Document, this);
                    r.Y();
                    this.Shape.CF(r.Shape);
                }
                else if (oval != null)
                {
                    OvalShape o = new OvalShape(oval, this.ParentParagraph, this.Style, this.Document, this);
                    o.Y();
                    this.Shape.CF(o.Shape);
                }
                else if (shape != null)
                {
                    IVC s = new IVC(shape, this.ParentParagraph, this.Style, this.Document, this);
                    s.Y();
                    this.Shape.CF(s.Shape);
                }
            }

            // Force position to be fixed relative to top-left margin corner
            if (this.Attributes.Position == NQC.PositionMode.Absolute)
            {
                // Other values of Position leave HasFixedPosition as it was.
                this.Shape.HasFixedPosition = true;
            }
        }

        /// <summary>
        /// Get style override from control element.
        /// </summary>
        /// <returns>List of attributes.</returns>
        protected override NQC Z()
        {
            // The group's style string is parsed first. Coordinate size and origin are then added
            // under their own keys.
            NQC list = new NQC((string)this.group.Style);

            list.Properties.Add(JZC.B(4023), (string)this.group.CoordinateSize);
            list.Properties.Add(JZC.B(4124), (string)this.group.CoordinateOrigin);

            return list;
        }
    }
}
