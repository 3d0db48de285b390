/*
 * Models a loop that joins an N1 segment with a nested LOOP_834_1100C and renders both, in that
 * fixed order, under a TPA_BROKER_NAME root. It carries no ComVisible attribute of its own, so its
 * COM visibility follows the assembly setting.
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
	public  class LOOP_834_1000C:X12Item,iLOOP_834_1000C
	{
		private N1 n1;
		private LOOP_834_1100C loop_1100C;
		public LOOP_834_1000C()
		{
			n1 = new N1();
			// Both children are created here because XML reads them without null checks.
			loop_1100C = new LOOP_834_1100C();
		}
		public N1 N1
		{
			get
			{
				return n1;
			}
			set
			{
				n1 = value;
			}
		}
		public LOOP_834_1100C Loop_1100C
		{
			get
			{
				return loop_1100C;
			}
			set
			{
				loop_1100C = value;
			}
		}
		public override string XML
		{
			get
			{
				StringBuilder sb = new StringBuilder("<TPA_BROKER_NAME>");
				if(!string.IsNullOrEmpty(n1.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "N1", n1.XML);
				}
				// LOOP_834_1100C.XML always returns at least its two root tags, so this test
				// always passes. An untouched child therefore still emits an empty
				// TPA_BROKER_ACCOUNT_INFORMATION element inside LOOP_1100C.
				if(!string.IsNullOrEmpty(loop_1100C.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_1100C", loop_1100C.XML);
				}
				sb.Append("</TPA_BROKER_NAME>");
				return sb.ToString();
			}
		}
	}
}
