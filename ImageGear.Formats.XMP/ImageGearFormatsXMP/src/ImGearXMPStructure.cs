namespace ImageGear.Formats.XMP
{
    public abstract class ImGearXMPStructure : ImGearXMPValue
    {
        internal abstract void SetValues(NameAndValue[] data);
        internal abstract NameAndValue[] GetValues();

        public ImGearXMPStructure()
            : base()
        {
        }

        /// <summary>
        /// Calls the derived SetValues before the derived constructor body runs, so a derived constructor
        /// body must not reset the fields SetValues fills.
        /// </summary>
        internal ImGearXMPStructure(NameAndValue[] datas)
        {
            SetValues(datas);
        }
    }
}
