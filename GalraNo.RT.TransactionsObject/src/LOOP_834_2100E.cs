/*
 * Models a loop that holds NM1, PER, N3 and N4 segments and renders them, in that order, under a
 * MEMBER_SCHOOL root. Any segment with empty XML is skipped. Its parent keeps up to 3 of these
 * loops in a collection.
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
	public  class LOOP_834_2100E:X12Item,iLOOP_834_2100E
	{
		private NM1 nM1;
		private PER pER;
		private N3 n3;
		private N4 n4;
		public LOOP_834_2100E()
		{
			nM1 = new NM1();
			pER = new PER();
			n3 = new N3();
			// All four segments are created here, because XML reads them without null checks.
			// Assigning null through a setter makes XML throw.
			n4 = new N4();
		}
		public NM1 NM1
		{
			get
			{
				return nM1;
			}
			set
			{
				nM1 = value;
			}
		}
		public PER PER
		{
			get
			{
				return pER;
			}
			set
			{
				pER = value;
			}
		}
		public N3 N3
		{
			get
			{
				return n3;
			}
			set
			{
				n3 = value;
			}
		}
		public N4 N4
		{
			get
			{
				return n4;
			}
			set
			{
				n4 = value;
			}
		}
		public override string XML
		{
			get
			{
				// The root tags are always present, so even an untouched instance returns
				// "<MEMBER_SCHOOL></MEMBER_SCHOOL>" rather than an empty string.
				StringBuilder sb = new StringBuilder("<MEMBER_SCHOOL>");
				if(!string.IsNullOrEmpty(nM1.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);
				}
				if(!string.IsNullOrEmpty(pER.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);
				}
				if(!string.IsNullOrEmpty(n3.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);
				}
				if(!string.IsNullOrEmpty(n4.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);
				}
				sb.Append("</MEMBER_SCHOOL>");
				return sb.ToString();
			}
		}
	}
}
