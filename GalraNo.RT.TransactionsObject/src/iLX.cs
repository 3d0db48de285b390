/*
 * COM-visible contract for the LX segment. It exposes SegmentName, which LX stores but does not
 * write to XML.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iLX
	{
		string AssignedNumber
		{
			get;
			set;
		}
		string SegmentName
		{
			get;
			set;
		}
		List<string> DataElements { get;}
	}
}
