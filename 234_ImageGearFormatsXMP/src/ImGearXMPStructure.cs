using A;

namespace ImageGear.Formats.XMP
{
    public abstract class ImGearXMPStructure : ImGearXMPValue
    {
        internal abstract void SD(BCD[] data);
        internal abstract BCD[] TD();

        public ImGearXMPStructure()
            : base()
        {
        }

        /// <summary>
        /// Calls the derived SD before the derived constructor body runs, so a derived constructor
        /// body must not reset the fields SD fills.
        /// </summary>
        internal ImGearXMPStructure(BCD[] datas)
        {
            SD(datas);
        }
    }
}
