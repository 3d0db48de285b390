/*
 * BRC is a list of HPC shapes. Its A method returns the first shape whose H accepts the item's
 * Reference.I, or null when none does.
 */
using System.Collections.Generic;

namespace A
{
    internal class BRC : List<HPC>
    {
        internal HPC A(ITC item)
        {
            HPC result = null;
            foreach (HPC shape in this)
            {
                if (shape.H(item.Reference.I))
                {
                    result = shape;
                    break;
                }
            }
            return result;
        }
    }
}
