/*
 * Models the member-level loop, which gathers an INS segment, four REF slots, dates, nine nested
 * loops and a repeating coverage loop. XML renders each of these in a fixed order under a
 * MEMBER_LEVEL_DETAIL root. Single children are stored directly, and repeatable ones sit in
 * X12Collection instances whose getters stamp usage limits. Each nested loop type renders its own
 * subtree, so calling XML here walks the whole member hierarchy.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using GalraNo.RT.XmlCommon;

namespace GalraNo.RT.TransactionsObject
{
	[ClassInterface(ClassInterfaceType.None)]
	[Serializable()]
	[ComVisible(true)]
	public  class LOOP_834_2000:X12Item,iLOOP_834_2000
	{
		private INS iNS;
		private REF rEF1;
		private REF rEF2;
		/// <summary>
		/// Unlike the single REF slots, REF3 may repeat and is kept as a collection.
		/// </summary>
		private X12Collection<REF> rEF3;
		private REF rEF4;
		private X12Collection<DTP> dTP;
		private LOOP_834_2100A loop_2100A;
		private LOOP_834_2100B loop_2100B;
		private LOOP_834_2100C loop_2100C;
		private X12Collection<LOOP_834_2100D> loop_2100D;
		private X12Collection<LOOP_834_2100E> loop_2100E;
		private LOOP_834_2100F loop_2100F;
		private LOOP_834_2100G loop_2100G;
		private LOOP_834_2200 loop_2200;
		private X12Collection<LOOP_834_2300> loop_2300;
		/// <summary>
		/// Every field is created up front, because XML dereferences each one without a null check.
		/// Storing null through any setter makes XML throw.
		/// </summary>
		public LOOP_834_2000()
		{
			iNS = new INS();
			rEF1 = new REF();
			rEF2 = new REF();
			rEF3 = new X12Collection<REF>();
			rEF4 = new REF();
			dTP = new X12Collection<DTP>();
			loop_2100A = new LOOP_834_2100A();
			loop_2100B = new LOOP_834_2100B();
			loop_2100C = new LOOP_834_2100C();
			loop_2100D = new X12Collection<LOOP_834_2100D>();
			loop_2100E = new X12Collection<LOOP_834_2100E>();
			loop_2100F = new LOOP_834_2100F();
			loop_2100G = new LOOP_834_2100G();
			loop_2200 = new LOOP_834_2200();
			loop_2300 = new X12Collection<LOOP_834_2300>();
		}
		public INS INS
		{
			get
			{
				return iNS;
			}
			set
			{
				iNS = value;
			}
		}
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
		}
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
		}
		public X12Collection<REF> REF3
		{
			get
			{
				// The limits are written on every read of the property, so a collection assigned
				// through the setter receives them only at its next read. XML reads the field
				// directly and does not go through this getter.
				rEF3.MinUse = 0;
				rEF3.MaxUse = 5;
				return rEF3;
			}
			set
			{
				rEF3 = value;
			}
		}
		public REF REF4
		{
			get
			{
				return rEF4;
			}
			set
			{
				rEF4 = value;
			}
		}
		public X12Collection<DTP> DTP
		{
			get
			{
				dTP.MinUse = 0;
				// This allows up to 20 DTP entries, against 5 for REF3, 3 each for Loop_2100D and
				// Loop_2100E, and 99 for Loop_2300.
				dTP.MaxUse = 20;
				return dTP;
			}
			set
			{
				dTP = value;
			}
		}
		public LOOP_834_2100A Loop_2100A
		{
			get
			{
				return loop_2100A;
			}
			set
			{
				loop_2100A = value;
			}
		}
		public LOOP_834_2100B Loop_2100B
		{
			get
			{
				return loop_2100B;
			}
			set
			{
				loop_2100B = value;
			}
		}
		public LOOP_834_2100C Loop_2100C
		{
			get
			{
				return loop_2100C;
			}
			set
			{
				loop_2100C = value;
			}
		}
		public X12Collection<LOOP_834_2100D> Loop_2100D
		{
			get
			{
				loop_2100D.MinUse = 0;
				loop_2100D.MaxUse = 3;
				return loop_2100D;
			}
			set
			{
				loop_2100D = value;
			}
		}
		public X12Collection<LOOP_834_2100E> Loop_2100E
		{
			get
			{
				loop_2100E.MinUse = 0;
				loop_2100E.MaxUse = 3;
				return loop_2100E;
			}
			set
			{
				loop_2100E = value;
			}
		}
		public LOOP_834_2100F Loop_2100F
		{
			get
			{
				return loop_2100F;
			}
			set
			{
				loop_2100F = value;
			}
		}
		public LOOP_834_2100G Loop_2100G
		{
			get
			{
				return loop_2100G;
			}
			set
			{
				loop_2100G = value;
			}
		}
		public LOOP_834_2200 Loop_2200
		{
			get
			{
				return loop_2200;
			}
			set
			{
				loop_2200 = value;
			}
		}
		public X12Collection<LOOP_834_2300> Loop_2300
		{
			get
			{
				loop_2300.MinUse = 0;
				loop_2300.MaxUse = 99;
				return loop_2300;
			}
			set
			{
				loop_2300 = value;
			}
		}
		/// <summary>
		/// Elements appear in the order of the checks below, so reordering the checks changes the
		/// output document.
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder sb = new StringBuilder("<MEMBER_LEVEL_DETAIL>");
				if(!string.IsNullOrEmpty(iNS.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "INS", iNS.XML);
				}
				if(!string.IsNullOrEmpty(rEF1.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "REF1", rEF1.XML);
				}
				if(!string.IsNullOrEmpty(rEF2.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "REF2", rEF2.XML);
				}
				if(!string.IsNullOrEmpty(rEF3.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "REF3", rEF3.XML);
				}
				if(!string.IsNullOrEmpty(rEF4.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "REF4", rEF4.XML);
				}
				if(!string.IsNullOrEmpty(dTP.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
				}
				// Each nested loop class in this code writes both of its root tags even when it is
				// empty. For example, an untouched Loop_2100B yields
				// "<INCORRECT_MEMBER_NAME></INCORRECT_MEMBER_NAME>", so this test and the later
				// single-loop tests always pass and always emit their wrapper.
				if(!string.IsNullOrEmpty(loop_2100A.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100A", loop_2100A.XML);
				}
				if(!string.IsNullOrEmpty(loop_2100B.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100B", loop_2100B.XML);
				}
				if(!string.IsNullOrEmpty(loop_2100C.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100C", loop_2100C.XML);
				}
				// Collections are rendered through their own XML, and the child text is inserted
				// verbatim, so it must already be markup.
				if(!string.IsNullOrEmpty(loop_2100D.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100D", loop_2100D.XML);
				}
				if(!string.IsNullOrEmpty(loop_2100E.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100E", loop_2100E.XML);
				}
				if(!string.IsNullOrEmpty(loop_2100F.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100F", loop_2100F.XML);
				}
				if(!string.IsNullOrEmpty(loop_2100G.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100G", loop_2100G.XML);
				}
				if(!string.IsNullOrEmpty(loop_2200.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2200", loop_2200.XML);
				}
				if(!string.IsNullOrEmpty(loop_2300.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2300", loop_2300.XML);
				}
				sb.Append("</MEMBER_LEVEL_DETAIL>");
				return sb.ToString();
			}
		}
	}
}
