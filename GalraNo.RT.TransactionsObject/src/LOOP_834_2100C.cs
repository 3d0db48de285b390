/*
 * Models a loop that holds NM1, N3 and N4 segments and renders them, in that order, under a
 * MEMBER_MAILING_ADDRESS root. A segment whose own XML is empty is left out, but the root tags are
 * always written.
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
	public  class LOOP_834_2100C:X12Item,iLOOP_834_2100C
	{
		private NM1 nM1;
		private N3 n3;
		private N4 n4;
		public LOOP_834_2100C()
		{
			nM1 = new NM1();
			n3 = new N3();
			// All three segments are created here, because XML reads them without null checks.
			// Storing null through a setter makes XML throw.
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
				StringBuilder sb = new StringBuilder("<MEMBER_MAILING_ADDRESS>");
				if(!string.IsNullOrEmpty(nM1.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);
				}
				if(!string.IsNullOrEmpty(n3.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);
				}
				if(!string.IsNullOrEmpty(n4.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);
				}
				sb.Append("</MEMBER_MAILING_ADDRESS>");
				return sb.ToString();
			}
		}
	}
}
