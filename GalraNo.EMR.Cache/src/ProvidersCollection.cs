/*
 * A list of provider contracts; Get walks every entry comparing ProviderId and, through
 * SingleOrDefault, yields null for no match and throws InvalidOperationException when two or more
 * entries match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Cache
{
    public class ProvidersCollection : List<ProviderContract>
    {
        public ProvidersCollection()
            :base()
        {  
        }
        public ProvidersCollection(IList<ProviderContract> collection)
            : base(collection)
        {
        }
        public ProviderContract Get(Guid providerId)
        {
            return (from p in this where p.ProviderId == providerId select p).SingleOrDefault();
        }
    }
}
