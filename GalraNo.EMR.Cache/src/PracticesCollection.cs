/*
 * A list of practice contracts; Get compares PracticeId strings with ordinal, case-sensitive
 * equality, returns null when none match and throws InvalidOperationException on duplicates.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Cache
{
    public class PracticesCollection : List<PracticeContract> 
    {
        public PracticesCollection()
            :base()
        {
        }

        public PracticesCollection(IList<PracticeContract> collection)
            :base(collection)
        {
        }

        public PracticeContract Get(string practiceId)
        {
            return(from p in this where p.PracticeId == practiceId select p ).SingleOrDefault();
        }
    }
}
