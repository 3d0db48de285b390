/*
 * Declares the selection shape and data that every selectable mark reports.
 */
namespace ImageGear.ART
{
	public abstract class ImGearARTSelection
	{
		internal abstract ImGearARTSelectionType SelectionType
		{
			get;
		}

		internal abstract object SelectionData
		{
			get;
		}

		protected ImGearARTSelection()
		{
		}
	}
}
