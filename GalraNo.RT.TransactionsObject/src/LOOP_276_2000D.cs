using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Subscriber level of the claim status inquiry. It holds the HL and DMG segments, one
	/// subscriber name loop, and repeating 2200D and 2000E child loops. It is visible to COM only
	/// through iLOOP_276_2000D.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_276_2000D : X12Item, iLOOP_276_2000D
	{
    private HL hL;
		private DMG dMG;
		private LOOP_276_2100D loop_2100D;
		private X12Collection< LOOP_276_2200D > loop_2200D;    
		private X12Collection< LOOP_276_2000E > loop_2000E;
		
		/// <summary>
		/// Every member is created here, so XML can read each child's XML without a null check.
		/// Assigning null through a setter later would break that.
		/// </summary>
		public LOOP_276_2000D()
		{
			hL = new HL();
			dMG = new DMG();
			loop_2100D = new LOOP_276_2100D();
			loop_2200D = new X12Collection< LOOP_276_2200D > ();
			loop_2000E = new X12Collection< LOOP_276_2000E > ();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Subscriber Level
    /// Usage: Required
    /// Loop: 2000D - SUBSCRIBER_LEVEL
    /// Position: 010
    /// </summary>
    public HL HL 
    {
			get {return hL;}
			set {hL = value;}
		}
		
    /// <summary>
    /// Segment Name: Subscriber Demographic Information
    /// Usage: Optional
    /// Loop: 2000D - SUBSCRIBER_LEVEL
    /// Position: 020
    /// </summary>
    public DMG DMG 
    {
			get {return dMG;}
			set {dMG = value;}
		}
		
    /// <summary>
    /// Segment Name: Subscriber Name
    /// Usage: Required
    /// Loop: 2100D - SUBSCRIBER_NAME
    /// Position: 020
    /// </summary>
    public LOOP_276_2100D Loop_2100D 
    {
			get {return loop_2100D;}
			set {loop_2100D = value;}
		}
		
    /// <summary>
    /// Loop: 2200D
    /// Position: 130
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2200D > Loop_2200D 
    {
			get 
			{
				// The limits are written on every read rather than in the constructor. A
				// collection swapped in through the setter therefore picks up 0..9999 the next
				// time it is read.
				loop_2200D.MinUse = 0;
				loop_2200D.MaxUse = 9999;
				return loop_2200D; 
			}
			set {loop_2200D = value;}
		}
		
    /// <summary>
    /// Loop: 2000E
    /// Position: 195
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2000E > Loop_2000E 
    {
			get 
			{
				loop_2000E.MinUse = 0;
				loop_2000E.MaxUse = 9999;
				return loop_2000E; 
			}
			set {loop_2000E = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_276_2000D object
    /// </summary>
		public override string XML
		{
			get
			{
				// The SUBSCRIBER_LEVEL wrapper is always written, even when every child renders
				// empty. Children are appended in position order (010, 020, 2100D, 130, 195), so
				// changing the order here changes the output order.
				StringBuilder sbXML = new StringBuilder("<SUBSCRIBER_LEVEL>");
				if (!string.IsNullOrEmpty(hL.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","HL",hL.XML);
				}
				if (!string.IsNullOrEmpty(dMG.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","DMG",dMG.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100D.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100D", loop_2100D.XML);
				}
				if (!string.IsNullOrEmpty(loop_2200D.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2200D", loop_2200D.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000E.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000E", loop_2000E.XML);
				}
				sbXML.Append("</SUBSCRIBER_LEVEL>");
				return sbXML.ToString();
			}
		}
		
    /// <summary>
    /// Sets segment defaults
    /// </summary>
    public void SetDefaults()
    {
		// This sets only the level code. It does not set a child code, unlike the higher levels.
		hL.HierarchicalLevelCode = "22";    
		}
		
		#endregion
	}
}
