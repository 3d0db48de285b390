/*
 * Shares one tag lookup among metadata formats: subclasses only report how many records they hold
 * and return one by index, and Format and FormatName identify the format to
 * ImGearMetadataDictionary.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Metadata
{
	abstract class MetadataFormatBase
	{
		public ImGearMetadataFormats Format;

		public string FormatName;

		public MetadataFormatBase(ImGearMetadataFormats format, string formatName)
		{
			Format = format;
			FormatName = formatName;
		}

		/// <summary>
		/// Scans in index order and returns the first record with a matching tag, or null when none
		/// matches or the format holds no records.
		/// </summary>
		public IImGearMetadataDictRecord FindRecordByTag(int tag)
		{
			IImGearMetadataDictRecord found = null;
			int count = GetRecordCount();
			for (int index = 0; index < count; index++)
			{
				IImGearMetadataDictRecord record = GetRecord(index);
				if (record.Tag == tag)
				{
					found = record;
					break;
				}
			}
			return found;
		}

		protected abstract IImGearMetadataDictRecord GetRecord(int Index);

		protected abstract int GetRecordCount();
	}
}
