/*
 * Models one information-source level of a 276 transaction as an HL segment plus two child
 * collections, the 2100A loops and the nested 2000B levels. The constructor creates all three
 * parts, so a fresh object can be filled and rendered at once. The collection getters stamp repeat
 * limits on each read, XML renders the parts in a fixed order, and SetDefaults may run before or
 * after filling.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_276_2000A : X12Item, iLOOP_276_2000A
	{
    private HL hL;
		private X12Collection< LOOP_276_2100A > loop_2100A;    
		private X12Collection< LOOP_276_2000B > loop_2000B;
		
		public LOOP_276_2000A()
		{
			hL = new HL();
			loop_2100A = new X12Collection< LOOP_276_2100A > ();
			loop_2000B = new X12Collection< LOOP_276_2000B > ();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Information Source Hierarchical Level
    /// Usage: Required
    /// Loop: 2000A - INFORMATION_SOURCE_LEVEL
    /// Position: 010
    /// </summary>
    public HL HL 
    {
			get {return hL;}
			set {hL = value;}
		}
		
    /// <summary>
    /// Loop: 2100A
    /// Position: 020
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2100A > Loop_2100A 
    {
			get 
			{
				// Limits are rewritten on every read, so a collection assigned through the setter
				// gets 1 to 9999 at its next get, and other limits set on it are overwritten.
				loop_2100A.MinUse = 1;
				loop_2100A.MaxUse = 9999;
				return loop_2100A; 
			}
			set {loop_2100A = value;}
		}
		
    /// <summary>
    /// Loop: 2000B
    /// Position: 050
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2000B > Loop_2000B 
    {
			get 
			{
				loop_2000B.MinUse = 0;
				loop_2000B.MaxUse = 9999;
				return loop_2000B; 
			}
			set {loop_2000B = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_276_2000A object
    /// </summary>
		public override string XML
		{
			get
			{
				StringBuilder sbXML = new StringBuilder("<INFORMATION_SOURCE_LEVEL>");
				// A part whose XML is null or empty adds no element, so unfilled parts leave no
				// empty tags; order is HL, LOOP_2100A, LOOP_2000B.
				if (!string.IsNullOrEmpty(hL.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","HL",hL.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100A.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100A", loop_2100A.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000B.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000B", loop_2000B.XML);
				}
				sbXML.Append("</INFORMATION_SOURCE_LEVEL>");
				return sbXML.ToString();
			}
		}
		
    /// <summary>
    /// Sets segment defaults
    /// </summary>
    public void SetDefaults()
    {
		// Writes onto the HL object held now; an HL assigned later through the setter does not
		// receive these codes.
		hL.HierarchicalLevelCode = "20";
		hL.HierarchicalChildCode = "1";    
		}
		
		#endregion
	}
}
