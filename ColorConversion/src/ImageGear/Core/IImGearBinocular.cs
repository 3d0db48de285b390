/*
 * Declares contracts for shapes, color books and their colors, DICOM display settings,
 * double-precision points and rectangles, metadata records and orientation. The interfaces hold
 * only property and method signatures; ImGearCommonMetadataDictRecord implements the metadata
 * record one.
 */
namespace ImageGear.Core
{
	/// <summary>
	/// Describes a shape given by two corner points and a Distance, on top of IImGearShape.
	/// </summary>
	public interface IImGearBinocular : IImGearShape
	{
		ImGearPoint LeftTop
		{
			get;
			set;
		}

		ImGearPoint RightBottom
		{
			get;
			set;
		}

		int Distance
		{
			get;
			set;
		}
	}

	public interface IImGearColorBook
	{
		string FileName
		{
			get;
		}

		string Title
		{
			get;
		}

		string Prefix
		{
			get;
		}

		string Postfix
		{
			get;
		}

		string Description
		{
			get;
		}

		int NumberOfColors
		{
			get;
		}

		int ColorsPerPage
		{
			get;
		}

		int KeyColorPage
		{
			get;
		}

		ImGearColorSpaceIDs ColorType
		{
			get;
		}

		ImGearColorBookColor[] Colors
		{
			get;
		}

		ImGearSpotColorVendorID VendorID
		{
			get;
		}
	}

	public interface IImGearColorBookColor
	{
		string Name
		{
			get;
		}

		long ID
		{
			get;
		}

		ImGearPixel GetColorValueCopy();
	}

	public interface IImGearDICOMDisplaySettings
	{
		ImGearLUT DisplaySummaryLUT
		{
			get;
		}

		void UpdateDisplaySummaryLUT(ImGearDIB dib);

		ImGearLUT BuildSummaryLUT(ImGearDIB dib);

		bool Inverted
		{
			get;
			set;
		}

		IImGearDICOMDisplaySettings Clone();
	}

	public interface IImGearDoublePoint
	{
		double X
		{
			get;
			set;
		}

		double Y
		{
			get;
			set;
		}

		void Offset(double offsetX, double offsetY);
	}

	public interface IImGearDoubleRectangle : IImGearShape
	{
		double Left
		{
			get;
			set;
		}

		double Top
		{
			get;
			set;
		}

		double Right
		{
			get;
			set;
		}

		double Bottom
		{
			get;
			set;
		}

		double Width
		{
			get;
		}

		double Height
		{
			get;
		}

		bool IsWellFormed();

		bool IsEmpty();

		void Empty();

		void Offset(double offsetX, double offsetY);

		bool Intersect(IImGearDoubleRectangle rect);

		void CopyFrom(IImGearDoubleRectangle rect);
	}

	public interface IImGearEllipse : IImGearShape
	{
		ImGearPoint LeftTop
		{
			get;
			set;
		}

		ImGearPoint RightBottom
		{
			get;
			set;
		}
	}

	/// <summary>
	/// Record contract the metadata formats store; Tag is the key that FindRecordByTag and
	/// AddOrReplaceRecord compare, and a record with Tag 0 and Name "Unknown" is what
	/// ImGearMetadataDictionary.LookUp returns when no format has the tag.
	/// </summary>
	public interface IImGearMetadataDictRecord
	{
		int Tag
		{
			get;
			set;
		}

		string Name
		{
			get;
			set;
		}
	}

	public interface IImGearOrientation
	{
		ImGearOrientationModes Value
		{
			get;
			set;
		}

		void Rotate(ImGearRotationValues rotationValue);

		void Flip(ImGearFlipModes flipMode);

		void SetToDefault();
	}
}
