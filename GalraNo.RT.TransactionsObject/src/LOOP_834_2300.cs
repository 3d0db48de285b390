/*
 * Models the health-coverage loop, which holds an HD segment, repeatable date, amount, reference
 * and IDC segments, and two repeatable nested loops. XML renders these in field order under a
 * HEALTH_COVERAGE root. Each collection getter stamps its own usage range. The class has no
 * ComVisible attribute of its own, so its COM visibility follows the assembly setting.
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
	public  class LOOP_834_2300:X12Item,iLOOP_834_2300
	{
		private HD hD;
		private X12Collection<DTP> dTP;
		private X12Collection<AMT> aMT;
		private X12Collection<REF> rEF;
		private X12Collection<IDC> iDC;
		private X12Collection<LOOP_834_2310> loop_2310;
		private X12Collection<LOOP_834_2320> loop_2320;
		public LOOP_834_2300()
		{
			hD = new HD();
			dTP = new X12Collection<DTP>();
			aMT = new X12Collection<AMT>();
			rEF = new X12Collection<REF>();
			iDC = new X12Collection<IDC>();
			loop_2310 = new X12Collection<LOOP_834_2310>();
			// Every field is created here, because XML dereferences each one without a null check.
			// Storing null through a setter makes XML throw.
			loop_2320 = new X12Collection<LOOP_834_2320>();
		}
		public HD HD
		{
			get
			{
				return hD;
			}
			set
			{
				hD = value;
			}
		}
		public X12Collection<DTP> DTP
		{
			get
			{
				// This is the only MinUse of 1 in these loops, marking at least one DTP entry as
				// expected. The limits are set when the property is read, not when XML renders.
				dTP.MinUse = 1;
				dTP.MaxUse = 4;
				return dTP;
			}
			set
			{
				dTP = value;
			}
		}
		public X12Collection<AMT> AMT
		{
			get
			{
				aMT.MinUse = 0;
				aMT.MaxUse = 4;
				return aMT;
			}
			set
			{
				aMT = value;
			}
		}
		public X12Collection<REF> REF
		{
			get
			{
				rEF.MinUse = 0;
				rEF.MaxUse = 2;
				return rEF;
			}
			set
			{
				rEF = value;
			}
		}
		public X12Collection<IDC> IDC
		{
			get
			{
				iDC.MinUse = 0;
				// Up to 10 IDC entries are allowed, against 30 for Loop_2310 and 5 for Loop_2320.
				iDC.MaxUse = 10;
				return iDC;
			}
			set
			{
				iDC = value;
			}
		}
		public X12Collection<LOOP_834_2310> Loop_2310
		{
			get
			{
				loop_2310.MinUse = 0;
				// The limits are rewritten on every read, so a collection assigned through the
				// setter receives them only when this getter next runs.
				loop_2310.MaxUse = 30;
				return loop_2310;
			}
			set
			{
				loop_2310 = value;
			}
		}
		public X12Collection<LOOP_834_2320> Loop_2320
		{
			get
			{
				loop_2320.MinUse = 0;
				loop_2320.MaxUse = 5;
				return loop_2320;
			}
			set
			{
				loop_2320 = value;
			}
		}
		public override string XML
		{
			get
			{
				// Each child's markup is inserted verbatim inside an element named after it. For
				// example, non-empty HD text "x" becomes "<HD>x</HD>".
				StringBuilder sb = new StringBuilder("<HEALTH_COVERAGE>");
				if(!string.IsNullOrEmpty(hD.XML))
				{
				    sb.AppendFormat("<{0}>{1}</{0}>", "HD", hD.XML);
				}
				if(!string.IsNullOrEmpty(dTP.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
				}
				if(!string.IsNullOrEmpty(aMT.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "AMT", aMT.XML);
				}
				if(!string.IsNullOrEmpty(rEF.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);
				}
				if(!string.IsNullOrEmpty(iDC.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "IDC", iDC.XML);
				}
				if(!string.IsNullOrEmpty(loop_2310.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2310", loop_2310.XML);
				}
				if(!string.IsNullOrEmpty(loop_2320.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LOOP_2320", loop_2320.XML);
				}
				sb.Append("</HEALTH_COVERAGE>");
				return sb.ToString();
			}
		}
	}
}
