/*
 * A list of location contracts whose Get scans linearly and, through SingleOrDefault, returns null
 * when no LocationId matches and throws InvalidOperationException if two or more match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Cache
{
    public class LocationsCollection : List<LocationContract>
    {
        public LocationsCollection()
            :base()
        {
        }
        public LocationsCollection(IList<LocationContract> collection)
            : base(collection)
        {
        }
        public LocationContract Get(Guid locationId)
        {
            return (from l in this where l.LocationId == locationId select l).SingleOrDefault();
        }
    }
}
