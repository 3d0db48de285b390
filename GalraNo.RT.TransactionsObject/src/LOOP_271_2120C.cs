using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Subscriber benefit related entity name loop. It mirrors LOOP_271_2120D and is used singly
	/// and as a collection by LOOP_271_2110C.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_271_2120C : X12Item, iLOOP_271_2120C
	{
	  private NM1 nM1;
		private N3 n3;
		private N4 n4;
		private X12Collection< PER > pER;    
		private PRV pRV;
		
		/// <summary>
		/// Every segment is constructed here, because XML reads each one without checking for null.
		/// </summary>
		public LOOP_271_2120C()
		{
			nM1 = new NM1();
			n3 = new N3();
			n4 = new N4();
			pER = new X12Collection< PER > ();
			pRV = new PRV();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Subscriber Benefit Related Entity Name
    /// Usage: Situational
    /// Loop: 2120C - SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 010
    /// </summary>
    public NM1 NM1 
    {
			get {return nM1;}
			set {nM1 = value;}
		}
		
    /// <summary>
    /// Segment Name: Subscriber Address
    /// Usage: Optional
    /// Loop: 2120C - SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 030
    /// </summary>
    public N3 N3 
    {
			get {return n3;}
			set {n3 = value;}
		}
		
    /// <summary>
    /// Segment Name: Subscriber City, State, ZIP Code
    /// Usage: Optional
    /// Loop: 2120C - SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 040
    /// </summary>
    public N4 N4 
    {
			get {return n4;}
			set {n4 = value;}
		}
		
    /// <summary>
    /// Segment Name : Subscriber Communication Number
    /// Max Use:  3
    /// Position: 080
    /// Usage:    Situational
    /// </summary>
    public X12Collection< PER > PER 
    {
			get 
			{
				// Between 0 and 3 communication segments are allowed. The limits are rewritten on
				// each read, so an assigned replacement collection inherits them.
				pER.MinUse = 0;
				pER.MaxUse = 3;
				return pER; 
			}
			set {pER = value;}
		}
		
    /// <summary>
    /// Segment Name: Subscriber Provider Information
    /// Usage: Optional
    /// Loop: 2120C - SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 090
    /// </summary>
    public PRV PRV 
    {
			get {return pRV;}
			set {pRV = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_271_2120C object
    /// </summary>
		public override string XML
		{
			get
			{
				// The wrapper is always emitted. Segment order follows positions 010 through 090,
				// and an empty segment adds nothing.
				StringBuilder sbXML = new StringBuilder("<SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME>");
				if (!string.IsNullOrEmpty(nM1.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","NM1",nM1.XML);
				}
				if (!string.IsNullOrEmpty(n3.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","N3",n3.XML);
				}
				if (!string.IsNullOrEmpty(n4.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","N4",n4.XML);
				}
				if (!string.IsNullOrEmpty(pER.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "PER", pER.XML);
				}
				if (!string.IsNullOrEmpty(pRV.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","PRV",pRV.XML);
				}
				sbXML.Append("</SUBSCRIBER_BENEFIT_RELATED_ENTITY_NAME>");
				return sbXML.ToString();
			}
		}
		
		#endregion
	}
}
