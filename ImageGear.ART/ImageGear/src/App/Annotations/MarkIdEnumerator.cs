/*
 * Walks an ImGearARTGroup by position and yields each entry's Id, not its mark, starting at -1 so
 * the first MoveNext lands on index 0.
 */
using System.Collections;

using ImageGear.ART;

namespace App.Annotations
{
    /// <summary>
    /// Iterates through the ids of the marks in an ImGearARTGroup.
    /// </summary>
    internal class MarkIdEnumerator : IImGearARTMarkIDEnumerator, IEnumerator
    {
        private int _iIndex;
        private ImGearARTGroup _artGroup;

        public MarkIdEnumerator( ImGearARTGroup artGroup )
        {
            _artGroup = artGroup;
            _iIndex = -1;
        }

        public bool MoveNext()
        {
            _iIndex++;
            // Count is read again on every step, and it runs the group's View rights check, so
            // this can throw ImGearARTAccessDeniedException.
            return ( _iIndex < _artGroup.Count );
        }

        public object Current
        {
            get
            {
                MarkEntry entry = _artGroup.GetEntry( _iIndex );
                return entry.Id;
            }
        }

        public void Reset()
        {
            _iIndex = -1;
        }
    }
}
