/*
 * Describes one value representation as a value type: its name, a maximum length, an AZB kind, two
 * boolean flags and the library's representation enum value, all assigned together by the
 * constructor.
 */
using ImageGear.Formats.DICOM;

namespace A
{
    internal struct ValueRepresentationInfo
    {
        public string Name;

        public int MaxLength;

        public AZB Kind;

        public bool IsPrimary;

        public bool IsText;

        public ImGearDICOMValueRepresentations Representation;

        public ValueRepresentationInfo(string name, int maxLength, AZB kind, bool isPrimary, bool isText, ImGearDICOMValueRepresentations representation)
        {
            this.Name = name;
            this.MaxLength = maxLength;
            this.Kind = kind;
            this.IsPrimary = isPrimary;
            this.IsText = isText;
            this.Representation = representation;
        }
    }
}
