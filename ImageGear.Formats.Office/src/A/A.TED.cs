/*
 * Two text content items. DRC mirrors a GOC owner. Its constructor copies the owner's text into
 * its own binding element and sets one property through PD. It then attaches that element under
 * the owner's binding element and adds itself to the owner's content. Afterwards it reports the
 * owner's ED and produces one text run over the owner's whole text. ERC has no parent and an ED of
 * one; it yields a WPF TextEndOfLine run, ignores AD and returns itself from WC.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Media.TextFormatting;

using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;

namespace A
{
    internal class DRC : LMC, NMC
    {
        #region Private Fields.

        private GOC owner;

        #endregion

        #region Constructors.

        public DRC(VCD parent, GOC owner)
            : base(parent)
        {
            BindingElement.InnerText = owner.Text;

            this.PD<String>(JZC.B(4482), JZC.B(4501));

            this.owner = owner;
            this.owner.BindingElement.AppendChild(BindingElement);
            this.owner.Content.Add(this);
        }

        #endregion

        #region Public Properties.

        public Int32 ED
        {
            get
            {
                return owner.ED;
            }
        }
        #endregion

        #region Public Methods.

        public override LMC WC(JWD page)
        {
            return null;
        }

        public TextRun FD(ZWC context)
        {
            // The run starts at index 0 and covers the full owner text. It is styled by an EWC
            // built from the owner's style and the given context.
            return new DWC(owner.Text, 0, owner.Text.Length, new EWC(owner.Style, context), owner);
        }

        #endregion

        #region Object.ToString() Override.

        public override String ToString()
        {
            CultureInfo culture = CultureInfo.InvariantCulture;
            String format = JZC.B(4415);
            return String.Format(culture, format, UC, VC, BoundingBox.H, BoundingBox.I, BindingElement.InnerText);
        }

        #endregion
    }

    internal class ERC : OMC
    {
        public ERC()
            : base(null)
        {
        }

        public override Int32 ED
        {
            get
            {
                return 1;
            }
        }

        public override Boolean HD
        {
            get
            {
                return true;
            }
        }

        public override LMC WC(JWD page)
        {
            return this;
        }

        public override void AD(Double x, Double y)
        {
        }

        public override TextRun FD(ZWC context)
        {
            return new TextEndOfLine(1);
        }
    }
}
