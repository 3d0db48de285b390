/*
 * Holds the shared string A used as the group of every XMD.
 */
#pragma warning disable 1591

namespace A
{
	internal class YMD
	{
		public YMD()
		{

		}


		public static readonly string A = JZD.B(10862);
	}
}
