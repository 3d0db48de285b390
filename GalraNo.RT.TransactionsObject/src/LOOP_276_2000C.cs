/*
 * Models one service-provider level of a 276 transaction: an HL segment, its 2100C loops and the
 * 2000D subscriber levels under it. The constructor builds every part up front. Each collection
 * getter resets its repeat limits before returning, and XML emits HL, then LOOP_2100C, then
 * LOOP_2000D inside one provider element, skipping parts with empty output. SetDefaults writes
 * fixed HL codes.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_276_2000C : X12Item, iLOOP_276_2000C
	{
    private HL hL;
		private X12Collection< LOOP_276_2100C > loop_2100C;    
		private X12Collection< LOOP_276_2000D > loop_2000D;
		
		public LOOP_276_2000C()
		{
			hL = new HL();
			loop_2100C = new X12Collection< LOOP_276_2100C > ();
			loop_2000D = new X12Collection< LOOP_276_2000D > ();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Service Provider Hierarchical Level
    /// Usage: Required
    /// Loop: 2000C - SERVICE_PROVIDER_LEVEL
    /// Position: 010
    /// </summary>
    public HL HL 
    {
			get {return hL;}
			set {hL = value;}
		}
		
    /// <summary>
    /// Loop: 2100C
    /// Position: 020
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2100C > Loop_2100C 
    {
			get 
			{
				loop_2100C.MinUse = 1;
				loop_2100C.MaxUse = 9999;
				return loop_2100C; 
			}
			set {loop_2100C = value;}
		}
		
    /// <summary>
    /// Loop: 2000D
    /// Position: 110
    /// Loop Repeat: 9999
    /// </summary>
    public X12Collection< LOOP_276_2000D > Loop_2000D 
    {
			get 
			{
				// Unlike the child-level collections in 2000A and 2000B, this one sets MinUse to
				// 1, so at least one 2000D level is expected beneath a provider.
				loop_2000D.MinUse = 1;
				loop_2000D.MaxUse = 9999;
				return loop_2000D; 
			}
			set {loop_2000D = value;}
		}
		
    /// <summary>
    /// XML output of the LOOP_276_2000C object
    /// </summary>
		public override string XML
		{
			get
			{
				StringBuilder sbXML = new StringBuilder("<SERVICE_PROVIDER_LEVEL>");
				if (!string.IsNullOrEmpty(hL.XML)) 
				{
					// The HL segment's own XML is nested inside an HL element, so the output holds
					// two levels for this segment.
					sbXML.AppendFormat("<{0}>{1}</{0}>","HL",hL.XML);
				}
				if (!string.IsNullOrEmpty(loop_2100C.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2100C", loop_2100C.XML);
				}
				if (!string.IsNullOrEmpty(loop_2000D.XML)) 
				{
          sbXML.AppendFormat("<{0}>{1}</{0}>", "LOOP_2000D", loop_2000D.XML);
				}
				sbXML.Append("</SERVICE_PROVIDER_LEVEL>");
				return sbXML.ToString();
			}
		}
		
    /// <summary>
    /// Sets segment defaults
    /// </summary>
    public void SetDefaults()
    {
		// Calling this again just rewrites the same two values, so repeated calls change nothing
		// further.
		hL.HierarchicalLevelCode = "19";
		hL.HierarchicalChildCode = "1";    
		}
		
		#endregion
	}
}
