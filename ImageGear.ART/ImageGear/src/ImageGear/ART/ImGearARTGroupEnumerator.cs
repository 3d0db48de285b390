namespace ImageGear.ART
{
    /// <summary>
    /// Iterates through the members of a ImGearARTGroup.
    /// </summary>
    public class ImGearARTGroupEnumerator
    {
        private int _iIndex;
        private ImGearARTGroup _artGroup;
        /// <summary>
        /// Works by index on the live group, so adding or removing marks while iterating skips or
        /// repeats marks instead of throwing.
        /// </summary>
        public ImGearARTGroupEnumerator( ImGearARTGroup artGroup )
        {
            _artGroup = artGroup;
            _iIndex = -1;
        }

        /// <summary>
        /// Advances the enumerator to the next element of the ImGearARTGroup.
        /// </summary>
        /// <returns>bool</returns>
        public bool MoveNext()
        {
            _iIndex++;
            return ( _iIndex < _artGroup.Count );
        }

        /// <summary>
        /// Gets the current ART mark in the ImGearARTGroup.
        /// </summary>
        public ImGearARTMark Current
        {
            get
            {
                // The group indexer returns null for an out-of-range index, so Current is null
                // before MoveNext or after the end.
                return ( (ImGearARTMark)( _artGroup[_iIndex] ) );
            }
        }
    }
};
