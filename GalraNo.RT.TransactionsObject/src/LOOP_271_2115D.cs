using System;
using System.Text;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	/// <summary>
	/// Dependent additional information loop. It wraps a single III segment and repeats up to 10
	/// times under 2110D.
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	[ComVisible(true)]
	[Serializable()]
	public class LOOP_271_2115D : X12Item, iLOOP_271_2115D
	{
  private III iII;

		public LOOP_271_2115D()
		{
			iII = new III();
		}
		
		#region Public Members
		
    /// <summary>
    /// Segment Name: Dependent Eligibility or Benefit Additional Information
    /// Usage: Situational
    /// Loop: 2115D - DEPENDENT_ELIGIBILITY_BENEFIT_ADDITIONAL_INFORMATION
    /// Position: 010
    /// </summary>
    public III III 
    {
			get {return iII;}
			set {iII = value;}
		}

    /// <summary>
    /// XML output of the LOOP_271_2115D object
    /// </summary>
		public override string XML
		{
			get
			{
				// The wrapper is emitted even when III renders empty, so an untouched loop still
				// yields an empty element pair.
				StringBuilder sbXML = new StringBuilder("<DEPENDENT_ELIGIBILITY_BENEFIT_ADDITIONAL_INFORMATION>");
				if (!string.IsNullOrEmpty(iII.XML)) 
				{
					sbXML.AppendFormat("<{0}>{1}</{0}>","III",iII.XML);
				}
				sbXML.Append("</DEPENDENT_ELIGIBILITY_BENEFIT_ADDITIONAL_INFORMATION>");
				return sbXML.ToString();
			}
		}
		
		#endregion
	}
}
