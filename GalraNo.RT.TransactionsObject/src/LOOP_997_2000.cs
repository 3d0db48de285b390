/*
 * Groups one AK2 segment, a repeating LOOP_997_2100 collection and one AK5 segment, and serializes
 * them in that order under a LOOP_997_2000 element. The constructor fills all three members so XML
 * can read them without null checks. AK2 and AK5 are assigned through their properties, which
 * store the values directly into the fields.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class LOOP_997_2000 : X12Item, iLOOP_997_2000
    {
        AK2 aK2;
        X12Collection<LOOP_997_2100> lOOP_2100;
        AK5 aK5;

        public LOOP_997_2000()
        {
            this.AK2 = new AK2();
            this.lOOP_2100 = new X12Collection<LOOP_997_2100>();
            this.AK5 = new AK5();
        }

        [ComVisible(true)]
        public AK2 AK2
        {
            get { return this.aK2; }
            set { this.aK2 = value; }
        }
        [ComVisible(true)]
        public AK5 AK5
        {
            get { return this.aK5; }
            set { this.aK5 = value; }
        }
        [ComVisible(true)]
        public X12Collection<LOOP_997_2100> LOOP_2100
        {
            get
            {
                // The limits 1..9999 are applied on each get. XML reads the field directly and
                // skips this step.
                this.lOOP_2100.MinUse = 1;
                this.lOOP_2100.MaxUse = 9999;
                return this.lOOP_2100;
            }
            set
            {
                this.lOOP_2100 = value;
            }
        }

        public override string XML
        {
            get
            {
                // A child whose XML is null or empty is dropped, so the result can be just the
                // wrapper tags.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_997_2000" + ">");
                if (!string.IsNullOrEmpty(this.AK2.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK2", this.AK2.XML);
                if (!string.IsNullOrEmpty(this.lOOP_2100.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_2100", this.lOOP_2100.XML);
                if (!string.IsNullOrEmpty(this.AK5.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK5", this.AK5.XML);
                x12XML.Append("</LOOP_997_2000>");
                return x12XML.ToString();
            }
        }
    }
}
