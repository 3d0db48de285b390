/*
 * Holds a metadata format whose records are added at run time, at most one per tag, and exposes
 * them to MetadataFormatBase.FindRecordByTag through the index and count overrides.
 */
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Metadata
{
	class ListMetadataFormat : MetadataFormatBase
	{
		private ArrayList records;

		public ListMetadataFormat(ImGearMetadataFormats format, string formatName)
			: base(format, formatName)
		{
			records = new ArrayList();
		}

		/// <summary>
		/// Removes a record with the same tag and then appends, so a replaced record moves to the
		/// end. Records enter only here, so each tag appears at most once and stopping after the
		/// first match is enough.
		/// </summary>
		public void AddOrReplaceRecord(IImGearMetadataDictRecord record)
		{
			for (int i = 0; i < records.Count; i++)
			{
				if (((IImGearMetadataDictRecord)records[i]).Tag == record.Tag)
				{
					records.RemoveAt(i);
					break;
				}
			}
			records.Add(record);
		}

		protected override IImGearMetadataDictRecord GetRecord(int Index)
		{
			return (IImGearMetadataDictRecord)records[Index];
		}

		protected override int GetRecordCount()
		{
			return records.Count;
		}
	}
}
