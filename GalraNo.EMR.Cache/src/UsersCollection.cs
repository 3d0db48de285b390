/*
 * A list of user contracts; Get finds the single entry with the given integer UserId, returning
 * null when none exists and throwing InvalidOperationException on duplicates.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Cache
{
    public class UsersCollection : List<UserContract>
    {
        public UsersCollection()
            :base()
        {
        }

        public UsersCollection(IList<UserContract> collection)
            : base(collection)
        {
        }

        public UserContract Get(int userId)
        {
            return (from u in this where u.UserId == userId select u).SingleOrDefault();
        }
    }
}
