/*
 * COM-visible contract for the street address segment: two address lines and the element list.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iN3
	{
		string AddressLine1
		{
			get;
			set;
		}
		string AddressLine2
		{
			get;
			set;
		}
        List<string> DataElements { get; }
	}
}
