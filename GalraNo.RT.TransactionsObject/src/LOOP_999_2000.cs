/*
 * Groups an AK2 segment, a collection of LOOP_999_2100 entries and an IK5 segment, and writes them
 * under LOOP_999_2000 in that order. It differs from the 997 version by closing with IK5 instead
 * of AK5. The constructor creates all three members, assigning AK2 and IK5 through their setters.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class LOOP_999_2000 : X12Item, iLOOP_999_2000
    {
        AK2 aK2;
        X12Collection<LOOP_999_2100> loop_2100;
        IK5 iK5;
        public LOOP_999_2000()
        {
            this.AK2 = new AK2();
            this.loop_2100 = new X12Collection<LOOP_999_2100>();
            this.IK5 = new IK5();
        }

        [ComVisible(true)]
        public AK2 AK2
        {
            get { return this.aK2; }
            set { this.aK2 = value; }
        }
        [ComVisible(true)]
        public IK5 IK5
        {
            get { return this.iK5; }
            set { this.iK5 = value; }
        }
        [ComVisible(true)]
        public X12Collection<LOOP_999_2100> LOOP_2100
        {
            get
            {
                // The group must have at least one entry and at most 9999. Both numbers are
                // written on each read, and XML does not apply them.
                this.loop_2100.MinUse = 1;
                this.loop_2100.MaxUse = 9999;
                return this.loop_2100;
            }
            set { this.loop_2100 = value; }
        }

        public override string XML
        {
            get
            {
                // The nested collection is wrapped in a LOOP_999_2100 tag, not in a tag matching
                // the property name LOOP_2100.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_999_2000" + ">");
                if (!string.IsNullOrEmpty(this.AK2.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK2", this.AK2.XML);
                if (!string.IsNullOrEmpty(this.loop_2100.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_999_2100", this.loop_2100.XML);
                if (!string.IsNullOrEmpty(this.IK5.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "IK5", this.IK5.XML);
                x12XML.Append("</LOOP_999_2000>");
                return x12XML.ToString();
            }
        }
    }
}
