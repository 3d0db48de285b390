/*
 * COM-visible contract for the provider information loop, exposing its LX, NM1, N4 and PLA
 * segments and its PER collection as read-write properties.
 */
using System.Runtime.InteropServices;

namespace GalraNo.RT.TransactionsObject
{
	[ComVisible(true)]
	public interface iLOOP_834_2310
	{
		LX LX
		{
			get;
			set;
		}
		NM1 NM1
		{
			get;
			set;
		}
		N4 N4
		{
			get;
			set;
		}
		X12Collection<PER> PER
		{
			get;
			set;
		}
		PLA PLA
		{
			get;
			set;
		}
	}
}
