using System;
using System.Diagnostics.CodeAnalysis;
using Dravonix.Utils;
using Dravonix.Symphonia3.Diagnostics;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Static
{
	/// <summary>
	/// This class is similar to a PhysicalElement, but it works at the MessageComponent level
	/// There is a one to one mapping between GenericMessageImpl and MessageComponent
	/// objects
	/// 
	/// GenericMessageImpl may also contain simple fields as direct children
	/// 
	/// GenericMessageImpl items are decorated by GenricSegmentImpls
	/// </summary>
	public abstract class GenericComponent : MessageComponent
	{
        /// <summary>
        /// Constructor.
        /// </summary>
		protected internal GenericComponent (IMessageElement element, Message rootMessage) : base (element, rootMessage)
        {
        }

        /// <summary>
        /// A simple data cache.  Given the number of invocations of this method, this should never be null.
        /// </summary>
        protected internal System.Collections.ArrayList GetItems() 
		{
			// Items are held through a weak reference, so the collector may drop the cache and it
			// is rebuilt as all nulls.
			System.Collections.ArrayList items = (this.items != null) ? (System.Collections.ArrayList)this.items.Target : null;

			if (items == null)
			{
				items = new System.Collections.ArrayList();
				// One slot per child element, filled lazily by callers.
				for (int index = 0, count = this.elem.Count; index < count; index++)
					items.Add (null);
				this.items = new WeakReference (items);
			}

			return items;
		}

        /// <summary>
        /// Contains each of the data items contained in this component.  Not all elements will be containers (e.g. primitive fields) 
        /// and as such may never be instantiated.
        /// </summary>
        private System.WeakReference items = null;

    }
}
