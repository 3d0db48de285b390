/*
 * Models a loop with one NM1, N3, N4, PER and PRV segment plus REF and AAA collections, and
 * renders them as a PATIENT_EVENT_PROVIDER_NAME XML element. Either constructor creates every
 * child, so XML can read each child's XML without null checks, and the second constructor also
 * records the root item the loop belongs to. XML writes the children in a fixed order, NM1, REF,
 * N3, N4, PER, AAA, PRV, skipping any whose XML is empty. The REF and AAA getters set the
 * collections' use bounds on each read.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010EA : X12Item, iLOOP_278_2010EA
    {
        public LOOP_278_2010EA()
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
        /// Passes rootParent to the base constructor and then assigns RootParent itself. The
        /// parameterless constructor makes no such assignment.
        /// </summary>
        public LOOP_278_2010EA(iX12item rootParent)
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
                // The wrapper tag is fixed and does not depend on RootParent. Even with no segment
                // filled, the result is the bare opening and closing tag.
                StringBuilder xmlString = new StringBuilder("<PATIENT_EVENT_PROVIDER_NAME>");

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

                xmlString.Append("</PATIENT_EVENT_PROVIDER_NAME>");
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
                // REF is bounded to 0..8 and AAA to 0..9. Both pairs are assigned on each read of
                // the property, so a collection given to the setter picks them up on its next
                // read.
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
