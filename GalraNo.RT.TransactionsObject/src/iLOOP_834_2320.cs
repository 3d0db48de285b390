/*
 * COM-visible contract for the coordination of benefits loop, exposing its COB and N1 segments and
 * its REF and DTP collections.
 */
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iLOOP_834_2320
	{
		COB COB
		{
			get;
			set;
		}
		X12Collection<REF> REF
		{
			get;
			set;
		}
		N1 N1
		{
			get;
			set;
		}
		X12Collection<DTP> DTP
		{
			get;
			set;
		}
	}
}
