/*
 * Holds two optional flags, C and D. E combines a parent's flags and a child's flags into a new
 * SSC without changing either input.
 */
namespace A
{
    using System;

    internal class SSC
    {
        private System.Nullable<bool> firstFlag;

        private System.Nullable<bool> secondFlag;

        public System.Nullable<bool> C
        {
            get
            {
                return firstFlag;
            }
            set
            {
                firstFlag = value;
            }
        }

        public System.Nullable<bool> D
        {
            get
            {
                return secondFlag;
            }
            set
            {
                secondFlag = value;
            }
        }

        /// <summary>
        /// For each flag: both set and equal gives the parent's value negated; both set and
        /// different gives the child's value; only the child set gives the child's value; otherwise
        /// the parent's value, which may be null. Example: parent C true and child C true gives
        /// false. Both arguments must be non-null.
        /// </summary>
        public static SSC E(SSC parent, SSC child)
        {
            return new SSC
            {
                C = ((child.C.HasValue && parent.C.HasValue) ? ((child.C.Value == parent.C.Value) ? new System.Nullable<bool>(!parent.C.Value) : child.C) : (child.C.HasValue ? new System.Nullable<bool>(child.C.Value) : parent.C)),
                D = ((child.D.HasValue && parent.D.HasValue) ? ((child.D.Value == parent.D.Value) ? new System.Nullable<bool>(!parent.D.Value) : child.D) : (child.D.HasValue ? new System.Nullable<bool>(child.D.Value) : parent.D))
            };
        }
    }
}
