/*
 * Holds one service-object pair value together with its UID and description strings as a small
 * value type whose three fields the constructor sets together.
 */
using ImageGear.Formats.DICOM;

namespace A
{
    internal struct ServiceObjectPairInfo
    {
		public ImGearDICOMServiceObjectPairs Pair;
        public string Uid;
        public string Description;
        public ServiceObjectPairInfo(ImGearDICOMServiceObjectPairs pair, string uid, string description)
        {
            this.Pair = pair;
            this.Uid = uid;
            this.Description = description;
        }
    }
}
