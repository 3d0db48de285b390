/*
 * Models one information-receiver level of a 276 transaction: an HL segment, its 2100B loops and
 * the 2000C levels nested under it. All three parts are built in the constructor. The getters of
 * the two collections set their MinUse and MaxUse each time they are read, and XML wraps the
 * parts, in the order declared, inside one receiver element. SetDefaults fills fixed HL codes.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_276_2000B : X12Item, iLOOP_276_2000B
	{
    private HL hL;
		private X12Collection< LOOP_276_2100B > loop_2100B;    
		private X12Collection< LOOP_276_2000C > loop_2000C;
		
		public LOOP_276_2000B()
		{
			hL = new HL();
			loop_2100B = new X12Collection< LOOP_276_2100B > ();
			loop_2000C = new X12Collection< LOOP_276_2000C > ();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Information Receiver Hierarchical Level
    /// Usage: Required
    /// Loop: 2000B - INFORMATION_RECEIVER_LEVEL
    /// Position: 010
    /// </summary>
    public HL HL 
    {
			get {return hL;}
			set {hL = value;}
		}
		
    /// <summary>
    /// Loop: 2100B
    /// Position: 060
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2100B > Loop_2100B 
    {
			get 
			{
				// At least one 2100B entry is expected here, while the 2000C collection below
				// starts at zero; both cap at 9999.
				loop_2100B.MinUse = 1;
				loop_2100B.MaxUse = 9999;
				return loop_2100B; 
			}
			set {loop_2100B = value;}
		}
		
    /// <summary>
    /// Loop: 2000C
    /// Position: 100
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2000C > Loop_2000C 
    {
			get 
			{
				loop_2000C.MinUse = 0;
				loop_2000C.MaxUse = 9999;
				return loop_2000C; 
			}
			set {loop_2000C = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_276_2000B object
    /// </summary>
		public override string XML
		{
			get
			{
				StringBuilder sbXML = new StringBuilder("<INFORMATION_RECEIVER_LEVEL>");
				// XML reads the fields directly, so rendering does not pass through the getters
				// and does not reset the use limits.
				if (!string.IsNullOrEmpty(hL.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","HL",hL.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100B.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100B", loop_2100B.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000C.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000C", loop_2000C.XML);
				}
				sbXML.Append("</INFORMATION_RECEIVER_LEVEL>");
				return sbXML.ToString();
			}
		}
		
    /// <summary>
    /// Sets segment defaults
    /// </summary>
    public void SetDefaults()
    {
		// Only the HL segment is touched; the collections and their contents stay as they are.
		hL.HierarchicalLevelCode = "21";
		hL.HierarchicalChildCode = "1";    
		}
		
		#endregion
	}
}
