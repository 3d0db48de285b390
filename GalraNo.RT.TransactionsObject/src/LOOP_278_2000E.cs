/*
 * Models a node nested under the subscriber level in the X12Item tree, holding 35 child slots, and
 * renders it as XML. Unlike the other levels, its wrapper element is not fixed: the XML getter
 * picks it on every read from the runtime type of RootParent and from X12Version, and omits it
 * when neither type test matches. The constructors fill every slot with a fresh object and pass
 * the root and version on only to the two nested loop collections. The bounded collection getters
 * stamp MinUse/MaxUse on each read. Rendering appends each non-empty child, in field order, inside
 * an element named for its slot.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Schema;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
	[Serializable()]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_278_2000E : X12Item, iLOOP_278_2000E
	{
		#region "Global Variables"
		// Component Variables
		private HL hL;
		/// <summary>
		/// Declared before aAA, unlike the 2000C and 2000D levels, and the XML getter follows this
		/// order, so TRN elements precede AAA elements here.
		/// </summary>
		private X12Collection<TRN> tRN;
		private X12Collection<AAA> aAA;
		private UM uM;
		private HCR hCR;
		/// <summary>
		/// Two REF slots, rendered as REF1 and REF2; the slot a segment is stored in fixes its
		/// element name and position.
		/// </summary>
		private REF rEF1;
		private REF rEF2;
		/// <summary>
		/// Ten DTP slots with no collection behind them: a node carries at most ten. Each is
		/// reachable only through its own numbered property and rendered under the matching DTP1 to
		/// DTP10 tag.
		/// </summary>
		private DTP dTP1;
		private DTP dTP2;
		private DTP dTP3;
		private DTP dTP4;
		private DTP dTP5;
		private DTP dTP6;
		private DTP dTP7;
		private DTP dTP8;
		private DTP dTP9;
		private DTP dTP10;
		private HI hI;
		private HSD hSD;
		/// <summary>
		/// Seven fixed CRC slots, rendered as CRC1 through CRC7 in numeric order; an empty slot is
		/// skipped, so a gap leaves no placeholder element.
		/// </summary>
		private CRC cRC1;
		private CRC cRC2;
		private CRC cRC3;
		private CRC cRC4;
		private CRC cRC5;
		private CRC cRC6;
		private CRC cRC7;
		private CL1 cL1;
		private CR1 cR1;
		private CR2 cR2;
		private CR5 cR5;
		private CR6 cR6;
		/// <summary>
		/// Besides TRN and AAA, the only non-loop collection here; its getter bounds it 0 to 10.
		/// </summary>
		private X12Collection<PWK> pWK;
		private MSG mSG;
		/// <summary>
		/// The two loop collections are the only children that receive the root and version from
		/// the constructors; every segment and segment collection is built without them.
		/// </summary>
		private X12Collection<LOOP_278_2010E> loop_2010E;
		private X12Collection<LOOP_278_2000F> loop_2000F;
		#endregion

		#region "Instume Code"
		public LOOP_278_2000E()
		{	
			// RootParent starts null here, so until it is assigned, the XML getter finds no
			// matching root type and writes the children without a wrapper.
			RootParent = null;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			tRN = new X12Collection<TRN>();
			aAA = new X12Collection<AAA>();
			uM = new UM();
			hCR = new HCR();
			rEF1 = new REF();
			rEF2 = new REF();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			dTP5 = new DTP();
			dTP6 = new DTP();
			dTP7 = new DTP();
			dTP8 = new DTP();
			dTP9 = new DTP();
			dTP10 = new DTP();
			hI = new HI();
			hSD = new HSD();
			cRC1 = new CRC();
			cRC2 = new CRC();
			cRC3 = new CRC();
			cRC4 = new CRC();
			cRC5 = new CRC();
			cRC6 = new CRC();
			cRC7 = new CRC();
			cL1 = new CL1();
			cR1 = new CR1();
			cR2 = new CR2();
			cR5 = new CR5();
			cR6 = new CR6();
			pWK = new X12Collection<PWK>();
			mSG = new MSG();
			loop_2010E = new X12Collection<LOOP_278_2010E>();
			loop_2000F = new X12Collection<LOOP_278_2000F>();
		}

		public LOOP_278_2000E(iX12item rootParent):base(rootParent)
		{
			// X12Version is left at VERSION_UNKNOWN, so with a NewReferralRequest or
			// NewReferralResponse root this node renders under SERVICE_PROVIDER_LEVEL rather than
			// PATIENT_EVENT_LEVEL.
			RootParent = rootParent;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			tRN = new X12Collection<TRN>();
			aAA = new X12Collection<AAA>();
			uM = new UM();
			hCR = new HCR();
			rEF1 = new REF();
			rEF2 = new REF();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			dTP5 = new DTP();
			dTP6 = new DTP();
			dTP7 = new DTP();
			dTP8 = new DTP();
			dTP9 = new DTP();
			dTP10 = new DTP();
			hI = new HI();
			hSD = new HSD();
			cRC1 = new CRC();
			cRC2 = new CRC();
			cRC3 = new CRC();
			cRC4 = new CRC();
			cRC5 = new CRC();
			cRC6 = new CRC();
			cRC7 = new CRC();
			cL1 = new CL1();
			cR1 = new CR1();
			cR2 = new CR2();
			cR5 = new CR5();
			cR6 = new CR6();
			pWK = new X12Collection<PWK>();
			mSG = new MSG();
			loop_2010E = new X12Collection<LOOP_278_2010E>(rootParent);
			loop_2000F = new X12Collection<LOOP_278_2000F>(rootParent);
		}

		/// <summary>
		/// Sets RootParent and X12Version here as well as passing them to the base; the segment
		/// slots still get neither.
		/// </summary>
		public LOOP_278_2000E(iX12item rootParent, rtX12Version x12Version):base(rootParent, x12Version)
		{
			RootParent = rootParent;
			// This is the value the XML getter compares with VERSION_5010 when the root is a
			// new-referral type.
			X12Version = x12Version;
			hL = new HL();
			tRN = new X12Collection<TRN>();
			aAA = new X12Collection<AAA>();
			uM = new UM();
			hCR = new HCR();
			rEF1 = new REF();
			rEF2 = new REF();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			dTP5 = new DTP();
			dTP6 = new DTP();
			dTP7 = new DTP();
			dTP8 = new DTP();
			dTP9 = new DTP();
			dTP10 = new DTP();
			hI = new HI();
			hSD = new HSD();
			cRC1 = new CRC();
			cRC2 = new CRC();
			cRC3 = new CRC();
			cRC4 = new CRC();
			cRC5 = new CRC();
			cRC6 = new CRC();
			cRC7 = new CRC();
			cL1 = new CL1();
			cR1 = new CR1();
			cR2 = new CR2();
			cR5 = new CR5();
			cR6 = new CR6();
			pWK = new X12Collection<PWK>();
			mSG = new MSG();
			loop_2010E = new X12Collection<LOOP_278_2010E>(rootParent, x12Version);
			loop_2000F = new X12Collection<LOOP_278_2000F>(rootParent, x12Version);
		}

		#endregion

		#region "Properties"
		/// <summary>
		/// Setters store the reference as given. The XML getter dereferences every slot, so each
		/// must hold an object, not null, before XML is read.
		/// </summary>
		public HL HL
		{
			get 
			{ 	
				return hL;
			}
			set 
			{ 
				hL = value;
			}
		} // HL

		public X12Collection<TRN> TRN
		{
			get 
			{ 	
				// Reapplied on every read, overwriting any limits set on the collection or on one
				// passed to the setter: TRN gets 0 to 3.
				tRN.MinUse = 0;
				tRN.MaxUse = 3;
				return tRN;
			}
			set 
			{ 
				tRN = value;
			}
		} // TRN

		public X12Collection<AAA> AAA
		{
			get 
			{ 	
				// AAA is bounded 0 to 9, the same limits the 2000C and 2000D levels use.
				aAA.MinUse = 0;
				aAA.MaxUse = 9;
				return aAA;
			}
			set 
			{ 
				aAA = value;
			}
		} // AAA

		public UM UM
		{
			get 
			{ 	
				return uM;
			}
			set 
			{ 
				uM = value;
			}
		} // UM

		public HCR HCR
		{
			get 
			{ 	
				return hCR;
			}
			set 
			{ 
				hCR = value;
			}
		} // HCR

		public REF REF1
		{
			get 
			{ 	
				return rEF1;
			}
			set 
			{ 
				rEF1 = value;
			}
		} // REF1

		public REF REF2
		{
			get 
			{ 	
				return rEF2;
			}
			set 
			{ 
				rEF2 = value;
			}
		} // REF2

		/// <summary>
		/// DTP1 to DTP10 are independent properties that nothing keeps in sequence, so a value may
		/// sit in any slot, and DTP3 is rendered even when DTP1 and DTP2 are empty.
		/// </summary>
		public DTP DTP1
		{
			get 
			{ 	
				return dTP1;
			}
			set 
			{ 
				dTP1 = value;
			}
		} // DTP1

		public DTP DTP2
		{
			get 
			{ 	
				return dTP2;
			}
			set 
			{ 
				dTP2 = value;
			}
		} // DTP2

		public DTP DTP3
		{
			get 
			{ 	
				return dTP3;
			}
			set 
			{ 
				dTP3 = value;
			}
		} // DTP3

		public DTP DTP4
		{
			get 
			{ 	
				return dTP4;
			}
			set 
			{ 
				dTP4 = value;
			}
		} // DTP4

		public DTP DTP5
		{
			get 
			{ 	
				return dTP5;
			}
			set 
			{ 
				dTP5 = value;
			}
		} // DTP5

		public DTP DTP6
		{
			get 
			{ 	
				return dTP6;
			}
			set 
			{ 
				dTP6 = value;
			}
		} // DTP6

		public DTP DTP7
		{
			get 
			{ 	
				return dTP7;
			}
			set 
			{ 
				dTP7 = value;
			}
		} // DTP7

		public DTP DTP8
		{
			get 
			{ 	
				return dTP8;
			}
			set 
			{ 
				dTP8 = value;
			}
		} // DTP8

		public DTP DTP9
		{
			get 
			{ 	
				return dTP9;
			}
			set 
			{ 
				dTP9 = value;
			}
		} // DTP9

		public DTP DTP10
		{
			get 
			{ 	
				return dTP10;
			}
			set 
			{ 
				dTP10 = value;
			}
		} // DTP10

		/// <summary>
		/// HI and HSD sit between the DTP slots and the CRC slots in the rendered order.
		/// </summary>
		public HI HI
		{
			get 
			{ 	
				return hI;
			}
			set 
			{ 
				hI = value;
			}
		} // HI

		public HSD HSD
		{
			get 
			{ 	
				return hSD;
			}
			set 
			{ 
				hSD = value;
			}
		} // HSD

		public CRC CRC1
		{
			get 
			{ 	
				return cRC1;
			}
			set 
			{ 
				cRC1 = value;
			}
		} // CRC1

		public CRC CRC2
		{
			get 
			{ 	
				return cRC2;
			}
			set 
			{ 
				cRC2 = value;
			}
		} // CRC2

		public CRC CRC3
		{
			get 
			{ 	
				return cRC3;
			}
			set 
			{ 
				cRC3 = value;
			}
		} // CRC3

		public CRC CRC4
		{
			get 
			{ 	
				return cRC4;
			}
			set 
			{ 
				cRC4 = value;
			}
		} // CRC4

		public CRC CRC5
		{
			get 
			{ 	
				return cRC5;
			}
			set 
			{ 
				cRC5 = value;
			}
		} // CRC5

		public CRC CRC6
		{
			get 
			{ 	
				return cRC6;
			}
			set 
			{ 
				cRC6 = value;
			}
		} // CRC6

		public CRC CRC7
		{
			get 
			{ 	
				return cRC7;
			}
			set 
			{ 
				cRC7 = value;
			}
		} // CRC7

		/// <summary>
		/// CL1, CR1, CR2, CR5 and CR6 are single slots, rendered under their own names in this
		/// order after the CRC slots.
		/// </summary>
		public CL1 CL1
		{
			get 
			{ 	
				return cL1;
			}
			set 
			{ 
				cL1 = value;
			}
		} // CL1

		public CR1 CR1
		{
			get 
			{ 	
				return cR1;
			}
			set 
			{ 
				cR1 = value;
			}
		} // CR1

		public CR2 CR2
		{
			get 
			{ 	
				return cR2;
			}
			set 
			{ 
				cR2 = value;
			}
		} // CR2

		public CR5 CR5
		{
			get 
			{ 	
				return cR5;
			}
			set 
			{ 
				cR5 = value;
			}
		} // CR5

		public CR6 CR6
		{
			get 
			{ 	
				return cR6;
			}
			set 
			{ 
				cR6 = value;
			}
		} // CR6

		public X12Collection<PWK> PWK
		{
			get 
			{ 	
				pWK.MinUse = 0;
				// PWK limits of 0 to 10 are reapplied on each read, like those of the other
				// bounded getters.
				pWK.MaxUse = 10;
				return pWK;
			}
			set 
			{ 
				pWK = value;
			}
		} // PWK

		public MSG MSG
		{
			get 
			{ 	
				return mSG;
			}
			set 
			{ 
				mSG = value;
			}
		} // MSG

		public X12Collection<LOOP_278_2010E> Loop_2010E
		{
			get 
			{ 	
				loop_2010E.MinUse = 0;
				// Up to 22 entries in the 2010E loop collection; the limits are reset on each get.
				loop_2010E.MaxUse = 22;
				return loop_2010E;
			}
			set 
			{ 
				loop_2010E = value;
			}
		} // Loop_2010E

		public X12Collection<LOOP_278_2000F> Loop_2000F
		{
			get 
			{ 	
				// The nested 2000F loops share the 9999 ceiling that the subscriber level uses for
				// its 2000D and 2000E collections.
				loop_2000F.MinUse = 0;
				loop_2000F.MaxUse = 9999;
				return loop_2000F;
			}
			set 
			{ 
				loop_2000F = value;
			}
		} // Loop_2000F
		#endregion

		#region "Functions"
		// Object Specific Functions
		
        public override string XML
        {
            get
            {
                // Unlike the other levels' XML getters, the builder starts empty, because the
                // wrapper name is only known after checking the root.
                StringBuilder psXML = new StringBuilder("");
                string tagName = string.Empty;

                // The wrapper is chosen from the runtime type of RootParent at the time of the
                // read, so the same node renders differently once it has another root.
                if (RootParent is NewReferralRequest || RootParent is NewReferralResponse)
                {
                    // Only VERSION_5010 yields PATIENT_EVENT_LEVEL; every other value,
                    // VERSION_UNKNOWN included, falls to SERVICE_PROVIDER_LEVEL. For example, a
                    // node built with a NewReferralResponse root and VERSION_5010 opens with
                    // <PATIENT_EVENT_LEVEL>.
                    if (X12Version == rtX12Version.VERSION_5010)
                    {
                        tagName = "PATIENT_EVENT_LEVEL";
                    }
                    else
                    {
                        tagName = "SERVICE_PROVIDER_LEVEL";
                    }
                }
                else if (RootParent is ViewReferralRequest || RootParent is ViewReferralResponse)
                {
                    // View-referral roots get REFERRING_PROVIDER_LEVEL whatever the version.
                    tagName = "REFERRING_PROVIDER_LEVEL";
                }
                // When the root matches none of the checked types, or is null, tagName stays
                // empty and the children are written with no wrapper.
                if (!string.IsNullOrEmpty(tagName))
                    psXML.Append("<" + tagName + ">");


                // Add Components
                if (!string.IsNullOrEmpty(hL.XML))
                {
                    // Children are appended in field order, each read twice and inserted without
                    // escaping. Fields are read directly, so the getters' MinUse/MaxUse stamping
                    // is not applied here.
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(tRN.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "TRN", tRN.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(aAA.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(uM.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "UM", uM.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(hCR.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HCR", hCR.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(rEF1.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "REF1", rEF1.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(rEF2.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "REF2", rEF2.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP1.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP1", dTP1.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP2.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP2", dTP2.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP3.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP3", dTP3.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP4.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP4", dTP4.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP5.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP5", dTP5.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP6.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP6", dTP6.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP7.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP7", dTP7.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP8.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP8", dTP8.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP9.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP9", dTP9.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(dTP10.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "DTP10", dTP10.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(hI.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HI", hI.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(hSD.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HSD", hSD.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC1.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC1", cRC1.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC2.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC2", cRC2.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC3.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC3", cRC3.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC4.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC4", cRC4.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC5.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC5", cRC5.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC6.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC6", cRC6.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cRC7.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CRC7", cRC7.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cL1.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CL1", cL1.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cR1.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CR1", cR1.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cR2.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CR2", cR2.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cR5.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CR5", cR5.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(cR6.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "CR6", cR6.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(pWK.XML))
                {
                    // PWK, MSG and then the two loop collections close out the content, so nested
                    // 2010E and 2000F fragments follow all of this node's own segments.
                    psXML.AppendFormat("<{0}>{1}</{0}>", "PWK", pWK.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(mSG.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "MSG", mSG.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2010E.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010E", loop_2010E.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2000F.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000F", loop_2000F.XML);
                }

                // Uses the same test as the opening tag, so the closing tag is written exactly
                // when the opening one was. With every child empty and a matched root the result
                // is an empty wrapper such as
                // <REFERRING_PROVIDER_LEVEL></REFERRING_PROVIDER_LEVEL>; with no match it is the
                // empty string.
                if (!string.IsNullOrEmpty(tagName))
                    psXML.Append("</" + tagName + ">");
                return psXML.ToString();
            }
        } // XML

		#endregion

	}		//end of class LOOP_278_2000E

}		//end of namespace TransactionsObject
