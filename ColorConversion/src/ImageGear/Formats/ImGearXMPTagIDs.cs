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
	// Named by the schema accessors (parts 073/234): the root of a schema's own tree and a qualifier's
	// name (new values, only uniqueness matters).
	Global,
	Name,
	// Named by 187's XMP codec, which comes from another version of the toolkit. Its own nodes have new
	// values (only uniqueness matters); the rest name the same nodes as the members above, so that the
	// schema accessors read the trees the codec builds: a schema's tree, its description, a property,
	// its value, arrays and their items, and a namespace registration with its prefix and URI.
	IGXMP_Prefix,
	IGXMP_PropOneValStruct,
	IGXMP_Qualifier,
	IGXMP_Field,
	IGXMP_Lang,
	IGXMP_Schema = Global,
	IGXMP_ChildList = Description,
	IGXMP_Group = Property,
	IGXMP_Properties = Namespace,
	IGXMP_PropName = Prefix,
	IGXMP_PropValue = URI,
	IGXMP_PropSimpleValue = Value,
	IGXMP_PropArrayBag = Bag,
	IGXMP_PropArraySeq = Seq,
	IGXMP_PropArrayAlt = Alt,
	IGXMP_ArrayItem = Item
}
