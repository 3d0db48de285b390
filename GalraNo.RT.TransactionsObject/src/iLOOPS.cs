/*
 * Models loops of X12 278 and 277 transactions as object trees and renders each tree as nested
 * XML. Each constructor builds every segment and child loop up front, so accessors hand back live
 * objects for callers to fill in. Loops nest either by holding a single child loop or by holding
 * X12Collection lists of them; for example, 277 2000D holds a 2100D, a 2200D list and a 2000E
 * list, and each 2200D holds a 2220D list. Reading XML walks the children in a fixed order and
 * wraps each non-empty result in a tag, then encloses everything in one level tag.
 * Hierarchical-level classes also offer SetDefaults, which callers must invoke themselves to stamp
 * the HL level code.
 */
using System;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Summary description for LOOP_278_2000A
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface
	(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_278_2000A : X12Item,iLOOP_278_2000A
	{
		#region Private variable member declarations
		/// <summary>
		/// Every constructor creates all four children. XML reads these fields directly, so storing
		/// null through a setter makes the next XML read throw NullReferenceException.
		/// </summary>
		HL hL;
		X12Collection<AAA> aAA;
		LOOP_278_2010A loop_2010A;
		LOOP_278_2000B loop_2000B;
		#endregion

		#region Constructors
		/// <summary>
		/// Parameterless form: there is no root parent and the version is unknown, and the nested
		/// 2000B loop is also built without a parent.
		/// </summary>
		public LOOP_278_2000A() : base()
		{
			// These run after base() has finished, so they override whatever the base constructor
			// stored in RootParent and X12Version.
			RootParent = null;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			aAA = new X12Collection<AAA>();
			loop_2010A = new LOOP_278_2010A();
			loop_2000B = new LOOP_278_2000B();
		}
		/// <summary>
		/// Hands rootParent to the base and to the nested 2000B loop, but builds the 2010A loop
		/// without it; the version stays unknown.
		/// </summary>
		public LOOP_278_2000A(iX12item rootParent) : base(rootParent)
		{
			RootParent = rootParent;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			aAA = new X12Collection<AAA>();
			loop_2010A = new LOOP_278_2010A();
			loop_2000B = new LOOP_278_2000B(RootParent);
		}
		/// <summary>
		/// Same wiring as the constructor above, plus the given version. That version reaches the
		/// 2000B loop but not 2010A, HL or the AAA list.
		/// </summary>
		public LOOP_278_2000A(iX12item rootParent,rtX12Version x12Version) : base(rootParent,x12Version)
		{
			RootParent = rootParent;
			X12Version = x12Version;
			hL = new HL();
			aAA = new X12Collection<AAA>();
			loop_2010A = new LOOP_278_2010A();
			loop_2000B = new LOOP_278_2000B(rootParent,x12Version);
		}
		#endregion

		#region Element Accessors
		public HL HL { get{ return this.hL; } set { hL = value; } }
		/// <summary>
		/// Each read resets the limits to 0..9 before returning the list. A collection swapped in
		/// through the setter therefore gets these limits only on its next read, and XML uses the
		/// field directly, so it never applies them.
		/// </summary>
		public X12Collection<AAA> AAA { get{ aAA.MinUse=0; aAA.MaxUse=9; return (this.aAA); } set { aAA = value; } }
		public LOOP_278_2010A Loop_2010A { get{ return this.loop_2010A; } set { loop_2010A = value; } }
		public LOOP_278_2000B Loop_2000B { get{ return this.loop_2000B; } set { loop_2000B = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				// The builder is seeded with the opening tag and the closing tag is appended at
				// the end, so the result is never empty. When every child renders empty it is just
				// the tag pair; when only HL renders some text X, it is the level tag pair around
				// one HL element holding X.
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<UTILIZATION_MANAGEMENT_ORGANIZATION_LEVEL>");
				// Child XML is inserted as it stands, without escaping. A child that yields null
				// or empty is left out entirely rather than written as an empty element, and the
				// order of these checks fixes the element order in the output.
				if(!string.IsNullOrEmpty(this.hL.XML)){sb.AppendFormat("<{0}>{1}</{0}>","HL",this.hL.XML);}
				if(!string.IsNullOrEmpty(this.aAA.XML)){sb.AppendFormat("<{0}>{1}</{0}>","AAA",this.aAA.XML);}
				if(!string.IsNullOrEmpty(this.loop_2010A.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2010A",this.loop_2010A.XML);}
				if(!string.IsNullOrEmpty(this.loop_2000B.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2000B",this.loop_2000B.XML);}
				sb.Append("</UTILIZATION_MANAGEMENT_ORGANIZATION_LEVEL>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion

		#region Set Values
		/// <summary>
		/// Writes level code 20 into HL, overwriting any earlier value. No constructor calls this,
		/// so a new loop keeps whatever code HL starts with until the caller invokes it.
		/// </summary>
		public void SetDefaults()
		{
			this.hL.HierarchicalLevelCode = "20";
		}

		#endregion
	}

    /// <summary>
    /// A 277 service-line loop holding an SVC, a lone STC plus an STC list, one REF and one DTP,
    /// rendered under SERVICE_LINE_INFORMATION. It has only a parameterless constructor, so no root
    /// parent or version reaches the base.
    /// </summary>
    [Serializable]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class LOOP_277_2220E : X12Item, iLOOP_277_2220E
    {
        #region Private Variable Member Declarations
        SVC sVC;
        STC sTC;
        X12Collection<STC> sTCCollection;
        REF rEF;
        DTP dTP;
        #endregion

        #region Constructors
        public LOOP_277_2220E() : base()
        {
            this.sVC = new SVC();
            this.sTC = new STC();
            this.sTCCollection = new X12Collection<STC>();
            this.rEF = new REF();
            this.dTP = new DTP();
        }
        #endregion

        #region Element Accessors
        public SVC SVC { get { return this.sVC; } set { this.sVC = value; } }
        public STC STC { get { return this.sTC; } set { this.sTC = value; } }
        /// <summary>
        /// Each read sets the limits to 1..9999, a minimum of one where the matching 2220D list
        /// allows zero. The setter stores the new list without limits until the next read.
        /// </summary>
        public X12Collection<STC> STCCollection { get { this.sTCCollection.MinUse = 1; this.sTCCollection.MaxUse = 9999; return (this.sTCCollection); } set { this.sTCCollection = value; } }
        public REF REF { get { return this.rEF; } set { this.rEF = value; } }
        public DTP DTP { get { return this.dTP; } set { this.dTP = value; } }
        #endregion

        #region XML Generation Methods
        public override string XML
        {
            get
            {
                System.Text.StringBuilder sb = new System.Text.StringBuilder("<SERVICE_LINE_INFORMATION>");
                if (!string.IsNullOrEmpty(this.sVC.XML)) { sb.AppendFormat("<{0}>{1}</{0}>", "SVC", this.sVC.XML); }
                // The STC list is written before the lone STC here, the reverse of 2220D. Both use
                // the same STC tag name, so a reader of the XML can tell them apart only by
                // position.
                if (!string.IsNullOrEmpty(this.sTCCollection.XML)) { sb.AppendFormat("<{0}>{1}</{0}>", "STC", this.sTCCollection.XML); }
                if (!string.IsNullOrEmpty(this.sTC.XML)) { sb.AppendFormat("<{0}>{1}</{0}>", "STC", this.sTC.XML); }
                if (!string.IsNullOrEmpty(this.rEF.XML)) { sb.AppendFormat("<{0}>{1}</{0}>", "REF", this.rEF.XML); }
                if (!string.IsNullOrEmpty(this.dTP.XML)) { sb.AppendFormat("<{0}>{1}</{0}>", "DTP", this.dTP.XML); }
                sb.Append("</SERVICE_LINE_INFORMATION>");
                return (sb.ToString());
            }//end Get
        }//end Property XML
        #endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2220D
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2220D : X12Item          ,iLOOP_277_2220D
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// Mirrors 2220E field for field, but the list limits and the STC output order differ.
		/// </summary>
		SVC 				sVC;
		STC 				sTC;
		X12Collection<STC>	sTC_Collection;
		REF 				rEF;
		DTP 				dTP;
		#endregion

		#region Constructors
		public LOOP_277_2220D():base()
		{
			this.sVC = new SVC();
			this.sTC = new STC();
			this.sTC_Collection = new X12Collection<STC>();
			this.rEF = new REF();
			this.dTP = new DTP();
		}
		#endregion
		
		#region Element Accessors
		public SVC SVC { get{ return this.sVC; } set { this.sVC = value; } }
		public STC STC { get{ return this.sTC; } set { this.sTC = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999, so an empty STC list fits this loop's stated
		/// range.
		/// </summary>
		public X12Collection<STC> STC_Collection { get{ this.sTC_Collection.MinUse=0;this.sTC_Collection.MaxUse=9999; return (this.sTC_Collection); } set { this.sTC_Collection = value; } }
		public REF REF { get{ return this.rEF; } set { this.rEF = value; } }
		public DTP DTP { get{ return this.dTP; } set { this.dTP = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<SERVICE_LINE_INFORMATION>");
				if(!string.IsNullOrEmpty(this.sVC.XML)){sb.AppendFormat("<{0}>{1}</{0}>","SVC",this.sVC.XML);}
				// The lone STC comes first and the list second, both tagged STC. When both render,
				// two STC elements appear side by side.
				if(!string.IsNullOrEmpty(this.sTC.XML)){sb.AppendFormat("<{0}>{1}</{0}>","STC",this.sTC.XML);}
				if(!string.IsNullOrEmpty(this.sTC_Collection.XML)){sb.AppendFormat("<{0}>{1}</{0}>","STC",this.sTC_Collection.XML);}
				if(!string.IsNullOrEmpty(this.rEF.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF",this.rEF.XML);}
				if(!string.IsNullOrEmpty(this.dTP.XML)){sb.AppendFormat("<{0}>{1}</{0}>","DTP",this.dTP.XML);}
				sb.Append("</SERVICE_LINE_INFORMATION>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2200E
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2200E :  X12Item,iLOOP_277_2200E
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// Six separate REF slots, each written under its own numbered tag REF1 to REF6, so their
		/// slot positions survive in the XML. An unfilled slot is skipped, and the numbering has
		/// gaps rather than shifting down.
		/// </summary>
		TRN 						tRN;
		STC 						sTC;
		X12Collection<STC>			sTC_Collection;
		REF 						rEF1;
		REF 						rEF2;
		REF 						rEF3;
		REF 						rEF4;
		REF 						rEF5;
		REF 						rEF6;
		DTP 						dTP;
		X12Collection<LOOP_277_2220E>	lOOP_2220E;
		#endregion

		#region Constructors
		public LOOP_277_2200E():base()
		{
			this.tRN = new TRN();
			this.sTC = new STC();
			this.sTC_Collection = new X12Collection<STC>();
			this.rEF1 = new REF();
			this.rEF2 = new REF();
			this.rEF3 = new REF();
			this.rEF4 = new REF();
			this.rEF5 = new REF();
			this.rEF6 = new REF();
			this.dTP = new DTP();
			this.lOOP_2220E = new X12Collection<LOOP_277_2220E>();
		}
		#endregion
		
		#region Element Accessors
		public TRN TRN { get{ return this.tRN; } set { this.tRN = value; } }
		public STC STC { get{ return this.sTC; } set { this.sTC = value; } }
        /// <summary>
        /// Each read sets the limits to 1..99, a narrower upper bound than the 9999 used by the
        /// service-line lists.
        /// </summary>
        public X12Collection<STC> STC_Collection { get { this.sTC_Collection.MinUse = 1; this.sTC_Collection.MaxUse = 99; return (this.sTC_Collection); } set { this.sTC_Collection = value; } }
		public REF REF1 { get{ return this.rEF1; } set { this.rEF1 = value; } }
		public REF REF2 { get{ return this.rEF2; } set { this.rEF2 = value; } }
		public REF REF3 { get{ return this.rEF3; } set { this.rEF3 = value; } }
		public REF REF4 { get{ return this.rEF4; } set { this.rEF4 = value; } }
		public REF REF5 { get{ return this.rEF5; } set { this.rEF5 = value; } }
		public REF REF6 { get{ return this.rEF6; } set { this.rEF6 = value; } }
		public DTP DTP { get{ return this.dTP; } set { this.dTP = value; } }
		/// <summary>
		/// Each read sets the limits to 1..9999, so this loop's stated range requires at least one
		/// 2220E entry.
		/// </summary>
		public X12Collection<LOOP_277_2220E> LOOP_2220E { get{ this.lOOP_2220E.MinUse=1;this.lOOP_2220E.MaxUse=9999; return (this.lOOP_2220E); } set { this.lOOP_2220E = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				// Uses the same CLAIM_SUBMITTER_TRACE_NUMBER wrapper as 2200D, so output from the
				// two loop types cannot be told apart by the outer tag.
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<CLAIM_SUBMITTER_TRACE_NUMBER>");
				if(!string.IsNullOrEmpty(this.tRN.XML)){sb.AppendFormat("<{0}>{1}</{0}>","TRN",this.tRN.XML);}
				if(!string.IsNullOrEmpty(this.sTC.XML)){sb.AppendFormat("<{0}>{1}</{0}>","STC",this.sTC.XML);}
				if(!string.IsNullOrEmpty(this.sTC_Collection.XML)){sb.AppendFormat("<{0}>{1}</{0}>","STC",this.sTC_Collection.XML);}
				if(!string.IsNullOrEmpty(this.rEF1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF1",this.rEF1.XML);}
				if(!string.IsNullOrEmpty(this.rEF2.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF2",this.rEF2.XML);}
				if(!string.IsNullOrEmpty(this.rEF3.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF3",this.rEF3.XML);}
				if(!string.IsNullOrEmpty(this.rEF4.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF4",this.rEF4.XML);}
				if(!string.IsNullOrEmpty(this.rEF5.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF5",this.rEF5.XML);}
				if(!string.IsNullOrEmpty(this.rEF6.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF6",this.rEF6.XML);}
				if(!string.IsNullOrEmpty(this.dTP.XML)){sb.AppendFormat("<{0}>{1}</{0}>","DTP",this.dTP.XML);}
				// Written last, after DTP, so the nested service lines follow every segment of
				// this loop.
				if(!string.IsNullOrEmpty(this.lOOP_2220E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2220E",this.lOOP_2220E.XML);}
				sb.Append("</CLAIM_SUBMITTER_TRACE_NUMBER>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2200D
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2200D : X12Item,iLOOP_277_2200D
	{
		#region Private Variable Member Declarations
		TRN												tRN;
		/// <summary>
		/// Unlike 2200E there is no lone STC: the field named sTC is itself the list, and it is
		/// exposed under the property name STC.
		/// </summary>
		X12Collection<STC>								sTC;
		REF 											rEF1;
		REF 											rEF2;
		REF 											rEF3;
		REF 											rEF4;
		REF 											rEF5;
		REF 											rEF6;
		DTP 											dTP;
		X12Collection<LOOP_277_2220D>					lOOP_2220D;
		#endregion

		#region Constructors
		public LOOP_277_2200D():base()
		{
			this.tRN = new TRN();
			this.sTC = new X12Collection<STC>();
			this.rEF1 = new REF();
			this.rEF2 = new REF();
			this.rEF3 = new REF();
			this.rEF4 = new REF();
			this.rEF5 = new REF();
			this.rEF6 = new REF();
			this.dTP = new DTP();
			this.lOOP_2220D = new X12Collection<LOOP_277_2220D>();
		}
		#endregion
		
		#region Element Accessors
		public TRN TRN { get{ return this.tRN; } set { this.tRN = value; } }
		/// <summary>
		/// Each read sets the limits to 1..99, the same range as the 2200E STC list.
		/// </summary>
		public X12Collection<STC> STC { get{ this.sTC.MinUse=1;this.sTC.MaxUse=99; return (this.sTC); } set { this.sTC = value; } }
		public REF REF1 { get{ return this.rEF1; } set { this.rEF1 = value; } }
		public REF REF2 { get{ return this.rEF2; } set { this.rEF2 = value; } }
		public REF REF3 { get{ return this.rEF3; } set { this.rEF3 = value; } }
		public REF REF4 { get{ return this.rEF4; } set { this.rEF4 = value; } }
		public REF REF5 { get{ return this.rEF5; } set { this.rEF5 = value; } }
		public REF REF6 { get{ return this.rEF6; } set { this.rEF6 = value; } }
		public DTP DTP { get{ return this.dTP; } set { this.dTP = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999, whereas 2200E requires at least one 2220E entry.
		/// </summary>
		public X12Collection<LOOP_277_2220D> LOOP_2220D { get{ this.lOOP_2220D.MinUse=0;this.lOOP_2220D.MaxUse=9999; return (this.lOOP_2220D); } set { this.lOOP_2220D = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<CLAIM_SUBMITTER_TRACE_NUMBER>");
				if(!string.IsNullOrEmpty(this.tRN.XML)){sb.AppendFormat("<{0}>{1}</{0}>","TRN",this.tRN.XML);}
				// Only the list is rendered, under the STC tag, so there is no second STC element
				// as in 2200E.
				if(!string.IsNullOrEmpty(this.sTC.XML)){sb.AppendFormat("<{0}>{1}</{0}>","STC",this.sTC.XML);}
				if(!string.IsNullOrEmpty(this.rEF1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF1",this.rEF1.XML);}
				if(!string.IsNullOrEmpty(this.rEF2.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF2",this.rEF2.XML);}
				if(!string.IsNullOrEmpty(this.rEF3.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF3",this.rEF3.XML);}
				if(!string.IsNullOrEmpty(this.rEF4.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF4",this.rEF4.XML);}
				if(!string.IsNullOrEmpty(this.rEF5.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF5",this.rEF5.XML);}
				if(!string.IsNullOrEmpty(this.rEF6.XML)){sb.AppendFormat("<{0}>{1}</{0}>","REF6",this.rEF6.XML);}
				if(!string.IsNullOrEmpty(this.dTP.XML)){sb.AppendFormat("<{0}>{1}</{0}>","DTP",this.dTP.XML);}
				if(!string.IsNullOrEmpty(this.lOOP_2220D.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2220D",this.lOOP_2220D.XML);}
				sb.Append("</CLAIM_SUBMITTER_TRACE_NUMBER>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2100E
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2100E : X12Item,iLOOP_277_2100E
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// Holds the 2200E list and also its own 2220E list, so 2220E loops can sit here directly
		/// as well as inside each 2200E entry.
		/// </summary>
		NM1 								nM1;
		X12Collection<LOOP_277_2200E>		loop_2200E;
		X12Collection<LOOP_277_2220E>		loop_2220E;
		#endregion

		#region Constructors
		public LOOP_277_2100E():base()
		{
			this.nM1 = new NM1();
			this.loop_2200E = new X12Collection<LOOP_277_2200E>();
			this.loop_2220E = new X12Collection<LOOP_277_2220E>();
		}
		#endregion
		
		#region Element Accessors
		public NM1 NM1 { get{ return this.nM1; } set { this.nM1 = value; } }
		/// <summary>
		/// Both list getters set the limits to 0..9999 on every read, so either list may be empty.
		/// </summary>
		public X12Collection<LOOP_277_2200E> Loop_2200E { get{ this.loop_2200E.MinUse=0;this.loop_2200E.MaxUse=9999; return (this.loop_2200E); } set { this.loop_2200E = value; } }
		public X12Collection<LOOP_277_2220E> Loop_2220E { get{ this.loop_2220E.MinUse=0;this.loop_2220E.MaxUse=9999; return (this.loop_2220E); } set { this.loop_2220E = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				// The NM1 comes first, then the 2200E list, then the directly held 2220E list.
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<DEPENDENT_NAME>");
				if(!string.IsNullOrEmpty(this.nM1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","NM1",this.nM1.XML);}
				if(!string.IsNullOrEmpty(this.loop_2200E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2200E",this.loop_2200E.XML);}
				if(!string.IsNullOrEmpty(this.loop_2220E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2220E",this.loop_2220E.XML);}
				sb.Append("</DEPENDENT_NAME>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2100D
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2100D : X12Item,iLOOP_277_2100D
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// Holds a 2200D list and a 2000E list. 2000D holds lists of the same two types, so these
		/// loops can be reached along two paths in the tree.
		/// </summary>
		NM1 								nM1;
		X12Collection<LOOP_277_2200D>		loop_2200D;
		X12Collection<LOOP_277_2000E>		loop_2000E;
		#endregion

		#region Constructors
		public LOOP_277_2100D():base()
		{
			this.nM1 = new NM1();
			this.loop_2200D = new X12Collection<LOOP_277_2200D>();
			this.loop_2000E = new X12Collection<LOOP_277_2000E>();
		}
		#endregion
		
		#region Element Accessors
		public NM1 NM1 { get{ return this.nM1; } set { this.nM1 = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999, unlike 2000D, which caps its 2200D list at one
		/// entry.
		/// </summary>
		public X12Collection<LOOP_277_2200D> Loop_2200D { get{ this.loop_2200D.MinUse=0;this.loop_2200D.MaxUse=9999; return (this.loop_2200D); } set { this.loop_2200D = value; } }
		public X12Collection<LOOP_277_2000E> Loop_2000E { get{ this.loop_2000E.MinUse=0;this.loop_2000E.MaxUse=9999; return (this.loop_2000E); } set { this.loop_2000E = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				// The XML is SUBSCRIBER_NAME, wrapping NM1, then the 2200D list, then the 2000E
				// list, with empty ones skipped.
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<SUBSCRIBER_NAME>");
				if(!string.IsNullOrEmpty(this.nM1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","NM1",this.nM1.XML);}
				if(!string.IsNullOrEmpty(this.loop_2200D.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2200D",this.loop_2200D.XML);}
				if(!string.IsNullOrEmpty(this.loop_2000E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2000E",this.loop_2000E.XML);}
				sb.Append("</SUBSCRIBER_NAME>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2100C
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2100C : X12Item,iLOOP_277_2100C
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// Only an NM1. The XML is the SERVICE_PROVIDER_NAME tag pair, with an NM1 element inside
		/// when that segment renders text.
		/// </summary>
		NM1 								nM1;
		#endregion

		#region Constructors
		public LOOP_277_2100C():base()
		{
			this.nM1 = new NM1();
		}
		#endregion
		
		#region Element Accessors
		public NM1 NM1 { get{ return this.nM1; } set { this.nM1 = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<SERVICE_PROVIDER_NAME>");
				if(!string.IsNullOrEmpty(this.nM1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","NM1",this.nM1.XML);}
				sb.Append("</SERVICE_PROVIDER_NAME>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2100B
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2100B : X12Item,iLOOP_277_2100B
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// The NM1 plus a list of 2000C loops nested under this name loop.
		/// </summary>
		NM1 										nM1;
		X12Collection<LOOP_277_2000C>				loop_2000C;
		#endregion

		#region Constructors
		public LOOP_277_2100B():base()
		{
			this.nM1 = new NM1();
			this.loop_2000C = new X12Collection<LOOP_277_2000C>();
		}
		#endregion
		
		#region Element Accessors
		public NM1 NM1 { get{ return this.nM1; } set { this.nM1 = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999, so the 2000C list may be empty.
		/// </summary>
		public X12Collection<LOOP_277_2000C> Loop_2000C { get{ this.loop_2000C.MinUse=0;this.loop_2000C.MaxUse=9999; return (this.loop_2000C); } set { this.loop_2000C = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<INFORMATION_RECEIVER_NAME>");
				if(!string.IsNullOrEmpty(this.nM1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","NM1",this.nM1.XML);}
				if(!string.IsNullOrEmpty(this.loop_2000C.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2000C",this.loop_2000C.XML);}
				sb.Append("</INFORMATION_RECEIVER_NAME>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2100A
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2100A : X12Item,iLOOP_277_2100A
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// The NM1 name, a PER segment and a list of 2000B loops.
		/// </summary>
		NM1 								nM1;
		PER 								pER;
		X12Collection<LOOP_277_2000B>		loop_2000B;
		#endregion

		#region Constructors
		public LOOP_277_2100A():base()
		{
			this.nM1 = new NM1();
			this.pER = new PER();
			this.loop_2000B = new X12Collection<LOOP_277_2000B>();
		}
		#endregion
		
		#region Element Accessors
		public NM1 NM1 { get{ return this.nM1; } set { this.nM1 = value; } }
		public PER PER { get{ return this.pER; } set { this.pER = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999. The setter installs the new list without limits
		/// until the next read.
		/// </summary>
		public X12Collection<LOOP_277_2000B> Loop_2000B { get{ this.loop_2000B.MinUse=0;this.loop_2000B.MaxUse=9999; return (this.loop_2000B); } set { this.loop_2000B = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<INFORMATION_SOURCE_NAME>");
				if(!string.IsNullOrEmpty(this.nM1.XML)){sb.AppendFormat("<{0}>{1}</{0}>","NM1",this.nM1.XML);}
				// PER is written between NM1 and the 2000B list, following this check order.
				if(!string.IsNullOrEmpty(this.pER.XML)){sb.AppendFormat("<{0}>{1}</{0}>","PER",this.pER.XML);}
				if(!string.IsNullOrEmpty(this.loop_2000B.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2000B",this.loop_2000B.XML);}
				sb.Append("</INFORMATION_SOURCE_NAME>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2000E
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2000E : X12Item,iLOOP_277_2000E
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// The HL and DMG segments, a single 2100E name loop, and a 2200E list.
		/// </summary>
		HL 								hL;
		DMG 							dMG;
		LOOP_277_2100E					loop_2100E;
		X12Collection<LOOP_277_2200E>	loop_2200E;
		#endregion

		#region Constructors
		public LOOP_277_2000E():base()
		{
			this.hL = new HL();
			this.dMG = new DMG();
			this.loop_2100E = new LOOP_277_2100E();
			this.loop_2200E = new X12Collection<LOOP_277_2200E>();
		}
		#endregion
		
		#region Element Accessors
		public HL HL { get{ return this.hL; } set { this.hL = value; } }
		public DMG DMG { get{ return this.dMG; } set { this.dMG = value; } }
		public LOOP_277_2100E Loop_2100E { get{ return this.loop_2100E; } set { this.loop_2100E = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999, so a dependent level may carry no 2200E entries.
		/// </summary>
		public X12Collection<LOOP_277_2200E> Loop_2200E { get{ this.loop_2200E.MinUse=0;this.loop_2200E.MaxUse=9999; return (this.loop_2200E); } set { this.loop_2200E = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<DEPENDENT_LEVEL>");
				if(!string.IsNullOrEmpty(this.hL.XML)){sb.AppendFormat("<{0}>{1}</{0}>","HL",this.hL.XML);}
				if(!string.IsNullOrEmpty(this.dMG.XML)){sb.AppendFormat("<{0}>{1}</{0}>","DMG",this.dMG.XML);}
				// The XML of 2100E always contains at least its DEPENDENT_NAME tag pair, so this
				// check always passes. A LOOP_2100E element is written even when the name loop
				// holds nothing.
				if(!string.IsNullOrEmpty(this.loop_2100E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2100E",this.loop_2100E.XML);}
				if(!string.IsNullOrEmpty(this.loop_2200E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2200E",this.loop_2200E.XML);}
				sb.Append("</DEPENDENT_LEVEL>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
		#region Set Values
		/// <summary>
		/// Writes level code 23 into HL, overwriting any earlier value. No constructor calls this,
		/// so the caller must invoke it on each new dependent level.
		/// </summary>
		public void SetDefaults()
		{
			this.hL.HierarchicalLevelCode="23";
		}

		#endregion
	}

	/// <summary>
	/// Summary description for LOOP_277_2000D
	/// </summary>
	[Serializable]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
		[System.Runtime.InteropServices.ComVisible(true)]
		public class LOOP_277_2000D : X12Item,iLOOP_277_2000D
	{
		#region Private Variable Member Declarations
		/// <summary>
		/// The HL and DMG segments, a single 2100D name loop, a 2200D list, and a 2000E list of
		/// dependent levels.
		/// </summary>
		HL 								hL;
		DMG 							dMG;
		LOOP_277_2100D					loop_2100D;
		X12Collection<LOOP_277_2200D>	loop_2200D;
		X12Collection<LOOP_277_2000E>	loop_2000E;
		#endregion

		#region Constructors
		public LOOP_277_2000D():base()
		{
			this.hL = new HL();
			this.dMG = new DMG();
			this.loop_2100D = new LOOP_277_2100D();
			this.loop_2200D = new X12Collection<LOOP_277_2200D>();
			this.loop_2000E = new X12Collection<LOOP_277_2000E>();
		}
		#endregion
		
		#region Element Accessors
		public HL HL { get{ return this.hL; } set { this.hL = value; } }
		public DMG DMG { get{ return this.dMG; } set { this.dMG = value; } }
		public LOOP_277_2100D Loop_2100D { get{ return this.loop_2100D; } set { this.loop_2100D = value; } }
		/// <summary>
		/// Each read sets the limits to 0..1, so this list allows at most one 2200D entry, while
		/// every other list here allows up to 9999.
		/// </summary>
		public X12Collection<LOOP_277_2200D> Loop_2200D { get{ this.loop_2200D.MinUse=0;this.loop_2200D.MaxUse=1; return (this.loop_2200D); } set { this.loop_2200D = value; } }
		/// <summary>
		/// Each read sets the limits to 0..9999 for the dependent levels nested under this
		/// subscriber level.
		/// </summary>
		public X12Collection<LOOP_277_2000E> Loop_2000E { get{ this.loop_2000E.MinUse=0;this.loop_2000E.MaxUse=9999; return (this.loop_2000E); } set { this.loop_2000E = value; } }
		#endregion

		#region XML Generation Methods
		public override string XML
		{
			get 
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder("<SUBSCRIBER_LEVEL>");
				if(!string.IsNullOrEmpty(this.hL.XML)){sb.AppendFormat("<{0}>{1}</{0}>","HL",this.hL.XML);}
				if(!string.IsNullOrEmpty(this.dMG.XML)){sb.AppendFormat("<{0}>{1}</{0}>","DMG",this.dMG.XML);}
				// The XML of 2100D always contains at least its SUBSCRIBER_NAME tag pair, so this
				// check always passes and a LOOP_2100D element is always written.
				if(!string.IsNullOrEmpty(this.loop_2100D.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2100D",this.loop_2100D.XML);}
				if(!string.IsNullOrEmpty(this.loop_2200D.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2200D",this.loop_2200D.XML);}
				if(!string.IsNullOrEmpty(this.loop_2000E.XML)){sb.AppendFormat("<{0}>{1}</{0}>","LOOP_2000E",this.loop_2000E.XML);}
				sb.Append("</SUBSCRIBER_LEVEL>");
				return(sb.ToString());
				}//end Get
			}//end Property XML
		#endregion
		#region Set Values
		/// <summary>
		/// Writes level code 22 into HL, overwriting any earlier value. Like the other SetDefaults
		/// methods, it runs only when the caller invokes it.
		/// </summary>
		public void SetDefaults()
		{
			this.hL.HierarchicalLevelCode="22";
		}

		#endregion
	}//end OfClass LOOP_277_2000D
}//end of namespace GalraNo.RT.TransactionsObject
