namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Permission request object kinds counting up from DOC at one; LAST ends the list.
	/// </summary>
	public enum ImGearPDFPermReqObj : uint
	{
		DOC = 1,
		PAGE,
		LINK,
		BOOKMARK,
		THUMBNAIL,
		ANNOT,
		FORM,
		SIGNATURE,
		LAST
	}
}
