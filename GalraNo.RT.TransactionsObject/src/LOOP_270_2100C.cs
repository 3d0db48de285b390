using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Subscriber Name
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2100C : X12Item, iLOOP_270_2100C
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
		private X12Collection<LOOP_270_2110C> loop_2110C;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2100C()
		{
			nM1 = new NM1();
			rEF = new X12Collection<REF>();
			n3 = new N3();
			n4 = new N4();
			pRV = new PRV();
			dMG = new DMG();
			iNS = new INS();
			hI = new HI();
			// All children are built eagerly so XML and SetDefaults can dereference nM1 and the
			// other fields without null checks.
			dTP = new X12Collection<DTP>();
			loop_2110C = new X12Collection<LOOP_270_2110C>();
		}
		
		/// <summary>
		/// Subscriber Name
		/// </summary>
		public NM1 NM1
		{
			get { return nM1; }
			set { nM1 = value; }
		}
		
		/// <summary>
		/// Subscriber Additional Identification
		/// </summary>
		public X12Collection<REF> REF
		{
			get
			{
				// This collection allows up to 9 REF entries, and zero is accepted. The limits are
				// reset on each read, including for a collection assigned through the setter.
				rEF.MinUse = 0;
				rEF.MaxUse = 9;
				return rEF;
			}
			set { rEF = value; }
		}
		
		/// <summary>
		/// Subscriber Address
		/// </summary>
		public N3 N3
		{
			get { return n3; }
			set { n3 = value; }
		}
		
		/// <summary>
		/// Subscriber City, State, Zip Code
		/// </summary>
		public N4 N4
		{
			get { return n4; }
			set { n4 = value; }
		}
		
		/// <summary>
		/// Subscriber Provider Information
		/// </summary>
		public PRV PRV
		{
			get { return pRV; }
			set { pRV = value; }
		}
		
		/// <summary>
		/// Subscriber Demographic Information
		/// </summary>
		public DMG DMG
		{
			get { return dMG; }
			set { dMG = value; }
		}
		
		/// <summary>
		/// Subscriber Relationship
		/// </summary>
		public INS INS
		{
			get { return iNS; }
			set { iNS = value; }
		}
		
		/// <summary>
		/// Subscriber Health Care Diagnosis Code
		/// </summary>
		public HI HI
		{
			get { return hI; }
			set { hI = value; }
		}
		
		/// <summary>
		/// Subscriber Date
		/// </summary>
		public X12Collection<DTP> DTP
		{
			get
			{
				// This collection allows up to 2 DTP entries, and zero is accepted.
				dTP.MinUse = 0;
				dTP.MaxUse = 2;
				return dTP;
			}
			set { dTP = value; }
		}
		
		/// <summary>
		/// Subscriber Eligibility or Benefit Inquiry
		/// </summary>
		public X12Collection<LOOP_270_2110C> Loop_2110C
		{
			get
			{
				// Up to 99 inquiry loops are allowed per subscriber, and none is required.
				loop_2110C.MinUse = 0;
				loop_2110C.MaxUse = 99;
				return loop_2110C;
			}
			set { loop_2110C = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// The layout matches the dependent loop except that DTP is written before HI here.
				// A consumer that depends on element order sees a different sequence for the
				// subscriber than for the dependent.
				StringBuilder strXML = new StringBuilder("<" + "INFORMATION_SUBSCRIBER_NAME" + ">");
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
				if (!string.IsNullOrEmpty(dTP.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
				}
				if (!string.IsNullOrEmpty(hI.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "HI", hI.XML);
				}
				if (!string.IsNullOrEmpty(loop_2110C.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2110C", loop_2110C.XML);
				}
				// The wrapper tag is emitted even when every child is empty.
				strXML.Append("</" + "INFORMATION_SUBSCRIBER_NAME" + ">");
				return strXML.ToString();
			}
		}
		
		/// <summary>
		/// Set the defaults values for simple data elements
		/// </summary>
		public void SetDefaults()
		{
			// SetDefaults overwrites only the two NM1 codes and leaves every other element as the
			// caller set it. It must run after any replacement of NM1 through the setter, or the
			// defaults land on the discarded instance.
			nM1.EntityIdentifierCode = "IL";
			nM1.EntityTypeQualifier = "1";
		}
	}
}
