using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// A path is used to describe the context in which a validation was executed. 
    /// </summary>
    /// <example>
    /// A path is made of several PathSegments.
    /// </example>
    /// <seealso cref="PathSegment"/>
    [Serializable]
    public class Path
    {
        private ReadOnlyCollection<PathSegment> _Segments;

        /// <summary>
        /// An ordered list of PathSegment that represents the context in which a validation was executed
        /// </summary>
        public ReadOnlyCollection<PathSegment> Segments
        {
            get
            {
                return this._Segments;
            }
        }

        /// <summary>
        /// Creates a Path from a list of <see cref="PathSegment"/> instances
        /// </summary>
        /// <param name="segments">list of <see cref="PathSegment"/> instances</param>
        public Path(IList<PathSegment> segments)
        {
            // A null list leaves Segments null, not empty; ToString then returns an empty string.
            if (segments != null)
            {
                // The read-only wrapper still sees later changes made to the caller's list.
                this._Segments = new ReadOnlyCollection<PathSegment>(segments);
            }
        }

        /// <summary>
        /// A string representation of the path
        /// </summary>
        /// <returns>string representation of the path</returns>
        public override string ToString()
        {
            string s = String.Empty;

            if (this._Segments == null)
            {
                return s;
            }

            foreach (PathSegment segment in this._Segments)
            {
                // The separator is added only once text exists, so a leading segment with an empty
                // name and no index adds no slash. Example: "a", "b"[1] gives "a/b[1]".
                if (!String.IsNullOrEmpty(s))
                {
                    s += "/";
                }
                s += segment.Name;

                if (segment.Index != null)
                {
                    s += "[" + segment.Index + "]";
                }
            }

            return s;
        }
    }
}
