/*
 * Exposes one XML element as typed properties: three unprefixed attributes (nullFlavor, classCode,
 * determinerCode) and eleven kinds of child element in the urn:hl7-org:v3 namespace, from
 * realmCode through ethnicGroupCode. The class keeps no copies of these values. Every count, read,
 * insert, replace and removal calls a DOM helper inherited from Node, passing the node type,
 * namespace and local name of the member. Each member also has a nested collection and enumerator
 * pair for foreach access, and each collection holds a back reference that the constructors set
 * through SetCollectionParents. AdjustPrefix walks the same members and recurses into the wrapper
 * of each child element.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using SchemaString = GalraNo.Hie.Discrete.Parsing.Utils.SchemaString;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

	/// <summary>
	/// Every member follows the same layout: static minimum and maximum counts, a live count, a
	/// presence test, a factory, indexed and cursor reads, a single-value shortcut at index 0, and
	/// remove, add, insert and replace. Attribute members convert between the attribute text and a
	/// value type. Element members wrap the matching DOM element in a typed Node subclass.
	/// </summary>
	internal class POCD_MT000040_Patient : Node, ICDANameProperties
	{
		/// <summary>
		/// Enumerates nullFlavor values by index against the owning object. Every enumerator below
		/// has the same shape and differs only in the count it checks and the accessor that Current
		/// calls.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// Index of the item Current reads. The value -1 means before the first item, so
			/// MoveNext must be called once before Current is read.
			/// </summary>
			private int nIndex;
			private POCD_MT000040_Patient parent;
			/// <summary>
			/// Stores the owner and starts before the first item. par is not checked, and a null
			/// owner makes MoveNext throw NullReferenceException when it reads the count.
			/// </summary>
			internal nullFlavorEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Returns to the before-first state, so the next MoveNext lands on index 0 again.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Advances first and then compares with the count, which is read again from the DOM on
			/// every call rather than captured at construction. With one nullFlavor attribute, the
			/// first call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and
			/// returns false. Adding or removing items during enumeration therefore changes where
			/// the loop stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Builds a fresh NullFlavor from the attribute at the current index on every read;
			/// nothing is cached between reads.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return (parent.GetnullFlavorAt(nIndex));
				}
			}
			/// <summary>
			/// The non-generic IEnumerator.Current forwards to the typed property, so both views
			/// return the same value.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Makes nullFlavor values usable with foreach. The owner is write-only and must be set
		/// before GetEnumerator is called, because each enumerator copies the reference the
		/// collection holds at that moment.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			/// <summary>
			/// Each call returns a new enumerator positioned before the first item, so separate
			/// loops never share a position.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			/// <summary>
			/// The explicit interface method hands out the same typed enumerator to callers that
			/// only see IEnumerable.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Created by the field initializer, which runs before any constructor body, so
		/// SetCollectionParents always finds the object ready to receive its parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		/// <summary>
		/// Same pattern for the classCode attribute. Current yields a SchemaString built from the
		/// attribute text.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal classCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.classCodeCount);
			}
			internal SchemaString Current
			{
				get
				{
					return (parent.GetclassCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Collection over classCode. Like the others, it holds only the owner reference and no
		/// items of its own.
		/// </summary>
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		/// <summary>
		/// Same pattern for the determinerCode attribute, yielding SchemaString values.
		/// </summary>
		internal class determinerCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal determinerCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// determinerCode is an attribute, and an XML element carries at most one attribute
				// of a given name, so this loop yields at most one item.
				return (nIndex < parent.determinerCodeCount);
			}
			internal SchemaString Current
			{
				get
				{
					return (parent.GetdeterminerCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class determinerCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal determinerCodeEnumerator GetEnumerator()
			{
				return new determinerCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();
		/// <summary>
		/// Same pattern for realmCode child elements, with Current wrapping each element in a CS2.
		/// realmCode may repeat, so this loop can yield many items.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal realmCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.realmCodeCount);
			}
			internal CS2 Current
			{
				get
				{
					return (parent.GetrealmCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		/// <summary>
		/// Same pattern for typeId elements, yielding the typeId wrapper type.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal typeIdEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.typeIdCount);
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return (parent.GettypeIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal typeIdCollection MytypeIds = new typeIdCollection();
		/// <summary>
		/// Same pattern for templateId elements, yielding II wrappers. templateId may repeat.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal templateIdEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.templateIdCount);
			}
			internal II Current
			{
				get
				{
					return (parent.GettemplateIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		/// <summary>
		/// Same pattern for id elements. It also yields II wrappers, but over a different element
		/// name than templateId.
		/// </summary>
		internal class idEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal idEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.idCount);
			}
			internal II Current
			{
				get
				{
					return (parent.GetidAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class idCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal idEnumerator GetEnumerator()
			{
				return new idEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal idCollection Myids = new idCollection();
		/// <summary>
		/// Same pattern for name elements, yielding EN wrappers in index order.
		/// </summary>
		internal class nameEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal nameEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nameCount);
			}
			internal EN Current
			{
				get
				{
					return (parent.GetnameAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class nameCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal nameEnumerator GetEnumerator()
			{
				return new nameEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal nameCollection Mynames = new nameCollection();
		/// <summary>
		/// Same pattern for administrativeGenderCode elements, yielding CE wrappers.
		/// </summary>
		internal class administrativeGenderCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal administrativeGenderCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.administrativeGenderCodeCount);
			}
			internal CE Current
			{
				get
				{
					return (parent.GetadministrativeGenderCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class administrativeGenderCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal administrativeGenderCodeEnumerator GetEnumerator()
			{
				return new administrativeGenderCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal administrativeGenderCodeCollection MyadministrativeGenderCodes = new administrativeGenderCodeCollection();
		/// <summary>
		/// Same pattern for birthTime elements, yielding TS2 wrappers.
		/// </summary>
		internal class birthTimeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal birthTimeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.birthTimeCount);
			}
			internal TS2 Current
			{
				get
				{
					return (parent.GetbirthTimeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class birthTimeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal birthTimeEnumerator GetEnumerator()
			{
				return new birthTimeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal birthTimeCollection MybirthTimes = new birthTimeCollection();
		/// <summary>
		/// Same pattern for maritalStatusCode elements, with CE wrappers as for the other coded
		/// members.
		/// </summary>
		internal class maritalStatusCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal maritalStatusCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.maritalStatusCodeCount);
			}
			internal CE Current
			{
				get
				{
					return (parent.GetmaritalStatusCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class maritalStatusCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal maritalStatusCodeEnumerator GetEnumerator()
			{
				return new maritalStatusCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal maritalStatusCodeCollection MymaritalStatusCodes = new maritalStatusCodeCollection();
		/// <summary>
		/// Same pattern for religiousAffiliationCode elements.
		/// </summary>
		internal class religiousAffiliationCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal religiousAffiliationCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.religiousAffiliationCodeCount);
			}
			internal CE Current
			{
				get
				{
					return (parent.GetreligiousAffiliationCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class religiousAffiliationCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal religiousAffiliationCodeEnumerator GetEnumerator()
			{
				return new religiousAffiliationCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal religiousAffiliationCodeCollection MyreligiousAffiliationCodes = new religiousAffiliationCodeCollection();
		/// <summary>
		/// Same pattern for raceCode elements.
		/// </summary>
		internal class raceCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal raceCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.raceCodeCount);
			}
			internal CE Current
			{
				get
				{
					return (parent.GetraceCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class raceCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal raceCodeEnumerator GetEnumerator()
			{
				return new raceCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal raceCodeCollection MyraceCodes = new raceCodeCollection();
		/// <summary>
		/// Same pattern for ethnicGroupCode elements, the last of the fourteen enumerators.
		/// </summary>
		internal class ethnicGroupCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Patient parent;
			internal ethnicGroupCodeEnumerator(POCD_MT000040_Patient par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ethnicGroupCodeCount);
			}
			internal CE Current
			{
				get
				{
					return (parent.GetethnicGroupCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		internal class ethnicGroupCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_Patient parent;
			internal POCD_MT000040_Patient Parent
			{
				set { parent = value; }
			}
			internal ethnicGroupCodeEnumerator GetEnumerator()
			{
				return new ethnicGroupCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal ethnicGroupCodeCollection MyethnicGroupCodes = new ethnicGroupCodeCollection();
		/// <summary>
		/// Overload for an XmlDocument. Like the other constructors, it links all fourteen
		/// collections to this object after the base constructor has run.
		/// </summary>
		internal POCD_MT000040_Patient(XmlDocument doc)
				: base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Overload for an existing XmlNode; the parent links are set the same way.
		/// </summary>
		internal POCD_MT000040_Patient(XmlNode node)
				: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Overload taking another Node wrapper.
		/// </summary>
		internal POCD_MT000040_Patient(Node node)
				: base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes the document wrapper, namespace URI, prefix and local name unchanged to the base
		/// constructor, then links the collections.
		/// </summary>
		internal POCD_MT000040_Patient(Document doc, String namespaceURI, String prefix, String name)
				: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits each attribute and child element this class names, in declaration order, and
		/// calls InternalAdjustPrefix on each one. Attributes pass false and elements pass true.
		/// Each element is then wrapped in its typed class so that its own AdjustPrefix reaches
		/// nested content.
		/// </summary>
		internal override void AdjustPrefix()
		{

			// Attribute loops search the empty namespace, which is where unprefixed XML attributes
			// live. Each loop ends when GetDomNextChild returns null.
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", DomNode))
			{
				InternalAdjustPrefix(DomNode, false);
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "classCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, false);
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Attribute, "", "determinerCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Attribute, "", "determinerCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, false);
			}

			// Element loops search the HL7 v3 namespace URI. The AdjustPrefix call on a throwaway
			// wrapper carries the adjustment down the subtree; without it, this method would not
			// touch the element's descendants.
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new CS2(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new POCD_MT000040_InfrastructureRoot_typeId(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new II(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new II(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new EN(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new CE(DomNode)).AdjustPrefix();
			}

			// The wrapper type chosen, here TS2, decides which nested members the recursive
			// AdjustPrefix call visits.
			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "birthTime"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "birthTime", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new TS2(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new CE(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new CE(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "raceCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "raceCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new CE(DomNode)).AdjustPrefix();
			}

			for (XmlNode DomNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode"); DomNode != null; DomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				(new CE(DomNode)).AdjustPrefix();
			}
		}

		/// <summary>
		/// Static schema bound: nullFlavor is optional, with a minimum of 0.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}
		internal static int nullFlavorMinCount
		{
			get
			{
				return GetnullFlavorMinCount();
			}
		}

		/// <summary>
		/// At most one nullFlavor. No method in this class compares counts against this bound;
		/// AddnullFlavor and InsertnullFlavorAt write without consulting it.
		/// </summary>
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}
		internal static int nullFlavorMaxCount
		{
			get
			{
				return GetnullFlavorMaxCount();
			}
		}

		/// <summary>
		/// Counts matching attributes on the element. An XML element cannot hold two attributes
		/// with the same name, so the result is 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount
		{
			get
			{
				return GetnullFlavorCount();
			}
		}

		/// <summary>
		/// Presence test for when only existence matters, not the count.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns an empty NullFlavor that is not attached to the DOM. It has to be passed to
		/// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt to be written.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Finds the attribute at index, takes its text with GetDomNodeValue and converts it into a
		/// NullFlavor. When no attribute is present, index 0 still goes to GetDomChildAt, and that
		/// helper's handling of a missing item decides the outcome. Check HasnullFlavor first if
		/// absence is possible.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return (new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))));
		}
		/// <summary>
		/// Cursor access walks the attributes without indexing. Start with this method, read with
		/// GetnullFlavorValueAtCursor, move with GetAdvancednullFlavorCursor, and stop when the
		/// cursor is null, as the AdjustPrefix loops do.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return (GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"));
		}
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode));
		}
		/// <summary>
		/// A null cursor raises XmlException "Out of range" instead of being converted; start and
		/// advance return null once nothing is left. Otherwise the node's Value text is converted
		/// directly, without GetDomNodeValue.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new NullFlavor(curNode.Value));
		}
		/// <summary>
		/// Single-value shortcut, equal to GetnullFlavorAt(0).
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return (GetnullFlavorAt(0));
		}
		internal NullFlavor nullFlavor
		{
			get
			{
				return (GetnullFlavor());
			}
		}

		/// <summary>
		/// Deletes the attribute at index from the element itself.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes only index 0, which for this single-valued attribute is the whole value.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// A value whose IsNull() is true is skipped without error, so adding an empty NullFlavor
		/// from NewnullFlavor leaves the element unchanged. Otherwise its ToString() text becomes
		/// the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}
		}

		/// <summary>
		/// Same IsNull guard as AddnullFlavor. The index is passed to InsertDomChildAt as given.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, no IsNull check runs here; whatever ToString() returns is written
		/// at index.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode has the same 0..1 bounds and attribute storage as nullFlavor, but its values
		/// stay plain SchemaString text rather than a converted type.
		/// </summary>
		internal static int GetclassCodeMinCount()
		{
			return 0;
		}
		internal static int classCodeMinCount
		{
			get
			{
				return GetclassCodeMinCount();
			}
		}

		internal static int GetclassCodeMaxCount()
		{
			return 1;
		}
		internal static int classCodeMaxCount
		{
			get
			{
				return GetclassCodeMaxCount();
			}
		}

		internal int GetclassCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}
		internal int classCodeCount
		{
			get
			{
				return GetclassCodeCount();
			}
		}

		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}

		/// <summary>
		/// Empty SchemaString, not attached to the DOM. AddclassCode skips it for as long as it
		/// stays null.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Wraps the raw attribute text in a SchemaString; this class applies no further
		/// validation.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			return (new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index))));
		}
		internal System.Xml.XmlNode GetStartingclassCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Attribute, "", "classCode"));
		}
		internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Attribute, "", "classCode", curNode));
		}
		/// <summary>
		/// A null cursor throws XmlException. Otherwise the attribute's Value becomes the
		/// SchemaString.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new SchemaString(curNode.Value));
		}
		internal SchemaString GetclassCode()
		{
			return (GetclassCodeAt(0));
		}
		internal SchemaString classCode
		{
			get
			{
				return (GetclassCode());
			}
		}

		/// <summary>
		/// Removes the classCode attribute at index; with a single attribute only index 0 names it.
		/// </summary>
		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// Null values are skipped, so only a set string produces a classCode attribute.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
			}
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull test that Add and Insert apply.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// Same 0..1 attribute layout as classCode, holding determinerCode text.
		/// </summary>
		internal static int GetdeterminerCodeMinCount()
		{
			return 0;
		}
		internal static int determinerCodeMinCount
		{
			get
			{
				return GetdeterminerCodeMinCount();
			}
		}

		internal static int GetdeterminerCodeMaxCount()
		{
			return 1;
		}
		internal static int determinerCodeMaxCount
		{
			get
			{
				return GetdeterminerCodeMaxCount();
			}
		}

		internal int GetdeterminerCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "determinerCode");
		}
		internal int determinerCodeCount
		{
			get
			{
				return GetdeterminerCodeCount();
			}
		}

		internal bool HasdeterminerCode()
		{
			return HasDomChild(NodeType.Attribute, "", "determinerCode");
		}

		internal SchemaString NewdeterminerCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// The read path matches GetclassCodeAt: attribute text wrapped in a SchemaString.
		/// </summary>
		internal SchemaString GetdeterminerCodeAt(int index)
		{
			return (new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "determinerCode", index))));
		}
		internal System.Xml.XmlNode GetStartingdeterminerCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Attribute, "", "determinerCode"));
		}
		internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode));
		}
		/// <summary>
		/// Null cursor throws XmlException, as for the other attribute cursors.
		/// </summary>
		internal SchemaString GetdeterminerCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new SchemaString(curNode.Value));
		}
		internal SchemaString GetdeterminerCode()
		{
			return (GetdeterminerCodeAt(0));
		}
		internal SchemaString determinerCode
		{
			get
			{
				return (GetdeterminerCode());
			}
		}

		internal void RemovedeterminerCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "determinerCode", index);
		}

		internal void RemovedeterminerCode()
		{
			RemovedeterminerCodeAt(0);
		}

		/// <summary>
		/// A value with IsNull() true adds nothing.
		/// </summary>
		internal void AdddeterminerCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "determinerCode", newValue.ToString());
			}
		}

		internal void InsertdeterminerCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
			}
		}

		internal void ReplacedeterminerCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode is the first element member: optional, with a minimum of 0, and repeatable.
		/// </summary>
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}
		internal static int realmCodeMinCount
		{
			get
			{
				return GetrealmCodeMinCount();
			}
		}

		/// <summary>
		/// The maximum is Int32.MaxValue, unlike the single-valued members whose maximum is 1.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return Int32.MaxValue;
		}
		internal static int realmCodeMaxCount
		{
			get
			{
				return GetrealmCodeMaxCount();
			}
		}

		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount
		{
			get
			{
				return GetrealmCodeCount();
			}
		}

		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates a realmCode element in the HL7 v3 namespace of the owner document and wraps it
		/// in a CS2. XmlDocument.CreateElement does not insert the element, so it stays outside the
		/// tree until AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt receives it.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the element itself, not its text, so the returned CS2 works on the child's own
		/// attributes and content.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return (new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index)));
		}
		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}
		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode));
		}
		/// <summary>
		/// A null cursor throws XmlException; otherwise the cursor node is wrapped directly.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new CS2(curNode));
		}
		internal CS2 GetrealmCode()
		{
			return (GetrealmCodeAt(0));
		}
		/// <summary>
		/// Reads GetrealmCodeAt(0), the same element GetrealmCode returns. Any further realm codes
		/// need indexed, cursor or collection access.
		/// </summary>
		internal CS2 realmCode
		{
			get
			{
				return (GetrealmCodeAt(0));
			}
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Because realmCode repeats, this removes every occurrence: each pass deletes index 0
		/// until HasrealmCode is false. With three realmCode elements the loop runs three times,
		/// and each remaining element moves down to index 0 in turn.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
			{
				RemoverealmCodeAt(0);
			}
		}

		/// <summary>
		/// Hands the wrapper, not a string, to AppendDomElement. No count check against
		/// realmCodeMaxCount happens here.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Places newValue at index among the existing realmCode elements.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId is an optional single element, with bounds 0..1.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return 0;
		}
		internal static int typeIdMinCount
		{
			get
			{
				return GettypeIdMinCount();
			}
		}

		internal static int GettypeIdMaxCount()
		{
			return 1;
		}
		internal static int typeIdMaxCount
		{
			get
			{
				return GettypeIdMaxCount();
			}
		}

		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount
		{
			get
			{
				return GettypeIdCount();
			}
		}

		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Detached typeId element in the HL7 v3 namespace; attach it with AddtypeId or
		/// InserttypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the typeId element at index in its typed class.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return (new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index)));
		}
		/// <summary>
		/// Cursor start for typeId. It is null when no typeId exists, and GettypeIdValueAtCursor
		/// then throws.
		/// </summary>
		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}
		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new POCD_MT000040_InfrastructureRoot_typeId(curNode));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return (GettypeIdAt(0));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return (GettypeId());
			}
		}

		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// typeId is single-valued, so only index 0 is removed, unlike RemoverealmCode, which
		/// loops.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// Appends without counting, so keeping the 0..1 bound is up to the caller.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal static int GettemplateIdMinCount()
		{
			return 0;
		}
		internal static int templateIdMinCount
		{
			get
			{
				return GettemplateIdMinCount();
			}
		}

		/// <summary>
		/// templateId repeats, with a maximum of Int32.MaxValue.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return Int32.MaxValue;
		}
		internal static int templateIdMaxCount
		{
			get
			{
				return GettemplateIdMaxCount();
			}
		}

		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount
		{
			get
			{
				return GettemplateIdCount();
			}
		}

		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		/// <summary>
		/// Detached templateId element. It becomes part of the tree only after AddtemplateId,
		/// InserttemplateIdAt or ReplacetemplateIdAt.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		internal II GettemplateIdAt(int index)
		{
			return (new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index)));
		}
		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}
		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode));
		}
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new II(curNode));
		}
		/// <summary>
		/// Returns only the first templateId; later ones need GettemplateIdAt or MytemplateIds.
		/// </summary>
		internal II GettemplateId()
		{
			return (GettemplateIdAt(0));
		}
		internal II templateId
		{
			get
			{
				return (GettemplateId());
			}
		}

		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Clears all templateId elements by removing index 0 until none remain.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
			{
				RemovetemplateIdAt(0);
			}
		}

		internal void AddtemplateId(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index)
		{
			// Inserts among the templateId elements at index.
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		/// <summary>
		/// id uses the II wrapper like templateId but is single-valued: minimum 0, maximum 1.
		/// </summary>
		internal static int GetidMinCount()
		{
			return 0;
		}
		internal static int idMinCount
		{
			get
			{
				return GetidMinCount();
			}
		}

		internal static int GetidMaxCount()
		{
			return 1;
		}
		internal static int idMaxCount
		{
			get
			{
				return GetidMaxCount();
			}
		}

		internal int GetidCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
		}
		internal int idCount
		{
			get
			{
				return GetidCount();
			}
		}

		internal bool Hasid()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		/// <summary>
		/// Detached id element, wrapped as II.
		/// </summary>
		internal II Newid()
		{
			return new II(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}

		internal II GetidAt(int index)
		{
			return (new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index)));
		}
		internal System.Xml.XmlNode GetStartingidCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"));
		}
		internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode));
		}
		/// <summary>
		/// A null cursor throws XmlException; otherwise the node is wrapped in II.
		/// </summary>
		internal II GetidValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new II(curNode));
		}
		internal II Getid()
		{
			return (GetidAt(0));
		}
		internal II id
		{
			get
			{
				return (Getid());
			}
		}

		internal void RemoveidAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
		}

		/// <summary>
		/// Removes only the first id, matching its single-valued bound.
		/// </summary>
		internal void Removeid()
		{
			RemoveidAt(0);
		}

		/// <summary>
		/// Appends an id element without checking idMaxCount.
		/// </summary>
		internal void Addid(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "id", newValue);
		}

		internal void InsertidAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		internal void ReplaceidAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		/// <summary>
		/// name repeats, with a maximum of Int32.MaxValue.
		/// </summary>
		internal static int GetnameMinCount()
		{
			return 0;
		}
		internal static int nameMinCount
		{
			get
			{
				return GetnameMinCount();
			}
		}

		internal static int GetnameMaxCount()
		{
			return Int32.MaxValue;
		}
		internal static int nameMaxCount
		{
			get
			{
				return GetnameMaxCount();
			}
		}

		internal int GetnameCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name");
		}
		internal int nameCount
		{
			get
			{
				return GetnameCount();
			}
		}

		internal bool Hasname()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "name");
		}

		/// <summary>
		/// Public, unlike the neighbouring factories, but the class itself is internal, so reach is
		/// unchanged. Creates a detached name element wrapped as EN.
		/// </summary>
		public EN Newname()
		{
			return new EN(domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the name element at index; index 0 is the first match GetDomChildAt finds.
		/// </summary>
		internal EN GetnameAt(int index)
		{
			return (new EN(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index)));
		}
		internal System.Xml.XmlNode GetStartingnameCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"));
		}
		internal System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode));
		}
		/// <summary>
		/// A null cursor throws XmlException; otherwise the node is wrapped in EN.
		/// </summary>
		internal EN GetnameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new EN(curNode));
		}
		/// <summary>
		/// Returns the first name only.
		/// </summary>
		internal EN Getname()
		{
			return (GetnameAt(0));
		}
		internal EN name
		{
			get
			{
				return (Getname());
			}
		}

		internal void RemovenameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index);
		}

		/// <summary>
		/// Removes every name element, one index-0 removal per pass, until Hasname is false.
		/// </summary>
		internal void Removename()
		{
			while (Hasname())
			{
				RemovenameAt(0);
			}
		}

		/// <summary>
		/// Public counterpart to Newname. Appends newValue as another name element through
		/// AppendDomElement, with no count check.
		/// </summary>
		public void Addname(EN newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "name", newValue);
		}

		internal void InsertnameAt(EN newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		internal void ReplacenameAt(EN newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		/// <summary>
		/// administrativeGenderCode is an optional single coded element wrapped as CE.
		/// </summary>
		internal static int GetadministrativeGenderCodeMinCount()
		{
			return 0;
		}
		internal static int administrativeGenderCodeMinCount
		{
			get
			{
				return GetadministrativeGenderCodeMinCount();
			}
		}

		internal static int GetadministrativeGenderCodeMaxCount()
		{
			return 1;
		}
		internal static int administrativeGenderCodeMaxCount
		{
			get
			{
				return GetadministrativeGenderCodeMaxCount();
			}
		}

		internal int GetadministrativeGenderCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode");
		}
		internal int administrativeGenderCodeCount
		{
			get
			{
				return GetadministrativeGenderCodeCount();
			}
		}

		internal bool HasadministrativeGenderCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode");
		}

		/// <summary>
		/// Detached administrativeGenderCode element in the HL7 v3 namespace.
		/// </summary>
		internal CE NewadministrativeGenderCode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("administrativeGenderCode", "urn:hl7-org:v3"));
		}

		internal CE GetadministrativeGenderCodeAt(int index)
		{
			return (new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", index)));
		}
		internal System.Xml.XmlNode GetStartingadministrativeGenderCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode"));
		}
		internal System.Xml.XmlNode GetAdvancedadministrativeGenderCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", curNode));
		}
		/// <summary>
		/// A null cursor throws XmlException; otherwise the node is wrapped in CE.
		/// </summary>
		internal CE GetadministrativeGenderCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new CE(curNode));
		}
		internal CE GetadministrativeGenderCode()
		{
			return (GetadministrativeGenderCodeAt(0));
		}
		internal CE administrativeGenderCode
		{
			get
			{
				return (GetadministrativeGenderCode());
			}
		}

		internal void RemoveadministrativeGenderCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "administrativeGenderCode", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveadministrativeGenderCode()
		{
			RemoveadministrativeGenderCodeAt(0);
		}

		internal void AddadministrativeGenderCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "administrativeGenderCode", newValue);
		}

		internal void InsertadministrativeGenderCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "administrativeGenderCode", index, newValue);
		}

		internal void ReplaceadministrativeGenderCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "administrativeGenderCode", index, newValue);
		}

		/// <summary>
		/// birthTime is an optional single element wrapped as TS2.
		/// </summary>
		internal static int GetbirthTimeMinCount()
		{
			return 0;
		}
		internal static int birthTimeMinCount
		{
			get
			{
				return GetbirthTimeMinCount();
			}
		}

		internal static int GetbirthTimeMaxCount()
		{
			return 1;
		}
		internal static int birthTimeMaxCount
		{
			get
			{
				return GetbirthTimeMaxCount();
			}
		}

		internal int GetbirthTimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "birthTime");
		}
		internal int birthTimeCount
		{
			get
			{
				return GetbirthTimeCount();
			}
		}

		internal bool HasbirthTime()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "birthTime");
		}

		/// <summary>
		/// Detached birthTime element wrapped in TS2; it must be added to take effect.
		/// </summary>
		internal TS2 NewbirthTime()
		{
			return new TS2(domNode.OwnerDocument.CreateElement("birthTime", "urn:hl7-org:v3"));
		}

		internal TS2 GetbirthTimeAt(int index)
		{
			return (new TS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "birthTime", index)));
		}
		internal System.Xml.XmlNode GetStartingbirthTimeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "birthTime"));
		}
		internal System.Xml.XmlNode GetAdvancedbirthTimeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "birthTime", curNode));
		}
		/// <summary>
		/// A null cursor throws; otherwise the node is wrapped in TS2.
		/// </summary>
		internal TS2 GetbirthTimeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new TS2(curNode));
		}
		internal TS2 GetbirthTime()
		{
			return (GetbirthTimeAt(0));
		}
		internal TS2 birthTime
		{
			get
			{
				return (GetbirthTime());
			}
		}

		internal void RemovebirthTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "birthTime", index);
		}

		internal void RemovebirthTime()
		{
			RemovebirthTimeAt(0);
		}

		/// <summary>
		/// Appends without checking birthTimeMaxCount.
		/// </summary>
		internal void AddbirthTime(TS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "birthTime", newValue);
		}

		internal void InsertbirthTimeAt(TS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "birthTime", index, newValue);
		}

		internal void ReplacebirthTimeAt(TS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "birthTime", index, newValue);
		}

		/// <summary>
		/// Same 0..1 CE layout as administrativeGenderCode, under the maritalStatusCode element
		/// name.
		/// </summary>
		internal static int GetmaritalStatusCodeMinCount()
		{
			return 0;
		}
		internal static int maritalStatusCodeMinCount
		{
			get
			{
				return GetmaritalStatusCodeMinCount();
			}
		}

		internal static int GetmaritalStatusCodeMaxCount()
		{
			return 1;
		}
		internal static int maritalStatusCodeMaxCount
		{
			get
			{
				return GetmaritalStatusCodeMaxCount();
			}
		}

		internal int GetmaritalStatusCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode");
		}
		internal int maritalStatusCodeCount
		{
			get
			{
				return GetmaritalStatusCodeCount();
			}
		}

		internal bool HasmaritalStatusCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode");
		}

		/// <summary>
		/// Detached maritalStatusCode element.
		/// </summary>
		internal CE NewmaritalStatusCode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("maritalStatusCode", "urn:hl7-org:v3"));
		}

		internal CE GetmaritalStatusCodeAt(int index)
		{
			return (new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode", index)));
		}
		internal System.Xml.XmlNode GetStartingmaritalStatusCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode"));
		}
		internal System.Xml.XmlNode GetAdvancedmaritalStatusCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode", curNode));
		}
		internal CE GetmaritalStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new CE(curNode));
		}
		internal CE GetmaritalStatusCode()
		{
			return (GetmaritalStatusCodeAt(0));
		}
		internal CE maritalStatusCode
		{
			get
			{
				return (GetmaritalStatusCode());
			}
		}

		internal void RemovemaritalStatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "maritalStatusCode", index);
		}

		/// <summary>
		/// Removes only index 0.
		/// </summary>
		internal void RemovemaritalStatusCode()
		{
			RemovemaritalStatusCodeAt(0);
		}

		internal void AddmaritalStatusCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "maritalStatusCode", newValue);
		}

		internal void InsertmaritalStatusCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "maritalStatusCode", index, newValue);
		}

		internal void ReplacemaritalStatusCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "maritalStatusCode", index, newValue);
		}

		/// <summary>
		/// Same 0..1 CE layout, for religiousAffiliationCode.
		/// </summary>
		internal static int GetreligiousAffiliationCodeMinCount()
		{
			return 0;
		}
		internal static int religiousAffiliationCodeMinCount
		{
			get
			{
				return GetreligiousAffiliationCodeMinCount();
			}
		}

		internal static int GetreligiousAffiliationCodeMaxCount()
		{
			return 1;
		}
		internal static int religiousAffiliationCodeMaxCount
		{
			get
			{
				return GetreligiousAffiliationCodeMaxCount();
			}
		}

		internal int GetreligiousAffiliationCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode");
		}
		internal int religiousAffiliationCodeCount
		{
			get
			{
				return GetreligiousAffiliationCodeCount();
			}
		}

		internal bool HasreligiousAffiliationCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode");
		}

		internal CE NewreligiousAffiliationCode()
		{
			// The factory creates the element through domNode.OwnerDocument, so the wrapped node
			// must belong to a document.
			return new CE(domNode.OwnerDocument.CreateElement("religiousAffiliationCode", "urn:hl7-org:v3"));
		}

		internal CE GetreligiousAffiliationCodeAt(int index)
		{
			return (new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode", index)));
		}
		internal System.Xml.XmlNode GetStartingreligiousAffiliationCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode"));
		}
		internal System.Xml.XmlNode GetAdvancedreligiousAffiliationCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode", curNode));
		}
		internal CE GetreligiousAffiliationCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new CE(curNode));
		}
		internal CE GetreligiousAffiliationCode()
		{
			return (GetreligiousAffiliationCodeAt(0));
		}
		internal CE religiousAffiliationCode
		{
			get
			{
				return (GetreligiousAffiliationCode());
			}
		}

		internal void RemovereligiousAffiliationCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "religiousAffiliationCode", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemovereligiousAffiliationCode()
		{
			RemovereligiousAffiliationCodeAt(0);
		}

		internal void AddreligiousAffiliationCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "religiousAffiliationCode", newValue);
		}

		internal void InsertreligiousAffiliationCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "religiousAffiliationCode", index, newValue);
		}

		internal void ReplacereligiousAffiliationCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "religiousAffiliationCode", index, newValue);
		}

		/// <summary>
		/// raceCode is single-valued here, with a maximum of 1, so its enumerator yields at most
		/// one item when the element keeps that bound.
		/// </summary>
		internal static int GetraceCodeMinCount()
		{
			return 0;
		}
		internal static int raceCodeMinCount
		{
			get
			{
				return GetraceCodeMinCount();
			}
		}

		internal static int GetraceCodeMaxCount()
		{
			return 1;
		}
		internal static int raceCodeMaxCount
		{
			get
			{
				return GetraceCodeMaxCount();
			}
		}

		internal int GetraceCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "raceCode");
		}
		internal int raceCodeCount
		{
			get
			{
				return GetraceCodeCount();
			}
		}

		internal bool HasraceCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "raceCode");
		}

		/// <summary>
		/// Detached raceCode element wrapped in CE.
		/// </summary>
		internal CE NewraceCode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("raceCode", "urn:hl7-org:v3"));
		}

		internal CE GetraceCodeAt(int index)
		{
			return (new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "raceCode", index)));
		}
		internal System.Xml.XmlNode GetStartingraceCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "raceCode"));
		}
		internal System.Xml.XmlNode GetAdvancedraceCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "raceCode", curNode));
		}
		internal CE GetraceCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new CE(curNode));
		}
		internal CE GetraceCode()
		{
			return (GetraceCodeAt(0));
		}
		internal CE raceCode
		{
			get
			{
				return (GetraceCode());
			}
		}

		internal void RemoveraceCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "raceCode", index);
		}

		internal void RemoveraceCode()
		{
			// Removes only the first raceCode.
			RemoveraceCodeAt(0);
		}

		internal void AddraceCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "raceCode", newValue);
		}

		internal void InsertraceCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "raceCode", index, newValue);
		}

		internal void ReplaceraceCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "raceCode", index, newValue);
		}

		/// <summary>
		/// Same 0..1 CE layout as raceCode, for ethnicGroupCode.
		/// </summary>
		internal static int GetethnicGroupCodeMinCount()
		{
			return 0;
		}
		internal static int ethnicGroupCodeMinCount
		{
			get
			{
				return GetethnicGroupCodeMinCount();
			}
		}

		internal static int GetethnicGroupCodeMaxCount()
		{
			return 1;
		}
		internal static int ethnicGroupCodeMaxCount
		{
			get
			{
				return GetethnicGroupCodeMaxCount();
			}
		}

		internal int GetethnicGroupCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode");
		}
		internal int ethnicGroupCodeCount
		{
			get
			{
				return GetethnicGroupCodeCount();
			}
		}

		internal bool HasethnicGroupCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode");
		}

		internal CE NewethnicGroupCode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("ethnicGroupCode", "urn:hl7-org:v3"));
		}

		internal CE GetethnicGroupCodeAt(int index)
		{
			return (new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode", index)));
		}
		internal System.Xml.XmlNode GetStartingethnicGroupCodeCursor()
		{
			// Cursor start for ethnicGroupCode; the loop ends at null, as in AdjustPrefix.
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode"));
		}
		internal System.Xml.XmlNode GetAdvancedethnicGroupCodeCursor(System.Xml.XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode", curNode));
		}
		internal CE GetethnicGroupCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return (new CE(curNode));
		}
		internal CE GetethnicGroupCode()
		{
			return (GetethnicGroupCodeAt(0));
		}
		internal CE ethnicGroupCode
		{
			get
			{
				return (GetethnicGroupCode());
			}
		}

		internal void RemoveethnicGroupCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "ethnicGroupCode", index);
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveethnicGroupCode()
		{
			RemoveethnicGroupCodeAt(0);
		}

		internal void AddethnicGroupCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "ethnicGroupCode", newValue);
		}

		internal void InsertethnicGroupCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "ethnicGroupCode", index, newValue);
		}

		internal void ReplaceethnicGroupCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "ethnicGroupCode", index, newValue);
		}
	/// <summary>
	/// Points each of the fourteen collections at this object; every constructor calls it after the
	/// base constructor and field initializers have run. Without it, each collection would hand its
	/// enumerators a null owner, and the first MoveNext would throw. A new collection member needs
	/// a line here as well as a field.
	/// </summary>
	private void SetCollectionParents()
	{

			this.MynullFlavors.Parent = this;

			this.MyclassCodes.Parent = this;

			this.MydeterminerCodes.Parent = this;

			this.MyrealmCodes.Parent = this;

			this.MytypeIds.Parent = this;

			this.MytemplateIds.Parent = this;

			this.Myids.Parent = this;

			this.Mynames.Parent = this;

			this.MyadministrativeGenderCodes.Parent = this;

			this.MybirthTimes.Parent = this;

			this.MymaritalStatusCodes.Parent = this;

			this.MyreligiousAffiliationCodes.Parent = this;

			this.MyraceCodes.Parent = this;

			this.MyethnicGroupCodes.Parent = this;
	}
	}
}
