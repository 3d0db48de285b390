using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
	/// <summary>
	/// An abstract data structure that has a name and an optional parent node.
	/// </summary>
	public class MetaDataNode
	{
		private string _Name = null;
		private string _RuleSet = null;
		private MetaDataNode _ParentNode = null;

		/// <summary>
		/// The name of this node
		/// </summary>
		public string Name
		{
			get { return _Name; }
		}

		/// <summary>
		/// The name of the rule set for this node.
		/// </summary>
		public string RuleSet
		{
			get
			{
				// A node with a parent always reports the parent's rule set, so only the root's
				// own value is ever seen.
				if (_ParentNode != null)
				{
					return _ParentNode.RuleSet;
				}
				return _RuleSet;
			}
		}

		/// <summary>
		/// The parent node.
		/// </summary>
		public MetaDataNode ParentNode
		{
			get { return _ParentNode; }
			set { _ParentNode = value; }
		}

		internal MetaDataNode(string name, string ruleSet)
		{
			_Name = name;
			_RuleSet = ruleSet;
		}
	}

	/// <summary>
	/// A property in the validation metadata tree, with its allowed types, its constraints and
	/// whether it holds a collection.
	/// </summary>
	public class MetaDataPropertyNode : MetaDataNode
	{
		private ReadOnlyCollection<MetaDataTypeNode> _Types = null;
		private bool _Collection = false;
		private ReadOnlyCollection<Constraint> _Constraints = null;

		public ReadOnlyCollection<MetaDataTypeNode> Types
		{
			get { return _Types; }
		}

		public bool Collection
		{
			get { return _Collection; }
		}

		public virtual ReadOnlyCollection<Constraint> Constraints
		{
			get { return _Constraints; }
		}
		
		public MetaDataPropertyNode(string name, string ruleSet, IList<MetaDataTypeNode> types, IList<Constraint> constraints, bool collection)
			: base(name, ruleSet)
		{
			// A null list leaves Types as null rather than an empty collection, so callers must
			// check for null.
			if (types != null)
			{
				// ReadOnlyCollection wraps the caller's list without copying it, so later changes
				// to that list still show through.
				_Types = new ReadOnlyCollection<MetaDataTypeNode>(types);
			}

			if (constraints != null)
			{
				_Constraints = new ReadOnlyCollection<Constraint>(constraints);
			}

			_Collection = collection;
		}
	}
}
