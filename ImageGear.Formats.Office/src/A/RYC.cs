/*
 * Wraps a gradient element built from a WPF LinearGradientBrush. HE creates the element, gives it
 * a counter-based id, copies the start and end points rounded to two decimals, marks absolute
 * mapping, adds one stop per brush stop, and appends it under a single definitions element in the
 * document. The four point properties read and write named attributes through GetValue and
 * SetValue.
 */
using System.Xml;
using System.Windows.Media;
using A;

namespace A
{
    internal class RYC : CUC
    {
        private RYC(VCD element) : base(element) { }

        public double PF
        {
            get
            {
                return GetValue<double>(JZC.B(1772));
            }
            set
            {
                // Rounding to two decimals on every write keeps the stored text short. For
                // example, 0.12345 is stored as 0.12.
                SetValue<double>(JZC.B(1772), System.Math.Round(value, 2));
            }
        }

        public double QF
        {
            get
            {
                return GetValue<double>(JZC.B(1700));
            }
            set
            {
                SetValue<double>(JZC.B(1700), System.Math.Round(value, 2));
            }
        }

        public double RF
        {
            get
            {
                return GetValue<double>(JZC.B(1900));
            }
            set
            {
                SetValue<double>(JZC.B(1900), System.Math.Round(value, 2));
            }
        }

        public double SF
        {
            get
            {
                return GetValue<double>(JZC.B(1994));
            }
            set
            {
                SetValue<double>(JZC.B(1994), System.Math.Round(value, 2));
            }
        }

        public static RYC HE(JWD document, System.Windows.Media.LinearGradientBrush brush)
        {
            RYC gradient = new RYC(document.CreateElement(string.Empty, JZC.B(21138), JZC.B(1060)) as VCD);
            // AC is read and then incremented, so each call formats the next counter value into
            // the id.
            gradient.Id = string.Format(JZC.B(17469), JZC.B(17482), AC++);
            gradient.PF = brush.StartPoint.X;
            gradient.QF = brush.StartPoint.Y;
            gradient.RF = brush.EndPoint.X;
            gradient.SF = brush.EndPoint.Y;

            // Only Absolute mapping sets UE. Any other mapping mode leaves the attribute unset.
            if (brush.MappingMode == System.Windows.Media.BrushMappingMode.Absolute)
            {
                gradient.UE = JZC.B(21167);
            }

            foreach (System.Windows.Media.GradientStop item in brush.GradientStops)
            {
                gradient.VE(item.Offset, item.Color);
            }

            VCD definitions = null;
            System.Xml.XmlNodeList nodes = document.GetElementsByTagName(JZC.B(17530), JZC.B(1060));

            // The first existing definitions element is reused, so a new one is created only when
            // the document has none.
            if (nodes.Count > 0)
            {
                definitions = nodes[0] as VCD;
            }
            else
            {
                definitions = document.CreateElement(string.Empty, JZC.B(17530), JZC.B(1060)) as VCD;
                VCD root = document.AO as VCD;
                // The new definitions element goes directly after the first child of the root from
                // document.AO.
                System.Xml.XmlNode inserted = root.InsertAfter(definitions, root.FirstChild);
            }

            System.Xml.XmlNode appended = definitions.AppendChild(gradient.BindingElement);
            return gradient;
        }

        public override NopiElement Clone(JWD document)
        {
            // Creates a fresh element in the target document and copies this gradient's content
            // into it through CopyFrom.
            RYC copy = new RYC(document.CreateElement(string.Empty, JZC.B(4398), JZC.B(1060)) as VCD);
            copy.CopyFrom(this);
            return copy;
        }
    }
}
