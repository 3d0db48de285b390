using System.Collections.Generic;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Validation condition that requires an instance of an element defined by its field-path to
    /// exist in a certain collection.
    /// 
    /// @NotThreadSafe
    /// </summary>
    public class CollectionItemExistCondition : IfCondition
    {
        private int _MinOccurence;
        private int? _MaxOccurence;
        private int? _Position;

        /// <summary>
        /// minimum number of occurrences
        /// </summary>
        public int MinOccurence { get { return _MinOccurence; } }

        /// <summary>
        /// maximum number of occurrences, null if unbounded
        /// </summary>
        public int? MaxOccurence { get { return _MaxOccurence; } }

        /// <summary>
        /// position of the element in the collection, null if not defined
        /// </summary>
        public int? Position { get { return _Position; } }

        /// <summary>
        /// MaxOccurence and Position of null mean unbounded and unspecified.
        /// </summary>
        public CollectionItemExistCondition(MetaDataPropertyNode property, IList<Constraint> constraints,
            int minOccurence, int? maxOccurence, int? position)
            : base(property, constraints)
        {
            _MinOccurence = minOccurence;
            _MaxOccurence = maxOccurence;
            _Position = position;
        }
    }
}
