using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Subscriber additional information loop. It wraps a single III segment and repeats up to 10
	/// times under 2110C.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_271_2115C : X12Item, iLOOP_271_2115C
	{
  private III iII;

		public LOOP_271_2115C()
		{
			iII = new III();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Subscriber Eligibility or Benefit Additional Information
    /// Usage: Situational
    /// Loop: 2115C - SUBSCRIBER_ELIGIBILITY_BENEFIT_ADDITIONAL_INFORMATION
    /// Position: 010
    /// </summary>
    public III III 
    {
			get {return iII;}
			set {iII = value;}
		}

    /// <summary>
    /// XML output of the LOOP_271_2115C object
    /// </summary>
		public override string XML
		{
			get
			{
				// The wrapper is always written. The III element appears only when III renders
				// non-empty text.
				StringBuilder sbXML = new StringBuilder("<SUBSCRIBER_ELIGIBILITY_BENEFIT_ADDITIONAL_INFORMATION>");
				if (!string.IsNullOrEmpty(iII.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","III",iII.XML);
				}
				sbXML.Append("</SUBSCRIBER_ELIGIBILITY_BENEFIT_ADDITIONAL_INFORMATION>");
				return sbXML.ToString();
			}
		}
		
		#endregion
	}
}
