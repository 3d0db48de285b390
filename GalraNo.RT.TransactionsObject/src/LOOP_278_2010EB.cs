/*
 * Models a loop of single NM1, N3, N4 and PER segments whose XML wrapper depends on the type of
 * the root item it was built with. XML picks the tag from RootParent and opens it only if a tag
 * was chosen. It then writes the non-empty children in NM1, N3, N4, PER order and closes the tag
 * under the same condition. Only the rootParent constructor assigns RootParent here, so which tag
 * appears rests on how the loop was created.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010EB : X12Item, iLOOP_278_2010EB
    {
        public LOOP_278_2010EB()
        {
            nM1 = new NM1();
            n3 = new N3();
            n4 = new N4();
            pER = new PER();
        }
        /// <summary>
        /// RootParent is assigned after the base constructor runs. XML reads it on every call, so
        /// the wrapper reflects the root at the time XML is read, not at construction.
        /// </summary>
        public LOOP_278_2010EB(iX12item rootParent)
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
                // A NewReferralRequest root and a NewReferralResponse root each get their own tag.
                // Any other root, including none, leaves tag empty, and the segments are then
                // written with no wrapper.
                if (RootParent is NewReferralRequest)
                    tag = "PATIENT_EVENT_TRANSPORT_INFORMATION";
                else if (RootParent is NewReferralResponse)
                    tag = "ADDITIONAL_PATIENT_INFORMATION_CONTACT_NAME";
                
                // The opening and closing tags test the same tag value, so the output stays
                // balanced. For example, a NewReferralRequest root with only NM1 filled gives
                // <PATIENT_EVENT_TRANSPORT_INFORMATION><NM1>...</NM1></PATIENT_EVENT_TRANSPORT_INFORMATION>.
                StringBuilder xmlString = new StringBuilder(string.IsNullOrEmpty(tag) ? "" : "<" + tag + ">");
                if (!String.IsNullOrEmpty(nM1.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML); }
                if (!String.IsNullOrEmpty(n3.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML); }
                if (!String.IsNullOrEmpty(n4.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML); }
                if (!String.IsNullOrEmpty(pER.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML); }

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
