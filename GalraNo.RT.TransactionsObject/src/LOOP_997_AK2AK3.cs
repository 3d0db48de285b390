/*
 * Holds one AK3 segment and a list of AK4 segments and renders them under a LOOP_997_AK2AK3
 * element. Its fields, limits and output follow the same layout as LOOP_997_2100; only the wrapper
 * tag differs.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class LOOP_997_AK2AK3 : X12Item, iLOOP_997_AK2AK3
    {
        AK3 aK3;
        X12Collection<AK4> aK4;

        public LOOP_997_AK2AK3()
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
                // AK4 may be absent (MinUse 0) and is capped at 99. Both values are written on
                // each get.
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
                // Child XML that is empty or null is left out, so a pair with nothing set yields
                // just the wrapper.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_997_AK2AK3" + ">");
                if (!string.IsNullOrEmpty(this.AK3.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK3", this.AK3.XML);
                if (!string.IsNullOrEmpty(this.aK4.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK4", this.aK4.XML);
                x12XML.Append("</LOOP_997_AK2AK3>");
                return x12XML.ToString();
            }
        }
    }
}
