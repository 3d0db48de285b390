/*
 * Holds validation metadata read from XML resources and turns it into MetaDataTypeNode trees on
 * demand. AddRepositoryResource finds the root metadata element and registers each child type
 * element under one key per combination of its comma-separated context and ruleset values, leaving
 * the XML unparsed in _StorageXml. ResolveMetadata builds an ordered list of keys from a type,
 * context and rule set request. Each pending key it finds is parsed by the nested Parser, cached
 * in _StorageMetaDataNodes and removed from the XML store. Registering a key again drops its
 * cached node, so the new XML is parsed on the next lookup. The Parser builds the type and
 * property tree first and parses constraint sets afterwards, so constraints can refer to
 * properties by id anywhere in the same type element.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Xml.XPath;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Services.Validation;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
namespace Dorrezo.Sdk.Runtime.Services.Internal
{
	internal class MetaDataRepository : Repository, IRepositoryEditor
	{
		#region Internal members

		/// <summary>
		/// Starts as today's date and is overwritten by each loaded resource whose metadata element
		/// carries a parseable lastChangeDate, so with several resources the last one read wins,
		/// not the latest date.
		/// </summary>
		public override DateTime LastChanged
		{
			get
			{
				return _LastChanged;
			}
		}

		/// <summary>
		/// Collects the Rule of every stored key, pending or parsed, whose type name matches and
		/// whose context is empty or equals context exactly (ordinal, case-sensitive). Keys
		/// registered without a ruleset contribute an empty string, and a rule can appear twice:
		/// with keys (T, "", R) and (T, "A", R), asking for context "A" returns R twice.
		/// </summary>
		internal string[] GetRuleSets(string typeName, string context)
		{
			var list = new List<string>();

			foreach (MetaDataKey key in _StorageMetaDataNodes.Keys)
			{
				if (key.TypeName.Equals(typeName))
				{
					if (string.IsNullOrEmpty(key.Context) || key.Context.Equals(context))
					{
						list.Add(key.Rule);
					}
				}
			}

			// A key is never in both dictionaries at once, so scanning both does not list the same
			// key twice.
			foreach (MetaDataKey key in _StorageXml.Keys)
			{
				if (key.TypeName.Equals(typeName))
				{
					if (string.IsNullOrEmpty(key.Context) || key.Context.Equals(context))
					{
						list.Add(key.Rule);
					}
				}
			}

			return list.ToArray();
		}


		/// <summary>
		/// Returns parsed nodes in this key order: the type-only key, then for each context (type,
		/// ctx) followed by (type, ctx, rs) for each rule set, then (type, rs) for each rule set.
		/// For context "A,B" and ruleSet "R" that is T; T/A; T/A/R; T/B; T/B/R; T//R. Keys with
		/// nothing stored are skipped, so the result can be empty.
		/// </summary>
		internal ReadOnlyCollection<MetaDataTypeNode> ResolveMetadata(string typeName, string context, string ruleSet)
		{
			var keys = new Collection<MetaDataKey>();

			keys.Add(new MetaDataKey(typeName, null, null));

			string[] contexts = new string[0];

			if (!string.IsNullOrEmpty(context))
			{
				// Split does not trim, so "A, B" yields the context " B", which only matches a key
				// registered with the same leading space.
				contexts = context.Split(',');
			}

			string[] ruleSets = new string[0];

			if (!string.IsNullOrEmpty(ruleSet))
			{
				ruleSets = ruleSet.Split(',');
			}

			foreach (string ctx in contexts)
			{
				keys.Add(new MetaDataKey(typeName, ctx, null));

				foreach (string rs in ruleSets)
				{
					keys.Add(new MetaDataKey(typeName, ctx, rs));
				}
			}

			foreach (string rs in ruleSets)
			{
				keys.Add(new MetaDataKey(typeName, null, rs));
			}

			// Parsing happens here on the first request for each key, so this call can move
			// entries between the repository's two dictionaries.
			return new ReadOnlyCollection<MetaDataTypeNode>(ResolveMetadata(keys));
		}

		#endregion

		#region Private members

		/// <summary>
		/// Composite dictionary key of type name, context and rule. Dictionary lookups reach the
		/// IEquatable Equals through the default equality comparer and use the hash cached in the
		/// constructor.
		/// </summary>
		private class MetaDataKey : IEquatable<MetaDataKey>
		{
			private int _HashCode;
			private string _TypeName;
			private string _Context;
			private string _Rule;

			public string TypeName
			{
				get
				{
					return _TypeName;
				}
			}

			public string Context
			{
				get
				{
					return _Context;
				}
			}

			public string Rule
			{
				get
				{
					return _Rule;
				}
			}

			public MetaDataKey(string typeName, string context, string rule)
			{
				_TypeName = typeName;
				// Null context or rule is stored as an empty string, so a key built with null and
				// one built with "" are equal and share a hash, and Context and Rule never return
				// null.
				_Context = context ?? string.Empty;
				_Rule = rule ?? string.Empty;

				// The hash comes from the joined text, and different keys can join to the same
				// text: type "a_b" with empty context and rule, and type "a" with context "b_",
				// both give "a_b__". They share a hash, and Equals still tells them apart.
				string hash = _TypeName + "_" + _Context + "_" + _Rule;
				_HashCode = hash.GetHashCode();
			}

			public override int GetHashCode()
			{
				return _HashCode;
			}

			/// <summary>
			/// Compares type name, then context, then rule with ordinal, case-sensitive string
			/// equality, stopping at the first mismatch.
			/// </summary>
			public bool Equals(MetaDataKey other)
			{
				bool flag = _TypeName.Equals(other._TypeName);

				if (flag)
				{
					if (_Context == null)
					{
						flag = _Context == other.Context;
					}
					else
					{
						flag = _Context.Equals(other._Context);
					}

					if (flag)
					{
						if (_Rule == null)
						{
							flag = _Rule == other._Rule;
						}
						else
						{
							flag = _Rule.Equals(other._Rule);
						}
					}
				}

				return flag;
			}
		}

		#endregion

		#region Add/Parse XML Data

		/// <summary>
		/// Parsed nodes by key. ResolveMetadata fills it lazily, and an entry is dropped when new
		/// XML is registered for the same key.
		/// </summary>
		private Dictionary<MetaDataKey, MetaDataTypeNode> _StorageMetaDataNodes = new Dictionary<MetaDataKey, MetaDataTypeNode>();
		/// <summary>
		/// Type elements registered but not yet parsed. A key leaves this store on its first
		/// lookup, whether or not parsing gives a node.
		/// </summary>
		private Dictionary<MetaDataKey, XPathNavigator> _StorageXml = new Dictionary<MetaDataKey, XPathNavigator>();
		private ILog _Log = LogManager.GetLog(typeof(MetaDataRepository));
		private DateTime _LastChanged = DateTime.Today;

		/// <summary>
		/// Walks the keys in order and keeps the output in the same order. A cached node is
		/// returned as is; otherwise pending XML is parsed, cached and dropped from the pending
		/// store. If Parse returns null the key ends up in neither store, so later lookups for it
		/// return nothing until it is registered again.
		/// </summary>
		private Collection<MetaDataTypeNode> ResolveMetadata(Collection<MetaDataKey> keys)
		{
			Collection<MetaDataTypeNode> nodes = new Collection<MetaDataTypeNode>();

			foreach (MetaDataKey key in keys)
			{
				if (_StorageMetaDataNodes.ContainsKey(key))
				{
					nodes.Add(_StorageMetaDataNodes[key]);
				}
				else if (_StorageXml.ContainsKey(key))
				{
					// A fresh Parser is made per key because its property-id table belongs to one
					// type element. An element registered under several keys is parsed once per
					// key, giving separate node trees.
					Parser parser = new Parser(_StorageXml[key]);
					MetaDataTypeNode node = parser.Parse();

					if (node != null)
					{
						_StorageMetaDataNodes.Add(key, node);
						nodes.Add(node);
					}

					_StorageXml.Remove(key);
				}
			}

			return nodes;
		}

		/// <summary>
		/// Reads only a navigator positioned on the document root; any other position does nothing
		/// after the base call. Only the first root child element named metadata is used, and each
		/// of its child elements is registered as a type node.
		/// </summary>
		public override void AddRepositoryResource(IXPathNavigable resource)
		{
			base.AddRepositoryResource(resource);

			// look for top node
			XPathNavigator navigator = resource.CreateNavigator();

			if (navigator.NodeType == XPathNodeType.Root)
			{
				XPathNodeIterator childNodes = navigator.SelectChildren(XPathNodeType.Element);
				XPathNavigator typesNode = null;

				// Stops at the first element whose local name is metadata; the namespace is not
				// checked.
				while (childNodes.MoveNext() && typesNode == null)
				{
					if (childNodes.Current.LocalName.Equals("metadata"))
					{
						typesNode = childNodes.Current;
					}
				}

				if (typesNode != null)
				{
					// user LastChanged (ISO 8601) to peek into changes
					XPathNavigator lastChangedNode = typesNode.SelectSingleNode("@lastChangeDate");

					if (lastChangedNode == null)
					{
						// Stamps the document with the current LastChanged in yyyy-MM-dd form.
						// Writing through XPathNavigator needs an editable navigator, such as one
						// from XmlDocument; a read-only navigator throws NotSupportedException.
						typesNode.CreateAttribute(string.Empty, "lastChangeDate", string.Empty, LastChanged.ToString("yyyy-MM-dd", DateTimeFormatInfo.InvariantInfo));
					}
					else
					{
						DateTime lastChanged = DateTime.MinValue;
						// An unparseable value leaves _LastChanged unchanged, and the attribute is
						// not rewritten.
						if (DateTime.TryParse(lastChangedNode.Value, DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out lastChanged))
						{
							_LastChanged = lastChanged;
						}
					}

					// look for all registered types
					childNodes = typesNode.SelectChildren(XPathNodeType.Element);

					// Every child element is passed on, whatever its name; elements without a
					// class attribute are skipped with a warning inside RegisterMetaDataXml.
					while (childNodes.MoveNext())
					{
						XPathNavigator typeNode = childNodes.Current;

						RegisterMetaDataXml(typeNode);
					}
				}
			}
		}

		/// <summary>
		/// Derives the storage keys for one type element from its class, context and ruleset
		/// attributes, and absent attributes read as empty. Each comma-separated context is paired
		/// with each comma-separated rule set: context "A,B" with ruleset "R1,R2" registers A/R1,
		/// A/R2, B/R1 and B/R2. With no context only the rule sets are used, and with neither a
		/// single type-only key is made.
		/// </summary>
		private void RegisterMetaDataXml(XPathNavigator typeNode)
		{
			string typeName = typeNode.GetAttribute("class", string.Empty);
			string context = typeNode.GetAttribute("context", string.Empty);
			// Splitting an empty string yields one empty entry, but the branches below test the
			// raw strings, so that entry is never used.
			string[] contexts = context.Split(',');
			string rules = typeNode.GetAttribute("ruleset", string.Empty);
			string[] ruleSets = rules.Split(',');

			if (string.IsNullOrEmpty(typeName))
			{
				_Log.Warn("Meta data type node has no attribute typeName and had been ignored.");
				return;
			}

			if (string.IsNullOrEmpty(context))
			{
				if (string.IsNullOrEmpty(rules))
				{
					RegisterMetaDataXml(typeNode, new MetaDataKey(typeName, null, null));
				}
				else
				{

					foreach (string rs in ruleSets)
					{
						RegisterMetaDataXml(typeNode, new MetaDataKey(typeName, null, rs));
					}
				}
			}
			else
			{
				foreach (string ctx in contexts)
				{
					if (string.IsNullOrEmpty(rules))
					{
						RegisterMetaDataXml(typeNode, new MetaDataKey(typeName, ctx, null));
					}
					else
					{
						foreach (string rs in ruleSets)
						{
							RegisterMetaDataXml(typeNode, new MetaDataKey(typeName, ctx, rs));
						}
					}
				}
			}
		}

		/// <summary>
		/// Later registrations win. Pending XML for the key is replaced; otherwise any parsed node
		/// cached for it is dropped so the next lookup parses the new element. CreateNavigator
		/// makes a separate navigator, so the stored one stays on this element after the caller's
		/// iterator moves on.
		/// </summary>
		private void RegisterMetaDataXml(IXPathNavigable typeNode, MetaDataKey key)
		{
			if (_StorageXml.ContainsKey(key))
			{
				_StorageXml[key] = typeNode.CreateNavigator();
			}
			else
			{
				if (_StorageMetaDataNodes.ContainsKey(key))
				{
					_StorageMetaDataNodes.Remove(key);
				}

				_StorageXml.Add(key, typeNode.CreateNavigator());
			}
		}

		#endregion

		#region Helper classes for parsing XML

		/// <summary>
		/// Turns one type element into a MetaDataTypeNode tree. Each instance serves one Parse
		/// call, because property ids and deferred constraint sets gather in its fields and are
		/// never reset.
		/// </summary>
		private class Parser
		{
			private IXPathNavigable _DomainType;
			/// <summary>
			/// Properties by propId, looked up through propRefId by compare constraints and by if,
			/// foreach and exist conditions.
			/// </summary>
			private Dictionary<string, MetaDataPropertyNode> _PropertyReferences = new Dictionary<string, MetaDataPropertyNode>();
			/// <summary>
			/// The unparsed constraint-set elements of each property, held until the whole tree
			/// exists.
			/// </summary>
			private Dictionary<MetaDataPropertyNodeInternal, List<XPathNavigator>> _PropertyConstraintSets = new Dictionary<MetaDataPropertyNodeInternal, List<XPathNavigator>>();

			public Parser(XPathNavigator navigator)
			{
				_DomainType = navigator;
			}

			internal MetaDataTypeNode Parse()
			{
				// The tree must be complete before constraint sets are parsed, because a propRefId
				// may name a property that appears later in the element or inside a nested type.
				MetaDataTypeNode root = ParseTypeNode(_DomainType.CreateNavigator());

				// parse deferred constraint sets
				ParseConstraintSets();

				return root;
			}

			/// <summary>
			/// Every child element is read as a property, whatever its name, and null input gives
			/// null. The properties exist before their type node, so their ParentNode is set once
			/// the node is built.
			/// </summary>
			private MetaDataTypeNode ParseTypeNode(XPathNavigator typeNode)
			{
				MetaDataTypeNode result = null;

				if (typeNode != null)
				{
					string clr = typeNode.GetAttribute("class", string.Empty);
					string rules = typeNode.GetAttribute("ruleset", string.Empty);
					XPathNodeIterator childNodes = typeNode.SelectChildren(XPathNodeType.Element);
					List<MetaDataPropertyNode> properties = new List<MetaDataPropertyNode>();

					while (childNodes.MoveNext())
					{
						MetaDataPropertyNode metaData = ParsePropertyNode(childNodes.Current);

						if (metaData != null)
						{
							properties.Add(metaData);
						}
					}

					result = new MetaDataTypeNode(clr, rules, properties);

					foreach (MetaDataPropertyNode property in properties)
					{
						property.ParentNode = result;
					}
				}

				return result;
			}

			/// <summary>
			/// Reads name, an optional propId and isCollection (default false). Child type elements
			/// become nested type nodes parsed right away, constraints and constraintSet children
			/// are kept for later, and other children are ignored.
			/// </summary>
			private MetaDataPropertyNode ParsePropertyNode(XPathNavigator propertyNode)
			{
				MetaDataPropertyNodeInternal result = null;

				if (propertyNode != null)
				{
					string name = propertyNode.GetAttribute("name", string.Empty);
					string id = propertyNode.GetAttribute("propId", string.Empty);

					bool collection = ParseBooleanAttribute(propertyNode, "isCollection", false);
					XPathNodeIterator childNodes = propertyNode.SelectChildren(XPathNodeType.Element);
					List<XPathNavigator> constraintSets = new List<XPathNavigator>();
					List<MetaDataTypeNode> types = new List<MetaDataTypeNode>();

					while (childNodes.MoveNext())
					{
						switch (childNodes.Current.LocalName)
						{
							case "constraints":
							case "constraintSet":
								// A copy is stored because the iterator's Current may be
								// repositioned by the next MoveNext.
								constraintSets.Add(childNodes.Current.CreateNavigator());
								break;

							case "type":
								types.Add(ParseTypeNode(childNodes.Current));
								break;
						}
					}

					// The property starts with no rule set and no constraints; ParseConstraintSets
					// attaches the constraints later.
					result = new MetaDataPropertyNodeInternal(name, null, types, collection);

					// set parent on all children
					foreach (MetaDataTypeNode type in types)
					{
						type.ParentNode = result;
					}

					// register property using its id to create constraint sets later
					if (!string.IsNullOrEmpty(id))
					{
						// Dictionary.Add throws ArgumentException when two properties in the same
						// tree share a propId, which ends the whole parse. Properties without a
						// propId cannot be referenced.
						_PropertyReferences.Add(id, result);
					}

					// Every property is listed, even one with no constraint sets, so each ends
					// with an empty constraint list rather than null.
					_PropertyConstraintSets.Add(result, constraintSets);
				}

				return result;
			}

			/// <summary>
			/// Runs once after the tree is built. The constraints from all of a property's sets are
			/// joined in document order into one list.
			/// </summary>
			private void ParseConstraintSets()
			{
				foreach (KeyValuePair<MetaDataPropertyNodeInternal, List<XPathNavigator>> constraintSetsPair in _PropertyConstraintSets)
				{
					List<Constraint> setConstraints = new List<Constraint>();

					foreach (XPathNavigator constraintSet in constraintSetsPair.Value)
					{
						setConstraints.AddRange(ParseConstraintSet(constraintSet));
					}

					constraintSetsPair.Key.SetConstraints(setConstraints);
				}
			}

			/// <summary>
			/// Turns each child element of a set into a constraint by its local name and skips
			/// unknown names. Then, else and condition bodies also use it, so sets can nest through
			/// conditional constraints.
			/// </summary>
			private List<Constraint> ParseConstraintSet(XPathNavigator constraintSetNode)
			{
				List<Constraint> result = new List<Constraint>();
				XPathNodeIterator childNodes = constraintSetNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					Constraint constraint = null;

					switch (childNodes.Current.LocalName)
					{
						case "textConstraint":
							constraint = ParseTextConstraint(childNodes.Current);
							break;

						case "collectionConstraint":
							constraint = ParseCollectionConstraint(childNodes.Current);
							break;

						case "usageConstraint":
							constraint = ParseUsageConstraint(childNodes.Current);
							break;

						case "numericConstraint":
							constraint = ParseNumericConstraint(childNodes.Current);
							break;

						case "codedValueConstraint":
							constraint = ParseCodedValueConstraint(childNodes.Current);
							break;

						case "enumConstraint":
							constraint = ParseEnumConstraint(childNodes.Current);
							break;

						case "dateTimeConstraint":
							constraint = ParseDateTimeConstraint(childNodes.Current);
							break;

						case "compareConstraint":
							constraint = ParseCompareConstraint(childNodes.Current);
							break;

						case "conditionalConstraint":
							constraint = ParseConditionalConstraint(childNodes.Current);
							break;
					}

					if (constraint != null)
					{
						result.Add(constraint);
					}
				}

				return result;
			}

			/// <summary>
			/// Returns null for an unknown or empty id. ParseIfCondition then yields no condition,
			/// while compare constraints keep the null property.
			/// </summary>
			private MetaDataPropertyNode GetMetaDataProperty(string id)
			{
				MetaDataPropertyNode result = null;

				if (_PropertyReferences.ContainsKey(id))
				{
					result = _PropertyReferences[id];
				}

				return result;
			}

			/// <summary>
			/// Reads only what all constraint kinds share: severity from the constraint element's
			/// attribute, case-insensitive and defaulting to Error, and an optional customMessage
			/// child. The returned Constraint just carries these two values into each specific
			/// constructor.
			/// </summary>
			private static Constraint ParseConstraint(XPathNavigator constraintNode)
			{
				Severity severity = (Severity)ParseEnumAttribute(constraintNode, "severity", typeof(Severity), Severity.Error);
				CodedValue message = new CodedValue(string.Empty, new CodeSystem());
				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "customMessage":
							// With several customMessage children the last one wins, because each
							// overwrites the fields of the same message object.
							message.Code = childNode.GetAttribute("code", string.Empty);
							message.System.SystemId = childNode.GetAttribute("codeSystemId", string.Empty);

							// An absent or empty codeSystemId leaves SystemId null rather than
							// empty.
							if (message.System.SystemId == string.Empty)
							{
								message.System.SystemId = null;
							}

							message.Identifier = new CustomMessageVocabularyIdentifier(childNode.GetAttribute("vocabularyIdentifier", string.Empty));
							break;
					}
				}

				return new Constraint(severity, message);
			}

			#region Parse constraints

			/// <summary>
			/// The length child sets minLength (default 0) and maxLength, which stays null when
			/// absent or not an integer. Match supplies the pattern, empty when not given.
			/// mustBeTrimmed and isConfidential are flags set by the element's presence alone.
			/// </summary>
			private static TextConstraint ParseTextConstraint(XPathNavigator constraintNode)
			{
				int minLength = 0;
				int? maxLength = null;
				string pattern = string.Empty;
				bool trim = false;
				bool confidential = false;
				Constraint constraint = ParseConstraint(constraintNode);

				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "standard":
							break;

						case "length":
							minLength = ParseIntegerAttribute(childNode, "min", 0);
							maxLength = ParseIntegerAttribute(childNode, "max");
							break;

						case "match":
							pattern = childNode.GetAttribute("pattern", string.Empty);
							break;

						case "mustBeTrimmed":
							trim = true;
							break;

						case "isConfidential":
							confidential = true;
							break;
					}
				}

				// The constructor takes maxLength before minLength.
				return new TextConstraint(constraint.Severity, constraint.CustomMessage, maxLength, minLength, pattern, trim, confidential); 
			}

			/// <summary>
			/// This is an instance method because foreach and exist conditions resolve propRefId
			/// through this parser's property table. Length is read as in text constraints.
			/// </summary>
			private CollectionConstraint ParseCollectionConstraint(XPathNavigator constraintNode)
			{
				int minLength = 0;
				int? maxLength = null;
				Constraint constraint = ParseConstraint(constraintNode);
				List<IfCondition> conditions = new List<IfCondition>();
				List<CollectionItemExistCondition> exists = new List<CollectionItemExistCondition>();

				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "length":
							minLength = ParseIntegerAttribute(childNode, "min", 0);
							maxLength = ParseIntegerAttribute(childNode, "max");
							break;

						case "foreach":
							IfCondition condition = ParseIfCondition(childNode);

							if (condition != null)
							{
								conditions.Add(condition);
							}

							break;

						case "exist":
							IfCondition ifCondition = ParseIfCondition(childNode);

							if (ifCondition != null)
							{
								// Each exist child is read as an if-condition plus min (default
								// 0), max and position; if its propRefId is unknown the whole
								// entry is dropped.
								int min = ParseIntegerAttribute(childNode, "min", 0);
								int? max = ParseIntegerAttribute(childNode, "max");
								int? position = ParseIntegerAttribute(childNode, "position");

								exists.Add(new CollectionItemExistCondition(ifCondition.Property, ifCondition.Constraints, min, max, position));
							}

							break;
					}
				}

				return new CollectionConstraint(constraint.Severity, constraint.CustomMessage, maxLength, minLength, conditions, exists);
			}

			/// <summary>
			/// mustExist and notUsed are attributes of the constraint element itself, each false
			/// when absent or not a valid Boolean.
			/// </summary>
			private static UsageConstraint ParseUsageConstraint(XPathNavigator constraintNode)
			{
				bool mustExist = ParseBooleanAttribute(constraintNode, "mustExist", false);
				bool notUsed = ParseBooleanAttribute(constraintNode, "notUsed", false);
				Constraint constraint = ParseConstraint(constraintNode);

				return new UsageConstraint(constraint.Severity, constraint.CustomMessage, mustExist, notUsed);
			}

			private static NumericConstraint ParseNumericConstraint(XPathNavigator constraintNode)
			{
				double? min = null;
				double? max = null;
				Constraint constraint = ParseConstraint(constraintNode);
				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						// A missing or unparseable bound stays null. With several range children
						// the last one sets both bounds, so an earlier min is lost when a later
						// range omits it.
						case "range":
							min = ParseDoubleAttribute(childNode, "min");
							max = ParseDoubleAttribute(childNode, "max");
							break;

						case "standard":
							break;
					}
				}

				return new NumericConstraint(constraint.Severity, constraint.CustomMessage, min, max);
			}
			
			/// <summary>
			/// Collects each codedValue child as a code with an optional system. Strict comes from
			/// the constraint element's attribute and defaults to false.
			/// </summary>
			private static CodedValueConstraint ParseCodedValueConstraint(XPathNavigator constraintNode)
			{
				bool strict = false;
				Constraint constraint = ParseConstraint(constraintNode);

				string code = string.Empty;
				string codeSystem = string.Empty;
				string codeSystemVersion = string.Empty;
				CodeSystem system = null;
				CodedValue value = null;

				strict = ParseBooleanAttribute(constraintNode, "strict", false);

				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);
				List<CodedValue> values = new List<CodedValue>();

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "codedValue":
							code = childNode.GetAttribute("code", string.Empty);
							codeSystem = childNode.GetAttribute("codeSystem", string.Empty);
							codeSystemVersion = childNode.GetAttribute("codeSystemVersion", string.Empty);

							// An empty codeSystem or codeSystemVersion is passed as null, so
							// <codedValue code="X"/> yields a value whose system and version are
							// null.
							system = new CodeSystem(string.IsNullOrEmpty(codeSystem) ? null : codeSystem, string.IsNullOrEmpty(codeSystemVersion) ? null : codeSystemVersion, string.Empty);

							value = new CodedValue(code, system);

							values.Add(value);
							break;

						case "standard":
							code = childNode.GetAttribute("code", string.Empty);
							codeSystem = childNode.GetAttribute("codeSystem", string.Empty);
							codeSystemVersion = childNode.GetAttribute("codeSystemVersion", string.Empty);

							system = new CodeSystem(string.IsNullOrEmpty(codeSystem) ? null : codeSystem, string.IsNullOrEmpty(codeSystemVersion) ? null : codeSystemVersion, string.Empty);

							value = new CodedValue(code, system);
							break;
					}
				}

				return new CodedValueConstraint(constraint.Severity, constraint.CustomMessage, strict, values);
			}

			private static EnumConstraint ParseEnumConstraint(XPathNavigator constraintNode)
			{
				Constraint constraint = ParseConstraint(constraintNode);
				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);
				List<string> literals = new List<string>();

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "allowedLiteral":
							// Value is the element's full text content, including any descendant
							// text, and is not trimmed.
							literals.Add(childNode.Value);
							break;

						case "standard":
							break;
					}
				}

				return new EnumConstraint(constraint.Severity, constraint.CustomMessage, literals.ToArray());
			}

			private static DateTimeConstraint ParseDateTimeConstraint(XPathNavigator constraintNode)
			{
				Constraint constraint = ParseConstraint(constraintNode);
				// Only mustBeComplete, an attribute on the constraint element, reaches the result.
				bool mustBeComplete = ParseBooleanAttribute(constraintNode, "mustBeComplete", false);
				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "period":
							break;
					}
				}

				return new DateTimeConstraint(constraint.Severity, constraint.CustomMessage, mustBeComplete);
			}

			/// <summary>
			/// The operator defaults to Equals, and each child element can set it by its name.
			/// Every child of any name overwrites the property from its propRefId, so with several
			/// children the last one decides the property, which is null if that id is unknown.
			/// </summary>
			private CompareConstraint ParseCompareConstraint(XPathNavigator constraintNode)
			{
				Constraint constraint = ParseConstraint(constraintNode);
				RelationalOperator op = RelationalOperator.Equals;
				MetaDataPropertyNode property = null;
				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "equals":
							op = RelationalOperator.Equals;
							break;

						case "lessThan":
							op = RelationalOperator.LessThan;
							break;

						case "greaterThan":
							op = RelationalOperator.GreaterThan;
							break;
					}

					// assuming this is a single node
					string id = childNode.GetAttribute("propRefId", string.Empty);
					property = GetMetaDataProperty(id);
				}

				return new CompareConstraint(constraint.Severity, constraint.CustomMessage, op, property);
			}

			/// <summary>
			/// If children give the conditions, skipping any whose propRefId is unknown. Then and
			/// else children are parsed as constraint sets, and repeated then or else elements are
			/// appended in order.
			/// </summary>
			private ConditionalConstraint ParseConditionalConstraint(XPathNavigator constraintNode)
			{
				Constraint constraint = ParseConstraint(constraintNode);
				List<IfCondition> conditions = new List<IfCondition>();
				List<Constraint> then = new List<Constraint>();
				List<Constraint> @else = new List<Constraint>();
				XPathNodeIterator childNodes = constraintNode.SelectChildren(XPathNodeType.Element);

				while (childNodes.MoveNext())
				{
					XPathNavigator childNode = childNodes.Current;

					switch (childNode.LocalName)
					{
						case "if":
							IfCondition condition = ParseIfCondition(childNode);

							if (condition != null)
							{
								conditions.Add(condition);
							}

							break;

						case "then":
							then.AddRange(ParseConstraintSet(childNode));

							break;

						case "else":
							@else.AddRange(ParseConstraintSet(childNode));

							break;
					}
				}

				return new ConditionalConstraint(constraint.Severity, constraint.CustomMessage, conditions, then, @else);
			}

			/// <summary>
			/// Resolves propRefId first; if it is unknown, the child constraints are not read and
			/// null is returned. Each child element is a constraint set whatever its name, so
			/// constraints sit two levels down: an if element holding a constraints element that
			/// holds a textConstraint.
			/// </summary>
			private IfCondition ParseIfCondition(XPathNavigator conditionNode)
			{
				IfCondition result = null;
				string propertyId = conditionNode.GetAttribute("propRefId", string.Empty);
				MetaDataPropertyNode property = GetMetaDataProperty(propertyId);

				if (property != null)
				{
					XPathNodeIterator childNodes = conditionNode.SelectChildren(XPathNodeType.Element);
					List<Constraint> setConstraints = new List<Constraint>();

					while (childNodes.MoveNext())
					{
						setConstraints.AddRange(ParseConstraintSet(childNodes.Current));
					}

					result = new IfCondition(property, setConstraints);
				}

				return result;
			}
			#endregion

			#region Basic parse attribute helper methods

			/// <summary>
			/// Boolean.TryParse accepts true or false in any case, so "True" works, but "1" or
			/// "yes" fall back to standard.
			/// </summary>
			private static bool ParseBooleanAttribute(XPathNavigator element, string attributeName, bool standard)
			{
				bool result = standard;
				string sBool = element.GetAttribute(attributeName, string.Empty);

				if (!string.IsNullOrEmpty(sBool))
				{
					bool b = false;

					if (Boolean.TryParse(sBool, out b))
					{
						result = b;
					}
				}

				return result;
			}

			/// <summary>
			/// Parsed with the current culture and NumberStyles.Integer. An absent, empty,
			/// fractional ("3.5") or out-of-range value gives null.
			/// </summary>
			private static int? ParseIntegerAttribute(XPathNavigator element, string attributeName)
			{
				int? result = null;
				string sInt = element.GetAttribute(attributeName, string.Empty);

				if (!string.IsNullOrEmpty(sInt))
				{
					int i = 0;

					if (Int32.TryParse(sInt, out i))
					{
						result = i;
					}
				}

				return result;
			}

			/// <summary>
			/// Uses the same parse and substitutes standard when no integer is found.
			/// </summary>
			private static int ParseIntegerAttribute(XPathNavigator element, string attributeName, int standard)
			{
				int? n = ParseIntegerAttribute(element, attributeName);

				if (n.HasValue)
				{
					return n.Value;
				}

				return standard;
			}

			/// <summary>
			/// The value is parsed with invariant culture, so "1.5" reads the same under any
			/// current culture.
			/// A failed parse gives null, which leaves that bound open.
			/// </summary>
			private static double? ParseDoubleAttribute(XPathNavigator element, string attributeName)
			{
				double? result = null;
				string sDouble = element.GetAttribute(attributeName, string.Empty);

				if (!string.IsNullOrEmpty(sDouble))
				{
					double d = 0;

					// AllowThousands lets "1,000.5" read as 1000.5.
					if (Double.TryParse(sDouble, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out d))
					{
						result = d;
					}
				}

				return result;
			}

			/// <summary>
			/// Enum.Parse ignores case and also accepts a numeric string, which is cast even if no
			/// member has that value. Any parse exception is swallowed and standard is returned.
			/// </summary>
			private static object ParseEnumAttribute(XPathNavigator element, string attributeName, Type enumType, object standard)
			{
				object result = standard;
				string sEnum = element.GetAttribute(attributeName, string.Empty);

				if (!string.IsNullOrEmpty(sEnum))
				{
					try
					{
						result = Enum.Parse(enumType, sEnum, true);
					}
					catch
					{
					}
				}

				return result;
			}
			#endregion

			#region Private helper classes defer parse process
			/// <summary>
			/// Property node whose constraints can be set after construction, which the deferred
			/// parse needs because constraints may reference properties not yet created.
			/// Constraints is null until SetConstraints runs.
			/// </summary>
			private class MetaDataPropertyNodeInternal : MetaDataPropertyNode
			{
				private ReadOnlyCollection<Constraint> _Constraints;

				public override ReadOnlyCollection<Constraint> Constraints
				{
					get
					{
						return _Constraints;
					}
				}

				/// <summary>
				/// A null list leaves Constraints null; otherwise the list is wrapped read-only.
				/// </summary>
				public void SetConstraints(IList<Constraint> constraints)
				{
					_Constraints = null;

					if (constraints != null)
					{
						_Constraints = new ReadOnlyCollection<Constraint>(constraints);
					}
				}

				public MetaDataPropertyNodeInternal(string name, string ruleSet, IList<MetaDataTypeNode> types, bool collection) : base(name, ruleSet, types, null, collection)
				{
				}
			}

			/// <summary>
			/// Load does nothing, so the identifier only carries the vocabularyIdentifier text from
			/// customMessage.
			/// </summary>
			private class CustomMessageVocabularyIdentifier : VocabularyIdentifier
			{
				public CustomMessageVocabularyIdentifier(string extension) : base(extension)
				{
				}

				public override void Load(IRepositoryEditor editor)
				{
				}
			}
			#endregion
		}
		#endregion
	}
}
