/*
 * Base for repeating message components. MinAllowed and MaxAllowed come from the wrapped element's
 * metadata repeat limits. Emptiness and removal are forwarded to the element. SetEmpty and
 * RemoveElementAt are virtual, so derived components can do more when instances are removed.
 */
using Dravonix.FixIt;
using Dravonix.Symphonia3.MessageComponents;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.Static
{
	public abstract class RepeatingMessageComponent : MessageComponent, IRepeatingMessageComponent
	{
		#region RepeatingMessageComponent - Constructor
		protected RepeatingMessageComponent(IMessageElement element, 
			Message rootMessage) : base(element, rootMessage)
		{}
		#endregion

		#region IRepeatingMessageElement Members

		public int MinAllowed
		{
			get
			{
				return elem.MetaData.MinRepeat;
			}
		}

		public int MaxAllowed
		{
			get 
			{
				return elem.MetaData.MaxRepeat;
			}
		}

		/// <summary>
		/// Removes every repeated instance at once through the element, instead of removing them
		/// one index at a time.
		/// </summary>
		public virtual void SetEmpty()
		{
			elem.RemoveAllElements();
		}

		public bool IsEmpty
		{
			get
			{
				return elem.IsEmpty;
			}
		}

		public virtual void RemoveElementAt(int index)
		{
			elem.RemoveElementAt(index);
		}

		#endregion
	}
}
