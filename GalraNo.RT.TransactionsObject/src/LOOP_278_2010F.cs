/*
 * Builds the name loops of a 278 transaction as object trees and turns each one into nested XML
 * text. Each class creates its segment objects and segment collections in its constructors, and
 * exposes them through properties. Each collection getter writes fixed MinUse and MaxUse values
 * onto the collection every time it is read. The XML property reads the children's own XML in a
 * fixed order and wraps each non-empty one in an element named after the segment or sub-loop.
 * LOOP_278_2010F and LOOP_278_2010E choose their output by RootParent's runtime type and
 * X12Version, while LOOP_278_2010A to LOOP_278_2010D always emit one fixed wrapper element.
 */
using System;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    // Serializable and COM-visible, with ClassInterfaceType.None, so no class interface is
    // generated and COM clients reach the object through the interface it implements,
    // iLOOP_278_2010F.
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    #region class LOOP_278_2010F

    /// <summary>
    /// Class: LOOP_278_2010F
    /// </summary>
    public class LOOP_278_2010F : X12Item, iLOOP_278_2010F
    {
        #region Private data

        /// <summary>
        /// Every field is given a new instance by every constructor and is never null until a
        /// setter replaces it. The three X12Collection fields hold repeatable entries and the
        /// others hold one segment each; XML reads .XML on all of them with no null check.
        /// </summary>
        private X12Collection<LOOP_278_2010FA> lOOP_2010FA;
        private LOOP_278_2010FB lOOP_2010FB;
        private NM1 nM1;
        private X12Collection<REF> rEF;
        private N3 n3;
        private N4 n4;
        private PER pER;
        private X12Collection<AAA> aAA;
        private PRV pRV;

        #endregion

        #region Constructors

        /// <summary>
        /// Primary constructor. Intiializes required structures. Use this constructor whenever possible. 
        /// </summary>

        public LOOP_278_2010F()
            : base()
        {
            // XML branches on RootParent and X12Version, so an object built here depends on
            // whatever the base constructor leaves in them, or on a later assignment.
            this.lOOP_2010FA = new X12Collection<LOOP_278_2010FA>();
            this.lOOP_2010FB = new LOOP_278_2010FB();
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
            this.pRV = new PRV();

        }

        public LOOP_278_2010F(iX12item rootParent)
            : base(rootParent)
        {
            // RootParent is assigned here as well as passed to the base constructor; XML tests its
            // runtime type against the referral request and response classes to pick a layout.
            this.RootParent = rootParent;
            this.lOOP_2010FA = new X12Collection<LOOP_278_2010FA>();
            this.lOOP_2010FB = new LOOP_278_2010FB();
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
            this.pRV = new PRV();
        }

        public LOOP_278_2010F(iX12item rootParent, X12Item.rtX12Version x12Version)
            : base(rootParent, x12Version)
        {
            this.RootParent = rootParent;
            // X12Version is the second value XML tests. For example, VERSION_5010 with a
            // NewReferralResponse parent produces only the LOOP_2010FA and LOOP_2010FB output.
            X12Version = x12Version;
            this.lOOP_2010FA = new X12Collection<LOOP_278_2010FA>();
            this.lOOP_2010FB = new LOOP_278_2010FB();
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
            this.pRV = new PRV();

        }

        #endregion

        #region Public Properties

        public X12Collection<LOOP_278_2010FA> LOOP_2010FA
        {
            get
            {
                // The bounds 0 and 12 are written on every read, so they are restored even after a
                // caller changes them or swaps in another collection through the setter.
                lOOP_2010FA.MinUse = 0;
                lOOP_2010FA.MaxUse = 12;
                return lOOP_2010FA;
            }
            // The setter stores the reference as given. Both this getter and XML dereference it,
            // so assigning null makes later reads throw NullReferenceException.
            set { lOOP_2010FA = value; }
        }

        /// <summary>
        /// Single-segment properties are plain pass-throughs with no bounds. A replacement object
        /// must not be null, because XML calls its XML property directly.
        /// </summary>
        public LOOP_278_2010FB LOOP_2010FB
        {
            get { return lOOP_2010FB; }
            set { lOOP_2010FB = value; }
        }

        public NM1 NM1
        {
            get { return nM1; }
            set { nM1 = value; }
        }

        public X12Collection<REF> REF
        {
            get
            {
                // REF here is bounded at 0 to 8, the same as in LOOP_278_2010E; LOOP_278_2010D
                // uses 3, and LOOP_278_2010C and LOOP_278_2010B use 9.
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
                // AAA has the bounds 0 to 9 in every class of this file.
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

        #region Overriden Methods

        /// <summary>
        /// Produces one of two mutually exclusive layouts: the two sub-loops alone, or the flat
        /// segments NM1 to PRV with an optional wrapper. The fields of the layout not chosen are
        /// never written, however much data they hold.
        /// </summary>
        public override string XML
        {
            get
            {
                string loopname = string.Empty;

                // The builder starts empty, so if no selected child yields text the property
                // returns an empty string rather than an empty element.
                var strMethod = new StringBuilder("");

                // Only a NewReferralResponse parent combined with VERSION_5010 takes this branch.
                // A NewReferralResponse with any other version falls to the flat layout below.
                if (RootParent is NewReferralResponse && (X12Version == X12Item.rtX12Version.VERSION_5010))
                {
                    // A child is written only when its XML is non-empty, so an unused sub-loop
                    // adds nothing and leaves no empty LOOP_2010FA element behind.
                    if (!string.IsNullOrEmpty(lOOP_2010FA.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010FA", lOOP_2010FA.XML);

                    if (!string.IsNullOrEmpty(lOOP_2010FB.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010FB", lOOP_2010FB.XML);
                }
                else
                {
                    // For example, a NewReferralRequest parent with VERSION_5010 gets the
                    // ADDITIONAL_SERVICE_INFORMATION_CONTACT_NAME wrapper. A ViewReferralRequest
                    // with VERSION_4010 gets SERVICE_PROVIDER_NAME, and the same parent with
                    // VERSION_5010 gets none.
                    if (RootParent is NewReferralRequest && (X12Version == X12Item.rtX12Version.VERSION_5010))
                    {
                        loopname = "ADDITIONAL_SERVICE_INFORMATION_CONTACT_NAME";
                    }
                    else if (RootParent is ViewReferralRequest && (X12Version == X12Item.rtX12Version.VERSION_4010))
                    {
                        loopname = "SERVICE_PROVIDER_NAME";
                    }

                    // If neither branch matches, loopname stays empty and the segments are written
                    // with no wrapper. Any other root type or version pairing reaches here with no
                    // element name.
                    if (!string.IsNullOrEmpty(loopname))
                        strMethod.Append("<" + loopname + ">");

                    // Segments are written in the fixed order NM1, REF, N3, N4, PER, AAA, PRV,
                    // whatever order the caller filled them in.
                    if (!string.IsNullOrEmpty(nM1.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);

                    if (!string.IsNullOrEmpty(rEF.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);

                    if (!string.IsNullOrEmpty(n3.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);

                    if (!string.IsNullOrEmpty(n4.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);

                    if (!string.IsNullOrEmpty(pER.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);

                    if (!string.IsNullOrEmpty(aAA.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);

                    if (!string.IsNullOrEmpty(pRV.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "PRV", pRV.XML);

                    // The closing tag is guarded by the same loopname test as the opening tag, so
                    // the wrapper is either absent or balanced.
                    if (!string.IsNullOrEmpty(loopname))
                        strMethod.Append("</" + loopname + ">");
                }

                return strMethod.ToString();
            }
        }

        #endregion
    }
    #endregion


    #region class LOOP_278_2010E

    /// <summary>
    /// Class: LOOP_278_2010E
    /// </summary>
    [System.Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010E : X12Item, iLOOP_278_2010E
    {
        #region Variables declaration

        /// <summary>
        /// Holds three repeatable sub-loop collections plus the flat name segments. XML writes one
        /// group or the other, never both.
        /// </summary>
        private X12Collection<LOOP_278_2010EA> lOOP_2010EA;
        private X12Collection<LOOP_278_2010EB> lOOP_2010EB;
        private X12Collection<LOOP_278_2010EC> lOOP_2010EC;
        private NM1 nM1;
        private X12Collection<REF> rEF;
        private N3 n3;
        private N4 n4;
        private PER pER;
        private X12Collection<AAA> aAA;
        private PRV pRV;



        #endregion

        #region Constructors

        /// <summary>
        /// Primary constructor. Intiializes required structures. Use this constructor whenever possible. 
        /// </summary>

        public LOOP_278_2010E()
            : base()
        {
            // Only the third constructor sets X12Version explicitly. Whichever is used, XML's
            // choice between the sub-loops and the flat segments rests on that value.
            this.lOOP_2010EA = new X12Collection<LOOP_278_2010EA>();
            this.lOOP_2010EB = new X12Collection<LOOP_278_2010EB>();
            this.lOOP_2010EC = new X12Collection<LOOP_278_2010EC>();
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
            this.pRV = new PRV();
        }

        public LOOP_278_2010E(iX12item rootParent)
            : base(rootParent)
        {
            this.RootParent = rootParent;
            this.lOOP_2010EA = new X12Collection<LOOP_278_2010EA>();
            this.lOOP_2010EB = new X12Collection<LOOP_278_2010EB>();
            this.lOOP_2010EC = new X12Collection<LOOP_278_2010EC>();
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
            this.pRV = new PRV();
        }

        public LOOP_278_2010E(iX12item rootParent, X12Item.rtX12Version x12Version)
            : base(rootParent, x12Version)
        {
            this.RootParent = rootParent;
            X12Version = x12Version;
            this.lOOP_2010EA = new X12Collection<LOOP_278_2010EA>();
            this.lOOP_2010EB = new X12Collection<LOOP_278_2010EB>();
            this.lOOP_2010EC = new X12Collection<LOOP_278_2010EC>();
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
            this.pRV = new PRV();
        }

        #endregion

        #region Public Properties
        public X12Collection<LOOP_278_2010EA> LOOP_2010EA
        {
            get
            {
                // The sub-loop bounds are 0 to 14 for LOOP_2010EA, 0 to 5 for LOOP_2010EB and 0 to
                // 3 for LOOP_2010EC, rewritten on each read like the segment collections.
                lOOP_2010EA.MinUse = 0;
                lOOP_2010EA.MaxUse = 14;
                return lOOP_2010EA;
            }
            set { lOOP_2010EA = value; }
        }

        public X12Collection<LOOP_278_2010EB> LOOP_2010EB
        {
            get
            {
                lOOP_2010EB.MinUse = 0;
                lOOP_2010EB.MaxUse = 5;
                return lOOP_2010EB;
            }
            set { lOOP_2010EB = value; }
        }

        public X12Collection<LOOP_278_2010EC> LOOP_2010EC
        {
            get
            {
                lOOP_2010EC.MinUse = 0;
                lOOP_2010EC.MaxUse = 3;
                return lOOP_2010EC;
            }
            set { lOOP_2010EC = value; }
        }

        public NM1 NM1
        {
            get { return nM1; }
            set { nM1 = value; }
        }

        public X12Collection<REF> REF
        {
            get
            {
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

        #endregion Public Properties

        #region Overriden Methods
        /// <summary>
        /// Unlike LOOP_278_2010F, the layout choice here tests the version alone. RootParent only
        /// decides the name of the wrapper in the flat layout.
        /// </summary>
        public override string XML
        {
            get
            {
                var strMethod = new StringBuilder("");

                // Any parent with VERSION_5010 takes this branch, so the NM1 to PRV fields are
                // ignored for that version even when they are filled.
                if (X12Version == X12Item.rtX12Version.VERSION_5010)
                {
                    if (!string.IsNullOrEmpty(lOOP_2010EA.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010EA", lOOP_2010EA.XML);

                    if (!string.IsNullOrEmpty(lOOP_2010EB.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010EB", lOOP_2010EB.XML);

                    if (!string.IsNullOrEmpty(lOOP_2010EC.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010EC", lOOP_2010EC.XML);
                }
                else
                {
                    // For example, with VERSION_4010 a NewReferralResponse parent gives
                    // SERVICE_PROVIDER_NAME and a ViewReferralResponse gives
                    // REFERRING_PROVIDER_NAME. A parent of any other type, or no parent, gives
                    // bare segments with no wrapper.
                    if (RootParent is NewReferralRequest || RootParent is NewReferralResponse)
                    {
                        strMethod.Append("<SERVICE_PROVIDER_NAME>");
                    }
                    else if (RootParent is ViewReferralRequest || RootParent is ViewReferralResponse)
                    {
                        strMethod.Append("<REFERRING_PROVIDER_NAME>");
                    }

                    // The segment order NM1, REF, N3, N4, PER, AAA, PRV matches LOOP_278_2010F's
                    // flat layout, and each segment is skipped when its XML is null or empty.
                    if (!string.IsNullOrEmpty(nM1.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);

                    if (!string.IsNullOrEmpty(rEF.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);

                    if (!string.IsNullOrEmpty(n3.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);

                    if (!string.IsNullOrEmpty(n4.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);

                    if (!string.IsNullOrEmpty(pER.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);

                    if (!string.IsNullOrEmpty(aAA.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);

                    if (!string.IsNullOrEmpty(pRV.XML))
                        strMethod.AppendFormat("<{0}>{1}</{0}>", "PRV", pRV.XML);

                    // The closing tag repeats the opening type tests in the same order, so exactly
                    // one matching end tag, or none, is written.
                    if (RootParent is NewReferralRequest || RootParent is NewReferralResponse)
                    {
                        strMethod.Append("</SERVICE_PROVIDER_NAME>");
                    }
                    else if (RootParent is ViewReferralRequest || RootParent is ViewReferralResponse)
                    {
                        strMethod.Append("</REFERRING_PROVIDER_NAME>");
                    }
                }

                // Returns an empty string when the chosen group has no content and no wrapper
                // applies.
                return strMethod.ToString();
            }
        }

        #endregion
    }
    #endregion

    #region class LOOP_278_2010D

    /// <summary>
    /// Class: LOOP_278_2010D
    /// </summary>
    [System.Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010D : X12Item, iLOOP_278_2010D
    {
        /// <summary>
        /// Holds the same kinds of segments as LOOP_278_2010C, adding DMG and INS to the name,
        /// address and AAA segments.
        /// </summary>
        private NM1 nM1;
        private X12Collection<REF> rEF;
        private N3 n3;
        private N4 n4;
        private X12Collection<AAA> aAA;
        private DMG dMG;
        private INS iNS;
        #region Constructors

        /// <summary>
        /// Primary constructor. Intiializes required structures. Use this constructor whenever possible. 
        /// </summary>

        public LOOP_278_2010D()
            : base()
        {
            // This class has only a parameterless constructor, and its XML never reads RootParent
            // or X12Version, so its output depends only on the segment contents.
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.aAA = new X12Collection<AAA>();
            this.dMG = new DMG();
            this.iNS = new INS();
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
                rEF.MinUse = 0;
                // REF allows at most 3 entries here, compared with 9 in the subscriber loop.
                rEF.MaxUse = 3;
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

        public DMG DMG
        {
            get { return dMG; }
            set { dMG = value; }
        }

        public INS INS
        {
            get { return iNS; }
            set { iNS = value; }
        }

        #endregion
        #region Overriden Methods

        /// <summary>
        /// The output is fixed: a DEPENDENT_NAME element holding each non-empty segment in the
        /// order NM1, REF, N3, N4, AAA, DMG, INS.
        /// </summary>
        public override string XML
        {
            get
            {
                // Seeding the builder with the opening tag means the result is never empty. With
                // all segments blank it returns "<DEPENDENT_NAME></DEPENDENT_NAME>", which a
                // caller testing for emptiness will still treat as content.
                var strMethod = new StringBuilder("<DEPENDENT_NAME>");

                if (!string.IsNullOrEmpty(nM1.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);

                if (!string.IsNullOrEmpty(rEF.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);

                if (!string.IsNullOrEmpty(n3.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);

                if (!string.IsNullOrEmpty(n4.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);

                if (!string.IsNullOrEmpty(aAA.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);

                if (!string.IsNullOrEmpty(dMG.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "DMG", dMG.XML);

                if (!string.IsNullOrEmpty(iNS.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "INS", iNS.XML);

                // The closing tag is appended unconditionally, matching the opening tag the
                // builder was created with.
                strMethod.Append("</DEPENDENT_NAME>");

                return strMethod.ToString();
            }
        }
        #endregion
    }
    #endregion

    #region class LOOP_278_2010C

    /// <summary>
    /// Class: LOOP_278_2010C
    /// </summary>
    [System.Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010C : X12Item, iLOOP_278_2010C
    {
        /// <summary>
        /// The field layout matches LOOP_278_2010D. The two classes differ only in the REF bound
        /// and the wrapper name written by XML.
        /// </summary>
        private NM1 nM1;
        private X12Collection<REF> rEF;
        private N3 n3;
        private N4 n4;
        private X12Collection<AAA> aAA;
        private DMG dMG;
        private INS iNS;
        #region Constructors

        /// <summary>
        /// Primary constructor. Intiializes required structures. Use this constructor whenever possible. 
        /// </summary>

        public LOOP_278_2010C()
            : base()
        {
            // This is the only constructor, so RootParent and X12Version stay at whatever the base
            // constructor sets; nothing in this class reads them.
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.aAA = new X12Collection<AAA>();
            this.dMG = new DMG();
            this.iNS = new INS();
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
                rEF.MinUse = 0;
                rEF.MaxUse = 9;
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

        public DMG DMG
        {
            get { return dMG; }
            set { dMG = value; }
        }

        public INS INS
        {
            get { return iNS; }
            set { iNS = value; }
        }
        #endregion

        #region Overriden Methods

        public override string XML
        {
            get
            {
                // Same construction as LOOP_278_2010D's XML, but with SUBSCRIBER_NAME as the
                // wrapper, so an empty subscriber still yields an empty SUBSCRIBER_NAME element.
                var strMethod = new StringBuilder("<SUBSCRIBER_NAME>");

                if (!string.IsNullOrEmpty(nM1.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);

                if (!string.IsNullOrEmpty(rEF.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);

                if (!string.IsNullOrEmpty(n3.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);

                if (!string.IsNullOrEmpty(n4.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);

                if (!string.IsNullOrEmpty(aAA.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);

                if (!string.IsNullOrEmpty(dMG.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "DMG", dMG.XML);

                if (!string.IsNullOrEmpty(iNS.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "INS", iNS.XML);

                strMethod.Append("</SUBSCRIBER_NAME>");

                return strMethod.ToString();
            }
        }

        #endregion

    }
    #endregion
    #region class LOOP_278_2010B

    /// <summary>
    /// Class: LOOP_278_2010B
    /// </summary>
    [System.Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010B : X12Item, iLOOP_278_2010B
    {
        /// <summary>
        /// No DMG or INS is held here. PER and PRV carry the extra data instead, and AAA is
        /// declared right after REF, matching the order XML writes.
        /// </summary>
        private NM1 nM1;
        private X12Collection<REF> rEF;
        private X12Collection<AAA> aAA;
        private N3 n3;
        private N4 n4;
        private PER pER;
        private PRV pRV;

        #region Constructors

        /// <summary>
        /// Primary constructor. Intiializes required structures. Use this constructor whenever possible. 
        /// </summary>

        public LOOP_278_2010B()
            : base()
        {
            // This is the only constructor. The XML below does not depend on RootParent or the
            // version.
            this.nM1 = new NM1();
            this.rEF = new X12Collection<REF>();
            this.aAA = new X12Collection<AAA>();
            this.n3 = new N3();
            this.n4 = new N4();
            this.pER = new PER();
            this.pRV = new PRV();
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
                rEF.MinUse = 0;
                rEF.MaxUse = 9;
                return rEF;
            }
            set { rEF = value; }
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

        public PRV PRV
        {
            get { return pRV; }
            set { pRV = value; }
        }
        #endregion
        #region Overriden Methods

        public override string XML
        {
            get
            {
                // AAA is written between REF and N3 here, unlike the other loops, where it follows
                // N4 or PER. The wrapper REQUESTER_NAME is emitted even when every segment is
                // empty.
                var strMethod = new StringBuilder("<REQUESTER_NAME>");

                if (!string.IsNullOrEmpty(nM1.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);

                if (!string.IsNullOrEmpty(rEF.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);

                if (!string.IsNullOrEmpty(aAA.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);

                if (!string.IsNullOrEmpty(n3.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);

                if (!string.IsNullOrEmpty(n4.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);

                if (!string.IsNullOrEmpty(pER.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);

                if (!string.IsNullOrEmpty(pRV.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "PRV", pRV.XML);

                // Closes the element opened when the builder was created, so the tags always pair.
                strMethod.Append("</REQUESTER_NAME>");

                return strMethod.ToString();
            }
        }

        #endregion

    }
    #endregion

    #region class LOOP_278_2010A

    /// <summary>
    /// Class: LOOP_278_2010A
    /// </summary>
    [System.Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComVisible(true)]
    public class LOOP_278_2010A : X12Item, iLOOP_278_2010A
    {
        #region Variables declaration

        /// <summary>
        /// This is the smallest loop in the file: one NM1, one PER and a repeatable AAA.
        /// </summary>
        private NM1 nM1;
        private PER pER;
        private X12Collection<AAA> aAA;

        #endregion

        #region Constructors

        /// <summary>
        /// All three fields are created here. XML calls .XML on each with no null test, so
        /// replacements passed to the setters must not be null.
        /// </summary>
        public LOOP_278_2010A()
            : base()
        {
            this.nM1 = new NM1();
            this.pER = new PER();
            this.aAA = new X12Collection<AAA>();
        }
        #endregion

        #region Public Properties

        public NM1 NM1
        {
            get { return nM1; }
            set { nM1 = value; }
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
                // As in the other classes, the AAA bounds of 0 to 9 are reapplied on every read of
                // the property.
                aAA.MinUse = 0;
                aAA.MaxUse = 9;
                return aAA;
            }
            set { aAA = value; }
        }
        #endregion Public Properties

        #region Overriden Methods
        public override string XML
        {
            get
            {
                // The wrapper is always written, so with no NM1, PER or AAA content the result is
                // an empty UTILIZATION_MANAGEMENT_ORGANIZATION_NAME element rather than an empty
                // string.
                var strMethod = new StringBuilder("<UTILIZATION_MANAGEMENT_ORGANIZATION_NAME>");

                if (!string.IsNullOrEmpty(nM1.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);

                if (!string.IsNullOrEmpty(pER.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);

                // AAA goes last. An empty collection, whose XML is null or empty, adds no AAA
                // element.
                if (!string.IsNullOrEmpty(aAA.XML))
                    strMethod.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);

                strMethod.Append("</UTILIZATION_MANAGEMENT_ORGANIZATION_NAME>");

                return strMethod.ToString();
            }
        }
        #endregion
    }
    #endregion
}
