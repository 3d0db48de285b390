/*
 * COM-visible contract for the loop header: its identifier code and its element list.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iLS
	{
		string LoopIdentifierCode
		{
			get;
			set;
		}
		List<string> DataElements { get;}
	}
}
