namespace Dravonix.Symphonia3.MessageComponents {
	using System;

	using Dravonix.Symphonia3.Definition;

	/// <summary>A structure that stores separators during a parse, used by SeparatorMgmtDefn</summary>
	internal sealed class SeparatorStack {
		/// <summary>The array of separators</summary>
		private SeparatorDefn.SeparatorType[] seps;

		/// <summary>The number of separators in the array</summary>
		private int count;

		/// <summary>The initial size of the array</summary>
		private static readonly int DEFAULT_SIZE = 5;

		/// <summary>Constructor</summary>
		internal SeparatorStack() {
			// Start small; Push doubles capacity, so five becomes 10, then 20.
			seps = new SeparatorDefn.SeparatorType[SeparatorStack.DEFAULT_SIZE];
			count = 0;
		}

		/// <summary>Pushes a separator onto the stack</summary>
		internal void Push( SeparatorDefn.SeparatorType sep ) {
			if( count >= seps.Length ) {
				SeparatorDefn.SeparatorType[] arr = new SeparatorDefn.SeparatorType[seps.Length * 2];
				Array.Copy( seps, 0, arr, 0, seps.Length );
				seps = arr;
			}
			seps[count++] = sep;
		}
		
		/// <summary>Peeks at the top of the stack</summary>
		internal SeparatorDefn.SeparatorType Peek() {
			// Peek and Pop do not check for an empty stack; Peek on empty indexes -1 and Pop makes
			// count negative.
			return seps[count - 1];
		}
		
		/// <summary>Pops the top of the stack</summary>
		internal void Pop() {
			count--;
		}
		
		/// <summary>Clears the stack</summary>
		internal void Clear() {
			// Clear only resets the count; old entries stay in the array but are beyond count and
			// ignored.
			count = 0;
		}
		
		/// <summary>Gets the number of separators in the stack</summary>
		internal int Count {
			get {
				return count;
			}
		}

		/// <summary>Gets the separator at the specified index</summary>
		internal SeparatorDefn.SeparatorType this[int index] {
			get {
				// The indexer reads the raw array, so indexes at or above Count may return stale
				// values instead of throwing.
				return seps[index];
			}
		}

		/// <summary>True if the specified separator is on the stack, else false</summary>
		internal bool OnStack( SeparatorDefn.SeparatorType sep ) {
			// Linear scan of live entries only; the stack stays small so this is cheap.
			for( int i = 0; i < count; i++ ) {
				if( seps[i] == sep ) {
					return true;
				}
			}
			return false;
		}
	} // class SeparatorStack
} // namespace Dravonix.Symphonia3.MessageComponents
