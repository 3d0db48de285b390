/*
 * Six resolution steps numbered 0 to 5, with PCDRES_BASE at 3.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum PCDResConstants
	{
		PCDRES_BASE_OVER_64,
		PCDRES_BASE_OVER_16,
		PCDRES_BASE_OVER_4,
		PCDRES_BASE,
		PCDRES_4BASE,
		PCDRES_16BASE
	}
}
