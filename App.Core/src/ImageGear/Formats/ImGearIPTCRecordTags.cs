namespace ImageGear.Formats
{
	/// <summary>
	/// The IPTC (IIM) record trees, by record number.
	/// </summary>
	internal enum ImGearIPTCRecordTags
	{
		ENVELOPERECORD = 1,
		APPLICATIONRECORD = 2,
		NEWSPHOTORECORD = 3,
		TEXTRECORD = 7,
		FORMRECORD = 8,
		INFORECORD = 9
	}
}
