/*
 * Models a loop of single NM1, REF, DTP, N3 and N4 segments plus an AAA collection, wrapped in a
 * tag only when its root is a NewReferralRequest. Unlike the loops in this document that keep REF
 * as a collection, REF here is one segment with no use bounds. XML writes the non-empty children
 * in NM1, REF, DTP, N3, N4, AAA order, and it opens and closes the wrapper under the same test so
 * the output stays balanced. Both constructors create every child, and only the second records the
 * root that selects the tag.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class LOOP_278_2010EC : X12Item, iLOOP_278_2010EC
    {
        public LOOP_278_2010EC()
        {
            nM1 = new NM1();
            rEF = new REF();
            dTP = new DTP();
            n3 = new N3();
            n4 = new N4();
            aAA = new X12Collection<AAA>();
        }
        /// <summary>
        /// RootParent is read on every XML call, so the tag follows the root current at that moment
        /// rather than the one present at construction.
        /// </summary>
        public LOOP_278_2010EC(iX12item rootParent)
            : base(rootParent)
        {
            RootParent = rootParent;
            nM1 = new NM1();
            rEF = new REF();
            dTP = new DTP();
            n3 = new N3();
            n4 = new N4();
            aAA = new X12Collection<AAA>();
        }

        #region Private class variables
        private NM1 nM1;
        private REF rEF;
        private DTP dTP;
        private N3 n3;
        private N4 n4;
        private X12Collection<AAA> aAA;
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                string tag = string.Empty;
                // There is only one known root type. For any other root the tag stays empty and
                // the segments are written with no wrapper.
                if (RootParent is NewReferralRequest)
                    tag = "PATIENT_EVENT_OTHER_UMO_NAME";
                  
                // With a NewReferralRequest root and only DTP filled, the result is
                // <PATIENT_EVENT_OTHER_UMO_NAME><DTP>...</DTP></PATIENT_EVENT_OTHER_UMO_NAME>.
                // With no root it is just <DTP>...</DTP>, and with nothing filled and no root it
                // is an empty string.
                StringBuilder xmlString = new StringBuilder(string.IsNullOrEmpty(tag) ? "" : "<" + tag + ">");
                if (!String.IsNullOrEmpty(nM1.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML); }
                if (!String.IsNullOrEmpty(rEF.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML); }
                if (!String.IsNullOrEmpty(dTP.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML); }
                if (!String.IsNullOrEmpty(n3.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML); }
                if (!String.IsNullOrEmpty(n4.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML); }
                if (!String.IsNullOrEmpty(aAA.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML); }

                if (!string.IsNullOrEmpty(tag))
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
        public REF REF
        {
            get { return rEF; }
            set { rEF = value; }
        }
        public DTP DTP
        {
            get { return dTP; }
            set { dTP = value; }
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
        public X12Collection<AAA> AAA
        {
            get
            {
                // AAA is bounded to 0..9. The bounds are assigned on each read of this property
                // rather than at construction.
                aAA.MinUse = 0;
                aAA.MaxUse = 9;
                return aAA;
            }
            set { aAA = value; }
        }
        #endregion
    }
}
