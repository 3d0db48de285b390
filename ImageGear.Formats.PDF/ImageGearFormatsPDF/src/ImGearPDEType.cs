namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Element kinds numbered from zero in the order listed; LASTTYPE comes after every other
	/// member, so inserting a member shifts all later values.
	/// </summary>
	public enum ImGearPDEType
	{
		CONTENT,
		TEXT,
		PATH,
		IMAGE,
		FORM,
		POSTSCRIPT,
		XOBJECT,
		CLIP,
		FONT,
		COLORSPACE,
		GSTATE,
		PLACE,
		CONTAINER,
		SYSFONT,
		PATTERN,
		DEVICENCOLORS,
		SHADING,
		GROUP,
		UNKNOWN,
		BEGIN_CONTAINER,
		END_CONTAINER,
		BEGIN_GROUP,
		END_GROUP,
		XGROUP,
		SOFTMASK,
		SYSENCODING,
		DOC,
		PAGE,
		READER,
		WRITER,
		TEXTITEM,
		LASTTYPE
	}
}
