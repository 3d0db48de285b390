/*
 * Models a loop of single NM1, N3, N4 and PER segments that always renders inside an
 * ADDITIONAL_SERVICE_INFORMATION_CONTACT_NAME element. Unlike the similar loop that picks its tag
 * from RootParent, XML here uses a constant tag. The root given to the second constructor
 * therefore has no effect on the output.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010FB : X12Item, iLOOP_278_2010FB
    {
        public LOOP_278_2010FB()
        {
            nM1 = new NM1();
            n3 = new N3();
            n4 = new N4();
            pER = new PER();
        }
        /// <summary>
        /// Both constructors create the four children, so XML can read their XML without null
        /// checks. This one also stores the root in RootParent.
        /// </summary>
        public LOOP_278_2010FB(iX12item rootParent)
            : base(rootParent)
        {
            RootParent = rootParent;
            nM1 = new NM1();
            n3 = new N3();
            n4 = new N4();
            pER = new PER();
        }

        #region Private class variables
        private NM1 nM1;
        private N3 n3;
        private N4 n4;
        private PER pER;
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                string tag = string.Empty;
                tag = "ADDITIONAL_SERVICE_INFORMATION_CONTACT_NAME";
                
                // The wrapper is always emitted, and the children follow NM1, N3, N4, PER order.
                // With every segment empty, the result is
                // <ADDITIONAL_SERVICE_INFORMATION_CONTACT_NAME></ADDITIONAL_SERVICE_INFORMATION_CONTACT_NAME>,
                // never an empty string.
                StringBuilder xmlString = new StringBuilder("<" + tag + ">");
                if (!String.IsNullOrEmpty(nM1.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML); }
                if (!String.IsNullOrEmpty(n3.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML); }
                if (!String.IsNullOrEmpty(n4.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML); }
                if (!String.IsNullOrEmpty(pER.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML); }

                xmlString.Append("</" + tag + ">");
                return xmlString.ToString();
            }
        }
        #endregion
        #region Public Properties
        public NM1 NM1
        {
            get { return nM1; }
            set { nM1 = value; }
        }
        public N3 N3
        {
            get { return n3; }
            set { n3 = value; }
        }
        public N4 N4
        {
            get { return n4; }
            set { n4 = value; }
        }
        public PER PER
        {
            get { return pER; }
            set { pER = value; }
        }
        #endregion
    }
}
