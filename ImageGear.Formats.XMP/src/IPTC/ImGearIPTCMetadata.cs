/*
 * Maps IPTC datasets to typed properties over a metadata tree that the base class holds. That root
 * tree has one child per record number (1, 2, 3, 7 or 9). GetRecord finds a child and EnsureRecord
 * adds one when it is missing. Each getter finds its record, reads one dataset by tag, and turns
 * the raw string, string array or numeric array into a nullable value or structured type using the
 * helper converters; a missing record or dataset reads as null. Each setter creates the record
 * only for a non-null value, converts the value back to its stored form, and writes it under a
 * per-record format constant. The helpers work in pairs, one for each direction of conversion.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Formats.IPTC
{
	/// <summary>
	/// Represents IPTC metadata structure.
	/// </summary>
	public class ImGearIPTCMetadata : ImGearFormatMetadata
	{
		/// <summary>
		/// Constructs a new IPTC metadata object.
		/// </summary>
		public ImGearIPTCMetadata() : base(new ImGearMetadataTree(ImGearMetadataFormats.IPTC, Convert.ToInt32(ImGearIPTCTags.Dataset)))
		{
		}

		/// <summary>
		/// Constructs an IPTC metadata object over an existing metadata tree.
		/// </summary>
		internal ImGearIPTCMetadata(ImGearMetadataTree tree) : base(tree)
		{
		}

		#region "Envelope record (Record 1) interface"

		#region "Dataset: Model version"

		/// <summary>
		/// Envelope Dataset: Model Version.
		/// </summary>
		public System.Nullable<ushort> ModelVersion
		{
			// Record 1 is looked up again on every read, so nothing is cached and a record added
			// or filled by another property is seen straight away.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					// GetUInt16Array hands back the stored array and FirstUShort keeps only
					// element 0, so a dataset holding {4, 9} reads as 4; a null or empty array
					// reads as null.
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ModelVersion)));
				}
				// Reached when the root has no record 1 child, so an object built by the public
				// constructor reads null here until some envelope property is set.
				return default(System.Nullable<ushort>);
			}
			// EnsureRecord runs only for a non-null value, so assigning null never creates an
			// empty record 1 just to clear a dataset.
			set {
				if (value.HasValue) {
					this.EnsureRecord(1);
				}
				// GetRecord is called after EnsureRecord because the record may have just been
				// added; with a null value and no record 1, tree stays null and nothing is
				// written.
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					// ToUShortArray turns 4 into {4} and null into null, and that null is what
					// SetValue receives when clearing an existing record; envelope datasets are
					// written with IptcEnvelopeMetadata, record 2 uses ImGearIPTC_APPLICATION,
					// records 3 and 9 use IptcNewsPhotoMetadata, and record 7 uses
					// IPTCPreObjectData.
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ModelVersion), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Destination"

		/// <summary>
		/// Envelope Dataset: Destination.
		/// </summary>
		public string[] Destination
		{
			// Destination is repeatable, so GetStrings returns every stored occurrence as one
			// array instead of a single string.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.Destination));
				}
				return null;
			}
			// The whole array goes to SetStrings in one call; a null array skips record creation,
			// and the null is passed on only when record 1 already exists.
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.Destination), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: File format"

		/// <summary>
		/// Envelope Dataset: File format.
		/// </summary>
		public System.Nullable<ImGearIPTCFileFormatID> FileFormat
		{
			// The first stored ushort is cast straight to ImGearIPTCFileFormatID; an enum cast
			// does not check the value, so any stored number comes back even if no named member
			// matches it.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					// An absent dataset makes FirstUShort return null, which is checked before the
					// cast because GetValueOrDefault would otherwise turn a missing value into 0.
					System.Nullable<ushort> v = this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.FileFormat)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCFileFormatID>);
					}
					return new System.Nullable<ImGearIPTCFileFormatID>((ImGearIPTCFileFormatID)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCFileFormatID>);
			}
			// The value goes enum to int? to ushort? and then into a one-element array, so a
			// format whose underlying value is 3 is stored as {3}; null stays null through every
			// cast.
			set {
				if (value.HasValue) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.FileFormat), this.ToUShortArray((System.Nullable<ushort>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: File format version"

		/// <summary>
		/// Envelope Dataset: File format version.
		/// </summary>
		public System.Nullable<ushort> FileFormatVersion
		{
			// Same read path as ModelVersion: first element of the stored ushort array, or null.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.FileFormatVersion)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.FileFormatVersion), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Service identifier"

		/// <summary>
		/// Envelope Dataset: Service identifier.
		/// </summary>
		public string ServiceIdentifier
		{
			// A single-valued text dataset read with GetString, unlike the repeatable datasets,
			// which use GetStrings.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ServiceIdentifier));
				}
				return null;
			}
			// Only null counts as "no value": an empty string is non-null, so it still creates
			// record 1 and is written.
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ServiceIdentifier), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Envelope number"

		/// <summary>
		/// Envelope Dataset: Envelope number.
		/// </summary>
		public string EnvelopeNumber
		{
			// Text is returned as stored; this class does no number parsing for this dataset.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.EnvelopeNumber));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.EnvelopeNumber), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Product ID"

		/// <summary>
		/// Envelope Dataset: Product ID.
		/// </summary>
		public string[] ProductID
		{
			// Repeatable like Destination; each product ID is one element of the returned array.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ProductID));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ProductID), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Envelope priority"

		/// <summary>
		/// Envelope Dataset: Envelope priority.
		/// </summary>
		public string EnvelopePriority
		{
			// Priority is kept as text here, so callers get the stored characters and not a
			// number.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.EnvelopePriority));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.EnvelopePriority), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Date sent"

		/// <summary>
		/// Envelope Dataset: Date sent.
		/// </summary>
		public string DateSent
		{
			// The date is handled as raw text with no parsing or format check in this class, and
			// the time, release and expiration date and time datasets are handled the same way.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.DateSent));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.DateSent), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Time sent"

		/// <summary>
		/// Envelope Dataset: Time sent.
		/// </summary>
		public string TimeSent
		{
			// Kept as text, alongside DateSent; combining the two values is up to the caller.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.TimeSent));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.TimeSent), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Coded character set"

		/// <summary>
		/// Envelope Dataset: Coded character set.
		/// </summary>
		public string CodedCharacterSet
		{
			// Read and written as a plain string.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.CodedCharacterSet));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.CodedCharacterSet), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: UNO"

		/// <summary>
		/// Envelope Dataset: Unique Name of Object.
		/// </summary>
		public System.Nullable<ImGearIPTCUNO> UNO
		{
			// The stored text is parsed by StringToUNO; malformed text gives null instead of an
			// exception, so a null here can mean either "absent" or "present but unparseable".
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return this.StringToUNO(tree.GetString((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.UNO)));
				}
				return default(System.Nullable<ImGearIPTCUNO>);
			}
			// UNOToString joins the four parts with colons and does not trim them; the length caps
			// apply only when the value is read back.
			set {
				if (value.HasValue) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.UNO), this.UNOToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: ARM identifier"

		/// <summary>
		/// Envelope Dataset: ARM identifier.
		/// </summary>
		public System.Nullable<ushort> ARMIdentifier
		{
			// Numeric envelope dataset stored as a ushort array; only the first element is used.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ARMIdentifier)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ARMIdentifier), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: ARM version"

		/// <summary>
		/// Envelope Dataset: ARM version.
		/// </summary>
		public System.Nullable<ushort> ARMVersion
		{
			// Same ushort path as ARMIdentifier, under its own tag.
			get {
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ARMVersion)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(1);
				}
				ImGearMetadataTree tree = this.GetRecord(1);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcEnvelopeMetadata, (System.Enum)(ImGearIPTCRecord1EnvDatasetTags.ARMVersion), this.ToUShortArray(value));
				}
			}
		}

		#endregion

		#endregion
		#region "Application record (Record 2) interface"

		#region "Dataset: Record 2 version"

		/// <summary>
		/// Application Dataset: Record 2 version.
		/// </summary>
		public System.Nullable<ushort> Record2Version
		{
			// First property of record 2; reads use GetRecord(2), so all application datasets
			// depend on that one child being present.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Record2Version)));
				}
				return default(System.Nullable<ushort>);
			}
			// Creates record 2 (not record 1) for a non-null value, and the write uses the
			// ImGearIPTC_APPLICATION format constant.
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Record2Version), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Object type reference"

		/// <summary>
		/// Application Dataset: Object type reference.
		/// </summary>
		public System.Nullable<ImGearIPTCObjectTypeReference> ObjectTypeReference
		{
			// The text is parsed by ImGearIPTCObjectTypeReference.FromString through
			// StringToObjectTypeReference; text it cannot parse reads as null.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringToObjectTypeReference(tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectTypeReference)));
				}
				return default(System.Nullable<ImGearIPTCObjectTypeReference>);
			}
			// Written back as the value's ToString() text, so reading and writing depend on
			// FromString and ToString agreeing on a format.
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectTypeReference), this.ObjectTypeReferenceToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Object attribute reference"

		/// <summary>
		/// Application Dataset: Object attribute reference.
		/// </summary>
		public ImGearIPTCObjectAttributeReference[] ObjectAttributeReference
		{
			// Each stored string is turned into one ImGearIPTCObjectAttributeReference, and the
			// result keeps the order and count of the stored strings.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringsToObjectAttributeReferences(tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectAttributeReference)));
				}
				return null;
			}
			// Each element becomes its ToString() text before SetStrings stores the array.
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectAttributeReference), this.ObjectAttributeReferencesToStrings(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Object name"

		/// <summary>
		/// Application Dataset: Object name.
		/// </summary>
		public string ObjectName
		{
			// Plain single-valued text dataset of record 2.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectName));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectName), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Edit status"

		/// <summary>
		/// Application Dataset: Edit status.
		/// </summary>
		public string EditStatus
		{
			// Plain text; no check against a list of allowed statuses happens here.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.EditStatus));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.EditStatus), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Editorial update"

		/// <summary>
		/// Application Dataset: Editorial update.
		/// </summary>
		public string EditorialUpdate
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.EditorialUpdate));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.EditorialUpdate), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Urgency"

		/// <summary>
		/// Application Dataset: Urgency.
		/// </summary>
		public string Urgency
		{
			// Urgency stays a string here even though it may hold a digit; the caller parses it if
			// needed.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Urgency));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Urgency), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Subject reference"

		/// <summary>
		/// Application Dataset: Subject reference.
		/// </summary>
		public ImGearIPTCSubjectReference[] SubjectReference
		{
			// Converted element by element through ImGearIPTCSubjectReference.FromString, keeping
			// the stored order.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringsToSubjectReferences(tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.SubjectReference)));
				}
				return null;
			}
			// Each reference is written as its ToString() text.
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.SubjectReference), this.SubjectReferencesToStrings(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Category"

		/// <summary>
		/// Application Dataset: Category.
		/// </summary>
		public string Category
		{
			// Single category string; the repeatable companion is SupplementalCategory.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Category));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Category), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Supplemental category"

		/// <summary>
		/// Application Dataset: Supplemental category.
		/// </summary>
		public string[] SupplementalCategory
		{
			// Repeatable: every supplemental category comes back in one array.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.SupplementalCategory));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.SupplementalCategory), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Fixture identifier"

		/// <summary>
		/// Application Dataset: Fixture identifier.
		/// </summary>
		public string FixtureIdentifier
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.FixtureIdentifier));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.FixtureIdentifier), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Keywords"

		/// <summary>
		/// Application Dataset: Keywords.
		/// </summary>
		public string[] Keywords
		{
			// Keywords are repeatable, so setting an array passes every keyword to SetStrings in
			// one call.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Keywords));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Keywords), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Content location Code"

		/// <summary>
		/// Application Dataset: Content location Code.
		/// </summary>
		public string[] ContentLocationCode
		{
			// Repeatable code list; ContentLocationName is a separate dataset and is not paired
			// with these codes by this class.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ContentLocationCode));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ContentLocationCode), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Content location Name"

		/// <summary>
		/// Application Dataset: Content location Name.
		/// </summary>
		public string[] ContentLocationName
		{
			// Repeatable names, stored apart from ContentLocationCode.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ContentLocationName));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ContentLocationName), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Release date"

		/// <summary>
		/// Application Dataset: Release date.
		/// </summary>
		public string ReleaseDate
		{
			// Raw text like DateSent; ReleaseTime is a separate dataset.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReleaseDate));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReleaseDate), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Release time"

		/// <summary>
		/// Application Dataset: Release time.
		/// </summary>
		public string ReleaseTime
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReleaseTime));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReleaseTime), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Expiration date"

		/// <summary>
		/// Application Dataset: Expiration date.
		/// </summary>
		public string ExpirationDate
		{
			// Raw text; nothing here compares it with the release date.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ExpirationDate));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ExpirationDate), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Expiration time"

		/// <summary>
		/// Application Dataset: Expiration time.
		/// </summary>
		public string ExpirationTime
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ExpirationTime));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ExpirationTime), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Special instructions"

		/// <summary>
		/// Application Dataset: Special instructions.
		/// </summary>
		public string SpecialInstructions
		{
			// Free text read with GetString.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.SpecialInstructions));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.SpecialInstructions), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Action advised"

		/// <summary>
		/// Application Dataset: Action advised.
		/// </summary>
		public System.Nullable<ImGearIPTCActionAdvised> ActionAdvised
		{
			// StringToActionAdvised parses the stored text as a decimal number, so "02" reads as
			// the member with value 2.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringToActionAdvised(tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ActionAdvised)));
				}
				return default(System.Nullable<ImGearIPTCActionAdvised>);
			}
			// ActionAdvisedToString writes the enum's number with two digits, so 2 is stored as
			// "02".
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ActionAdvised), this.ActionAdvisedToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Reference service"

		/// <summary>
		/// Application Dataset: Reference service.
		/// </summary>
		public string[] ReferenceService
		{
			// Repeatable; ReferenceDate and ReferenceNumber are separate arrays, and any matching
			// between them by index is up to the caller.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReferenceService));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReferenceService), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Reference date"

		/// <summary>
		/// Application Dataset: Reference date.
		/// </summary>
		public string[] ReferenceDate
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReferenceDate));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReferenceDate), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Reference number"

		/// <summary>
		/// Application Dataset: Reference number.
		/// </summary>
		public string[] ReferenceNumber
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReferenceNumber));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ReferenceNumber), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Date created"

		/// <summary>
		/// Application Dataset: Date created.
		/// </summary>
		public string DateCreated
		{
			// Creation date kept as text; DigitalCreationDate is a separate dataset.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.DateCreated));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.DateCreated), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Time created"

		/// <summary>
		/// Application Dataset: Time created.
		/// </summary>
		public string TimeCreated
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.TimeCreated));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.TimeCreated), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Digital creation date"

		/// <summary>
		/// Application Dataset: Digital creation date.
		/// </summary>
		public string DigitalCreationDate
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.DigitalCreationDate));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.DigitalCreationDate), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Digital creation time"

		/// <summary>
		/// Application Dataset: Digital creation time.
		/// </summary>
		public string DigitalCreationTime
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.DigitalCreationTime));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.DigitalCreationTime), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Originating program"

		/// <summary>
		/// Application Dataset: Originating program.
		/// </summary>
		public string OriginatingProgram
		{
			// Program name as text; the version is in ProgramVersion.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.OriginatingProgram));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.OriginatingProgram), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Program version"

		/// <summary>
		/// Application Dataset: Program version.
		/// </summary>
		public string ProgramVersion
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ProgramVersion));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ProgramVersion), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Object cycle"

		/// <summary>
		/// Application Dataset: Object cycle.
		/// </summary>
		public System.Nullable<ImGearIPTCObjectCycle> ObjectCycle
		{
			// Read through StringToObjectCycle, which accepts only one character from "apb".
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringToObjectCycle(tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectCycle)));
				}
				return default(System.Nullable<ImGearIPTCObjectCycle>);
			}
			// Written as the single letter from ObjectCycleToString, or null.
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectCycle), this.ObjectCycleToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: By line"

		/// <summary>
		/// Application Dataset: By line.
		/// </summary>
		public string[] ByLine
		{
			// Repeatable list of names; ByLineTitle is a separate array.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ByLine));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ByLine), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: By line title"

		/// <summary>
		/// Application Dataset: By line title.
		/// </summary>
		public string[] ByLineTitle
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ByLineTitle));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ByLineTitle), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: City"

		/// <summary>
		/// Application Dataset: City.
		/// </summary>
		public string City
		{
			// Single-valued location field; the country code and name datasets are repeatable
			// arrays instead.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.City));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.City), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Sublocation"

		/// <summary>
		/// Application Dataset: Sublocation.
		/// </summary>
		public string Sublocation
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Sublocation));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Sublocation), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Province state"

		/// <summary>
		/// Application Dataset: Province State.
		/// </summary>
		public string ProvinceState
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ProvinceState));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ProvinceState), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Country primary location code"

		/// <summary>
		/// Application Dataset: Country/primary location code.
		/// </summary>
		public string[] CountryPrimaryLocationCode
		{
			// Repeatable dataset read as a string array.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.CountryPrimaryLocationCode));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.CountryPrimaryLocationCode), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Country primary location name"

		/// <summary>
		/// Application Dataset: Country/primary location name.
		/// </summary>
		public string[] CountryPrimaryLocationName
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.CountryPrimaryLocationName));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.CountryPrimaryLocationName), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Original transmission reference"

		/// <summary>
		/// Application Dataset: Original transmission reference.
		/// </summary>
		public string OriginalTransmissionReference
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.OriginalTransmissionReference));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.OriginalTransmissionReference), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Headline"

		/// <summary>
		/// Application Dataset: Headline.
		/// </summary>
		public string Headline
		{
			// Single headline string.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Headline));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Headline), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Credit"

		/// <summary>
		/// Application Dataset: Credit.
		/// </summary>
		public string Credit
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Credit));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Credit), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Source"

		/// <summary>
		/// Application Dataset: Source.
		/// </summary>
		public string Source
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Source));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Source), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Copyright notice"

		/// <summary>
		/// Application Dataset: Copyright notice.
		/// </summary>
		public string CopyrightNotice
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.CopyrightNotice));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.CopyrightNotice), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Contact"

		/// <summary>
		/// Application Dataset: Contact.
		/// </summary>
		public string[] Contact
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Contact));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Contact), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Caption/Abstract"

		/// <summary>
		/// Application Dataset: Caption/abstract.
		/// </summary>
		public string Caption_Abstract
		{
			// One caption string; the member name keeps the underscore.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Caption_Abstract));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Caption_Abstract), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Writer/Editor"

		/// <summary>
		/// Application Dataset: Writer/Editor.
		/// </summary>
		public string[] Writer_Editor
		{
			// Repeatable, read as a string array.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetStrings((System.Enum)(ImGearIPTCRecord2AppDatasetTags.Writer_Editor));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetStrings(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.Writer_Editor), value);
				}
			}
		}

		#endregion

		#region "Dataset: Rasterized caption"

		/// <summary>
		/// Application Dataset: Rasterized caption.
		/// </summary>
		public byte[] RasterizedCaption
		{
			// Raw bytes read with GetUInt8Array and returned without any conversion.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord2AppDatasetTags.RasterizedCaption));
				}
				return null;
			}
			// The byte array is written as given; a null array skips record creation.
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.RasterizedCaption), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Image type"

		/// <summary>
		/// Application Dataset: Image type.
		/// </summary>
		public System.Nullable<ImGearIPTCImageType> ImageType
		{
			// Parsed by StringToImageType from a digit followed by a letter, such as "3F".
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringToImageType(tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ImageType)));
				}
				return default(System.Nullable<ImGearIPTCImageType>);
			}
			// ImageTypeToString rebuilds the digit-and-letter form before it is stored.
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ImageType), this.ImageTypeToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Image orientation"

		/// <summary>
		/// Application Dataset: Image orientation.
		/// </summary>
		public System.Nullable<ImGearIPTCImageOrientation> ImageOrientation
		{
			// Only the first stored character decides the orientation, through
			// StringToImageOrientation.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringToImageOrientation(tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ImageOrientation)));
				}
				return default(System.Nullable<ImGearIPTCImageOrientation>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ImageOrientation), this.ImageOrientationToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Language indentifier"

		/// <summary>
		/// Application Dataset: Language identifier.
		/// </summary>
		public string LanguageIdentifier
		{
			// Identifier kept as raw text.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.LanguageIdentifier));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.LanguageIdentifier), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Audio type"

		/// <summary>
		/// Application Dataset: Audio type.
		/// </summary>
		public System.Nullable<ImGearIPTCAudioType> AudioType
		{
			// Parsed by StringToAudioType from a channel digit and a content letter, such as "2M".
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.StringToAudioType(tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioType)));
				}
				return default(System.Nullable<ImGearIPTCAudioType>);
			}
			// Written back in the same two-character form by AudioTypeToString.
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioType), this.AudioTypeToString(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Audio sampling rate"

		/// <summary>
		/// Application Dataset: Audio sampling rate.
		/// </summary>
		public string AudioSamplingRate
		{
			// Sampling rate kept as text; no numeric parsing happens here.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioSamplingRate));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioSamplingRate), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Audio sampling resolution"

		/// <summary>
		/// Application Dataset: Audio sampling resolution.
		/// </summary>
		public string AudioSamplingResolution
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioSamplingResolution));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioSamplingResolution), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Audio duration"

		/// <summary>
		/// Application Dataset: Audio duration.
		/// </summary>
		public string AudioDuration
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioDuration));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioDuration), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Audio outcue"

		/// <summary>
		/// Application Dataset: Audio outcue.
		/// </summary>
		public string AudioOutcue
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetString((System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioOutcue));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.AudioOutcue), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Object preview file format"

		/// <summary>
		/// Application Dataset: Object data preview file format.
		/// </summary>
		public System.Nullable<ImGearIPTCFileFormatID> ObjectDataPreviewFileFormat
		{
			// Same read path as FileFormat in record 1, but read from record 2 under its own tag.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					System.Nullable<ushort> v = this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectDataPreviewFileFormat)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCFileFormatID>);
					}
					return new System.Nullable<ImGearIPTCFileFormatID>((ImGearIPTCFileFormatID)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCFileFormatID>);
			}
			// Same enum to int? to ushort? chain as FileFormat, creating record 2 for a non-null
			// value.
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectDataPreviewFileFormat), this.ToUShortArray((System.Nullable<ushort>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Object preview file format version"

		/// <summary>
		/// Application Dataset: Object preview file format version.
		/// </summary>
		public System.Nullable<ushort> ObjectDataPreviewFileFormatVersion
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectDataPreviewFileFormatVersion)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectDataPreviewFileFormatVersion), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Object preview data"

		/// <summary>
		/// Application Dataset: Object data preview data.
		/// </summary>
		public byte[] ObjectDataPreviewData
		{
			// Preview bytes are passed through unchanged in both directions.
			get {
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectDataPreviewData));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(2);
				}
				ImGearMetadataTree tree = this.GetRecord(2);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.ImGearIPTC_APPLICATION, (System.Enum)(ImGearIPTCRecord2AppDatasetTags.ObjectDataPreviewData), value);
				}
			}
		}

		#endregion

		#endregion
		#region "Photo record (Record 3) interface"

		#region "Dataset: Record 3 version"

		/// <summary>
		/// Photo Dataset: Record 3 version.
		/// </summary>
		public System.Nullable<ushort> Record3Version
		{
			// First property of record 3; record 3 datasets are written with the
			// IptcNewsPhotoMetadata constant.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.Record3Version)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.Record3Version), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Picture number"

		/// <summary>
		/// Photo Dataset: Picture number.
		/// </summary>
		public System.Nullable<ImGearIPTCPictureNumber> PictureNumber
		{
			// Stored as bytes and decoded by BytesToPictureNumber; fewer than 16 bytes reads as
			// null.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.BytesToPictureNumber(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PictureNumber)));
				}
				return default(System.Nullable<ImGearIPTCPictureNumber>);
			}
			// PictureNumberToBytes builds the padded text and encodes it before it is written.
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PictureNumber), this.PictureNumberToBytes(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Pixels per line"

		/// <summary>
		/// Photo Dataset: Pixels per line.
		/// </summary>
		public System.Nullable<ushort> PixelsPerLine
		{
			// First element of the stored ushort array, or null.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PixelsPerLine)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PixelsPerLine), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Number of lines"

		/// <summary>
		/// Photo Dataset: Number of lines.
		/// </summary>
		public System.Nullable<ushort> NumberOfLines
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.NumberOfLines)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.NumberOfLines), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Pixel size in scanning direction"

		/// <summary>
		/// Photo Dataset: Pixel size in scanning direction.
		/// </summary>
		public System.Nullable<ushort> PixelSizeInScanningDirection
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PixelSizeInScanningDirection)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PixelSizeInScanningDirection), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Pixel size perpendicular to scanning direction"

		/// <summary>
		/// Photo Dataset: Pixel size perpendicular to scanning direction.
		/// </summary>
		public System.Nullable<ushort> PixelSizePerpendicularToScanningDirection
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PixelSizePerpendicularToScanningDirection)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.PixelSizePerpendicularToScanningDirection), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Supplement type"

		/// <summary>
		/// Photo Dataset: Supplement type.
		/// </summary>
		public System.Nullable<ImGearIPTCSupplementType> SupplementType
		{
			// Stored as bytes; FirstByte takes byte 0, which is cast to the enum after a null
			// check.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.SupplementType)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCSupplementType>);
					}
					return new System.Nullable<ImGearIPTCSupplementType>((ImGearIPTCSupplementType)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCSupplementType>);
			}
			// The enum goes through int? and byte? into a one-byte array, so a member with value 2
			// is stored as {2}.
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.SupplementType), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Colour representation"

		/// <summary>
		/// Photo Dataset: Colour representation.
		/// </summary>
		public System.Nullable<ImGearIPTCColourRepresentation> ColourRepresentation
		{
			// BytesToColourRepresentation reads the first two bytes and accepts only pairs found
			// in its list.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.BytesToColourRepresentation(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourRepresentation)));
				}
				return default(System.Nullable<ImGearIPTCColourRepresentation>);
			}
			// ColourRepresentationToBytes writes the component count and the structure as two
			// bytes.
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourRepresentation), this.ColourRepresentationToBytes(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Interchange colour space"

		/// <summary>
		/// Photo Dataset: Interchange colour space.
		/// </summary>
		public System.Nullable<ImGearIPTCInterchangeColourSpace> InterchangeColourSpace
		{
			// Read as the first byte, like SupplementType, and cast to the enum; the string
			// helpers for this type are not used on this path.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.InterchangeColourSpace)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCInterchangeColourSpace>);
					}
					return new System.Nullable<ImGearIPTCInterchangeColourSpace>((ImGearIPTCInterchangeColourSpace)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCInterchangeColourSpace>);
			}
			// Written as a one-byte array through the same int? to byte? chain.
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.InterchangeColourSpace), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Colour sequence"

		/// <summary>
		/// Photo Dataset: Colour sequence.
		/// </summary>
		public byte[] ColourSequence
		{
			// Raw bytes returned as stored, with no interpretation.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourSequence));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourSequence), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: ICC input colour profile"

		/// <summary>
		/// Photo Dataset: ICC input colour profile.
		/// </summary>
		public byte[] ICCInputColourProfile
		{
			// Profile bytes pass through unchanged.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ICCInputColourProfile));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ICCInputColourProfile), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Colour calibration matrix table"

		/// <summary>
		/// Photo Dataset: Colour calibration matrix table.
		/// </summary>
		public byte[] ColourCalibrationMatrixTable
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourCalibrationMatrixTable));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourCalibrationMatrixTable), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Lookup table"

		/// <summary>
		/// Photo Dataset: Lookup table.
		/// </summary>
		public byte[] LookupTable
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.LookupTable));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.LookupTable), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Number of index entries"

		/// <summary>
		/// Photo Dataset: Number of index entries.
		/// </summary>
		public System.Nullable<ushort> NumberOfIndexEntries
		{
			// Same ushort path as PixelsPerLine.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.NumberOfIndexEntries)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.NumberOfIndexEntries), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Colour palette"

		/// <summary>
		/// Photo Dataset: Colour palette.
		/// </summary>
		public byte[] ColourPalette
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourPalette));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ColourPalette), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Number of bits per sample"

		/// <summary>
		/// Photo Dataset: Number of bits per sample.
		/// </summary>
		public System.Nullable<byte> NumberOfBitsPerSample
		{
			// A plain byte value: the first stored byte, or null when the array is null or empty.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.NumberOfBitsPerSample)));
				}
				return default(System.Nullable<byte>);
			}
			// ToByteArray wraps the byte as a one-element array, or gives null to clear.
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.NumberOfBitsPerSample), this.ToByteArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Sampling structure"

		/// <summary>
		/// Photo Dataset: Sampling structure.
		/// </summary>
		public System.Nullable<ImGearIPTCSamplingStructure> SamplingStructure
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.SamplingStructure)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCSamplingStructure>);
					}
					return new System.Nullable<ImGearIPTCSamplingStructure>((ImGearIPTCSamplingStructure)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCSamplingStructure>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.SamplingStructure), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Scanning direction"

		/// <summary>
		/// Photo Dataset: Scanning direction.
		/// </summary>
		public System.Nullable<ImGearIPTCScanningDirection> ScanningDirection
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ScanningDirection)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCScanningDirection>);
					}
					return new System.Nullable<ImGearIPTCScanningDirection>((ImGearIPTCScanningDirection)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCScanningDirection>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ScanningDirection), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Image rotation"

		/// <summary>
		/// Photo Dataset: Image rotation.
		/// </summary>
		public System.Nullable<ImGearIPTCImageRotation> ImageRotation
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ImageRotation)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCImageRotation>);
					}
					return new System.Nullable<ImGearIPTCImageRotation>((ImGearIPTCImageRotation)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCImageRotation>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ImageRotation), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Data compression method"

		/// <summary>
		/// Photo Dataset: Data compression method.
		/// </summary>
		public System.Nullable<ImGearIPTCDataCompressionMethod> DataCompressionMethod
		{
			// The stored bytes are read as a little-endian 32-bit number, so only a dataset of
			// exactly four bytes reads as a value.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					// A stored {1, 0, 0, 0} yields 1, which is cast to the enum once the null
					// check passes.
					System.Nullable<uint> v = this.BytesToCompressionMethod(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.DataCompressionMethod)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCDataCompressionMethod>);
					}
					return new System.Nullable<ImGearIPTCDataCompressionMethod>((ImGearIPTCDataCompressionMethod)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCDataCompressionMethod>);
			}
			// The enum goes through int? and uint? before CompressionMethodToBytes writes four
			// little-endian bytes.
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.DataCompressionMethod), this.CompressionMethodToBytes((System.Nullable<uint>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Quantisation method"

		/// <summary>
		/// Photo Dataset: Quantisation method.
		/// </summary>
		public System.Nullable<ImGearIPTCQuantisationMethod> QuantisationMethod
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.QuantisationMethod)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCQuantisationMethod>);
					}
					return new System.Nullable<ImGearIPTCQuantisationMethod>((ImGearIPTCQuantisationMethod)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCQuantisationMethod>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.QuantisationMethod), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: End points"

		/// <summary>
		/// Photo Dataset: End points.
		/// </summary>
		public byte[] EndPoints
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.EndPoints));
				}
				return null;
			}
			set {
				if ((value != null)) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.EndPoints), value);
				}
			}
		}

		#endregion
		
		#region "Dataset: Excursion tolerance"

		/// <summary>
		/// Photo Dataset: Excursion tolerance.
		/// </summary>
		public System.Nullable<ImGearIPTCExcursionTolerance> ExcursionTolerance
		{
			// Same first-byte read and enum cast as ScanningDirection.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ExcursionTolerance)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCExcursionTolerance>);
					}
					return new System.Nullable<ImGearIPTCExcursionTolerance>((ImGearIPTCExcursionTolerance)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCExcursionTolerance>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.ExcursionTolerance), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Bits per component"

		/// <summary>
		/// Photo Dataset: Bits per component.
		/// </summary>
		public System.Nullable<byte> BitsPerComponent
		{
			// First byte only; further stored bytes are ignored.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.BitsPerComponent)));
				}
				return default(System.Nullable<byte>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.BitsPerComponent), this.ToByteArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Maximum density range"

		/// <summary>
		/// Photo Dataset: Maximum density range.
		/// </summary>
		public System.Nullable<ushort> MaximumDensityRange
		{
			// First stored ushort, or null.
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.MaximumDensityRange)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.MaximumDensityRange), this.ToUShortArray(value));
				}
			}
		}

		#endregion
		
		#region "Dataset: Gamma compensated value"

		/// <summary>
		/// Photo Dataset: Gamma compensated value.
		/// </summary>
		public System.Nullable<ushort> GammaCompensatedValue
		{
			get {
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					return this.FirstUShort(tree.GetUInt16Array((System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.GammaCompensatedValue)));
				}
				return default(System.Nullable<ushort>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(3);
				}
				ImGearMetadataTree tree = this.GetRecord(3);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord3PhotoDatasetTags.GammaCompensatedValue), this.ToUShortArray(value));
				}
			}
		}

		#endregion

		#endregion
		#region "Pre-ObjectData sub-file record (Record 7) interface"

		#region "Dataset: Size mode"

		/// <summary>
		/// PreObjData Dataset: Size mode.
		/// </summary>
		public System.Nullable<ImGearIPTCSizeMode> SizeMode
		{
			// Reads from record 7, which is created for writes with the IPTCPreObjectData format
			// constant.
			get {
				ImGearMetadataTree tree = this.GetRecord(7);
				if ((tree != null)) {
					System.Nullable<byte> v = this.FirstByte(tree.GetUInt8Array((System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.SizeMode)));
					if (!v.HasValue) {
						return default(System.Nullable<ImGearIPTCSizeMode>);
					}
					return new System.Nullable<ImGearIPTCSizeMode>((ImGearIPTCSizeMode)(v.GetValueOrDefault()));
				}
				return default(System.Nullable<ImGearIPTCSizeMode>);
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(7);
				}
				ImGearMetadataTree tree = this.GetRecord(7);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IPTCPreObjectData, (System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.SizeMode), this.ToByteArray((System.Nullable<byte>)((System.Nullable<int>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Max subfile size"

		/// <summary>
		/// PreObjData Dataset: Max subfile size.
		/// </summary>
		public System.Nullable<ulong> MaxSubfileSize
		{
			// Stored as a 32-bit unsigned array but exposed as ulong?, so the read widens the
			// value without loss.
			get {
				ImGearMetadataTree tree = this.GetRecord(7);
				// Both branches set v, so a missing record and a missing dataset go through the
				// same null check below.
				System.Nullable<uint> v;
				if ((tree != null)) {
					v = this.FirstUInt(tree.GetUInt32Array((System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.MaxSubfileSize)));
				} else {
					v = default(System.Nullable<uint>);
				}
				if (!v.HasValue) {
					return default(System.Nullable<ulong>);
				}
				// Widening uint to ulong cannot lose data: a stored 4000000000 reads back as
				// 4000000000.
				return new System.Nullable<ulong>((v.GetValueOrDefault()));
			}
			// The ulong is narrowed to uint before ToUIntArray builds the one-element array, so
			// only 32-bit values are stored.
			set {
				if (value.HasValue) {
					this.EnsureRecord(7);
				}
				ImGearMetadataTree tree = this.GetRecord(7);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IPTCPreObjectData, (System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.MaxSubfileSize), this.ToUIntArray((System.Nullable<uint>)((System.Nullable<ulong>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Object data size announced"

		/// <summary>
		/// PreObjData Dataset: Object data size announced.
		/// </summary>
		public System.Nullable<ulong> ObjectDataSizeAnnounced
		{
			// Same uint to ulong read path as MaxSubfileSize.
			get {
				ImGearMetadataTree tree = this.GetRecord(7);
				System.Nullable<uint> v;
				if ((tree != null)) {
					v = this.FirstUInt(tree.GetUInt32Array((System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.ObjectDataSizeAnnounced)));
				} else {
					v = default(System.Nullable<uint>);
				}
				if (!v.HasValue) {
					return default(System.Nullable<ulong>);
				}
				return new System.Nullable<ulong>((v.GetValueOrDefault()));
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(7);
				}
				ImGearMetadataTree tree = this.GetRecord(7);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IPTCPreObjectData, (System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.ObjectDataSizeAnnounced), this.ToUIntArray((System.Nullable<uint>)((System.Nullable<ulong>)(value))));
				}
			}
		}

		#endregion
		
		#region "Dataset: Maximum object data size"

		/// <summary>
		/// PreObjData Dataset: Maximum object data size.
		/// </summary>
		public System.Nullable<ulong> MaximumObjectDataSize
		{
			// Same 32-bit read path as the other record 7 sizes.
			get {
				ImGearMetadataTree tree = this.GetRecord(7);
				System.Nullable<uint> v;
				if ((tree != null)) {
					v = this.FirstUInt(tree.GetUInt32Array((System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.MaximumObjectDataSize)));
				} else {
					v = default(System.Nullable<uint>);
				}
				if (!v.HasValue) {
					return default(System.Nullable<ulong>);
				}
				return new System.Nullable<ulong>((v.GetValueOrDefault()));
			}
			set {
				if (value.HasValue) {
					this.EnsureRecord(7);
				}
				ImGearMetadataTree tree = this.GetRecord(7);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IPTCPreObjectData, (System.Enum)(ImGearIPTCRecord7PreObjDatasetTags.MaximumObjectDataSize), this.ToUIntArray((System.Nullable<uint>)((System.Nullable<ulong>)(value))));
				}
			}
		}

		#endregion

		#endregion
		#region "Post-ObjectData sub-file record (Record 9) interface"

		#region "Dataset: Confirmed object data size"

		/// <summary>
		/// PostObjData Dataset: Confirmed object data size.
		/// </summary>
		public System.Nullable<ulong> ConfirmedObjectDataSize
		{
			// Only dataset of record 9; it is read with the same 32-bit path as the record 7
			// sizes.
			get {
				ImGearMetadataTree tree = this.GetRecord(9);
				System.Nullable<uint> v;
				if ((tree != null)) {
					v = this.FirstUInt(tree.GetUInt32Array((System.Enum)(ImGearIPTCRecord9PostObjDatasetTags.ConfirmedObjectDataSize)));
				} else {
					v = default(System.Nullable<uint>);
				}
				if (!v.HasValue) {
					return default(System.Nullable<ulong>);
				}
				return new System.Nullable<ulong>((v.GetValueOrDefault()));
			}
			// Creates record 9 for a non-null value; the write below uses the
			// IptcNewsPhotoMetadata constant.
			set {
				if (value.HasValue) {
					this.EnsureRecord(9);
				}
				ImGearMetadataTree tree = this.GetRecord(9);
				if ((tree != null)) {
					tree.SetValue(ImGearMetadataFormats.IptcNewsPhotoMetadata, (System.Enum)(ImGearIPTCRecord9PostObjDatasetTags.ConfirmedObjectDataSize), this.ToUIntArray((System.Nullable<uint>)((System.Nullable<ulong>)(value))));
				}
			}
		}

		#endregion

		#endregion
		#region "Helper methods"

		// Helper method to ease navigation through the metadata tree and to ease inserting of new children
		private ImGearMetadataTree GetRecord(int datasetID)
		{
			// The argument is a record number (1, 2, 3, 7 or 9), used as the child ID under the
			// root; callers treat a null result as "record absent".
			return base.MetadataTree.Children.GetTree(datasetID);
		}
		// Tries to get reference if the child with the specified ID and then tries to insert
		// the child if the first step is not successfull
		private void EnsureRecord(int datasetID)
		{
			// Checks first so that setting several datasets of one record never adds a second
			// child with the same number; new records are tagged ImGearIPTC_RECORD.
			if (this.GetRecord(datasetID) == null) {
				base.MetadataTree.Children.Add(new ImGearMetadataTree(ImGearMetadataFormats.ImGearIPTC_RECORD, datasetID));
			}
		}
		// Helper method for converting from a string to an ImGearIPTCUNO
		internal System.Nullable<ImGearIPTCUNO> StringToUNO(string UNOString)
		{
			// Null input is rejected before any length or character checks are made.
			if ((UNOString == null)) {
				return default(System.Nullable<ImGearIPTCUNO>);
			}
			// Anything shorter than 14 characters is rejected before indexing, which also keeps
			// the check on index 8 within range.
			if ((UNOString.Length < 14)) {
				return default(System.Nullable<ImGearIPTCUNO>);
			}
			// The ninth character must be a colon, so "12345678:ab:cd:ef" passes and
			// "1234567:ab:cd:ef" does not.
			if ((UNOString[8] != ':')) {
				return default(System.Nullable<ImGearIPTCUNO>);
			}
			string[] UNO2 = UNOString.Split(':');
			// Fewer than four colon-separated parts fails; with more than four, only the first
			// four are used, so "12345678:ab:cd:ef:gh" keeps "ef" as OVI.
			if ((UNO2.Length < 4)) {
				return default(System.Nullable<ImGearIPTCUNO>);
			}
			int i;
			// Any empty part rejects the whole string, including empty parts after the fourth:
			// "12345678::cd:ef" reads as null.
			for (i = 0; (i < UNO2.Length); i++) {
				if ((UNO2[i].Length < 1)) {
					return default(System.Nullable<ImGearIPTCUNO>);
				}
			}
			ImGearIPTCUNO UNO = new ImGearIPTCUNO();
			// string.Copy makes a separate string instance for UCD instead of sharing the split
			// result.
			UNO.UCD = string.Copy(UNO2[0]);
			// IPR is cut to at most 32 characters.
			UNO.IPR = UNO2[1].Substring(0, System.Math.Min(32, UNO2[1].Length));
			// ODE gets whatever remains of a 60-character budget after IPR: with a 32-character
			// IPR it keeps at most 28 characters, and with "ab" at most 58.
			UNO.ODE = UNO2[2].Substring(0, System.Math.Min((60 - UNO.IPR.Length), UNO2[2].Length));
			// OVI is cut to at most 9 characters.
			UNO.OVI = UNO2[3].Substring(0, System.Math.Min(9, UNO2[3].Length));
			return new System.Nullable<ImGearIPTCUNO>(UNO);
		}
		// Helper method for converting from an ImGearIPTCUNO to a string
		internal string UNOToString(System.Nullable<ImGearIPTCUNO> UNO)
		{
			// A null value gives null, which tells the UNO setter to clear the dataset.
			if (UNO.HasValue) {
				if ((UNO != null)) {
					// Parts are joined as given, with no trimming, so "12345678", "ab", "cd", "ef"
					// becomes "12345678:ab:cd:ef".
					return string.Format("{0}:{1}:{2}:{3}", UNO.Value.UCD, UNO.Value.IPR, UNO.Value.ODE, UNO.Value.OVI);
				}
				return null;
			}
			return null;
		}
		// Helper method for converting from a string to an ImGearIPTCObjectTypeReference
		internal System.Nullable<ImGearIPTCObjectTypeReference> StringToObjectTypeReference(string reference)
		{
			// FromString returns object, and null is taken as "unparseable"; any other result is
			// unboxed to the struct.
			object pb = ImGearIPTCObjectTypeReference.FromString(reference);
			if (pb == null) {
				return default(System.Nullable<ImGearIPTCObjectTypeReference>);
			}
			return new System.Nullable<ImGearIPTCObjectTypeReference>((ImGearIPTCObjectTypeReference)pb);
		}
		// Helper method for converting from an ImGearIPTCObjectTypeReference to a string
		internal string ObjectTypeReferenceToString(System.Nullable<ImGearIPTCObjectTypeReference> reference)
		{
			if (reference.HasValue) {
				// ToString on a Nullable that has a value returns the wrapped value's ToString
				// text.
				return reference.ToString();
			}
			return null;
		}
		// Helper method for converting from a string to an ImGearIPTCObjectCycle
		internal System.Nullable<ImGearIPTCObjectCycle> StringToObjectCycle(string cycleString)
		{
			// The accepted letters are 'a', 'p' and 'b'; null and anything longer than one
			// character are rejected first.
			string b = "apb";
			if ((cycleString == null)) {
				return default(System.Nullable<ImGearIPTCObjectCycle>);
			}
			if ((cycleString.Length > 1)) {
				return default(System.Nullable<ImGearIPTCObjectCycle>);
			}
			// IndexOf does a substring test against "apb", so a single character not in it, such
			// as "x", gives null.
			if ((b.IndexOf(cycleString) < 0)) {
				return default(System.Nullable<ImGearIPTCObjectCycle>);
			}
			// Morning is the fallback after validation and covers "a"; 'p' picks Evening and 'b'
			// picks Both.
			ImGearIPTCObjectCycle cycle = ImGearIPTCObjectCycle.Morning;
			if ((cycleString.IndexOf('p') == 0)) {
				cycle = ImGearIPTCObjectCycle.Evening;
			} else {
				if ((cycleString.IndexOf('b') == 0)) {
					cycle = ImGearIPTCObjectCycle.Both;
				}
			}
			return new System.Nullable<ImGearIPTCObjectCycle>(cycle);
		}
		// Helper method for converting from an ImGearIPTCObjectCycle to a string
		internal string ObjectCycleToString(System.Nullable<ImGearIPTCObjectCycle> cycle)
		{
			// A null cycle maps to null so the setter clears the dataset.
			if ((cycle == default(System.Nullable<ImGearIPTCObjectCycle>))) {
				return null;
			}
			if (cycle.HasValue) {
				string cycleString = null;
				// Reverse of StringToObjectCycle: Morning "a", Evening "p", Both "b"; any other
				// enum value leaves cycleString null.
				switch (cycle.Value) {
					case ImGearIPTCObjectCycle.Morning:
						cycleString = "a";
						break;
					case ImGearIPTCObjectCycle.Evening:
						cycleString = "p";
						break;
					case ImGearIPTCObjectCycle.Both:
						cycleString = "b";
						break;
				}
				if (!(cycleString == default(string))) {
					return cycleString;
				}
				return null;
			}
			return null;
		}
		// Helper method for converting from an ImGearIPTCActionAdvised to a string
		internal string ActionAdvisedToString(System.Nullable<ImGearIPTCActionAdvised> advised)
		{
			if (advised.HasValue) {
				if (advised.HasValue) {
					// Formats the enum's number with "D2", so 1 becomes "01" and 12 stays "12".
					return ((int)advised.Value).ToString("D2");
				}
				return null;
			}
			return null;
		}
		// Helper method for converting from a string to an ImGearIPTCActionAdvised
		internal System.Nullable<ImGearIPTCActionAdvised> StringToActionAdvised(string actionCode)
		{
			// Null and empty text give null before any parsing is tried.
			if (actionCode == null) {
				return default(System.Nullable<ImGearIPTCActionAdvised>);
			}
			if ((actionCode.Length == 0)) {
				return default(System.Nullable<ImGearIPTCActionAdvised>);
			}
			// Convert.ToInt32 parses decimal text, so "02" becomes 2; text that is not a number
			// makes it throw, and the ActionAdvised getter passes that exception on.
			ImGearIPTCActionAdvised act = (ImGearIPTCActionAdvised)Convert.ToInt32(actionCode);
			return new System.Nullable<ImGearIPTCActionAdvised>(act);
		}
		// Helper method for converting from a string to an ImGearIPTCImageType
		internal System.Nullable<ImGearIPTCImageType> StringToImageType(string typeString)
		{
			// The first character must be one of the digits in b2 and the second one of the
			// letters in b; characters after the second are ignored.
			string b2 = "012349";
			string b = "WYMCKRGBTFLPS";
			if ((typeString == null)) {
				return default(System.Nullable<ImGearIPTCImageType>);
			}
			// Both characters are indexed below, so anything shorter than two is rejected first.
			if ((typeString.Length < 2)) {
				return default(System.Nullable<ImGearIPTCImageType>);
			}
			if ((b2.IndexOf(typeString.Substring(0, 1)) < 0)) {
				return default(System.Nullable<ImGearIPTCImageType>);
			}
			if ((b.IndexOf(typeString.Substring(1, 1)) < 0)) {
				return default(System.Nullable<ImGearIPTCImageType>);
			}
			ImGearIPTCImageType type = new ImGearIPTCImageType();
			// The digit is parsed and cast to the component enum, so "3F" gives component value 3.
			type.Component = (ImGearIPTCImageComponentMode)Convert.ToInt32(typeString.Substring(0, 1));
			if ((type.Component == ImGearIPTCImageComponentMode.NoObjectData)) {
				type.Colour = ImGearIPTCImageColourMode.TextOnly;
			}
			// Validation above guarantees that one of these cases matches, so Colour is always set
			// here; "3F" gives FullColourCompositeFrameSequential.
			switch (typeString.Substring(1, 1)) {
				case "W":
					type.Colour = ImGearIPTCImageColourMode.Monochrome;
					break;
				case "Y":
					type.Colour = ImGearIPTCImageColourMode.YellowComponent;
					break;
				case "M":
					type.Colour = ImGearIPTCImageColourMode.MagentaComponent;
					break;
				case "C":
					type.Colour = ImGearIPTCImageColourMode.CyanComponent;
					break;
				case "K":
					type.Colour = ImGearIPTCImageColourMode.BlackComponent;
					break;
				case "R":
					type.Colour = ImGearIPTCImageColourMode.RedComponent;
					break;
				case "G":
					type.Colour = ImGearIPTCImageColourMode.GreenComponent;
					break;
				case "B":
					type.Colour = ImGearIPTCImageColourMode.BlueComponent;
					break;
				case "T":
					type.Colour = ImGearIPTCImageColourMode.TextOnly;
					break;
				case "F":
					type.Colour = ImGearIPTCImageColourMode.FullColourCompositeFrameSequential;
					break;
				case "L":
					type.Colour = ImGearIPTCImageColourMode.FullColourCompositeLineSequential;
					break;
				case "P":
					type.Colour = ImGearIPTCImageColourMode.FullColourCompositePixelSequential;
					break;
				case "S":
					type.Colour = ImGearIPTCImageColourMode.FullColourCompositeSpecialInterleaving;
					break;
			}
			// A "T" colour forces NoObjectData whatever the digit was, so "2T" reads as
			// NoObjectData with TextOnly.
			if ((type.Colour == ImGearIPTCImageColourMode.TextOnly)) {
				type.Component = ImGearIPTCImageComponentMode.NoObjectData;
			}
			return new System.Nullable<ImGearIPTCImageType>(type);
		}
		// Helper method for converting from an ImGearIPTCImageType to a string
		internal string ImageTypeToString(System.Nullable<ImGearIPTCImageType> imageType)
		{
			// Null input gives null, which clears the dataset.
			if (imageType == default(System.Nullable<ImGearIPTCImageType>)) {
				return null;
			}
			if (imageType.HasValue) {
				string colour = null;
				// Reverse of the parse table; a colour value outside the table leaves colour null.
				switch (imageType.Value.Colour) {
					case ImGearIPTCImageColourMode.Monochrome:
						colour = "W";
						break;
					case ImGearIPTCImageColourMode.YellowComponent:
						colour = "Y";
						break;
					case ImGearIPTCImageColourMode.MagentaComponent:
						colour = "M";
						break;
					case ImGearIPTCImageColourMode.CyanComponent:
						colour = "C";
						break;
					case ImGearIPTCImageColourMode.BlackComponent:
						colour = "K";
						break;
					case ImGearIPTCImageColourMode.RedComponent:
						colour = "R";
						break;
					case ImGearIPTCImageColourMode.GreenComponent:
						colour = "G";
						break;
					case ImGearIPTCImageColourMode.BlueComponent:
						colour = "B";
						break;
					case ImGearIPTCImageColourMode.TextOnly:
						colour = "T";
						break;
					case ImGearIPTCImageColourMode.FullColourCompositeFrameSequential:
						colour = "F";
						break;
					case ImGearIPTCImageColourMode.FullColourCompositeLineSequential:
						colour = "L";
						break;
					case ImGearIPTCImageColourMode.FullColourCompositePixelSequential:
						colour = "P";
						break;
					case ImGearIPTCImageColourMode.FullColourCompositeSpecialInterleaving:
						colour = "S";
						break;
				}
				// The component number comes first, then the letter: component 1 with Monochrome
				// gives "1W"; a null colour is written as empty text by string.Format, leaving
				// just the digit.
				return string.Format("{0}{1}", ((int)(imageType.Value.Component)).ToString(), colour);
			}
			return null;
		}
		// Helper method for converting from a string to an ImGearIPTCImageOrientation
		internal System.Nullable<ImGearIPTCImageOrientation> StringToImageOrientation(string orientation)
		{
			// Only the first character is checked, so "Portrait" reads as Portrait and "Landscape"
			// as Landscape.
			string b = "LPS";
			if (orientation == null) {
				return default(System.Nullable<ImGearIPTCImageOrientation>);
			}
			if ((orientation.Length == 0)) {
				return default(System.Nullable<ImGearIPTCImageOrientation>);
			}
			string orientationString = orientation.Substring(0, 1);
			if ((b.IndexOf(orientationString) < 0)) {
				return default(System.Nullable<ImGearIPTCImageOrientation>);
			}
			// Landscape is the fallback after validation and covers "L"; "P" and "S" override it.
			ImGearIPTCImageOrientation result = ImGearIPTCImageOrientation.Landscape;
			if ((orientationString == "P")) {
				result = ImGearIPTCImageOrientation.Portrait;
			} else {
				if ((orientationString == "S")) {
					result = ImGearIPTCImageOrientation.Square;
				}
			}
			return new System.Nullable<ImGearIPTCImageOrientation>(result);
		}
		// Helper method for converting from an ImGearIPTCImageOrientation to a string
		internal string ImageOrientationToString(System.Nullable<ImGearIPTCImageOrientation> orientation)
		{
			// Null maps to null; an orientation outside the three members leaves c null, which
			// also clears the dataset.
			if ((orientation == default(System.Nullable<ImGearIPTCImageOrientation>))) {
				return null;
			}
			if (orientation.HasValue) {
				string c = null;
				switch (orientation.GetValueOrDefault()) {
					case ImGearIPTCImageOrientation.Landscape:
						c = "L";
						break;
					case ImGearIPTCImageOrientation.Portrait:
						c = "P";
						break;
					case ImGearIPTCImageOrientation.Square:
						c = "S";
						break;
				}
				return c;
			}
			return null;
		}
		// Helper method for converting from a string to an ImGearIPTCAudioType
		internal System.Nullable<ImGearIPTCAudioType> StringToAudioType(string typeString)
		{
			// Valid input is a '1' or '2' channel digit followed by one of the letters in b;
			// anything after the second character is ignored.
			string b = "ACMQRSTVW";
			if ((typeString == null)) {
				return default(System.Nullable<ImGearIPTCAudioType>);
			}
			if ((typeString.Length < 2)) {
				return default(System.Nullable<ImGearIPTCAudioType>);
			}
			string b2 = typeString.Substring(0, 1);
			// Only "1" and "2" pass, so the channel-mode cast below only ever sees 1 or 2.
			if (((b2 != "1") && (b2 != "2"))) {
				return default(System.Nullable<ImGearIPTCAudioType>);
			}
			if ((b.IndexOf(typeString.Substring(1, 1)) < 0)) {
				return default(System.Nullable<ImGearIPTCAudioType>);
			}
			ImGearIPTCAudioType type = new ImGearIPTCAudioType();
			type.ChannelMode = (ImGearIPTCAudioChannelMode)Convert.ToInt32(b2);
			// "2M" gives channel mode 2 with MusicTransmittedByItself; the letter was checked
			// above, so one case always matches.
			switch (typeString.Substring(1, 1)) {
				case "A":
					type.ContentType = ImGearIPTCAudioContentType.Actuality;
					break;
				case "C":
					type.ContentType = ImGearIPTCAudioContentType.QuestionAndAnswerSession;
					break;
				case "M":
					type.ContentType = ImGearIPTCAudioContentType.MusicTransmittedByItself;
					break;
				case "Q":
					type.ContentType = ImGearIPTCAudioContentType.ResponseToAQuestion;
					break;
				case "R":
					type.ContentType = ImGearIPTCAudioContentType.RawSound;
					break;
				case "S":
					type.ContentType = ImGearIPTCAudioContentType.Scener;
					break;
				case "T":
					type.ContentType = ImGearIPTCAudioContentType.TextOnly;
					break;
				case "V":
					type.ContentType = ImGearIPTCAudioContentType.Voicer;
					break;
				case "W":
					type.ContentType = ImGearIPTCAudioContentType.Wrap;
					break;
			}
			return new System.Nullable<ImGearIPTCAudioType>(type);
		}
		// Helper method for converting from an ImGearIPTCAudioType to a string
		internal string AudioTypeToString(System.Nullable<ImGearIPTCAudioType> type)
		{
			// Null gives null; an unknown content type leaves content null, and only the channel
			// digit is written.
			if ((type == default(System.Nullable<ImGearIPTCAudioType>))) {
				return null;
			}
			if (type.HasValue) {
				string content = null;
				switch (type.Value.ContentType) {
					case ImGearIPTCAudioContentType.Actuality:
						content = "A";
						break;
					case ImGearIPTCAudioContentType.QuestionAndAnswerSession:
						content = "C";
						break;
					case ImGearIPTCAudioContentType.MusicTransmittedByItself:
						content = "M";
						break;
					case ImGearIPTCAudioContentType.ResponseToAQuestion:
						content = "Q";
						break;
					case ImGearIPTCAudioContentType.RawSound:
						content = "R";
						break;
					case ImGearIPTCAudioContentType.Scener:
						content = "S";
						break;
					case ImGearIPTCAudioContentType.TextOnly:
						content = "T";
						break;
					case ImGearIPTCAudioContentType.Voicer:
						content = "V";
						break;
					case ImGearIPTCAudioContentType.Wrap:
						content = "W";
						break;
				}
				// Channel mode number followed by the content letter, so channel 1 with Voicer
				// gives "1V".
				return string.Format("{0}{1}", ((int)(type.Value.ChannelMode)).ToString(), content);
			}
			return null;
		}
		// Helper method for converting from a byte array to an ImGearIPTCPictureNumber
		internal System.Nullable<ImGearIPTCPictureNumber> BytesToPictureNumber(byte[] pictureNumber)
		{
			// Null and arrays shorter than 16 bytes read as null.
			if ((pictureNumber == null)) {
				return default(System.Nullable<ImGearIPTCPictureNumber>);
			}
			if ((pictureNumber.Length < 16)) {
				return default(System.Nullable<ImGearIPTCPictureNumber>);
			}
			// The bytes are decoded to text with the shared text codec, and the fields below are
			// cut from fixed character positions of that text.
			string converted = App.Metadata.TextCodec.GetString(pictureNumber);
			// Characters 0 to 5 are the device number, 6 to 13 the date text and 14 to 15 the
			// numeric part: "000123" + "12345678" + "07" gives device 123, date "12345678" and
			// number 7; non-digits in either number make Convert.ToInt32 throw.
			return new System.Nullable<ImGearIPTCPictureNumber>(new ImGearIPTCPictureNumber() {DeviceIdentifier = Convert.ToInt32(converted.Substring(0, 6)), DateIdentifier = (string)(converted.Substring(6, 8)), NumericIdentifier = Convert.ToInt32(converted.Substring(14, 2))});
		}
		// Helper method for converting from a ImGearIPTCPictureNumber to a byte array
		internal byte[] PictureNumberToBytes(System.Nullable<ImGearIPTCPictureNumber> pictureNumber)
		{
			// Null maps to null so the setter clears the dataset.
			if (pictureNumber == default(System.Nullable<ImGearIPTCPictureNumber>)) {
				return null;
			}
			if (pictureNumber.HasValue) {
				// The device number is padded to six digits and the numeric part to two, while the
				// date is inserted as given; device 123, date "12345678", number 7 gives
				// "0001231234567807", so a read-back splits correctly only if the date is eight
				// characters.
				string converted = (pictureNumber.Value.DeviceIdentifier.ToString("D6") + pictureNumber.Value.DateIdentifier) + pictureNumber.Value.NumericIdentifier.ToString("D2");
				// GetDefaultBytes encodes the text with the shared codec, the reverse of the
				// GetString call used when reading.
				return App.Metadata.TextCodec.GetDefaultBytes(converted);
			}
			return null;
		}
		// Helper method for converting from a byte array to a ImGearIPTCColourRepresentation
		internal System.Nullable<ImGearIPTCColourRepresentation> BytesToColourRepresentation(byte[] rep)
		{
			// Lists the 16-bit pairs that are accepted, compared against the two stored bytes read
			// big-endian.
			int[] supported = new int[]{0, 256, 768, 1024, 769, 770, 770, 771, 772, 773, 1025, 1026, 1026, 1027, 1028, 1029};
			if (rep == null) {
				return default(System.Nullable<ImGearIPTCColourRepresentation>);
			}
			// Both bytes are needed to form the pair, so shorter arrays read as null.
			if ((rep.Length < 2)) {
				return default(System.Nullable<ImGearIPTCColourRepresentation>);
			}
			// Byte 0 is the high byte: {3, 1} gives 3 * 256 + 1 = 769, which is listed, while {2,
			// 0} gives 512, which is not, so it reads as null.
			ushort reference = (ushort)((rep[0] << 8) | rep[1]);
			int i;
			for (i = 0; (i < supported.Length); i++) {
				if ((supported[i] == reference)) {
					// A match splits the pair again: byte 0 becomes NumberOfComponents and byte 1
					// is cast to the build-up structure, so {3, 1} gives 3 components and
					// structure value 1.
					return new System.Nullable<ImGearIPTCColourRepresentation>(new ImGearIPTCColourRepresentation() {NumberOfComponents = Convert.ToInt32(rep[0]), BuildUpStructure = (ImGearIPTCImageBuildUpStructure)Convert.ToInt32(rep[1])});
				}
			}
			return default(System.Nullable<ImGearIPTCColourRepresentation>);
		}
		// Helper method for converting from ImGearIPTCColourRepresentation to a byte array
		internal byte[] ColourRepresentationToBytes(System.Nullable<ImGearIPTCColourRepresentation> rep)
		{
			if (rep == default(System.Nullable<ImGearIPTCColourRepresentation>)) {
				return null;
			}
			if (rep.HasValue) {
				// Writes the two fields as raw bytes without checking them against the list, so
				// components 4 with structure 2 become {4, 2}, which the reader accepts because
				// 1026 is listed.
				return new byte[]{(byte)(rep.Value.NumberOfComponents), (byte)(((int)(rep.Value.BuildUpStructure)))};
			}
			return null;
		}
		// Helper method for converting from a string to an ImGearIPTCInterchangeColourSpace
		internal System.Nullable<ImGearIPTCInterchangeColourSpace> StringToInterchangeColourSpace(string colourSpace)
		{
			// Null and empty text give null.
			if (colourSpace == null) {
				return default(System.Nullable<ImGearIPTCInterchangeColourSpace>);
			}
			if ((colourSpace.Length < 1)) {
				return default(System.Nullable<ImGearIPTCInterchangeColourSpace>);
			}
			// Only the first character is parsed as a number, so "1" and "1x" both give value 1.
			return new System.Nullable<ImGearIPTCInterchangeColourSpace>((ImGearIPTCInterchangeColourSpace)Convert.ToInt32(colourSpace.Substring(0, 1)));
		}
		// Helper method for converting from an ImGearIPTCInterchangeColourSpace to a string
		internal string InterchangeColourSpaceToString(System.Nullable<ImGearIPTCInterchangeColourSpace> colourSpace)
		{
			if (colourSpace.HasValue) {
				if (colourSpace.HasValue) {
					// The enum's number is written as plain decimal text, with no padding.
					return string.Format("{0}", ((int)(colourSpace.Value)).ToString());
				}
				return null;
			}
			return null;
		}
		// Helper method for converting from an array of string to an array of ImGearIPTCObjectAttributeReference
		internal ImGearIPTCObjectAttributeReference[] StringsToObjectAttributeReferences(string[] references)
		{
			// A null array maps to null; otherwise the result has the same length and order as the
			// input.
			if (references == null) {
				return null;
			}
			ImGearIPTCObjectAttributeReference[] result = new ImGearIPTCObjectAttributeReference[references.Length];
			int i;
			for (i = 0; (i < references.Length); i++) {
				// FromString returns object, and the result is cast to the reference type for each
				// element.
				ImGearIPTCObjectAttributeReference @at = (ImGearIPTCObjectAttributeReference)(ImGearIPTCObjectAttributeReference.FromString(references[i]));
				result[i] = @at;
			}
			return result;
		}
		// Helper method for converting from an array of ImGearIPTCObjectAttributeReference to an array of string
		internal string[] ObjectAttributeReferencesToStrings(ImGearIPTCObjectAttributeReference[] references)
		{
			// Reverse of the method above: one ToString() text per element, in the same order.
			if (references == null) {
				return null;
			}
			string[] result = new string[references.Length];
			int i;
			for (i = 0; (i < references.Length); i++) {
				result[i] = references[i].ToString();
			}
			return result;
		}
		// Helper method for converting from an array of string to an array of ImGearIPTCSubjectReference
		internal ImGearIPTCSubjectReference[] StringsToSubjectReferences(string[] references)
		{
			// Same element-by-element pattern as StringsToObjectAttributeReferences, using
			// ImGearIPTCSubjectReference.FromString.
			if (references == null) {
				return null;
			}
			ImGearIPTCSubjectReference[] result = new ImGearIPTCSubjectReference[references.Length];
			int i;
			for (i = 0; (i < references.Length); i++) {
				ImGearIPTCSubjectReference objRef = (ImGearIPTCSubjectReference)(ImGearIPTCSubjectReference.FromString(references[i]));
				result[i] = objRef;
			}
			return result;
		}
		// Helper method for converting from an array of ImGearIPTCSubjectReference to an array of string
		internal string[] SubjectReferencesToStrings(ImGearIPTCSubjectReference[] references)
		{
			// One string per subject reference, in array order.
			if (references == null) {
				return null;
			}
			string[] result = new string[references.Length];
			int i;
			for (i = 0; (i < references.Length); i++) {
				result[i] = references[i].ToString();
			}
			return result;
		}
		// Helper method for converting from a byte array to a byte value
		internal System.Nullable<byte> FirstByte(byte[] value)
		{
			// Shared by every single-byte getter: element 0, or null for a null or empty array.
			if (((value != null)
						&& (value.Length > 0))) {
				return new System.Nullable<byte>(value[0]);
			}
			return default(System.Nullable<byte>);
		}
		// Helper method for converting from a ushort array to a ushort value
		internal System.Nullable<ushort> FirstUShort(ushort[] value)
		{
			// Used by every ushort getter; extra elements are ignored, so {7, 8} reads as 7.
			if (((value != null)
						&& (value.Length > 0))) {
				return new System.Nullable<ushort>(value[0]);
			}
			return default(System.Nullable<ushort>);
		}
		// Helper method for converting from a uint array to a uint value
		internal System.Nullable<uint> FirstUInt(uint[] value)
		{
			// Used by the record 7 and 9 size getters before they widen the value to ulong.
			if (((value != null)
						&& (value.Length > 0))) {
				return new System.Nullable<uint>(value[0]);
			}
			return default(System.Nullable<uint>);
		}
		// Helper method for converting from a ulong array to a ulong value
		internal System.Nullable<ulong> FirstULong(ulong[] value)
		{
			// Same first-element rule for ulong arrays.
			if (((value != null)
						&& (value.Length > 0))) {
				return new System.Nullable<ulong>(value[0]);
			}
			return default(System.Nullable<ulong>);
		}
		// Helper method for converting from data compression method byte array to uint value
		internal System.Nullable<uint> BytesToCompressionMethod(byte[] value)
		{
			// Only an array of exactly four bytes is read; 3 or 5 bytes give null.
			if (((value != null)
						&& (value.Length == 4))) {
				// Read as a little-endian Int32 and reinterpreted as uint: {1, 0, 0, 0} gives 1
				// and {0, 0, 0, 1} gives 16777216.
				return new System.Nullable<uint>((uint)(App.Metadata.ByteConverter.ReadInt32(value, 0, IGByteOrder.LITTLE_ENDIAN)));
			}
			return default(System.Nullable<uint>);
		}
		// Helper method for converting from a byte to a byte array
		internal byte[] ToByteArray(System.Nullable<byte> value)
		{
			// Null gives null, which the setters pass on to clear the dataset; otherwise the
			// result is a one-element array.
			if ((value == default(System.Nullable<byte>))) {
				return null;
			}
			return new byte[]{value.Value};
		}
		// Helper method for converting from a ushort to a ushort array
		internal ushort[] ToUShortArray(System.Nullable<ushort> value)
		{
			// Same null-or-single-element rule for ushort values.
			if ((value == default(System.Nullable<ushort>))) {
				return null;
			}
			return new ushort[]{value.Value};
		}
		// Helper method for converting from a uint to a uint array
		internal uint[] ToUIntArray(System.Nullable<uint> value)
		{
			// A value gives a one-element array, and null gives null.
			if (value.HasValue) {
				return new uint[]{value.Value};
			}
			return null;
		}
		// Helper method for converting from a ulong to a ulong array
		internal ulong[] ToULongArray(System.Nullable<ulong> value)
		{
			// Same pattern for ulong values.
			if (value.HasValue) {
				return new ulong[]{value.Value};
			}
			return null;
		}
		// Helper method for converting from data compression method uint to byte array value
		internal byte[] CompressionMethodToBytes(System.Nullable<uint> value)
		{
			// Writes four little-endian bytes, so 1 becomes {1, 0, 0, 0}, which
			// BytesToCompressionMethod reads back as 1.
			if (value.HasValue) {
				byte[] result = new byte[4];
				// The uint is reinterpreted as Int32 for the writer, so its bits are kept as they
				// are.
				App.Metadata.ByteConverter.WriteInt32((int)value.Value, result, 0, IGByteOrder.LITTLE_ENDIAN);
				return result;
			}
			return null;
		}
		#endregion
	}
}
