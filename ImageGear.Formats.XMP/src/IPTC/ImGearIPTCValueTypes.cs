using System;

namespace ImageGear.Formats.IPTC
{
	// The IPTC IIM (Information Interchange Model) record 1 and 2 values that ImGearIPTCMetadata reads and
	// writes as structures. Written from ImGearIPTCMetadata's conversions and the IIM specification's text forms.

	/// <summary>Unique Name of Object (1:100): UCD:IPR:ODE:OVI.</summary>
	public struct ImGearIPTCUNO
	{
		public string UCD;
		public string IPR;
		public string ODE;
		public string OVI;
	}

	/// <summary>Object Type Reference (2:03): "NN:name".</summary>
	public struct ImGearIPTCObjectTypeReference
	{
		public ImGearIPTCObjectTypeNumber Number;
		public string Name;

		internal static object FromString(string text)
		{
			string[] parts = text == null ? null : text.Split(new char[] { ':' }, 2);
			int number;
			if (parts == null || parts.Length < 2 || !int.TryParse(parts[0], out number))
				return null;
			return new ImGearIPTCObjectTypeReference() { Number = (ImGearIPTCObjectTypeNumber)number, Name = parts[1] };
		}

		public override string ToString()
		{
			return string.Format("{0}:{1}", ((int)Number).ToString("D2"), Name);
		}
	}

	/// <summary>Object Attribute Reference (2:04): "IPR:NNN:name".</summary>
	public struct ImGearIPTCObjectAttributeReference
	{
		public string IPR;
		public ImGearIPTCObjectAttributeNumber Number;
		public string Name;

		internal static object FromString(string text)
		{
			string[] parts = text == null ? null : text.Split(new char[] { ':' }, 3);
			int number;
			if (parts == null || parts.Length < 3 || !int.TryParse(parts[1], out number))
				return null;
			return new ImGearIPTCObjectAttributeReference() { IPR = parts[0], Number = (ImGearIPTCObjectAttributeNumber)number, Name = parts[2] };
		}

		public override string ToString()
		{
			return string.Format("{0}:{1}:{2}", IPR, ((int)Number).ToString("D3"), Name);
		}
	}

	/// <summary>Subject Reference (2:12): "IPR:NNNNNNNN:subject name:subject matter name:subject detail name".</summary>
	public struct ImGearIPTCSubjectReference
	{
		public string IPR;
		public ImGearIPTCSubjectReferenceNumber Number;
		public string SubjectName;
		public string SubjectMatterName;
		public string SubjectDetailName;

		internal static object FromString(string text)
		{
			string[] parts = text == null ? null : text.Split(new char[] { ':' }, 5);
			int number;
			if (parts == null || parts.Length < 5 || !int.TryParse(parts[1], out number))
				return null;
			return new ImGearIPTCSubjectReference() { IPR = parts[0], Number = (ImGearIPTCSubjectReferenceNumber)number,
				SubjectName = parts[2], SubjectMatterName = parts[3], SubjectDetailName = parts[4] };
		}

		public override string ToString()
		{
			return string.Format("{0}:{1}:{2}:{3}:{4}", IPR, ((int)Number).ToString("D8"), SubjectName, SubjectMatterName, SubjectDetailName);
		}
	}

	/// <summary>Image Type (2:130): component count and colour letter.</summary>
	public struct ImGearIPTCImageType
	{
		public ImGearIPTCImageComponentMode Component;
		public ImGearIPTCImageColourMode Colour;
		public static bool operator ==(ImGearIPTCImageType a, ImGearIPTCImageType b) { return a.Component == b.Component && a.Colour == b.Colour; }
		public static bool operator !=(ImGearIPTCImageType a, ImGearIPTCImageType b) { return !(a == b); }
		public override bool Equals(object obj) { return obj is ImGearIPTCImageType && this == (ImGearIPTCImageType)obj; }
		public override int GetHashCode() { return Component.GetHashCode() ^ Colour.GetHashCode(); }
	}

	/// <summary>Audio Type (2:150): channel count and content letter.</summary>
	public struct ImGearIPTCAudioType
	{
		public ImGearIPTCAudioChannelMode ChannelMode;
		public ImGearIPTCAudioContentType ContentType;
		public static bool operator ==(ImGearIPTCAudioType a, ImGearIPTCAudioType b) { return a.ChannelMode == b.ChannelMode && a.ContentType == b.ContentType; }
		public static bool operator !=(ImGearIPTCAudioType a, ImGearIPTCAudioType b) { return !(a == b); }
		public override bool Equals(object obj) { return obj is ImGearIPTCAudioType && this == (ImGearIPTCAudioType)obj; }
		public override int GetHashCode() { return ChannelMode.GetHashCode() ^ ContentType.GetHashCode(); }
	}

	/// <summary>Picture Number (3:10).</summary>
	public struct ImGearIPTCPictureNumber
	{
		public int DeviceIdentifier;
		public string DateIdentifier;
		public int NumericIdentifier;
		public static bool operator ==(ImGearIPTCPictureNumber a, ImGearIPTCPictureNumber b) { return a.DeviceIdentifier == b.DeviceIdentifier && a.DateIdentifier == b.DateIdentifier && a.NumericIdentifier == b.NumericIdentifier; }
		public static bool operator !=(ImGearIPTCPictureNumber a, ImGearIPTCPictureNumber b) { return !(a == b); }
		public override bool Equals(object obj) { return obj is ImGearIPTCPictureNumber && this == (ImGearIPTCPictureNumber)obj; }
		public override int GetHashCode() { return DeviceIdentifier.GetHashCode() ^ (DateIdentifier == null ? 0 : DateIdentifier.GetHashCode()) ^ NumericIdentifier.GetHashCode(); }
	}

	/// <summary>Colour Representation (3:60).</summary>
	public struct ImGearIPTCColourRepresentation
	{
		public int NumberOfComponents;
		public ImGearIPTCImageBuildUpStructure BuildUpStructure;
		public static bool operator ==(ImGearIPTCColourRepresentation a, ImGearIPTCColourRepresentation b) { return a.NumberOfComponents == b.NumberOfComponents && a.BuildUpStructure == b.BuildUpStructure; }
		public static bool operator !=(ImGearIPTCColourRepresentation a, ImGearIPTCColourRepresentation b) { return !(a == b); }
		public override bool Equals(object obj) { return obj is ImGearIPTCColourRepresentation && this == (ImGearIPTCColourRepresentation)obj; }
		public override int GetHashCode() { return NumberOfComponents.GetHashCode() ^ BuildUpStructure.GetHashCode(); }
	}
}
