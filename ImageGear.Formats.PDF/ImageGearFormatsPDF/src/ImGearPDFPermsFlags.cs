namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Permission bits stored as uint; ALL sets every bit, SETTABLE is 60, which equals
	/// PRINT|EDIT|COPY|EDIT_NOTES, and USER is ALL without OPEN and SECURE.
	/// </summary>
	public enum ImGearPDFPermsFlags : uint
	{
		NONE,
		OPEN = 1,
		SECURE = 2,
		PRINT = 4,
		EDIT = 8,
		COPY = 16,
		EDIT_NOTES = 32,
		SAVE_AS = 64,
		EXT = 128,
		FILL_AND_SIGN = 256,
		ACCESSIBLE = 512,
		DOC_ASSEMBLY = 1024,
		HIGH_PRINT = 2048,
		OWNER = 32768,
		FORM_SUBMIT = 65536,
		FORM_SPAWN_TEMPL = 131072,
		ALL = 4294967295,
		SETTABLE = 60,
		USER = 4294967292
	}
}
