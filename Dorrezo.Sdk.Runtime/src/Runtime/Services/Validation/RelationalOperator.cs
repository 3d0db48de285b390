namespace Dorrezo.Sdk.Runtime.Services.Validation
{
	/// <summary>
	/// Used in dependency validation rules where a rule defines a dependent property with a value to be 
	/// checked against a predefined property value using a specified relational operator
	/// .
	/// </summary>
	public enum RelationalOperator
	{
		/// <summary>
		/// The value to be checked and the value being checked against must be identical.
		/// </summary>
		Equals = 0,
		/// <summary>
		/// The value being checked must be greater than the value being checked against.
		/// </summary>
		GreaterThan = 1,
		/// <summary>
		/// The value being checked must be lower than the value being checked against.
		/// </summary>
		LessThan = 2,

	}
}
