namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Operations counting up from ALL at one, each member one above the last, so SPAWN_TEMPLATE is
	/// 25 and LAST is 26.
	/// </summary>
	public enum ImGearPDFPermReqOpr : uint
	{
		ALL = 1,
		CREATE,
		DELETE,
		MODIFY,
		COPY,
		ACCESSIBLE,
		SELECT,
		OPEN,
		SECURE,
		PRINT_HIGH,
		PRINT_LOW,
		FILL_IN,
		ROTATE,
		CROP,
		SUMMARIZE,
		INSERT,
		REPLACE,
		REORDER,
		FULL_SAVE,
		IMPORT,
		EXPORT,
		ANY,
		UNKNOWNOPR,
		SUBMIT_STANDALONE,
		SPAWN_TEMPLATE,
		LAST
	}
}
