namespace Dravonix.Symphonia3
{
	/// <summary>
	/// IMetaData interface
	/// </summary>
	public interface IMetaData
	{
		/// <summary>
		/// Gets a value indicating the type of data
		/// </summary>
		MetaType	Type				{ get; }

		/// <summary>
		/// Gets a value indicating the primitive data type of the information
		/// </summary>
		DataType	DataType			{ get; }

		/// <summary>
		/// Gets a value indicating the tag name of this definition
		/// </summary>
		string		Name				{ get; }

		/// <summary>
		/// Gets a value indicating the number of sub fields/composites/messages
		/// </summary>
		int			NumChildren			{ get; }

		/// <summary>
		/// Gets a value indicating the minimum number of characters allowed in the data field
		/// </summary>
		int			MinLength			{ get; }

		/// <summary>
		/// Gets a value indicating the maximum number of characters allowed in the data field
		/// </summary>
		int			MaxLength			{ get; }

		/// <summary>
		/// Gets a value indicating the minimum number of times a data field group can repeat
		/// </summary>
		int			MinRepeat			{ get; }

		/// <summary>
		/// Gets a value indicating the maximum number of times a data field group can repeat
		/// </summary>
		int			MaxRepeat			{ get; }

		/// <summary>
		/// Gets a value indicating whether the data field is required
		/// </summary>
		bool		Required			{ get; }

		/// <summary>
		/// Gets a value indicating whether the data field is exposed or just used for computation
		/// </summary>
		bool		Hidden				{ get; }

		/// <summary>
		/// Gets a value indicating whether the data field or composite is part of a group and is one of a selection
		/// </summary>
		bool		ChoiceGroup			{ get; }

		/// <summary>
		/// Gets a value indicating the MetaElement that constructed the IMetaData.
		/// </summary>
		Dravonix.Symphonia3.MetaElements.IMVMessageElement MetaElement { get; }
	}
}
