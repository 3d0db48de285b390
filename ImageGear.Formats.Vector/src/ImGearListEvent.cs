/*
 * Extends ImGearEvent with an MRD list and a long index. YB and ZB run the base TB or UB init and
 * then store both values; the constructors delegate to them, and WB and XB expose the stored
 * values.
 */
namespace A
{
	/// <summary>
	/// An event that refers to an item of a list.
	/// </summary>
	internal class ImGearListEvent : ImGearEvent, KED, JED
	{
		private MRD list;
		private long index;

		/// <summary>
		/// Leaves list null and index 0 until YB or ZB is called.
		/// </summary>
		public ImGearListEvent() : base()
		{
		}

		public ImGearListEvent(string eventType, bool canBubble, bool cancelable, MRD list, long index)
		{
			YB(eventType, canBubble, cancelable, list, index);
		}

		public ImGearListEvent(string namespaceUri, string eventType, bool canBubble, bool cancelable, MRD list, long index)
		{
			ZB(namespaceUri, eventType, canBubble, cancelable, list, index);
		}

		public MRD WB
		{
			get { return list; }
		}

		public long XB
		{
			get { return index; }
		}

		public void YB(string eventType, bool canBubble, bool cancelable, MRD list, long index)
		{
			TB(eventType, canBubble, cancelable);
			this.list = list;
			this.index = index;
		}

		public void ZB(string namespaceUri, string eventType, bool canBubble, bool cancelable, MRD list, long index)
		{
			UB(namespaceUri, eventType, canBubble, cancelable);
			this.list = list;
			this.index = index;
		}
    }
}
