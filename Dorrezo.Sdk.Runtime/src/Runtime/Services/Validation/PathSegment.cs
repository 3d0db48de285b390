using System;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Represents a part of a path.
    /// </summary>
    [Serializable]
    public class PathSegment
    {
        /// <summary>
        /// Immutable after construction; Index is null for a plain property.
        /// </summary>
        private string _Name;
        private int? _Index;

        /// <summary>
        /// name of the segment / property
        /// </summary>
        public string Name
        {
            get
            {
                return this._Name;
            }
        }

        /// <summary>
        /// if the segment represents a collection, then the index can be specified
        /// </summary>
        public int? Index
        {
            get
            {
                return this._Index;
            }
        }

        /// <summary>
        /// Creates a PathSegment for a regular property.
        /// </summary>
        /// <param name="name">the name of the property / artifact</param>
        public PathSegment(string name)
        {
            this._Name = name;
        }

        /// <summary>
        ///  Creates a PathSegment that represents a list
        /// </summary>
        /// <param name="name">name of the enclosing (list)</param>
        /// <param name="index"> index in the list</param>
        public PathSegment(string name, int index)
            : this(name)
        {
            // Example: name "items" with index 2 prints as "items[2]" in Path.ToString.
            this._Index = index;
        }
    }
}
