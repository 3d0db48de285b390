/*
 * Models a loop that holds one ACT segment and renders it as XML under a
 * TPA_BROKER_ACCOUNT_INFORMATION root. Its XML is never empty, because both root tags are written
 * even when ACT contributes nothing.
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
	public  class LOOP_834_1100C:X12Item,iLOOP_834_1100C
	{
		private ACT aCT;
		public LOOP_834_1100C()
		{
			// Created here so that XML can read aCT without a null check.
			aCT = new ACT();
		}
		public ACT ACT
		{
			get
			{
				return aCT;
			}
			set
			{
				aCT = value;
			}
		}
		public override string XML
		{
			get
			{
				StringBuilder sb = new StringBuilder("<TPA_BROKER_ACCOUNT_INFORMATION>");
				if(!string.IsNullOrEmpty(aCT.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "ACT", aCT.XML);
				}
				sb.Append("</TPA_BROKER_ACCOUNT_INFORMATION>");
				return sb.ToString();
			}
		}
	}
}
