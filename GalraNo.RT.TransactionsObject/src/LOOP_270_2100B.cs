using System;
using System.Text;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Generated interface for Information Receiver Name
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.None)]
	[ComVisible(true)]
	public class LOOP_270_2100B : X12Item, iLOOP_270_2100B
	{
		private NM1 nM1;
		private X12Collection<REF> rEF;
		private N3 n3;
		private N4 n4;
		private X12Collection<PER> pER;
		private PRV pRV;
		
		/// <summary>
		/// Constructor creates instance of all child elements or objects
		/// </summary> 
		public LOOP_270_2100B()
		{
			// Both the PER and REF collections are created empty here. Their MinUse and MaxUse
			// limits are applied later by their getters.
			nM1 = new NM1();
			rEF = new X12Collection<REF>();
			n3 = new N3();
			n4 = new N4();
			pER = new X12Collection<PER>();
			pRV = new PRV();
		}
		
		/// <summary>
		/// Information Receiver Name
		/// </summary>
		public NM1 NM1
		{
			get { return nM1; }
			set { nM1 = value; }
		}
		
		/// <summary>
		/// Information Receiver Secondary Identification
		/// </summary>
		public X12Collection<REF> REF
		{
			get
			{
				// Up to 9 REF entries are allowed, and none is required.
				rEF.MinUse = 0;
				rEF.MaxUse = 9;
				return rEF;
			}
			set { rEF = value; }
		}
		
		/// <summary>
		/// Information Receiver Address
		/// </summary>
		public N3 N3
		{
			get { return n3; }
			set { n3 = value; }
		}
		
		/// <summary>
		/// Information Receiver City, State, Zip Code
		/// </summary>
		public N4 N4
		{
			get { return n4; }
			set { n4 = value; }
		}
		
		/// <summary>
		/// Information Receiver Contact Information
		/// </summary>
		public X12Collection<PER> PER
		{
			get
			{
				// Up to 3 contact entries are allowed, and none is required.
				pER.MinUse = 0;
				pER.MaxUse = 3;
				return pER;
			}
			set { pER = value; }
		}
		
		/// <summary>
		/// Information Receiver Provider Information
		/// </summary>
		public PRV PRV
		{
			get { return pRV; }
			set { pRV = value; }
		}
		
		/// <summary>
		/// Property returns XML String of entire Item
		/// </summary>
		public override string XML
		{
			get
			{
				// Parts are written in the order NM1, REF, N3, N4, PER, PRV, and each is skipped
				// when its XML is empty. The closing tag is written regardless.
				StringBuilder strXML = new StringBuilder("<" + "INFORMATION_RECEIVER_NAME" + ">");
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
				if (!string.IsNullOrEmpty(pER.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);
				}
				if (!string.IsNullOrEmpty(pRV.XML))
				{
					strXML.AppendFormat("<{0}>{1}</{0}>", "PRV", pRV.XML);
				}
				strXML.Append("</" + "INFORMATION_RECEIVER_NAME" + ">");
				return strXML.ToString();
			}
		}
	}
}
