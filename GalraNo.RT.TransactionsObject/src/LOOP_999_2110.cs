/*
 * Pairs one IK4 segment with one CTX segment and writes them under LOOP_999_2110, IK4 first. Both
 * members are single segments, with no collection or limits.
 */
using System;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
    [Serializable, ComVisible(true), ClassInterface(ClassInterfaceType.None)]
    public class LOOP_999_2110 : X12Item, iLOOP_999_2110
    {
        IK4 iK4;
        CTX cTX;
        public LOOP_999_2110()
        {
            // Both are set through their properties. If either is later set to null, XML throws
            // NullReferenceException when it reads that member.
            this.IK4 = new IK4();
            this.CTX = new CTX();
        }

        [ComVisible(true)]
        public IK4 IK4
        {
            get { return this.iK4; }
            set { this.iK4 = value; }
        }
        [ComVisible(true)]
        public CTX CTX
        {
            get { return this.cTX; }
            set { this.cTX = value; }
        }

        public override string XML
        {
            get
            {
                // Only child XML that is not empty is kept; the wrapper is always written.
                System.Text.StringBuilder x12XML = new System.Text.StringBuilder("<" + "LOOP_999_2110" + ">");
                if (!string.IsNullOrEmpty(this.iK4.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "IK4", this.iK4.XML);
                if (!string.IsNullOrEmpty(this.cTX.XML))
                    x12XML.AppendFormat("<" + "{0}" + ">" + "{1}" + "</" + "{0}" + ">", "CTX", this.cTX.XML);
                x12XML.Append("</LOOP_999_2110>");
                return x12XML.ToString();
            }
        }
    }
}
