/*
 * Pairs one AK3 segment with a collection of AK4 segments and renders both under a LOOP_997_2100
 * element, AK3 first. The constructor creates both members, assigning AK3 through its property
 * setter.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class LOOP_997_2100 : X12Item, iLOOP_997_2100
    {
        AK3 aK3;
        X12Collection<AK4> aK4;

        public LOOP_997_2100()
        {
            this.AK3 = new AK3();
            this.aK4 = new X12Collection<AK4>();
        }

        [ComVisible(true)]
        public AK3 AK3
        {
            get { return this.aK3; }
            set { this.aK3 = value; }
        }
        [ComVisible(true)]
        public X12Collection<AK4> AK4
        {
            get
            {
                // A MinUse of 0 lets the AK4 list be empty, unlike the loops that set it to 1.
                // These limits are reset on every get.
                this.aK4.MinUse = 0;
                this.aK4.MaxUse = 99;
                return this.aK4;
            }
            set
            {
                this.aK4 = value;
            }
        }

        public override string XML
        {
            get
            {
                // The whole AK4 collection's XML is wrapped in a single AK4 element rather than
                // one element per segment.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_997_2100" + ">");
                if (!string.IsNullOrEmpty(this.AK3.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK3", this.AK3.XML);
                if (!string.IsNullOrEmpty(this.aK4.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK4", this.aK4.XML);
                x12XML.Append("</LOOP_997_2100>");
                return x12XML.ToString();
            }
        }
    }
}
