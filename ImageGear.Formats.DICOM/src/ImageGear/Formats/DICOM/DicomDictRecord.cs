// Written from its caller (the element reader in BAC.cs): a DICOM data dictionary record, which
// adds the value representation and the value multiplicity to the core's record.
using ImageGear.Core;

namespace ImageGear.Formats.DICOM
{
    public class ImGearDICOMMetadataDictRecord : IImGearMetadataDictRecord
    {
        private int tag;
        private string name;
        private ImGearDICOMValueRepresentations valueRepresentation;
        private int valueMultiplicity;

        public ImGearDICOMMetadataDictRecord(int tag, string name, ImGearDICOMValueRepresentations valueRepresentation, int valueMultiplicity)
        {
            this.tag = tag;
            this.name = name;
            this.valueRepresentation = valueRepresentation;
            this.valueMultiplicity = valueMultiplicity;
        }

        public int Tag
        {
            get { return tag; }
            set { tag = value; }
        }

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public ImGearDICOMValueRepresentations ValueRepresentation
        {
            get { return valueRepresentation; }
        }

        public int ValueMultiplicity
        {
            get { return valueMultiplicity; }
        }
    }
}
