/*
 * Models a loop holding one NM1, N3, N4, PER and PRV segment plus REF and AAA collections,
 * rendered inside a fixed SERVICE_PROVIDER_NAME element. It has the same children, bounds and
 * output order as the PATIENT_EVENT_PROVIDER_NAME loop and differs only in the wrapper tag. Both
 * constructors create all seven children. The second also hands the root item to the base and
 * stores it in RootParent, which XML here never reads.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ComVisible(true)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class LOOP_278_2010FA : X12Item, iLOOP_278_2010FA
    {
        public LOOP_278_2010FA()
        {
            nM1 = new NM1();
            rEF = new X12Collection<REF>();
            n3 = new N3();
            n4 = new N4();
            pER = new PER();
            aAA = new X12Collection<AAA>();
            pRV = new PRV();
        }
        /// <summary>
        /// The root is passed to the base constructor and assigned again to RootParent. The child
        /// segments are created with their parameterless constructors and are not given the root
        /// here.
        /// </summary>
        public LOOP_278_2010FA(iX12item rootParent)
            : base(rootParent)
        {
            RootParent = rootParent;
            nM1 = new NM1();
            rEF = new X12Collection<REF>();
            n3 = new N3();
            n4 = new N4();
            pER = new PER();
            aAA = new X12Collection<AAA>();
            pRV = new PRV();
        }

        #region Private class variables
        private NM1 nM1;
        private X12Collection<REF> rEF;
        private N3 n3;
        private N4 n4;
        private PER pER;
        private X12Collection<AAA> aAA;
        private PRV pRV;
        #endregion
        #region Protected overwritten Properties
        public override string XML
        {
            get
            {
                // Children are written in NM1, REF, N3, N4, PER, AAA, PRV order, each only when
                // its XML is non-empty. With nothing filled, the result is
                // <SERVICE_PROVIDER_NAME></SERVICE_PROVIDER_NAME>.
                StringBuilder xmlString = new StringBuilder("<SERVICE_PROVIDER_NAME>");

                if (!String.IsNullOrEmpty(nM1.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML); }
                if (!String.IsNullOrEmpty(rEF.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML); }
                if (!String.IsNullOrEmpty(n3.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML); }
                if (!String.IsNullOrEmpty(n4.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML); }
                if (!String.IsNullOrEmpty(pER.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML); }
                if (!String.IsNullOrEmpty(aAA.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML); }
                if (!String.IsNullOrEmpty(pRV.XML))
                { xmlString.AppendFormat("<{0}>{1}</{0}>", "PRV", pRV.XML); }

                xmlString.Append("</SERVICE_PROVIDER_NAME>");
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
        public X12Collection<REF> REF
        {
            get
            {
                // REF allows 0 to 8 uses. The pair is reset on each read, so bounds changed
                // directly on the collection object are overwritten the next time REF is read.
                rEF.MinUse = 0;
                rEF.MaxUse = 8;
                return rEF;
            }
            set { rEF = value; }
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
        public X12Collection<AAA> AAA
        {
            get
            {
                // AAA allows 0 to 9 uses, applied in the same per-read way as REF.
                aAA.MinUse = 0;
                aAA.MaxUse = 9;
                return aAA;
            }
            set { aAA = value; }
        }
        public PRV PRV
        {
            get { return pRV; }
            set { pRV = value; }
        }
        #endregion
    }
}
