/*
 * Read-only view of a field definition: hidden and required flags, alignment, length and repeat
 * bounds, data type, default value, validation table, and the composite used when IsComposite
 * holds.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVField
	/// </summary>
	public interface IMVField: IMVMessageElement
	{
		bool					Hidden					{ get; }
		bool					Required				{ get; }
		Alignment				Alignment				{ get; }
		int						MinLength				{ get; }
		int						MaxLength				{ get; }
		int						MinRepeats				{ get; }
		int						MaxRepeats				{ get; }
		bool					IsComposite				{ get; }
		DataType				Datatype				{ get; }
		string					DefaultValue			{ get; }
		IMVValidationTable		ValidationTable			{ get; }
		IMVComposite			Composite				{ get; }

		/// <summary>
		/// VariableType is a VariableTypeField (Basic, Custom, Array or Composite), and separate
		/// getters expose the data type, composite, custom and array forms.
		/// </summary>
		bool					IsVariableTypeField		{ get; }
		VariableTypeField		VariableType			{ get; }
		DataType				VariableDataType		{ get; }
		IMVComposite			VariableCompositeType	{ get; }
		IMVCustom				VariableCustomType		{ get; }
		IMVArray				VariableArrayType		{ get; }

		string					SituationalRule			{ get; }
		IMVAdvancedValidation	AdvancedValidationRules	{ get; }

		/// <summary>
		/// These Has flags sit beside SituationalRule, AdvancedValidationRules and field presence
		/// indicator support.
		/// </summary>
		bool					HasSituationalRule		{ get; }
		bool					HasAdvancedValidationRules	{ get; }
		bool					HasFieldPresenceIndicator	{ get; }
	}
}
