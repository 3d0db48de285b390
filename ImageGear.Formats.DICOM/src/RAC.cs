/*
 * Declares part of a class holding one static flag.
 */
namespace A
{
	internal partial class RAC
	{
		/// <summary>
		/// Stays false until some code assigns it.
		/// </summary>
		static bool IsOnly;
		
		/// <summary>
		/// Private, so only code inside the class can create instances.
		/// </summary>
		private RAC()
		{
		}

		static RAC()
		{
		}
	}
}
