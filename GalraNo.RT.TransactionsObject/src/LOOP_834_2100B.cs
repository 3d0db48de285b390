/*
 * Models a loop that pairs an NM1 and a DMG segment and renders them, NM1 first, under an
 * INCORRECT_MEMBER_NAME root. Each segment is written only when its markup is non-empty.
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
	public  class LOOP_834_2100B:X12Item,iLOOP_834_2100B
	{
		private NM1 nM1;
		private DMG dMG;
		public LOOP_834_2100B()
		{
			nM1 = new NM1();
			// Both segments are created here so that XML can read them without null checks.
			dMG = new DMG();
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
		public DMG DMG
		{
			get
			{
				return dMG;
			}
			set
			{
				dMG = value;
			}
		}
		public override string XML
		{
			get
			{
				// Even when both segments are empty, the result is the root tags alone, never an
				// empty string.
				StringBuilder sb = new StringBuilder("<INCORRECT_MEMBER_NAME>");
				if(!string.IsNullOrEmpty(nM1.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);
				}
				if(!string.IsNullOrEmpty(dMG.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "DMG", dMG.XML);
				}
				sb.Append("</INCORRECT_MEMBER_NAME>");
				return sb.ToString();
			}
		}
	}
}
