/*
 * Meta-data node for a type definition that wraps its property list in a read-only view at
 * construction.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// Meta-data node corresponding to a type definition
    /// 
    /// @NotThreadSafe
    /// </summary>
    public class MetaDataTypeNode : MetaDataNode
    {
        private ReadOnlyCollection<MetaDataPropertyNode> _Properties;

        /// <summary>
        /// read-only list of properties
        /// </summary>
        public ReadOnlyCollection<MetaDataPropertyNode> Properties { get { return _Properties; } }

        public MetaDataTypeNode(string name, string ruleSet, IList<MetaDataPropertyNode> properties) : base(name, ruleSet)
        {
            // A null list leaves Properties null rather than empty. The read-only view wraps the
            // caller's list, so later changes to that list show through.
            if (properties != null)
            {
                _Properties = new ReadOnlyCollection<MetaDataPropertyNode>(properties);
            }
        }
    }
}
