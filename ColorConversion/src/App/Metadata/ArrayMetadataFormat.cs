/*
 * Serves a metadata format from a fixed array of record structs given at construction, which
 * MetadataFormatBase.FindRecordByTag walks through the two overrides, so the array must not be
 * null.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Metadata
{
	class ArrayMetadataFormat : MetadataFormatBase
	{
		private ImGearCommonMetadataDictRecord[] records;

		public ArrayMetadataFormat(ImGearMetadataFormats format, string formatName, ImGearCommonMetadataDictRecord[] records)
			: base(format, formatName)
		{
			this.records = records;
		}

		/// <summary>
		/// Each record is a struct, so the returned interface holds a boxed copy; setting Tag or
		/// Name on it leaves the array unchanged.
		/// </summary>
		protected override IImGearMetadataDictRecord GetRecord(int Index)
		{
			return this.records[Index];
		}

		protected override int GetRecordCount()
		{
			return this.records.Length;
		}
	}
}
