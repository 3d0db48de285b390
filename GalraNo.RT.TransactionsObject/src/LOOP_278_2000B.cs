/*
 * Holds one requester-level node of a tree of X12Item objects and renders it as an XML fragment.
 * Every constructor creates a fresh object for each child slot, so no slot is null until a setter
 * stores null. The bounded collection getters stamp fixed MinUse/MaxUse limits on each read. The
 * XML getter walks the children in field order and wraps each non-empty one in an element named
 * for its slot, all inside a REQUESTER_LEVEL root.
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
	public class LOOP_278_2000B : X12Item, iLOOP_278_2000B
	{
		#region "Global Variables"
		// Component Variables
		private HL hL;
		/// <summary>
		/// A single 2010B loop kept beside the collection below; the XML getter emits both under
		/// the same LOOP_2010B tag, this one first.
		/// </summary>
		private LOOP_278_2010B loop_2010B;
		private X12Collection<LOOP_278_2010B> loop_2010B_Collection;
		private X12Collection<LOOP_278_2000C> loop_2000C;
		#endregion

		#region "Instume Code"
		public LOOP_278_2000B()
		{	
			RootParent = null;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			loop_2010B = new LOOP_278_2010B();
			loop_2010B_Collection = new X12Collection<LOOP_278_2010B>();
			loop_2000C = new X12Collection<LOOP_278_2000C>();
		}

		public LOOP_278_2000B(iX12item rootParent):base(rootParent)
		{
			RootParent = rootParent;
			X12Version = rtX12Version.VERSION_UNKNOWN;
			hL = new HL();
			loop_2010B = new LOOP_278_2010B();
			loop_2010B_Collection = new X12Collection<LOOP_278_2010B>();
			// Only the 2000C collection gets the root; the 2010B collection is built without it in
			// every constructor.
			loop_2000C = new X12Collection<LOOP_278_2000C>(rootParent);
		}

		public LOOP_278_2000B(iX12item rootParent, rtX12Version x12Version):base(rootParent, x12Version)
		{
			RootParent = rootParent;
			X12Version = x12Version;
			hL = new HL();
			loop_2010B = new LOOP_278_2010B();
			loop_2010B_Collection = new X12Collection<LOOP_278_2010B>();
			loop_2000C = new X12Collection<LOOP_278_2000C>(rootParent, x12Version);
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

		public LOOP_278_2010B Loop_2010B
		{
			get 
			{ 	
				return loop_2010B;
			}
			set 
			{ 
				loop_2010B = value;
			}
		} // Loop_2010B

		public X12Collection<LOOP_278_2010B> Loop_2010B_Collection
		{
			get 
			{ 	
				// Limits are rewritten on every get, so any MinUse or MaxUse set by a caller, or
				// carried by a collection passed to the setter, becomes 1 and 2 at the next read.
				loop_2010B_Collection.MinUse = 1;
				loop_2010B_Collection.MaxUse = 2;
				return loop_2010B_Collection;
			}
			set 
			{ 
				loop_2010B_Collection = value;
			}
		} // Loop_2010B_Collection

		public X12Collection<LOOP_278_2000C> Loop_2000C
		{
			get 
			{ 	
				loop_2000C.MinUse = 0;
				loop_2000C.MaxUse = 99;
				return loop_2000C;
			}
			set 
			{ 
				loop_2000C = value;
			}
		} // Loop_2000C
		#endregion

		#region "Functions"
		// Object Specific Functions
		
        public override string XML
        {
            get
            {
                // Each child's XML is read twice and inserted without escaping. With every child
                // empty the result is <REQUESTER_LEVEL></REQUESTER_LEVEL>; if only HL returns abc,
                // it is <REQUESTER_LEVEL><HL>abc</HL></REQUESTER_LEVEL>.
                StringBuilder psXML = new StringBuilder("<REQUESTER_LEVEL>");


                // Add Components
                if (!string.IsNullOrEmpty(hL.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "HL", hL.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2010B.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010B", loop_2010B.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2010B_Collection.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2010B", loop_2010B_Collection.XML);
                }

                // Add Components
                if (!string.IsNullOrEmpty(loop_2000C.XML))
                {
                    psXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000C", loop_2000C.XML);
                }

                psXML.Append("</REQUESTER_LEVEL>");
                return psXML.ToString();
            }
        } // XML

		#endregion

	}		//end of class LOOP_278_2000B

}		//end of namespace TransactionsObject
