/*
 * Groups an AK2 segment, a collection of LOOP_997_AK2AK3 entries and an AK5 segment, and
 * serializes them under a LOOP_997_AK2 element in that order. It has the same shape as
 * LOOP_997_2000, but its nested collection holds AK3-and-AK4 pairs and is tagged LOOP_997_AK2AK3.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class LOOP_997_AK2 : X12Item, iLOOP_997_AK2
    {
        AK2 aK2;
        X12Collection<LOOP_997_AK2AK3> loop_997_AK2AK3;
        AK5 aK5;

        public LOOP_997_AK2()
        {
            // AK2 and AK5 are set through their properties. All three members must be non-null
            // when XML is read, which the constructor ensures until a setter assigns null.
            this.AK2 = new AK2();
            this.loop_997_AK2AK3 = new X12Collection<LOOP_997_AK2AK3>();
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
        public X12Collection<LOOP_997_AK2AK3> LOOP_997_AK2AK3
        {
            get
            {
                // The limits 1..9999 are written on each read and override any limits on a
                // collection passed to the setter.
                this.loop_997_AK2AK3.MinUse = 1;
                this.loop_997_AK2AK3.MaxUse = 9999;
                return this.loop_997_AK2AK3;
            }
            set
            {
                this.loop_997_AK2AK3 = value;
            }
        }

        public override string XML
        {
            get
            {
                // A child whose XML is null or empty is skipped, while the wrapper tags are always
                // written.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_997_AK2" + ">");
                if (!string.IsNullOrEmpty(this.AK2.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK2", this.AK2.XML);
                if (!string.IsNullOrEmpty(this.loop_997_AK2AK3.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "LOOP_997_AK2AK3", this.loop_997_AK2AK3.XML);
                if (!string.IsNullOrEmpty(this.AK5.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "AK5", this.AK5.XML);
                x12XML.Append("</LOOP_997_AK2>");
                return x12XML.ToString();
            }
        }
    }
}
