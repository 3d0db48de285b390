/*
 * Keeps static tables that map a metadata format and numeric tag to a named record. The static
 * constructor fills the built-in tables through MetadataFormatTables.InitializeFormatTables before
 * the class is first used. LookUp searches records added at run time ahead of the built-in ones,
 * and AddRecord stores into per-format lists in DynamicFormats. Reset replaces DynamicFormats with
 * an empty list, dropping every added record.
 */
using System;
using System.Collections;
using App.Metadata;

using ImageGear.Formats;


namespace ImageGear.Core
{
	/// <summary>
	/// Value-type record, so every copy, including the boxed one returned through
	/// IImGearMetadataDictRecord, has its own Tag and Name.
	/// </summary>
	public struct ImGearCommonMetadataDictRecord : IImGearMetadataDictRecord
	{
		int Tag_;
		string Name_;

		public int Tag
		{
			get
			{
				return Tag_;
			}
			set
			{
				Tag_ = value;
			}
		}

		public string Name
		{
			get
			{
				return Name_;
			}
			set
			{
				Name_ = value;
			}
		}

		public ImGearCommonMetadataDictRecord(int tag, string name)
		{
			Tag_ = tag;
			Name_ = name;
		}

	}

	public class ImGearMetadataDictionary
	{

		/// <summary>
		/// Built-in formats searched for any format other than DICOM, which uses DicomFormat
		/// instead.
		/// </summary>
		internal static MetadataFormatBase[] CommonFormats;

		internal static MetadataFormatBase DicomFormat;

		/// <summary>
		/// Holds ListMetadataFormat entries, at most one per format when filled through AddRecord;
		/// AddRecord does nothing while this is null, and Reset creates it.
		/// </summary>
		internal static ArrayList DynamicFormats;

		private ImGearMetadataDictionary()
		{
		}

		static ImGearMetadataDictionary()
		{
			MetadataFormatTables.InitializeFormatTables();
		}

		/// <summary>
		/// Added records win: a tag added for a format through AddRecord hides a built-in record
		/// with the same tag. When nothing matches, the result is a new record with tag 0 and name
		/// "Unknown", never null.
		/// </summary>
		public static IImGearMetadataDictRecord LookUp(ImGearMetadataFormats format, int tag)
		{
			IImGearMetadataDictRecord r = null;
			if (DynamicFormats != null)
			{
				if (DynamicFormats.Count > 0)
				{
					for (int ndx = 0; ndx < DynamicFormats.Count; ndx++)
					{
						// The cast relies on DynamicFormats holding only ListMetadataFormat
						// entries, as AddRecord and Reset arrange.
						ListMetadataFormat fmt = (ListMetadataFormat)DynamicFormats[ndx];
						if (fmt.Format == format)
						{
							r = fmt.FindRecordByTag(tag);
							if (r != null)
								return r;
						}
					}
				}
			}

			MetadataFormatBase F = null;

			// DICOM skips the CommonFormats scan and goes straight to DicomFormat; if that is
			// null, only added records can match.
			if (format == ImGearMetadataFormats.DICOM)
			{
				F = DicomFormat;
			}
			else if (CommonFormats != null)
			{
				foreach (object frm in CommonFormats)
				{
					MetadataFormatBase r2 = (MetadataFormatBase)frm;
					if (r2.Format == format)
					{
						F = r2;
						break;
					}
				}
			}
				
			if (F != null)
			{
				r = F.FindRecordByTag(tag);
				if (r != null)
					return r;
			}
			return new ImGearCommonMetadataDictRecord(0, "Unknown");
		}

		/// <summary>
		/// A new format entry takes format.ToString() as its name, and GetFormatName never reads
		/// DynamicFormats, so it keeps reporting the built-in name.
		/// </summary>
		public static void AddRecord(ImGearMetadataFormats format, IImGearMetadataDictRecord record)
		{
			if (DynamicFormats != null)
			{
				if (DynamicFormats.Count > 0)
				{
					for (int ndx = 0; ndx < DynamicFormats.Count; ndx++)
					{
						ListMetadataFormat fmt = (ListMetadataFormat)DynamicFormats[ndx];
						if (fmt.Format == format)
						{
							fmt.AddOrReplaceRecord(record);
							return;
						}
					}
				}
				ListMetadataFormat newFormat = new ListMetadataFormat(format, format.ToString());
				newFormat.AddOrReplaceRecord(record);
				DynamicFormats.Add(newFormat);
			}
		}

		public static void Reset()
		{
			DynamicFormats = new ArrayList();
		}


		/// <summary>
		/// Formats known only through AddRecord report "Unknown" here.
		/// </summary>
		internal static string GetFormatName(ImGearMetadataFormats format)
		{
			if (format == ImGearMetadataFormats.DICOM)
			{
				return DicomFormat.FormatName;
			}
			if (CommonFormats != null)
			{
				foreach (object obj in CommonFormats)
				{
					MetadataFormatBase fmt = (MetadataFormatBase)obj;
					if (fmt.Format == format)
						return fmt.FormatName;
				}
			}
			return "Unknown";
		}

	}

	/// <summary>
	/// Pairs an array with a start index; ArrayAccessor.CreateAccessor(ImGearArrayRef) turns it
	/// into a typed view whose element 0 is Content[Offset].
	/// </summary>
	public struct ImGearArrayRef
	{
		public Array Content;
		public int Offset;
		

		public ImGearArrayRef(Array content, int offset)
		{
			Content = content;
			Offset = offset;
		}

		public ImGearArrayRef(Array content)
		{
			Content = content;
			Offset = 0;
		}
	}
}
