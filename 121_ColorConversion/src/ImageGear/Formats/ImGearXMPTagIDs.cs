namespace ImageGear.Formats;

public enum ImGearXMPTagIDs
{
	/// <summary>
	/// Members carry implicit values counting up from zero, so reordering them changes every value.
	/// </summary>
	FORMAT,
	Description,
	About,
	Namespace,
	Prefix,
	URI,
	Properties,
	Property,
	Value,
	Bag,
	Seq,
	Alt,
	Item,
	Lang,
	Struct,
	Qualifiers,
	Qualifier
}
