using Dorrezo.Sdk.Common;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Description of an IfCondition-rule.
    /// </summary>
    /// <seealso cref="Constraint"/>
    public class IfCondition
    {
        private MetaDataPropertyNode _Property;
        private ReadOnlyCollection<Constraint> _Constraints;

        /// <summary>
        /// Property to check values on.
        /// </summary>
        public MetaDataPropertyNode Property
        {
            get
            {
                return this._Property;
            }
        }

        /// <summary>
        /// Constraints which must be satisfied by the property.
        /// </summary>
        /// <seealso cref="Constraint"/>
        public ReadOnlyCollection<Constraint> Constraints
        {
            get
            {
                return this._Constraints;
            }
        }

        /// <summary>
        /// Constructor of the IfCondition class.
        /// </summary>
        /// <param name="property">Property information of the condition.</param>
        /// <param name="constraints">Constraint list of the condition.</param>
        public IfCondition(MetaDataPropertyNode property, IList<Constraint> constraints)
        {
            this._Property = property;
            // A null list leaves Constraints null rather than empty.
            if (constraints != null)
            {
                this._Constraints = new ReadOnlyCollection<Constraint>(constraints);
            }
        }
    }
}
