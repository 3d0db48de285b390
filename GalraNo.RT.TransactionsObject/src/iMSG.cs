/*
 * COM-visible contract for the message segment: free-form text, printer carriage control code,
 * number and the element list.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iMSG
	{
		string FreeFormMessageText
		{
			get;
			set;
		}
		string PrinterCarriageControlCode
		{
			get;
			set;
		}
		string Number
		{
			get;
			set;
		}
		List<string> DataElements { get;}
	}
}
