/*
 * Models a loop that holds one DSB segment and a collection of DTP segments. It renders DSB first
 * and then the dates under a DISABILITY_INFORMATION root, writing each part only when its XML is
 * non-empty.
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
	public  class LOOP_834_2200:X12Item,iLOOP_834_2200
	{
		private DSB dSB;
		private X12Collection<DTP> dTP;
		public LOOP_834_2200()
		{
			dSB = new DSB();
			// Both fields are created here so that XML can read them without null checks.
			dTP = new X12Collection<DTP>();
		}
		public DSB DSB
		{
			get
			{
				return dSB;
			}
			set
			{
				dSB = value;
			}
		}
		public X12Collection<DTP> DTP
		{
			get
			{
				// The getter stamps limits of zero to 2 DTP entries on each read. XML uses the
				// field directly and does not trigger this.
				dTP.MinUse = 0;
				dTP.MaxUse = 2;
				return dTP;
			}
			set
			{
				dTP = value;
			}
		}
		public override string XML
		{
			get
			{
				StringBuilder sb = new StringBuilder("<DISABILITY_INFORMATION>");
				if(!string.IsNullOrEmpty(dSB.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "DSB", dSB.XML);
				}
				if(!string.IsNullOrEmpty(dTP.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
				}
				sb.Append("</DISABILITY_INFORMATION>");
				return sb.ToString();
			}
		}
	}
}
