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
	Qualifier,
	// Named by 187's XMP codec, which builds its own trees with them (new values, only uniqueness
	// matters).
	IGXMP_Schema,
	IGXMP_ChildList,
	IGXMP_Group,
	IGXMP_Prefix,
	IGXMP_Properties,
	IGXMP_PropName,
	IGXMP_PropValue,
	IGXMP_PropSimpleValue,
	IGXMP_PropOneValStruct,
	IGXMP_PropArrayBag,
	IGXMP_PropArraySeq,
	IGXMP_PropArrayAlt,
	IGXMP_ArrayItem,
	IGXMP_Qualifier,
	IGXMP_Field,
	IGXMP_Lang,
	// Named by the schema accessors (parts 073/234): the root of a schema's own tree and a qualifier's
	// name (new values, only uniqueness matters).
	Global,
	Name
}
