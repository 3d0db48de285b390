namespace GalraNo.GaldaRel
{
	/// <summary>
	/// A command that can be performed.
	/// </summary>
	internal interface ICommand
	{
		/// <summary>
		/// Gets a string that describes the current Command.
		/// </summary>
		string Description { get; }

		/// <summary>
		/// Performs the Command. Typically, this is a once-only operation.
		/// </summary>
		void Do();
	}

	/// <summary>
	/// A command that can be performed and reversed.
	/// </summary>
	internal interface IUndoableCommand : ICommand
	{
		/// <summary>
		/// Reverses the Command.
		/// </summary>
		void Undo();
	}
}
