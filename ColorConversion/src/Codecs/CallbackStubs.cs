/*
 * Provides two message hooks that ignore their argument and do nothing.
 */
using ImageGear.Core;
using ImageGear.Formats;

namespace Codecs
{
	class CallbackStubs
	{
		public static void Notify(string message)
		{
		}

		public static void Report(string message)
		{
		}
	}
}
