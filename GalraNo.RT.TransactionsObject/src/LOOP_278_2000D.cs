/*
 * Models one dependent-level node of the X12Item tree and renders it as XML under a
 * DEPENDENT_LEVEL root. It has the same segment slots as the subscriber level but ends with a
 * single 2010D loop and holds no nested loop collections. The constructors pass the root and
 * version only to the base X12Item constructor and never assign RootParent or X12Version here, so
 * those hold whatever the base sets. The XML getter emits each non-empty child, in field order,
 * inside an element named for its slot.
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
	public class LOOP_278_2000D : X12Item, iLOOP_278_2000D
	{
		#region "Global Variables"
		// Component Variables
		private HL hL;
		/// <summary>
		/// Bounded 0 to 9 by the AAA getter; like every child here, it is built with no root or
		/// version.
		/// </summary>
		private X12Collection<AAA> aAA;
		private X12Collection<TRN> tRN;
		private DTP dTP1;
		private DTP dTP2;
		private DTP dTP3;
		private DTP dTP4;
		private HI hI;
		private LOOP_278_2010D loop_2010D;
		#endregion

		#region "Instume Code"
		/// <summary>
		/// Unlike the parameterless constructors of the other levels, this one leaves RootParent
		/// and X12Version to the base default instead of setting null and VERSION_UNKNOWN
		/// explicitly.
		/// </summary>
		public LOOP_278_2000D()
		{	
			hL = new HL();
			aAA = new X12Collection<AAA>();
			tRN = new X12Collection<TRN>();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			hI = new HI();
			loop_2010D = new LOOP_278_2010D();
		}

		public LOOP_278_2000D(iX12item rootParent):base(rootParent)
		{
			hL = new HL();
			aAA = new X12Collection<AAA>();
			tRN = new X12Collection<TRN>();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			hI = new HI();
			loop_2010D = new LOOP_278_2010D();
		}

		/// <summary>
		/// rootParent and x12Version reach only the base constructor; the two collections and the
		/// 2010D loop are created without them.
		/// </summary>
		public LOOP_278_2000D(iX12item rootParent, rtX12Version x12Version):base(rootParent, x12Version)
		{
			hL = new HL();
			aAA = new X12Collection<AAA>();
			tRN = new X12Collection<TRN>();
			dTP1 = new DTP();
			dTP2 = new DTP();
			dTP3 = new DTP();
			dTP4 = new DTP();
			hI = new HI();
			loop_2010D = new LOOP_278_2010D();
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
				// Limits are rewritten on each get, so values set on the collection directly, or
				// carried by one passed to the setter, do not survive the next read.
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

		public LOOP_278_2010D Loop_2010D
		{
			get 
			{ 	
				return loop_2010D;
			}
			set 
			{ 
				loop_2010D = value;
			}
		} // Loop_2010D
		#endregion

		#region "Functions"
		// Object Specific Functions
		
        public override string XML
        {
            get
            {
                // The DEPENDENT_LEVEL wrapper is written even when no child has content. Children
                // are read directly from the fields, so the getters' MinUse/MaxUse stamping does
                // not happen during rendering.
                StringBuilder psXML = new StringBuilder("<DEPENDENT_LEVEL>");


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
                if (!string.IsNullOrEmpty(loop_2010D.XML))
                {
                    // The 2010D loop is the last child, so its fragment closes out the dependent
                    // level's content.
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010D", loop_2010D.XML);
                }

                psXML.Append("</DEPENDENT_LEVEL>");
                return psXML.ToString();
            }
        } // XML

		#endregion

	}		//end of class LOOP_278_2000D

}		//end of namespace TransactionsObject
