/*
 * Models the member-name loop, which holds name, contact, address, demographic, income, health and
 * language segments. Amounts and languages may repeat and are kept in limited collections. XML
 * renders everything in the field order under a MEMBER_NAME root and skips any part whose own XML
 * is empty.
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
	public  class LOOP_834_2100A:X12Item,iLOOP_834_2100A
	{
		private NM1 nM1;
		private PER pER;
		private N3 n3;
		private N4 n4;
		private DMG dMG;
		private ICM iCM;
		private X12Collection<AMT> aMT;
		private HLH hLH;
		private X12Collection<LUI> lUI;
		/// <summary>
		/// All nine fields are created here, because XML reads each one without a null check.
		/// Setting any of them to null makes XML throw.
		/// </summary>
		public LOOP_834_2100A()
		{
			nM1 = new NM1();
			pER = new PER();
			n3 = new N3();
			n4 = new N4();
			dMG = new DMG();
			iCM = new ICM();
			aMT = new X12Collection<AMT>();
			hLH = new HLH();
			lUI = new X12Collection<LUI>();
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
		public ICM ICM
		{
			get
			{
				return iCM;
			}
			set
			{
				iCM = value;
			}
		}
		public X12Collection<AMT> AMT
		{
			get
			{
				// Setting the limits on each read lets the collection take up to 4 AMT entries. A
				// collection assigned through the setter gets these limits only at its next read.
				aMT.MinUse = 0;
				aMT.MaxUse = 4;
				return aMT;
			}
			set
			{
				aMT = value;
			}
		}
		public HLH HLH
		{
			get
			{
				return hLH;
			}
			set
			{
				hLH = value;
			}
		}
		public X12Collection<LUI> LUI
		{
			get
			{
				lUI.MinUse = 0;
				// Up to 5 LUI entries are allowed. XML reads the field directly, so these limits
				// are not applied by rendering.
				lUI.MaxUse = 5;
				return lUI;
			}
			set
			{
				lUI = value;
			}
		}
		/// <summary>
		/// The nested element names match the segment type names, for example NM1 content goes
		/// inside an NM1 element.
		/// </summary>
		public override string XML
		{
			get
			{
				StringBuilder sb = new StringBuilder("<MEMBER_NAME>");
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
				if(!string.IsNullOrEmpty(dMG.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "DMG", dMG.XML);
				}
				if(!string.IsNullOrEmpty(iCM.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "ICM", iCM.XML);
				}
				if(!string.IsNullOrEmpty(aMT.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "AMT", aMT.XML);
				}
				if(!string.IsNullOrEmpty(hLH.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "HLH", hLH.XML);
				}
				if(!string.IsNullOrEmpty(lUI.XML))
				{
					sb.AppendFormat("<{0}>{1}</{0}>", "LUI", lUI.XML);
				}
				sb.Append("</MEMBER_NAME>");
				return sb.ToString();
			}
		}
	}
}
