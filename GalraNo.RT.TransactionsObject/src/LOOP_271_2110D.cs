using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Dependent eligibility or benefit loop. EB opens the loop, and LS and LE bracket the related
	/// entity name loops at 2120D.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[Serializable()]
	public class LOOP_271_2110D : X12Item, iLOOP_271_2110D
	{
	  private EB eB;
		private X12Collection< HSD > hSD;    
		private X12Collection< REF > rEF;    
		private X12Collection< DTP > dTP;    
		private X12Collection< AAA > aAA;    
		private X12Collection< MSG > mSG;    
		private X12Collection< LOOP_271_2115D > loop_2115D;    
		/// <summary>
		/// The 2120D name loop is held twice: once as a single instance and once as a collection of
		/// up to 23. Both are rendered.
		/// </summary>
		private LS lS;
		private LOOP_271_2120D loop_2120D;
		private X12Collection< LOOP_271_2120D > loops_2120D;    
		private LE lE;
		
		/// <summary>
		/// Every member is instantiated so that XML can call each child's XML unconditionally.
		/// </summary>
		public LOOP_271_2110D()
		{
			eB = new EB();
			hSD = new X12Collection< HSD > ();
			rEF = new X12Collection< REF > ();
			dTP = new X12Collection< DTP > ();
			aAA = new X12Collection< AAA > ();
			mSG = new X12Collection< MSG > ();
			loop_2115D = new X12Collection< LOOP_271_2115D > ();
			lS = new LS();
			loop_2120D = new LOOP_271_2120D();
			loops_2120D = new X12Collection< LOOP_271_2120D > ();
			lE = new LE();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Dependent Eligibility or Benefit Information
    /// Usage: Required
    /// Loop: 2110D - DEPENDENT_ELIGIBILITY_BENEFIT_INFORMATION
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
				// Each segment collection has its own cap: HSD 9, REF 9, DTP 20, AAA 9, MSG 10.
				// All are optional with a minimum of 0. The caps are reapplied on every read.
				hSD.MinUse = 0;
				hSD.MaxUse = 9;
				return hSD; 
			}
			set {hSD = value;}
		}
		
    /// <summary>
    /// Segment Name : Dependent Additional Identifiers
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
    /// Segment Name : Dependent Eligibility or Benefit Date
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
    /// Segment Name : Dependent Eligibility or Benefit Additional Information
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
    /// Segment Name : Dependent Benefit Additional Information
    /// Max Use:  10
    /// Position: 120
    /// Usage:    Situational
    /// </summary>
    public X12Collection< MSG > MSG 
    {
			get 
			{
				mSG.MinUse = 0;
				mSG.MaxUse = 10;
				return mSG; 
			}
			set {mSG = value;}
		}
		
    /// <summary>
    /// Loop: 2115D
    /// Position: 135
    /// Loop Repeat: 10
    /// </summary>
    public X12Collection< LOOP_271_2115D > Loop_2115D 
    {
			get 
			{
				loop_2115D.MinUse = 0;
				loop_2115D.MaxUse = 10;
				return loop_2115D; 
			}
			set {loop_2115D = value;}
		}
		
    /// <summary>
    /// Segment Name: Health Care Benefit Loop Header
    /// Usage: Situational
    /// Loop: 2110D - DEPENDENT_ELIGIBILITY_BENEFIT_INFORMATION
    /// Position: 200
    /// </summary>
    public LS LS 
    {
			get {return lS;}
			set {lS = value;}
		}
		
    /// <summary>
    /// Segment Name: Dependent Benefit Related Entity Name
    /// Usage: Situational
    /// Loop: 2120D - DEPENDENT_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 210
    /// </summary>
    public LOOP_271_2120D Loop_2120D 
    {
			get {return loop_2120D;}
			set {loop_2120D = value;}
		}
		
    /// <summary>
    /// Loop: 2120D
    /// Position: 210
    /// Loop Repeat: 23
    /// </summary>
    public X12Collection< LOOP_271_2120D > Loops_2120D 
    {
			get 
			{
				// The collection allows up to 23 repeats, independent of the single Loop_2120D
				// instance above.
				loops_2120D.MinUse = 0;
				loops_2120D.MaxUse = 23;
				return loops_2120D; 
			}
			set {loops_2120D = value;}
		}
		
    /// <summary>
    /// Segment Name: Health Care Benefit Loop Trailer
    /// Usage: Situational
    /// Loop: 2110D - DEPENDENT_ELIGIBILITY_BENEFIT_INFORMATION
    /// Position: 270
    /// </summary>
    public LE LE 
    {
			get {return lE;}
			set {lE = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_271_2110D object
    /// </summary>
		public override string XML
		{
			get
			{
				// Output follows position order, with EB first, LS before the entity loops, and LE
				// last. Reordering these lines changes the segment order in the XML.
				StringBuilder sbXML = new StringBuilder("<DEPENDENT_ELIGIBILITY_BENEFIT_INFORMATION>");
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
				if (!string.IsNullOrEmpty(loop_2115D.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2115D", loop_2115D.XML);
				}
				if (!string.IsNullOrEmpty(lS.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","LS",lS.XML);
				}
				// Both the single loop and the collection render under the same LOOP_2120D tag.
				// When both are populated, two sibling LOOP_2120D elements appear between LS and
				// LE.
				if (!string.IsNullOrEmpty(loop_2120D.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2120D", loop_2120D.XML);
				}
				if (!string.IsNullOrEmpty(loops_2120D.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2120D", loops_2120D.XML);
				}
				if (!string.IsNullOrEmpty(lE.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","LE",lE.XML);
				}
				sbXML.Append("</DEPENDENT_ELIGIBILITY_BENEFIT_INFORMATION>");
				return sbXML.ToString();
			}
		}
		
		#endregion
	}
}
