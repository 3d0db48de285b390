/*
 * Gives composite components an indexer that wraps each child element on first use. A primitive
 * element becomes a GenericField, and any other element becomes a GenericComposite.
 */
using System;
using System.Collections;
using Dravonix.Symphonia3.MessageComponents;


namespace Dravonix.Symphonia3.Static
{
	public abstract class GenericCompositeBaseComponent : GenericComponent
	{
		protected internal GenericCompositeBaseComponent(IMessageElement element, Message rootMessage)
			: base(element, rootMessage)
		{
		}

		public override IMessageComponent this[int index] {
			get {
				if (index < 0)
					throw new ArgumentOutOfRangeException("index", index, "index is less than zero");
				if (index >= elem.Count)
					throw new ArgumentOutOfRangeException("index", index, "index is too high");

				// The new wrapper is written back into the list GetItems returned, so later
				// lookups of that index reuse it.
				ArrayList items = GetItems();
				IMessageComponent component = (IMessageComponent)items[index];
				if (component == null) {
					IMessageElement childElem = elem[index];
					if (childElem.NodeType == ElementNodeType.Primitive)
						component = new GenericField(childElem, (Message)rootMessage);
					else
						component = new GenericComposite(childElem, (Message)rootMessage);

					items[index] = component;
				}

				return component;
			}
		}
	}
}
