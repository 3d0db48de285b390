/*
 * Abstract selection contract: each subclass reports its selection type and exposes its points as
 * a read-only collection.
 */
using System.Collections.ObjectModel;

using ImageGear.Core;

namespace ImageGear.ART
{
	public abstract class ImGearARTSelection
	{
		public abstract ImGearARTSelectionType SelectionType { get; }
		public abstract ReadOnlyCollection<ImGearPoint> SelectionPoints { get; }
	}
}
