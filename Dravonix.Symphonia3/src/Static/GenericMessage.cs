namespace Dravonix.Symphonia3.Static {
	using System;
	using System.Collections;

	/// <summary>A message that uses segment indexers only if a strongly-typed message (FIXMessage, UB20Message) is not available</summary>
	public sealed class GenericMessage : Message {
		/// <summary>Weak reference to any item cache</summary>
		private WeakReference items;
		
		/// <summary>Constructor</summary>
		public GenericMessage( IMessageElement element, Message rootMessage ) : base( element, rootMessage ) {
		}
		
		/// <summary>Get the items</summary>
		private ArrayList GetItems() {
			// The cache is held only weakly, so the garbage collector may drop it at any time and
			// the wrappers are then rebuilt on demand.
			ArrayList arr = ( items != null ? (ArrayList) items.Target : null );
			if( arr == null ) {
				// One null slot per element, so the cache length always matches elem.Count at the
				// moment it is built.
				arr = new ArrayList();
				int c = this.elem.Count;
				for( int i = 0; i < c; i++ ) {
					arr.Add( null );
				}
				items = new WeakReference( arr );
			}
			return arr;
		}
		
		/// <summary>Get a component at the specified index</summary>
		public override IMessageComponent this[ int index ] {
			get {
				// Bounds are checked before touching the cache so a bad index reports the caller's
				// value instead of failing inside ArrayList.
				if( index < 0 ) {
					throw new ArgumentOutOfRangeException( "index", index, "index is less than zero" );
				}
				if( index >= this.elem.Count ) {
					throw new ArgumentOutOfRangeException( "index", index, "index is too high" );
				}
				ArrayList items_arr = GetItems();
				IMessageComponent val = (IMessageComponent) items_arr[ index ];
				// Segment wrappers are created lazily and stored, so repeated indexing returns the
				// same instance while the cache survives.
				if( val == null ) {
					IMessageElement elem = this.elem[ index ];
					val = new GenericSegment( elem, (Message)rootMessage );
					items_arr[ index ] = val;
				}
				return val;
			}
		}
		
		/// <summary>Gets a string representation the specified unknown segment</summary>
		public override IMessageComponent GetUnknownSegment( int index ) {
			// Unknown segments are never cached; each call returns a new wrapper.
			return new GenericSegment( this.elem.GetUnknownSegment( index ), (Message)rootMessage );
		}
	}
} // namespace Dravonix.Symphonia3.Static
