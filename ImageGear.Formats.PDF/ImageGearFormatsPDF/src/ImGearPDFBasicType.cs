namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// PDF basic object kinds numbered from zero, with NULL as zero.
	/// </summary>
	public enum ImGearPDFBasicType
	{
		NULL,
		INTEGER,
		FIXED,
		BOOLEAN,
		NAME,
		STRING,
		DICTIONARY,
		ARRAY,
		STREAM
	}
}
