/*
 * Compares Author contracts by value, so two instances that agree on person, institution, role,
 * specialty and email address count as one, and hashes them from those same five values joined
 * into a single string.
 */
namespace GalraNo.Hie.Gateway.BusinessObjects
{
    using System.Collections.Generic;
    using System.Text;

    using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;

    public class AuthorEqualityComparer : IEqualityComparer<Author>
    {
        #region Public Methods and Operators

        public bool Equals(Author x, Author y)
        {
            if (ReferenceEquals(x, y))
            {
                return true;
            }

            if (x == null || y == null)
            {
                return false;
            }

            return x.Person == y.Person && x.Institution == y.Institution && x.Role == y.Role
                   && x.Specialty == y.Specialty && x.EmailAddress == y.EmailAddress;
        }

        public int GetHashCode(Author obj)
        {
            if (obj == null)
            {
                // A null Author hashes like an empty string; Equals treats two nulls as equal, so
                // both agree on null.
                return string.Empty.GetHashCode();
            }

            var builder = new StringBuilder();
            builder.Append(obj.Person);
            builder.Append(obj.Institution);
            builder.Append(obj.Role);
            builder.Append(obj.Specialty);
            builder.Append(obj.EmailAddress);

            // With no separator between parts, different field splits of the same text give the
            // same hash, which is allowed because Equals still compares each field on its own.
            return builder.ToString().GetHashCode();
        }

        #endregion
    }
}
