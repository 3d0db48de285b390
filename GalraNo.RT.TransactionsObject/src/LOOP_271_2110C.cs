using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Subscriber eligibility or benefit loop. EB opens it, and LS and LE bracket the 2120C related
	/// entity name loops.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_271_2110C : X12Item, iLOOP_271_2110C
	{
	  private EB eB;
		private X12Collection< HSD > hSD;    
		private X12Collection< REF > rEF;    
		private X12Collection< DTP > dTP;    
		private X12Collection< AAA > aAA;    
		private X12Collection< MSG > mSG;    
		private X12Collection< LOOP_271_2115C > loop_2115C;    
		private LS lS;
		private LOOP_271_2120C loop_2120C;
		/// <summary>
		/// The 2120C loop is kept both as one instance and as a collection of up to 23. Both are
		/// written to XML.
		/// </summary>
		private X12Collection< LOOP_271_2120C > loops_2120C;    
		private LE lE;
		
		/// <summary>
		/// All members are created here, since XML reads each child without a null check.
		/// </summary>
		public LOOP_271_2110C()
		{
			eB = new EB();
			hSD = new X12Collection< HSD > ();
			rEF = new X12Collection< REF > ();
			dTP = new X12Collection< DTP > ();
			aAA = new X12Collection< AAA > ();
			mSG = new X12Collection< MSG > ();
			loop_2115C = new X12Collection< LOOP_271_2115C > ();
			lS = new LS();
			loop_2120C = new LOOP_271_2120C();
			loops_2120C = new X12Collection< LOOP_271_2120C > ();
			lE = new LE();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Subscriber Eligibility or Benefit Information
    /// Usage: Required
    /// Loop: 2110C - SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION
    /// Position: 010
    /// </summary>
    public EB EB 
    {
			get {return eB;}
			set {eB = value;}
		}
		
    /// <summary>
    /// Segment Name : Health Care Services Delivery
    /// Max Use:  9
    /// Position: 090
    /// Usage:    Situational
    /// </summary>
    public X12Collection< HSD > HSD 
    {
			get 
			{
				// The caps are HSD 9, REF 9, DTP 20, AAA 9, and MSG 100. The MSG cap of 100
				// differs from the dependent loop's 10. All are optional and reapplied on each
				// read.
				hSD.MinUse = 0;
				hSD.MaxUse = 9;
				return hSD; 
			}
			set {hSD = value;}
		}
		
    /// <summary>
    /// Segment Name : Subscriber Additional Identifiers
    /// Max Use:  9
    /// Position: 095
    /// Usage:    Situational
    /// </summary>
    public X12Collection< REF > REF 
    {
			get 
			{
				rEF.MinUse = 0;
				rEF.MaxUse = 9;
				return rEF; 
			}
			set {rEF = value;}
		}
		
    /// <summary>
    /// Segment Name : Subscriber Eligibility or Benefit Date
    /// Max Use:  20
    /// Position: 100
    /// Usage:    Situational
    /// </summary>
    public X12Collection< DTP > DTP 
    {
			get 
			{
				dTP.MinUse = 0;
				dTP.MaxUse = 20;
				return dTP; 
			}
			set {dTP = value;}
		}
		
    /// <summary>
    /// Segment Name : Subscriber Eligibility or Benefit Additional Information
    /// Max Use:  9
    /// Position: 110
    /// Usage:    Situational
    /// </summary>
    public X12Collection< AAA > AAA 
    {
			get 
			{
				aAA.MinUse = 0;
				aAA.MaxUse = 9;
				return aAA; 
			}
			set {aAA = value;}
		}
		
    /// <summary>
    /// Segment Name : Subscriber Benefit Additional Information
    /// Max Use:  100
    /// Position: 120
    /// Usage:    Situational
    /// </summary>
    public X12Collection< MSG > MSG 
    {
			get 
			{
				mSG.MinUse = 0;
				mSG.MaxUse = 100;
				return mSG; 
			}
			set {mSG = value;}
		}
		
    /// <summary>
    /// Loop: 2115C
    /// Position: 130
    /// Loop Repeat: 10
    /// </summary>
    public X12Collection< LOOP_271_2115C > Loop_2115C 
    {
			get 
			{
				loop_2115C.MinUse = 0;
				loop_2115C.MaxUse = 10;
				return loop_2115C; 
			}
			set {loop_2115C = value;}
		}
		
    /// <summary>
    /// Segment Name: Health Care Benefit Loop Header
    /// Usage: Situational
    /// Loop: 2110C - SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION
    /// Position: 200
    /// </summary>
    public LS LS 
    {
			get {return lS;}
			set {lS = value;}
		}
		
    /// <summary>
    /// Segment Name: Subscriber Benefit Related Entity Name
    /// Usage: Situational
    /// Loop: 2120C - SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 210
    /// </summary>
    public LOOP_271_2120C Loop_2120C 
    {
			get {return loop_2120C;}
			set {loop_2120C = value;}
		}
		
    /// <summary>
    /// Loop: 2120C
    /// Position: 210
    /// Loop Repeat: 23
    /// </summary>
    public X12Collection< LOOP_271_2120C > Loops_2120C 
    {
			get 
			{
				// Up to 23 repeats are allowed, separate from the single Loop_2120C instance.
				loops_2120C.MinUse = 0;
				loops_2120C.MaxUse = 23;
				return loops_2120C; 
			}
			set {loops_2120C = value;}
		}
		
    /// <summary>
    /// Segment Name: Health Care Benefit Loop Trailer
    /// Usage: Situational
    /// Loop: 2110C - SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION
    /// Position: 270
    /// </summary>
    public LE LE 
    {
			get {return lE;}
			set {lE = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_271_2110C object
    /// </summary>
		public override string XML
		{
			get
			{
				// Children are appended in position order: EB, the segment collections, 2115C, LS,
				// the 2120C loops, then LE. The wrapper is always present.
				StringBuilder sbXML = new StringBuilder("<SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION>");
				if (!string.IsNullOrEmpty(eB.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","EB",eB.XML);
				}
				if (!string.IsNullOrEmpty(hSD.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "HSD", hSD.XML);
				}
				if (!string.IsNullOrEmpty(rEF.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "REF", rEF.XML);
				}
				if (!string.IsNullOrEmpty(dTP.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "DTP", dTP.XML);
				}
				if (!string.IsNullOrEmpty(aAA.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "AAA", aAA.XML);
				}
				if (!string.IsNullOrEmpty(mSG.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "MSG", mSG.XML);
				}
				if (!string.IsNullOrEmpty(loop_2115C.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2115C", loop_2115C.XML);
				}
				if (!string.IsNullOrEmpty(lS.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","LS",lS.XML);
				}
				// The single instance and the collection share the LOOP_2120C tag. When both are
				// populated, the output contains two sibling LOOP_2120C elements.
				if (!string.IsNullOrEmpty(loop_2120C.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2120C", loop_2120C.XML);
				}
				if (!string.IsNullOrEmpty(loops_2120C.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2120C", loops_2120C.XML);
				}
				if (!string.IsNullOrEmpty(lE.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","LE",lE.XML);
				}
				sbXML.Append("</SUBSCRIBER_ELIGIBILITY_BENEFIT_INQUIRY_INFORMATION>");
				return sbXML.ToString();
			}
		}
		
		#endregion
	}
}
