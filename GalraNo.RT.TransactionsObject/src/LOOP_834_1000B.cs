/*
 * Models a loop that holds a single N1 segment and renders it as XML under a PAYER root. The
 * segment's markup goes inside an N1 element only when that markup is non-empty.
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
	public  class LOOP_834_1000B:X12Item,iLOOP_834_1000B
	{
		private N1 n1;
		public LOOP_834_1000B()
		{
			// Created here so that XML can read n1 without a null check. If the setter stores
			// null, XML throws a NullReferenceException.
			n1 = new N1();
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
		public override string XML
		{
			get
			{
				StringBuilder sb = new StringBuilder("<PAYER>");
				if(!string.IsNullOrEmpty(n1.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "N1", n1.XML);
				}
				sb.Append("</PAYER>");
				return sb.ToString();
			}
		}
	}
}
