using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Validation constraint for collections.
    /// 
    /// @NotThreadSafe
    /// </summary>
    [Serializable]
    public class CollectionConstraint : Constraint
    {
        /// <summary>
        /// A null MaxCount means no upper limit on collection items.
        /// </summary>
        private int?                                    _MaxCount;
        private int                                     _MinCount;
        private ReadOnlyCollection<IfCondition>         _ForEachConditions;
        private ReadOnlyCollection<CollectionItemExistCondition> _ExistConditions;

        /// <summary>
        /// max number of collection items
        /// </summary>
        public int? MaxCount { get { return _MaxCount; } }
        
        /// <summary>
        /// min number of collection items
        /// </summary>
        public int MinCount { get { return _MinCount; } }
        
        /// <summary>
        /// conditions to test for each element in a collection
        /// </summary>
        public ReadOnlyCollection<IfCondition> ForEachConditions { get { return _ForEachConditions; } }
                         
        /// <summary>
        /// read-only collection of elemnt-exist conditions
        /// </summary>
        public ReadOnlyCollection<CollectionItemExistCondition> ExistConditions { get { return _ExistConditions; } }

        ///<summary>
        /// internal Constructor
        ///</summary>
        ///<param name="severity">constraint severity</param>
        ///<param name="customMessage">custom message</param>
        ///<param name="maxCount">with max no of items</param>
        ///<param name="minCount">with min no of items</param>
        ///<param name="forEachConditions">conditions for each element</param>
        ///<param name="existConditions">list of existence conditions</param>
        internal CollectionConstraint(Severity severity, CodedValue customMessage, int? maxCount, int minCount,
            IList<IfCondition> forEachConditions, IList<CollectionItemExistCondition> existConditions) : base(severity, customMessage)
        {
            _MaxCount = maxCount;
            _MinCount = minCount;
            // Null condition lists leave the properties null rather than empty, so readers must
            // check for null.
            if (forEachConditions != null) { _ForEachConditions = new ReadOnlyCollection<IfCondition>(forEachConditions); }
            // The wrappers show later changes to the caller's lists, so the constraint is only as
            // fixed as those lists.
            if (existConditions != null) { _ExistConditions = new ReadOnlyCollection<CollectionItemExistCondition>(existConditions); }
        }
    }
}
