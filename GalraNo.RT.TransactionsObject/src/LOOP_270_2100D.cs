using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Dependent Name
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2100D : X12Item, iLOOP_270_2100D
	{
		private NM1 nM1;
		private X12Collection<REF> rEF;
		private N3 n3;
		private N4 n4;
		private PRV pRV;
		private DMG dMG;
		private INS iNS;
		private HI hI;
		private X12Collection<DTP> dTP;
		/// <summary>
		/// Each repeating part lives in an X12Collection whose MinUse and MaxUse are assigned in
		/// its getter, not here, so the limits apply only once the property has been read.
		/// </summary>
		private X12Collection<LOOP_270_2110D> loop_2110D;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2100D()
		{
			// Every child is created up front so the XML getter can read each one's XML without
			// null checks. A caller who assigns null through a setter loses that guarantee.
			nM1 = new NM1();
			rEF = new X12Collection<REF>();
			n3 = new N3();
			n4 = new N4();
			pRV = new PRV();
			dMG = new DMG();
			iNS = new INS();
			hI = new HI();
			dTP = new X12Collection<DTP>();
			loop_2110D = new X12Collection<LOOP_270_2110D>();
		}
		
		/// <summary>
		/// Dependent Name
		/// </summary>
		public NM1 NM1
		{
			get { return nM1; }
			set { nM1 = value; }
		}
		
		/// <summary>
		/// Dependent Additional Identification
		/// </summary>
		public X12Collection<REF> REF
		{
			get
			{
				// The limits are re-applied on every read. This also covers a collection swapped
				// in through the setter, but only after the property is read again. Here up to 9
				// REF entries are allowed and none is required.
				rEF.MinUse = 0;
				rEF.MaxUse = 9;
				return rEF;
			}
			set { rEF = value; }
		}
		
		/// <summary>
		/// Dependent Address
		/// </summary>
		public N3 N3
		{
			get { return n3; }
			set { n3 = value; }
		}
		
		/// <summary>
		/// Dependent City, State, Zip Code
		/// </summary>
		public N4 N4
		{
			get { return n4; }
			set { n4 = value; }
		}
		
		/// <summary>
		/// Dependent Provider Information
		/// </summary>
		public PRV PRV
		{
			get { return pRV; }
			set { pRV = value; }
		}
		
		/// <summary>
		/// Dependent Demographic Information
		/// </summary>
		public DMG DMG
		{
			get { return dMG; }
			set { dMG = value; }
		}
		
		/// <summary>
		/// Dependent Relationship
		/// </summary>
		public INS INS
		{
			get { return iNS; }
			set { iNS = value; }
		}
		
		/// <summary>
		/// Dependent Health Care Diagnosis Code
		/// </summary>
		public HI HI
		{
			get { return hI; }
			set { hI = value; }
		}
		
		/// <summary>
		/// Dependent Date
		/// </summary>
		public X12Collection<DTP> DTP
		{
			get
			{
				// Up to 2 DTP entries are allowed, and zero is accepted.
				dTP.MinUse = 0;
				dTP.MaxUse = 2;
				return dTP;
			}
			set { dTP = value; }
		}
		
		/// <summary>
		/// Dependent Eligibility or Benefit Inquiry
		/// </summary>
		public X12Collection<LOOP_270_2110D> Loop_2110D
		{
			get
			{
				// Up to 99 eligibility or benefit inquiry loops may be attached to one dependent,
				// and zero is accepted.
				loop_2110D.MinUse = 0;
				loop_2110D.MaxUse = 99;
				return loop_2110D;
			}
			set { loop_2110D = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// Child parts are written in a fixed order: NM1, REF, N3, N4, PRV, DMG, INS, HI,
				// DTP, then the 2110D loop. Each part is wrapped in its own tag only when its XML
				// is non-empty, so an unused part leaves no empty element behind.
				StringBuilder strXML = new StringBuilder("<" + "DEPENDENT_NAME" + ">");
				if (!string.IsNullOrEmpty(nM1.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "NM1", nM1.XML);
				}
				if (!string.IsNullOrEmpty(rEF.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);
				}
				if (!string.IsNullOrEmpty(n3.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "N3", n3.XML);
				}
				if (!string.IsNullOrEmpty(n4.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "N4", n4.XML);
				}
				if (!string.IsNullOrEmpty(pRV.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "PRV", pRV.XML);
				}
				if (!string.IsNullOrEmpty(dMG.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "DMG", dMG.XML);
				}
				if (!string.IsNullOrEmpty(iNS.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "INS", iNS.XML);
				}
				if (!string.IsNullOrEmpty(hI.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "HI", hI.XML);
				}
				if (!string.IsNullOrEmpty(dTP.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
				}
				if (!string.IsNullOrEmpty(loop_2110D.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2110D", loop_2110D.XML);
				}
				// The closing tag is always appended, so a dependent with no filled parts still
				// renders as an empty DEPENDENT_NAME element rather than an empty string.
				strXML.Append("</" + "DEPENDENT_NAME" + ">");
				return strXML.ToString();
			}
		}
	}
}
