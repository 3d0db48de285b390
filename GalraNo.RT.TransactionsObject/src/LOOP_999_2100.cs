/*
 * Holds an IK3 segment, a repeating CTX collection, a single CTX segment and a collection of
 * LOOP_999_2110 entries, and renders them under LOOP_999_2100 in that order. The two CTX members
 * are separate: CTX1 is the list and CTX2 the single segment, and they are tagged CTX1 and CTX2.
 * All four members are created in the constructor so XML can read them directly.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class LOOP_999_2100 : X12Item, iLOOP_999_2100
    {
        IK3 iK3;
        X12Collection<CTX> cTX1;
        CTX cTX2;
        X12Collection<LOOP_999_2110> lOOP_2110;

        public LOOP_999_2100()
        {
            this.iK3 = new IK3();
            this.cTX1 = new X12Collection<CTX>();
            this.cTX2 = new CTX();
            this.lOOP_2110 = new X12Collection<LOOP_999_2110>();
        }

        [ComVisible(true)]
        public IK3 IK3
        {
            get { return this.iK3; }
            set { this.iK3 = value; }
        }
        [ComVisible(true)]
        public X12Collection<CTX> CTX1
        {
            get
            {
                // Allows up to 9 entries, possibly none. The limits are reset on each get.
                this.cTX1.MinUse = 0;
                this.cTX1.MaxUse = 9;
                return this.cTX1;
            }
            set { this.cTX1 = value; }
        }
        [ComVisible(true)]
        public CTX CTX2
        {
            get { return this.cTX2; }
            set { this.cTX2 = value; }
        }

        [ComVisible(true)]
        public X12Collection<LOOP_999_2110> LOOP_2110
        {
            get
            {
                // May be empty and holds at most 9999 entries. As with the other limits, XML does
                // not apply them because it reads the field.
                this.lOOP_2110.MinUse = 0;
                this.lOOP_2110.MaxUse = 9999;
                return this.lOOP_2110;
            }
            set { this.lOOP_2110 = value; }
        }
        public override string XML
        {
            get
            {
                // When both the CTX list and CTX2 have XML, they give two sibling elements,
                // <CTX1>...</CTX1><CTX2>...</CTX2>.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_999_2100" + ">");
                if (!string.IsNullOrEmpty(this.IK3.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "IK3", this.IK3.XML);
                if (!string.IsNullOrEmpty(this.cTX1.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "CTX1", this.cTX1.XML);
                if (!string.IsNullOrEmpty(this.cTX2.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "CTX2", this.cTX2.XML);
                if (!string.IsNullOrEmpty(this.lOOP_2110.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_2110", this.lOOP_2110.XML);
                x12XML.Append("</LOOP_999_2100>");
                return x12XML.ToString();
            }
        }
    }
}
