/*
 * Holds one TRN segment and a collection of STC segments and renders them as an
 * INFORMATION_RECEIVER_TRACE_IDENTIFIER XML element. XML reads both fields directly and writes TRN
 * before STC. It leaves out any child whose own XML is empty.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class LOOP_277_2200B : X12Item, iLOOP_277_2200B
    {
        public LOOP_277_2200B()
        {
            tRN = new TRN();
            sTC = new X12Collection<STC>();
        }

        #region Private class variables
        private TRN tRN;
        private X12Collection<STC> sTC;
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                StringBuilder xmlString = new StringBuilder("<INFORMATION_RECEIVER_TRACE_IDENTIFIER>");
                // Both children are created in the constructor. A null assigned through either
                // setter makes XML throw a NullReferenceException when it dereferences the field
                // here.
                if (!String.IsNullOrEmpty(tRN.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "TRN", tRN.XML); }
                if (!String.IsNullOrEmpty(sTC.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "STC", sTC.XML); }
                xmlString.Append("</INFORMATION_RECEIVER_TRACE_IDENTIFIER>");
                return xmlString.ToString();
            }
        }
        #endregion
        #region Public Properties
        public TRN TRN
        {
            get { return tRN; }
            set { tRN = value; }
        }
        public X12Collection<STC> STC
        {
            get
            {
                // The bounds 0 and 9999 are assigned each time this property is read, not in the
                // constructor, so a collection passed to the setter receives them only when STC is
                // next read.
                sTC.MinUse = 0;
                sTC.MaxUse = 9999;
                return sTC;
            }
            set { sTC = value; }
        }
        #endregion
    }
}
