using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Cache
{
    public class UniversalPreferencesCollection : List<UniversalPreferenceContract>
    {
        public UniversalPreferencesCollection()
            :base()
        {
        }

        public UniversalPreferencesCollection(IList<UniversalPreferenceContract> collection)
            : base(collection)
        {
        }

        /// <summary>
        /// A list of preference contracts with a linear Get by integer PreferenceId that returns
        /// null if absent and throws InvalidOperationException if the id appears more than once.
        /// </summary>
        public UniversalPreferenceContract Get(int preferenceId)
        {
            return (from p in this where p.PreferenceId == preferenceId select p).SingleOrDefault();
        }
    }
}
