/*
 * Value made of a code, its display name and its code system. Equality and hashing use all three
 * strings. Two instances built separately are therefore equal when their fields match, so they can
 * serve as keys in hash sets and dictionaries.
 */
using System;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.PatientServices
{
    public class CodedName
    {
        #region Constructor

        public CodedName()
        {
        }

        public CodedName(string code, string name, string system)
        {
            Code = code;
            Name = name;
            System = system;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Entities code
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        /// The entities value
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// The name of the system the code was used for
        /// </summary>
        public string System { get; set; }

        /// <summary>
        /// Is the code empty
        /// </summary>
        /// <value>
        ///   <c>true</c> if [is empty]; otherwise, <c>false</c>.
        /// </value>
        public bool IsEmpty
        {
            // All three fields must be blank; a name with no code still makes the value non-empty.
            get { return Code.IsNullOrEmpty() && Name.IsNullOrEmpty() && System.IsNullOrEmpty(); }
        }
        #endregion

        #region Overrides of Object

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj))
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            // The type check is exact, so an instance of a derived class never equals a plain
            // CodedName.
            if (obj.GetType() != typeof(CodedName))
                return false;

            return Equals((CodedName)obj);
        }

        public bool Equals(CodedName other)
        {
            if (ReferenceEquals(null, other))
                return false;
            if (ReferenceEquals(this, other))
                return true;
            // Strings are compared with ordinal, case-sensitive equality, and null is not equal to
            // an empty string. So a value built by the code-only constructors, with empty name and
            // system, is not equal to one with the same code whose name and system are null.
            return Equals(other.Code, Code) && Equals(other.Name, Name) && Equals(other.System, System);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // The hash mixes the same three fields as Equals, so equal values share a hash.
                // With field hashes a, b and c the result is ((a*397)^b)*397^c, wrapping on
                // overflow because the block is unchecked. A value kept in a hash set must not
                // have its fields changed, since that changes its hash.
                int result = (Code != null ? Code.GetHashCode() : 0);
                result = (result * 397) ^ (Name != null ? Name.GetHashCode() : 0);
                result = (result * 397) ^ (System != null ? System.GetHashCode() : 0);
                return result;
            }
        }

        public static bool operator ==(CodedName left, CodedName right)
        {
            // The static object.Equals handles null on either side and then calls the override
            // above, so two null operands are equal.
            return Equals(left, right);
        }

        public static bool operator !=(CodedName left, CodedName right)
        {
            return !Equals(left, right);
        }

        #endregion
    }
}
