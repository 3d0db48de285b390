namespace Dravonix.Symphonia3
{
	/// <summary>
	/// IRepeatingMessageComponent interface
	/// </summary>
	public interface IRepeatingMessageComponent : IMessageComponent
	{
		/// <summary>
		/// Gets a value indicating the minimum number of times this component can legally repeat
		/// </summary>
		int	MinAllowed
		{ get; }

		/// <summary>
		/// Gets a value indicating the maximum number of times this component can legally repeat
		/// </summary>
		int	MaxAllowed
		{ get; }

		/// <summary>
		/// Clears the component of all data (sets back to initial state)
		/// </summary>
		void SetEmpty();

		/// <summary>
		/// Gets a value indicating if the component is empty (all fields are empty)
		/// </summary>
		bool IsEmpty
		{ get; }

		/// <summary>
		/// Removes the repeat at the given index
		/// </summary>
		/// <param name="index">index of repeat to remove</param>
		/// <remarks>no-op if there is not a repeat at the given index</remarks>
		void RemoveElementAt(int index);
	}
}
