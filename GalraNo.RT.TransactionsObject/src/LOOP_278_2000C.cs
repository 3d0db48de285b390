/*
 * Models one subscriber-level node in the X12Item tree and renders it as XML under a
 * SUBSCRIBER_LEVEL root. Every constructor fills each slot with a fresh object, and only the
 * nested 2000D and 2000E loop collections receive the root and version passed in. The bounded
 * collection getters stamp their MinUse/MaxUse limits on every read. The XML getter reads the
 * fields directly and emits each non-empty child, in field order, inside an element named for its
 * slot.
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
	public class LOOP_278_2000C : X12Item, iLOOP_278_2000C
	{
		#region "Global Variables"
		// Component Variables
		private HL hL;
		/// <summary>
		/// Up to nine entries once the AAA getter has applied its limits; the collection holds no
		/// root even when the node has one.
		/// </summary>
		private X12Collection<AAA> aAA;
		private X12Collection<TRN> tRN;
		/// <summary>
		/// Four independent single-segment slots; the XML getter tags them DTP1 to DTP4 by slot, so
		/// the slot a value sits in decides its element name and its place in the output.
		/// </summary>
		private DTP dTP1;
		private DTP dTP2;
		private DTP dTP3;
		private DTP dTP4;
		private HI hI;
		private LOOP_278_2010C loop_2010C;
		/// <summary>
		/// The 2000D and 2000E collections carry the node's root and version, and the 2000E one is
		/// the only collection here with a minimum of one.
		/// </summary>
		private X12Collection<LOOP_278_2000D> loop_2000D;
		private X12Collection<LOOP_278_2000E> loop_2000E;
		#endregion

		#region "Instume Code"
		public LOOP_278_2000C()
		{	
			// With no root supplied, RootParent is null and the version unknown, and every child
			// collection is built without either.
			RootParent = null;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			aAA = new X12Collection<AAA>();
			tRN = new X12Collection<TRN>();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			hI = new HI();
			loop_2010C = new LOOP_278_2010C();
			loop_2000D = new X12Collection<LOOP_278_2000D>();
			loop_2000E = new X12Collection<LOOP_278_2000E>();
		}

		public LOOP_278_2000C(iX12item rootParent):base(rootParent)
		{
			RootParent = rootParent;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			aAA = new X12Collection<AAA>();
			tRN = new X12Collection<TRN>();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			hI = new HI();
			loop_2010C = new LOOP_278_2010C();
			loop_2000D = new X12Collection<LOOP_278_2000D>(rootParent);
			loop_2000E = new X12Collection<LOOP_278_2000E>(rootParent);
		}

		public LOOP_278_2000C(iX12item rootParent, rtX12Version x12Version):base(rootParent, x12Version)
		{
			RootParent = rootParent;
			X12Version = x12Version;
			hL = new HL();
			aAA = new X12Collection<AAA>();
			tRN = new X12Collection<TRN>();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			hI = new HI();
			loop_2010C = new LOOP_278_2010C();
			loop_2000D = new X12Collection<LOOP_278_2000D>(rootParent, x12Version);
			loop_2000E = new X12Collection<LOOP_278_2000E>(rootParent, x12Version);
		}

		#endregion

		#region "Properties"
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

		public X12Collection<AAA> AAA
		{
			get 
			{ 	
				// The limits are reapplied on each get, overwriting whatever a caller or a
				// replacement collection set, here to 0 and 9.
				aAA.MinUse = 0;
				aAA.MaxUse = 9;
				return aAA;
			}
			set 
			{ 
				aAA = value;
			}
		} // AAA

		public X12Collection<TRN> TRN
		{
			get 
			{ 	
				tRN.MinUse = 0;
				tRN.MaxUse = 3;
				return tRN;
			}
			set 
			{ 
				tRN = value;
			}
		} // TRN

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

		public LOOP_278_2010C Loop_2010C
		{
			get 
			{ 	
				return loop_2010C;
			}
			set 
			{ 
				loop_2010C = value;
			}
		} // Loop_2010C

		public X12Collection<LOOP_278_2000D> Loop_2000D
		{
			get 
			{ 	
				loop_2000D.MinUse = 0;
				// 9999 is the ceiling for the nested 2000D loops; like the other bounded getters,
				// this one resets the limits on every read.
				loop_2000D.MaxUse = 9999;
				return loop_2000D;
			}
			set 
			{ 
				loop_2000D = value;
			}
		} // Loop_2000D

		public X12Collection<LOOP_278_2000E> Loop_2000E
		{
			get 
			{ 	
				// A minimum of 1 records that at least one 2000E entry is expected; this class
				// never checks the count itself, it only stores the bounds on the collection.
				loop_2000E.MinUse = 1;
				loop_2000E.MaxUse = 9999;
				return loop_2000E;
			}
			set 
			{ 
				loop_2000E = value;
			}
		} // Loop_2000E
		#endregion

		#region "Functions"
		// Object Specific Functions
		
        public override string XML
        {
            get
            {
                // The SUBSCRIBER_LEVEL wrapper is always written, even when every child is empty.
                // Each child's XML is read twice and inserted without escaping. Every slot is
                // dereferenced, so none may hold null when this getter runs.
                StringBuilder psXML = new StringBuilder("<SUBSCRIBER_LEVEL>");


                // Add Components
                if (!string.IsNullOrEmpty(hL.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(aAA.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(tRN.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "TRN", tRN.XML);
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
                if (!string.IsNullOrEmpty(hI.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HI", hI.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2010C.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010C", loop_2010C.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2000D.XML))
                {
                    // Nested loop collections come last, after the 2010C loop, so child levels
                    // follow this level's own segments in the output.
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000D", loop_2000D.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2000E.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000E", loop_2000E.XML);
                }

                psXML.Append("</SUBSCRIBER_LEVEL>");
                return psXML.ToString();
            }
        } // XML

		#endregion

	}		//end of class LOOP_278_2000C

}		//end of namespace TransactionsObject
