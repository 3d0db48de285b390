/*
 * Models one hierarchical loop of a 278 transaction as a tree node: it owns one object or one
 * bounded collection per segment slot and per nested loop, and turns them into an XML fragment.
 * All three constructors create every child up front, so no field starts out null. The two
 * constructors that take a root parent pass it, with the version when given, only to the two
 * nested loop collections. The collection properties stamp their occurrence limits onto the
 * collection each time they are read. XML walks the fields in the same order they are declared and
 * picks its wrapper element from the runtime type of RootParent.
 */
using GalraNo.RT.TransactionsObject;
using System;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// LOOP_278_2000F
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [Serializable]
    public class LOOP_278_2000F : X12Item, iLOOP_278_2000F
    {
        #region Private Member Fields 
       #region Fields
        /// <summary>
        /// Single-occurrence segments are held as one object each. XML dereferences every such
        /// field, so none may be null when XML is read.
        /// </summary>
        private HL hL;
        /// <summary>
        /// Repeating segments are kept in X12Collection instances. Their MinUse and MaxUse are set
        /// by the matching property getter, not here and not in the constructors.
        /// </summary>
        private X12Collection<TRN> tRN;
        private X12Collection<AAA> aAA;
        private UM uM;
        private HCR hCR;
        private REF rEF;
        private REF rEF2;
        /// <summary>
        /// These are seven separate DTP slots rather than one collection. Each is written under its
        /// own numbered element name, DTP1 through DTP7, so the slot a value is stored in decides
        /// its tag.
        /// </summary>
        private DTP dTP1;
        private DTP dTP2;
        private DTP dTP3;
        private DTP dTP4;
        private DTP dTP5;
        private DTP dTP6;
        private DTP dTP7;
        private SV1 sV1;
        private SV2 sV2;
        private SV3 sV3;
        private X12Collection<TOO> tOO;
        private HI hI;
        private HSD hSD;
        private X12Collection<PWK> pWK;
        private X12Collection<CRC> cRC;
        private CL1 cL1;
        private CR1 cR1;
        private CR2 cR2;
        private CR5 cR5;
        private CR6 cR6;
        private MSG mSG;
        /// <summary>
        /// These are the nested loops below this one. The constructors that take a root parent hand
        /// that parent, and the version, only to these two collections.
        /// </summary>
        private X12Collection<LOOP_278_2010F> loop_2010F;
        private X12Collection<LOOP_278_2000G> loop_2000G;
        #endregion
       #endregion

       #region Constructors / Destructors
       /// <summary>
       /// Initializes a new instance of <see cref="LOOP_278_2000F">LOOP_278_2000F</see> Class.  
       /// </summary>
       public LOOP_278_2000F()
       {
              // Construct an instance of all child nodes. 
              hL = new HL();
              // Child segments are created empty here. This overload assigns neither RootParent
              // nor X12Version itself, so the XML wrapper depends on whatever RootParent the base
              // leaves or a caller sets later.
              tRN = new X12Collection<TRN>();
              aAA = new X12Collection<AAA>();
              uM = new UM();
              hCR = new HCR();
              rEF = new REF();
              rEF2 = new REF();
              dTP1 = new DTP();
              dTP2 = new DTP();
              dTP3 = new DTP();
              dTP4 = new DTP();
              dTP5 = new DTP();
              dTP6 = new DTP();
              dTP7 = new DTP();
              sV1 = new SV1();
              sV2 = new SV2();
              sV3 = new SV3();
              tOO = new X12Collection<TOO>();
              hI = new HI();
              hSD = new HSD();
              pWK = new X12Collection<PWK>();
              cRC = new X12Collection<CRC>();
              cL1 = new CL1();
              cR1 = new CR1();
              cR2 = new CR2();
              cR5 = new CR5();
              cR6 = new CR6();
              mSG = new MSG();
              // Unlike the other overloads, this one builds the nested loop collections without a
              // root parent.
              loop_2010F = new X12Collection<LOOP_278_2010F>();
              loop_2000G = new X12Collection<LOOP_278_2000G>();
       }
       /// <summary>
        /// Initializes a new instance of <see cref="LOOP_278_2000F">LOOP_278_2000F</see> Class.  
        /// </summary>
        /// <param name="rootParent">Supply the class that contains this child object</param>
       public LOOP_278_2000F(iX12item rootParent) : base(rootParent)
       {
              // The base constructor already receives rootParent. It is assigned again here so
              // that XML, which tests RootParent's type, sees this value.
              RootParent = rootParent;
              // Construct an instance of all child nodes. 
              hL = new HL();
              tRN = new X12Collection<TRN>();
              aAA = new X12Collection<AAA>();
              uM = new UM();
              hCR = new HCR();
              rEF = new REF();
              rEF2 = new REF();
              dTP1 = new DTP();
              dTP2 = new DTP();
              dTP3 = new DTP();
              dTP4 = new DTP();
              dTP5 = new DTP();
              dTP6 = new DTP();
              dTP7 = new DTP();
              sV1 = new SV1();
              sV2 = new SV2();
              sV3 = new SV3();
              tOO = new X12Collection<TOO>();
              hI = new HI();
              hSD = new HSD();
              pWK = new X12Collection<PWK>();
              cRC = new X12Collection<CRC>();
              cL1 = new CL1();
              cR1 = new CR1();
              cR2 = new CR2();
              cR5 = new CR5();
              cR6 = new CR6();
              mSG = new MSG();
              // Only the nested loop collections are given the root parent; the segment objects
              // above are constructed without it.
              loop_2010F = new X12Collection<LOOP_278_2010F>(rootParent);
              loop_2000G = new X12Collection<LOOP_278_2000G>(rootParent);
        }
        /// <summary>
        /// Initializes a new instance of <see cref="LOOP_278_2000F">LOOP_278_2000F</see> Class.  
        /// </summary>
        /// <param name="rootParent">Supply the class that contains this child object</param>
        /// <param name="x12Version"><see cref="rtX12Version">Possible Versions</see>
        /// are 
        /// 3010,
        /// 4010, 
        /// and 5010</param>
       public LOOP_278_2000F(iX12item rootParent, rtX12Version x12Version) : base(rootParent, x12Version)
       {
              RootParent = rootParent;
              // This matches the previous overload and adds the version, which is likewise
              // forwarded only to the two nested loop collections below.
              X12Version = x12Version;
              // Construct an instance of all child nodes. 
              hL = new HL();
              tRN = new X12Collection<TRN>();
              aAA = new X12Collection<AAA>();
              uM = new UM();
              hCR = new HCR();
              rEF = new REF();
              rEF2 = new REF();
              dTP1 = new DTP();
              dTP2 = new DTP();
              dTP3 = new DTP();
              dTP4 = new DTP();
              dTP5 = new DTP();
              dTP6 = new DTP();
              dTP7 = new DTP();
              sV1 = new SV1();
              sV2 = new SV2();
              sV3 = new SV3();
              tOO = new X12Collection<TOO>();
              hI = new HI();
              hSD = new HSD();
              pWK = new X12Collection<PWK>();
              cRC = new X12Collection<CRC>();
              cL1 = new CL1();
              cR1 = new CR1();
              cR2 = new CR2();
              cR5 = new CR5();
              cR6 = new CR6();
              mSG = new MSG();
              loop_2010F = new X12Collection<LOOP_278_2010F>(rootParent,x12Version);
              loop_2000G = new X12Collection<LOOP_278_2000G>(rootParent, x12Version);
       }
         #endregion
       #region Public Properties
       /// <summary>
        /// Hierarchical Level
        /// </summary>
        public HL HL
        {
            // Every single-segment property below uses this plain get/set. The setter stores the
            // value unchecked, including null, and a null field makes XML throw
            // NullReferenceException when XML reaches it.
            get { return hL; }
            set { hL = value; }
        }
        /// <summary>
        /// Request for Review Trace Number
        /// </summary>
        public X12Collection<TRN> TRN
        {
            get
            {
                // The limits are written onto the collection on every read, so a collection
                // assigned through the setter takes on 0 to 3 the next time this getter runs. For
                // example, a collection arriving with MaxUse 5 reads back with MaxUse 3. XML reads
                // the field directly and does not apply these limits.
                tRN.MinUse = 0;
                tRN.MaxUse = 3;
                return tRN;
            }
            // This replaces the collection object itself. Its limits stay as the caller left them
            // until TRN is read again.
            set { tRN = value; }
        }
        /// <summary>
        /// Request Validation
        /// </summary>
        public X12Collection<AAA> AAA
        {
            get
            {
                aAA.MinUse = 0;
                // Allows up to 9 AAA occurrences, none required, and restamps them on every read
                // as TRN does.
                aAA.MaxUse = 9;
                return aAA;
            }
            set { aAA = value; }
        }
        /// <summary>
        /// Service Type
        /// </summary>
        public UM UM
        {
            get { return uM; }
            set { uM = value; }
        }
        /// <summary>
        /// Health Care Services Review Information
        /// </summary>
        public HCR HCR
        {
            get { return hCR; }
            set { hCR = value; }
        }
        /// <summary>
        /// Reference Identification
        /// </summary>
        public REF REF
        {
            get { return rEF; }
            set { rEF = value; }
        }
        /// <summary>
        /// Reference Number
        /// </summary>
        public REF REF2
        {
            // REF2 is a second REF slot beside REF, and XML writes it as its own REF2 element
            // right after REF.
            get { return rEF2; }
            set { rEF2 = value; }
        }
        /// <summary>
        /// Date/Time
        /// </summary>
        public DTP DTP1
        {
            get { return dTP1; }
            set { dTP1 = value; }
        }
        /// <summary>
        /// Date/Time
        /// </summary>
        public DTP DTP2
        {
            get { return dTP2; }
            set { dTP2 = value; }
        }
        /// <summary>
        /// Date/Time
        /// </summary>
        public DTP DTP3
        {
            get { return dTP3; }
            set { dTP3 = value; }
        }
        /// <summary>
        /// Date/Time
        /// </summary>
        public DTP DTP4
        {
            get { return dTP4; }
            set { dTP4 = value; }
        }
        /// <summary>
        /// Date/Time
        /// </summary>
        public DTP DTP5
        {
            get { return dTP5; }
            set { dTP5 = value; }
        }
        /// <summary>
        /// Date/Time
        /// </summary>
        public DTP DTP6
        {
            get { return dTP6; }
            set { dTP6 = value; }
        }
        /// <summary>
        /// Date Time Period
        /// </summary>
        public DTP DTP7
        {
            get { return dTP7; }
            set { dTP7 = value; }
        }
        /// <summary>
        /// Professional Service
        /// </summary>
        public SV1 SV1
        {
            get { return sV1; }
            set { sV1 = value; }
        }
        /// <summary>
        /// Institutional Service
        /// </summary>
        public SV2 SV2
        {
            get { return sV2; }
            set { sV2 = value; }
        }
        /// <summary>
        /// Dental Service
        /// </summary>
        public SV3 SV3
        {
            get { return sV3; }
            set { sV3 = value; }
        }
        /// <summary>
        /// Tooth Information
        /// </summary>
        public X12Collection<TOO> TOO
        {
            get
            {
                tOO.MinUse = 0;
                // TOO has the widest range in this class, 0 to 32.
                tOO.MaxUse = 32;
                return tOO;
            }
            set { tOO = value; }
        }
        /// <summary>
        /// Health Care Information Codes
        /// </summary>
        public HI HI
        {
            get { return hI; }
            set { hI = value; }
        }
        /// <summary>
        /// Health Care Services Delivery
        /// </summary>
        public HSD HSD
        {
            get { return hSD; }
            set { hSD = value; }
        }
        /// <summary>
        /// Claim Supplemental Information
        /// </summary>
        public X12Collection<PWK> PWK
        {
            get
            {
                pWK.MinUse = 0;
                pWK.MaxUse = 10;
                return pWK;
            }
            set { pWK = value; }
        }
        /// <summary>
        /// Conditions Indicator
        /// </summary>
        public X12Collection<CRC> CRC
        {
            get
            {
                cRC.MinUse = 0;
                cRC.MaxUse = 6;
                return cRC;
            }
            set { cRC = value; }
        }
        /// <summary>
        /// Ambulance Transport Information
        /// </summary>
        public CL1 CL1
        {
            get { return cL1; }
            set { cL1 = value; }
        }
        /// <summary>
        /// Ambulance Pick-up Location
        /// </summary>
        public CR1 CR1
        {
            get { return cR1; }
            set { cR1 = value; }
        }
        /// <summary>
        /// Ambulance Drop-off Location
        /// </summary>
        public CR2 CR2
        {
            get { return cR2; }
            set { cR2 = value; }
        }
        /// <summary>
        /// Ambulance Certification
        /// </summary>
        public CR5 CR5
        {
            get { return cR5; }
            set { cR5 = value; }
        }
        /// <summary>
        /// Patient Condition Information: Vision
        /// </summary>
        public CR6 CR6
        {
            get { return cR6; }
            set { cR6 = value; }
        }
        /// <summary>
        /// Free-Form Message Text
        /// </summary>
        public MSG MSG
        {
            get { return mSG; }
            set { mSG = value; }
        }
        /// <summary>
        /// Requestor Workup Information
        /// </summary>
        public X12Collection<LOOP_278_2010F> Loop_2010F
        {
            get
            {
                // Unlike the segment collections, this nested loop has MinUse 1, so at least one
                // 2010F occurrence is expected, with up to 13.
                loop_2010F.MinUse = 1;
                loop_2010F.MaxUse = 13;
                return loop_2010F;
            }
            set { loop_2010F = value; }
        }
        /// <summary>
        /// Service Provider
        /// </summary>
        public X12Collection<LOOP_278_2000G> Loop_2000G
        {
            get
            {
                // Allows 1 to 3 2000G loops. Each item's own XML decides what it contributes, and
                // a 2000G writes text only when its RootParent is a ViewReferral type.
                loop_2000G.MinUse = 1;
                loop_2000G.MaxUse = 3;
                return loop_2000G;
            }
            set { loop_2000G = value; }
        }
        #region XML
        /// <summary>
        /// Builds the fragment in one StringBuilder: an optional opening wrapper, then the
        /// children, then the matching closing wrapper. With a NewReferral parent and every child
        /// empty, the result is still "&lt;SERVICE_LEVEL&gt;&lt;/SERVICE_LEVEL&gt;" rather than an
        /// empty string. With any other parent type and all children empty, the result is empty.
        /// </summary>
        public override string XML
        {
            get
            {
                System.Text.StringBuilder theBuilder = new System.Text.StringBuilder("");
                // The wrapper comes from the root parent's runtime type. NewReferralRequest or
                // NewReferralResponse gives SERVICE_LEVEL, and ViewReferralRequest or
                // ViewReferralResponse gives SERVICE_PROVIDER_LEVEL. Any other type, or a null
                // RootParent, gives no wrapper, but the children are still written.
                if (this.RootParent is NewReferralRequest || this.RootParent is NewReferralResponse)
                {
                    theBuilder.Append("<SERVICE_LEVEL>");
                }
                else if (this.RootParent is ViewReferralRequest || this.RootParent is ViewReferralResponse)
                {
                    theBuilder.Append("<SERVICE_PROVIDER_LEVEL>");
                }
                // The children are written in a fixed order, and each is skipped when its XML is
                // empty. REF2 is written right after REF.
                if (!string.IsNullOrEmpty(this.hL.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "HL", this.hL.XML); }
                // Each child's XML is read twice, once for the emptiness test and once to append,
                // so it is computed twice and must return the same text both times. It is inserted
                // as-is, so it must already be a well-formed fragment.
                if (!string.IsNullOrEmpty(this.tRN.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "TRN", this.tRN.XML); }
                if (!string.IsNullOrEmpty(this.aAA.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "AAA", this.aAA.XML); }
                if (!string.IsNullOrEmpty(this.uM.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "UM", this.uM.XML); }
                if (!string.IsNullOrEmpty(this.hCR.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "HCR", this.hCR.XML); }
                if (!string.IsNullOrEmpty(this.rEF.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "REF", this.rEF.XML); }
                if (!string.IsNullOrEmpty(this.rEF2.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "REF2", this.rEF2.XML); }
                // The DTP slots are emitted in slot order, so DTP1 always precedes DTP2 whatever
                // dates they hold.
                if (!string.IsNullOrEmpty(this.dTP1.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP1", this.dTP1.XML); }
                if (!string.IsNullOrEmpty(this.dTP2.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP2", this.dTP2.XML); }
                if (!string.IsNullOrEmpty(this.dTP3.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP3", this.dTP3.XML); }
                if (!string.IsNullOrEmpty(this.dTP4.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP4", this.dTP4.XML); }
                if (!string.IsNullOrEmpty(this.dTP5.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP5", this.dTP5.XML); }
                if (!string.IsNullOrEmpty(this.dTP6.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP6", this.dTP6.XML); }
                if (!string.IsNullOrEmpty(this.dTP7.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "DTP7", this.dTP7.XML); }
                if (!string.IsNullOrEmpty(this.sV1.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "SV1", this.sV1.XML); }
                if (!string.IsNullOrEmpty(this.sV2.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "SV2", this.sV2.XML); }
                if (!string.IsNullOrEmpty(this.sV3.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "SV3", this.sV3.XML); }
                if (!string.IsNullOrEmpty(this.tOO.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "TOO", this.tOO.XML); }
                if (!string.IsNullOrEmpty(this.hI.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "HI", this.hI.XML); }
                if (!string.IsNullOrEmpty(this.hSD.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "HSD", this.hSD.XML); }
                if (!string.IsNullOrEmpty(this.pWK.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "PWK", this.pWK.XML); }
                if (!string.IsNullOrEmpty(this.cRC.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "CRC", this.cRC.XML); }
                if (!string.IsNullOrEmpty(this.cL1.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "CL1", this.cL1.XML); }
                if (!string.IsNullOrEmpty(this.cR1.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "CR1", this.cR1.XML); }
                if (!string.IsNullOrEmpty(this.cR2.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "CR2", this.cR2.XML); }
                if (!string.IsNullOrEmpty(this.cR5.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "CR5", this.cR5.XML); }
                if (!string.IsNullOrEmpty(this.cR6.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "CR6", this.cR6.XML); }
                if (!string.IsNullOrEmpty(this.mSG.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "MSG", this.mSG.XML); }
                // The nested loops come last. The whole collection's XML goes inside one
                // LOOP_2010F element, and likewise one LOOP_2000G element.
                if (!string.IsNullOrEmpty(this.loop_2010F.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010F", this.loop_2010F.XML); }
                if (!string.IsNullOrEmpty(this.loop_2000G.XML)) { theBuilder.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000G", this.loop_2000G.XML); }

                // This closing test repeats the opening test exactly. The two must be changed
                // together, or the wrapper tags will not balance.
                if (this.RootParent is NewReferralRequest || this.RootParent is NewReferralResponse)
                {
                    theBuilder.Append("</SERVICE_LEVEL>");
                }
                else if (this.RootParent is ViewReferralRequest || this.RootParent is ViewReferralResponse)
                {
                    theBuilder.Append("</SERVICE_PROVIDER_LEVEL>");
                }
                return theBuilder.ToString();
            }
        }

        #endregion

        #endregion
    }
}
