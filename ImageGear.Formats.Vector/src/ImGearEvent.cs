/*
 * Holds DOM-style event state: type, optional namespace URI, bubble and cancel flags, phase,
 * targets and a time stamp. The constructors delegate to the TB or UB init methods, which set type
 * and flags. The read-only properties expose the fields, while Target, CurrentTarget, EventPhase
 * and PropagationStopped are internal fields writable from within the assembly.
 */
using System;

namespace A
{
	/// <summary>
	/// A DOM event with its type, targets, phase and time stamp.
	/// </summary>
	internal class ImGearEvent : JED
	{
		internal bool PropagationStopped;
		internal NCD Target;
		internal NCD CurrentTarget;
		private bool bubbles;
		private bool cancelable;
		private string namespaceUri;
		protected string eventType;
		internal RND EventPhase = RND.B;
		/// <summary>
		/// Set when the object is constructed; neither init method resets it, so reinitialising
		/// keeps the original time.
		/// </summary>
		private DateTime timeStamp = DateTime.Now;

		public ImGearEvent()
		{
		}

		public ImGearEvent(string eventType, bool canBubble, bool cancelable)
		{
			TB(eventType, canBubble, cancelable);
		}

		public ImGearEvent(string namespaceUri, string eventType, bool canBubble, bool cancelable)
		{
			UB(namespaceUri, eventType, canBubble, cancelable);
		}

		public string HB
		{
			get { return eventType; }
		}

		public NCD IB
		{
			get { return Target; }
		}

		public NCD JB
		{
			get { return CurrentTarget; }
		}

		public RND KB
		{
			get { return EventPhase; }
		}

		public bool LB
		{
			get { return bubbles; }
		}

		public bool MB
		{
			get { return cancelable; }
		}

		public DateTime NB
		{
			get { return timeStamp; }
		}

		public string OB
		{
			get { return namespaceUri; }
		}

		public void TB(string eventType, bool canBubble, bool cancelable)
		{
			// Cleared so that an event reinitialised through TB does not keep a URI from an
			// earlier UB call.
			namespaceUri = null;
			this.eventType = eventType;
			bubbles = canBubble;
			this.cancelable = cancelable;
		}

		public void UB(string namespaceUri, string eventType, bool canBubble, bool cancelable)
		{
			// An empty URI is stored as null, so OB returns null for both "" and null.
			this.namespaceUri = (namespaceUri == "") ? null : namespaceUri;
			this.eventType = eventType;
			bubbles = canBubble;
			this.cancelable = cancelable;
		}
	}
}
