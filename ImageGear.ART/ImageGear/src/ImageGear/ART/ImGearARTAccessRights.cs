using System;
using ImageGear.Formats;
using ImageGear.Core;

namespace ImageGear.ART
{
	/// <summary>
    /// A composite flag that describes the necessary access rights associated with a mark or page.
	/// </summary>
	public class ImGearARTAccessRights
	{
        /// <summary>
        /// This is a bit set: View=1, Create=2, Delete=4, Edit=8, Resize=16, Move=32, Export=64.
        /// For example, View|Edit has the value 9.
        /// </summary>
        private long _rights;

        /// <summary>
        /// Initializes a new instance of the ImGearARTAccessRights class that is not allowed to do anything.
        /// </summary>
        public ImGearARTAccessRights()
        {
            _rights = 0;
        }

        /// <summary>
        /// Initializes a new instance of the ImGearARTAccessRights class with the specified rights.
        /// </summary>
        /// <param name="rights">The starting rights.</param>
        public ImGearARTAccessRights(long rights)
        {
            _rights = rights;
        }
       
        /// <summary>
        /// These are shared singletons returned by the static properties. The operators always
        /// build new instances, so the singletons are never modified.
        /// </summary>
        static readonly ImGearARTAccessRights _view = new ImGearARTAccessRights(1);
        static readonly ImGearARTAccessRights _create = new ImGearARTAccessRights(2);
        static readonly ImGearARTAccessRights _delete = new ImGearARTAccessRights(4);
        static readonly ImGearARTAccessRights _edit = new ImGearARTAccessRights(8);
        static readonly ImGearARTAccessRights _resize = new ImGearARTAccessRights(16);
        static readonly ImGearARTAccessRights _move = new ImGearARTAccessRights(32);
        static readonly ImGearARTAccessRights _export = new ImGearARTAccessRights(64);

        /// <summary>
        /// Executes a bitwise OR operation for the two values.
        /// </summary>
        /// <param name="left">An ImGearARTAccessRights object.</param>
        /// <param name="right">An ImGearARTAccessRights object.</param>
        /// <returns>An ImGearARTAccessRights Flag that results from performing a bitwise OR operation on the two specified ImGearARTAccess values.</returns>
        public static ImGearARTAccessRights operator|(ImGearARTAccessRights left, ImGearARTAccessRights right)
        {
            // If either side is null, the result is null rather than an empty set. The same rule
            // applies to & and ^.
            if (left == null || right == null)
                return null;

            return new ImGearARTAccessRights(left.Value | right.Value);
        }

        /// <summary>
        /// Executes a bitwise AND operation for the two values.
        /// </summary>
        /// <param name="left">An ImGearARTAccessRights object.</param>
        /// <param name="right">An ImGearARTAccessRights object.</param>
        /// <returns>An ImGearARTAccessRights Flag that results from performing a bitwise AND operation on the two specified ImGearARTAccess values.</returns>
        public static ImGearARTAccessRights operator&(ImGearARTAccessRights left, ImGearARTAccessRights right)
        {
            if (left == null || right == null)
                return null;

            // A non-zero result means the two sets share at least one right. For example, 9 & Edit
            // gives 8.
            return new ImGearARTAccessRights(left.Value & right.Value);
        }

        /// <summary>
        /// Executes a bitwise XOR operation for the two values.
        /// </summary>
        /// <param name="left">An ImGearARTAccessRights object.</param>
        /// <param name="right">An ImGearARTAccessRights object.</param>
        /// <returns>An ImGearARTAccessRights Flag that results from performing a bitwise XOR operation on the two specified ImGearARTAccess values.</returns>
        public static ImGearARTAccessRights operator^(ImGearARTAccessRights left, ImGearARTAccessRights right)
        {
            if (left == null || right == null)
                return null;

            return new ImGearARTAccessRights(left.Value ^ right.Value);
        }

        /// <summary>
        /// Determines whether two supplied ImGearARTAccessRights objects contain same access rights.
        /// </summary>
        /// <param name="left">An ImGearARTAccessRights object.</param>
        /// <param name="right">An ImGearARTAccessRights object.</param>
        /// <returns>true if two ImGearARTAccessRights objects are equivalent, otherwise, false.</returns>
        public static bool operator==(ImGearARTAccessRights left, ImGearARTAccessRights right)
        {
            // Null checks use ReferenceEquals, because "left == null" inside this operator would
            // call the operator again and recurse.
            if (ReferenceEquals(left, null) && ReferenceEquals(right, null))
                return true;

            if (ReferenceEquals(left, null) || ReferenceEquals(right, null))
                return false;

            // Equality compares only the bit values. Two separate instances holding 9 are equal.
            return (left.Value == right.Value);
        }

        /// <summary>
        /// Determines whether two supplied ImGearARTAccessRights objects contain different access rights.
        /// </summary>
        /// <param name="left">An ImGearARTAccessRights object.</param>
        /// <param name="right">An ImGearARTAccessRights object.</param>
        /// <returns>true if two ImGearARTAccessRights objects are not equivalent, otherwise, false.</returns>
        public static bool operator!=(ImGearARTAccessRights left, ImGearARTAccessRights right)
        {
            return !(left == right);
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to view a mark or page.
        /// </summary>
        public static ImGearARTAccessRights View
        {
            get
            {
                return _view;
            }
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to create a mark or page.
        /// </summary>
        public static ImGearARTAccessRights Create
        {
            get
            {
                return _create;
            }
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to delete a mark or page.
        /// </summary>
        public static ImGearARTAccessRights Delete
        {
            get
            {
                return _delete;
            }
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to edit a mark or page.
        /// </summary>
        public static ImGearARTAccessRights Edit
        {
            get
            {
                return _edit;
            }
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to resize a mark.
        /// </summary>
        public static ImGearARTAccessRights Resize
        {
            get
            {
                return _resize;
            }
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to move a mark.
        /// </summary>
        public static ImGearARTAccessRights Move
        {
            get
            {
                return _move;
            }
        }

        /// <summary>
        /// Gets an ImGearARTAccessRights object that contains a permission to export a mark or page.
        /// </summary>
        public static ImGearARTAccessRights Export
        {
            get
            {
                return _export;
            }
        }

        /// <summary>
        /// Determines whether the specified object contains the same access rights as the current ImGearARTAccessRights object.
        /// </summary>
        /// <returns>true if the ImGearARTAccessRights object specified is equivalent to the current ImGearARTAccessRights object, otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            ImGearARTAccessRights other = obj as ImGearARTAccessRights;
            if (other != null)
                return (other.Value == Value);
            // For any object that is not an ImGearARTAccessRights, this falls back to reference
            // equality, which is false unless obj is this instance.
            return base.Equals(obj);
        }

        /// <summary>
        /// Serves as a hash function for a particular type.
        /// </summary>
        /// <returns>hash code for the current ImGearARTAccessRights object.</returns>
        public override int GetHashCode()
        {
            // The hash code comes from Value, which keeps it consistent with Equals.
            return Value.GetHashCode();
        }

        /// <summary>
        /// Gets the value of this ImGearARTAccessRights object.
        /// </summary>
        public long Value
        {
            get
            {
                return _rights;
            }
        }
	}
}
