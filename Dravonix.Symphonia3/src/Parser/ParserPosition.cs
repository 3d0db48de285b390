/*
 * Holds an opaque parser position object, set once in the constructor and read back through Data.
 */
using Dravonix.Symphonia3.Parser;
namespace Dravonix.Symphonia3.Parser {
	internal sealed class ParserPosition {
		private object data;

		internal object Data {
			get {
				return data;
			}
		}

		internal ParserPosition (object position) {
			data = position;
		}
	}
}
