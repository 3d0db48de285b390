/*
 * Models a lower 278 hierarchical loop that holds only segments, with no nested loops, and turns
 * them into XML for ViewReferral transactions alone. Every constructor creates all child segment
 * objects and collections, so the fields start non-null. The overloads differ only in the root
 * parent and version they record, and the version is VERSION_UNKNOWN unless one is passed. The
 * TRN, AAA and CRC properties stamp occurrence limits onto their collections each time they are
 * read. XML returns a SERVICE_LEVEL element for a ViewReferralRequest or ViewReferralResponse root
 * parent and an empty string for any other.
 */
using GalraNo.RT.TransactionsObject;
using System;

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// LOOP_278_2000G
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    [Serializable]
    public class LOOP_278_2000G : X12Item, iLOOP_278_2000G
    {
        #region Private Member Fields 
       #region Fields
        /// <summary>
        /// Single segments are one object each. XML dereferences all of them in the ViewReferral
        /// branch, so a null assigned through a setter makes that branch throw.
        /// </summary>
        private HL hL;
        /// <summary>
        /// Only TRN, AAA and CRC are collections here; their limits come from the property getters,
        /// not the constructors.
        /// </summary>
        private X12Collection<TRN> tRN;
        private X12Collection<AAA> aAA;
        private UM uM;
        private HCR hCR;
        private REF rEF;
        /// <summary>
        /// There are eight DTP slots, one more than in 2000F, and each is written under its own
        /// numbered tag, DTP1 to DTP8.
        /// </summary>
        private DTP dTP1;
        private DTP dTP2;
        private DTP dTP3;
        private DTP dTP4;
        private DTP dTP5;
        private DTP dTP6;
        private DTP dTP7;
        private DTP dTP8;
        private HI hI;
        private HSD hSD;
        private X12Collection<CRC> cRC;
        private CL1 cL1;
        private CR1 cR1;
        private CR2 cR2;
        private CR5 cR5;
        private CR6 cR6;
        private MSG mSG;
        #endregion
       #endregion

       #region Constructors / Destructors
       /// <summary>
       /// Initializes a new instance of <see cref="LOOP_278_2000G">LOOP_278_2000G</see> Class.  
       /// </summary>
       public LOOP_278_2000G() 
       {
              // This constructor sets RootParent to null explicitly, so XML returns an empty
              // string until a ViewReferral root parent is assigned.
              RootParent = null;
              X12Version = rtX12Version.VERSION_UNKNOWN;
              // Construct an instance of all child nodes. 
              hL = new HL();
              tRN = new X12Collection<TRN>();
              aAA = new X12Collection<AAA>();
              uM = new UM();
              hCR = new HCR();
              rEF = new REF();
              dTP1 = new DTP();
              dTP2 = new DTP();
              dTP3 = new DTP();
              dTP4 = new DTP();
              dTP5 = new DTP();
              dTP6 = new DTP();
              dTP7 = new DTP();
              dTP8 = new DTP();
              hI = new HI();
              hSD = new HSD();
              cRC = new X12Collection<CRC>();
              cL1 = new CL1();
              cR1 = new CR1();
              cR2 = new CR2();
              cR5 = new CR5();
              cR6 = new CR6();
              mSG = new MSG();
       }
       /// <summary>
        /// Initializes a new instance of <see cref="LOOP_278_2000G">LOOP_278_2000G</see> Class.  
        /// </summary>
        /// <param name="rootParent">Supply the class that contains this child object</param>
       public LOOP_278_2000G(iX12item rootParent) : base(rootParent)
       {
              // The base constructor also receives rootParent. Reassigning it here keeps the type
              // test in XML working on this value.
              RootParent = rootParent;
              // This overload takes no version, so it records VERSION_UNKNOWN after the base
              // constructor has run.
              X12Version = rtX12Version.VERSION_UNKNOWN;
              // Construct an instance of all child nodes. 
              hL = new HL();
              // No child here is given the root parent, since this loop has no nested loop
              // collections to forward it to.
              tRN = new X12Collection<TRN>();
              aAA = new X12Collection<AAA>();
              uM = new UM();
              hCR = new HCR();
              rEF = new REF();
              dTP1 = new DTP();
              dTP2 = new DTP();
              dTP3 = new DTP();
              dTP4 = new DTP();
              dTP5 = new DTP();
              dTP6 = new DTP();
              dTP7 = new DTP();
              dTP8 = new DTP();
              hI = new HI();
              hSD = new HSD();
              cRC = new X12Collection<CRC>();
              cL1 = new CL1();
              cR1 = new CR1();
              cR2 = new CR2();
              cR5 = new CR5();
              cR6 = new CR6();
              mSG = new MSG();
        }
        /// <summary>
        /// Initializes a new instance of <see cref="LOOP_278_2000G">LOOP_278_2000G</see> Class.  
        /// </summary>
        /// <param name="rootParent">Supply the class that contains this child object</param>
        /// <param name="x12Version"><see cref="rtX12Version">Possible Versions</see>
        /// are 
        /// 3010,
        /// 4010, 
        /// and 5010</param>
       public LOOP_278_2000G(iX12item rootParent, rtX12Version x12Version) : base(rootParent, x12Version)
       {
              RootParent = rootParent;
              // The given version is stored, but with no nested loops it is passed to no child.
              X12Version = x12Version;
              // Construct an instance of all child nodes. 
              hL = new HL();
              tRN = new X12Collection<TRN>();
              aAA = new X12Collection<AAA>();
              uM = new UM();
              hCR = new HCR();
              rEF = new REF();
              dTP1 = new DTP();
              dTP2 = new DTP();
              dTP3 = new DTP();
              dTP4 = new DTP();
              dTP5 = new DTP();
              dTP6 = new DTP();
              dTP7 = new DTP();
              dTP8 = new DTP();
              hI = new HI();
              hSD = new HSD();
              cRC = new X12Collection<CRC>();
              cL1 = new CL1();
              cR1 = new CR1();
              cR2 = new CR2();
              cR5 = new CR5();
              cR6 = new CR6();
              mSG = new MSG();
       }
         #endregion
       #region Public Properties
       /// <summary>
        /// Hierarchical Level
        /// </summary>
        public HL HL
        {
            // Every single-segment property in this class uses this same unchecked get/set.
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
                // The limits are 0 to 3, as in 2000F, and are rewritten on every read, so a
                // collection set through the setter is bounded on its next read. XML uses the
                // field and skips this step.
                tRN.MinUse = 0;
                tRN.MaxUse = 3;
                return tRN;
            }
            set { tRN = value; }
        }
        /// <summary>
        /// Request Validation
        /// </summary>
        public X12Collection<AAA> AAA
        {
            get
            {
                // Allows 0 to 9 AAA occurrences, restamped on each read.
                aAA.MinUse = 0;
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
        /// Date Time Period
        /// </summary>
        public DTP DTP8
        {
            // DTP8 has no counterpart in 2000F and is written last among the dates.
            get { return dTP8; }
            set { dTP8 = value; }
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
        /// Conditions Indicator
        /// </summary>
        public X12Collection<CRC> CRC
        {
            get
            {
                // Allows 0 to 6 CRC occurrences, applied on each read like the other collections.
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
        #region XML
        /// <summary>
        /// The output depends entirely on the root parent's type. The segment values are read only
        /// when that test passes.
        /// </summary>
        public override string XML
        {
            get
            {
                //Handle only the request/response values for ViewReferral
                if (this.RootParent is ViewReferralRequest || this.RootParent is ViewReferralResponse)
                {
                    // The wrapper here is SERVICE_LEVEL, while a 2000F under the same ViewReferral
                    // parent wraps itself in SERVICE_PROVIDER_LEVEL. The opening tag is the
                    // builder's initial text, so even with every child empty the result is
                    // "<SERVICE_LEVEL></SERVICE_LEVEL>".
                    System.Text.StringBuilder theBuilder = new System.Text.StringBuilder("<SERVICE_LEVEL>");
                    // Each child's XML is computed twice, once for the test and once for the
                    // append, and is embedded unescaped. Children with empty XML are left out.
                    if (!string.IsNullOrEmpty(this.hL.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","HL",this.hL.XML);}
                    if (!string.IsNullOrEmpty(this.tRN.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","TRN",this.tRN.XML);}
                    if (!string.IsNullOrEmpty(this.aAA.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","AAA",this.aAA.XML);}
                    if (!string.IsNullOrEmpty(this.uM.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","UM",this.uM.XML);}
                    if (!string.IsNullOrEmpty(this.hCR.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","HCR",this.hCR.XML);}
                    if (!string.IsNullOrEmpty(this.rEF.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","REF",this.rEF.XML);}
                    // Dates are written in slot order, DTP1 to DTP8, whatever their values.
                    if (!string.IsNullOrEmpty(this.dTP1.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP1",this.dTP1.XML);}
                    if (!string.IsNullOrEmpty(this.dTP2.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP2",this.dTP2.XML);}
                    if (!string.IsNullOrEmpty(this.dTP3.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP3",this.dTP3.XML);}
                    if (!string.IsNullOrEmpty(this.dTP4.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP4",this.dTP4.XML);}
                    if (!string.IsNullOrEmpty(this.dTP5.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP5",this.dTP5.XML);}
                    if (!string.IsNullOrEmpty(this.dTP6.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP6",this.dTP6.XML);}
                    if (!string.IsNullOrEmpty(this.dTP7.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP7",this.dTP7.XML);}
                    if (!string.IsNullOrEmpty(this.dTP8.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","DTP8",this.dTP8.XML);}
                    if (!string.IsNullOrEmpty(this.hI.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","HI",this.hI.XML);}
                    if (!string.IsNullOrEmpty(this.hSD.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","HSD",this.hSD.XML);}
                    if (!string.IsNullOrEmpty(this.cRC.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","CRC",this.cRC.XML);}
                    if (!string.IsNullOrEmpty(this.cL1.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","CL1",this.cL1.XML);}
                    if (!string.IsNullOrEmpty(this.cR1.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","CR1",this.cR1.XML);}
                    if (!string.IsNullOrEmpty(this.cR2.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","CR2",this.cR2.XML);}
                    if (!string.IsNullOrEmpty(this.cR5.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","CR5",this.cR5.XML);}
                    if (!string.IsNullOrEmpty(this.cR6.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","CR6",this.cR6.XML);}
                    if (!string.IsNullOrEmpty(this.mSG.XML)){theBuilder.AppendFormat("<{0}>{1}</{0}>","MSG",this.mSG.XML);}
                    // The closing tag is appended in every run of this branch and pairs with the
                    // opening tag passed to the builder's constructor.
                    theBuilder.Append("</SERVICE_LEVEL>");
                    return theBuilder.ToString();
                }
                else
                {
                    // For a NewReferral parent, any other type, or a null RootParent, the loop
                    // contributes nothing, even when its segments hold data.
                    return "";
                }
            }
        }
        #endregion
        #endregion
    }
}
