/*
 * Holds a TRN segment and an STC collection and renders them inside a
 * PROVIDER_OF_SERVICE_TRACE_IDENTIFIER element, with TRN first. Each child is written only when
 * its XML is non-empty, so an unfilled loop renders as just the opening and closing wrapper.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_277_2200C : X12Item, iLOOP_277_2200C
    {
        public LOOP_277_2200C()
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
                StringBuilder xmlString = new StringBuilder("<PROVIDER_OF_SERVICE_TRACE_IDENTIFIER>");
                if (!String.IsNullOrEmpty(tRN.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "TRN", tRN.XML); }
                if (!String.IsNullOrEmpty(sTC.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "STC", sTC.XML); }
                xmlString.Append("</PROVIDER_OF_SERVICE_TRACE_IDENTIFIER>");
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
                // The minimum here is 1, where the INFORMATION_RECEIVER_TRACE_IDENTIFIER loop uses
                // 0. Both bounds reach the collection only through this getter, so a replacement
                // given to the setter gets them on its next read.
                sTC.MinUse = 1;
                sTC.MaxUse = 9999;
                return sTC;
            }
            set { sTC = value; }
        }
        #endregion
    }
}
