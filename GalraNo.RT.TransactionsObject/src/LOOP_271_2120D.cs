using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Dependent benefit related entity name loop. It is used both as a single instance and as a
	/// repeating collection by LOOP_271_2110D.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_271_2120D : X12Item, iLOOP_271_2120D
	{
	  private NM1 nM1;
		private N3 n3;
		private N4 n4;
		private X12Collection< PER > pER;    
		private PRV pRV;
		
		/// <summary>
		/// All segments are created up front, so XML can dereference each one without null checks.
		/// </summary>
		public LOOP_271_2120D()
		{
			nM1 = new NM1();
			n3 = new N3();
			n4 = new N4();
			pER = new X12Collection< PER > ();
			pRV = new PRV();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Dependent Benefit Related Entity Name
    /// Usage: Situational
    /// Loop: 2120D - DEPENDENT_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 010
    /// </summary>
    public NM1 NM1 
    {
			get {return nM1;}
			set {nM1 = value;}
		}
		
    /// <summary>
    /// Segment Name: Dependent Address
    /// Usage: Optional
    /// Loop: 2120D - DEPENDENT_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 030
    /// </summary>
    public N3 N3 
    {
			get {return n3;}
			set {n3 = value;}
		}
		
    /// <summary>
    /// Segment Name: Dependent City, State, ZIP Code
    /// Usage: Optional
    /// Loop: 2120D - DEPENDENT_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 040
    /// </summary>
    public N4 N4 
    {
			get {return n4;}
			set {n4 = value;}
		}
		
    /// <summary>
    /// Segment Name : Dependent Communication Number
    /// Max Use:  3
    /// Position: 080
    /// Usage:    Situational
    /// </summary>
    public X12Collection< PER > PER 
    {
			get 
			{
				// Between 0 and 3 communication segments are allowed. These are reapplied on every
				// read, so they survive replacing the collection.
				pER.MinUse = 0;
				pER.MaxUse = 3;
				return pER; 
			}
			set {pER = value;}
		}
		
    /// <summary>
    /// Segment Name: Dependent Provider Information
    /// Usage: Optional
    /// Loop: 2120D - DEPENDENT_BENEFIT_RELATED_ENTITY_NAME
    /// Position: 090
    /// </summary>
    public PRV PRV 
    {
			get {return pRV;}
			set {pRV = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_271_2120D object
    /// </summary>
		public override string XML
		{
			get
			{
				// The wrapper is always written. Segments follow position order 010, 030, 040,
				// 080, 090, and empty ones are skipped.
				StringBuilder sbXML = new StringBuilder("<DEPENDENT_BENEFIT_RELATED_ENTITY_NAME>");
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
				sbXML.Append("</DEPENDENT_BENEFIT_RELATED_ENTITY_NAME>");
				return sbXML.ToString();
			}
		}
		
		#endregion
	}
}
