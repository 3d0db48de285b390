/*
 * Wraps one XML node as an intended-recipient element and gives typed access to its two attributes
 * (nullFlavor, classCode) and eight kinds of child element in urn:hl7-org:v3. Nothing is cached.
 * Every count, read, cursor step, insert, replace and remove goes straight to the wrapped DOM
 * through helpers inherited from Node. Each read returns a fresh wrapper around the node it finds,
 * or a fresh value parsed from the attribute text. Ten nested collection and enumerator pairs let
 * callers iterate each kind, and they reach back into the owning instance, so every constructor
 * must call SetCollectionParents. AdjustPrefix walks the same ten kinds and recurses into the
 * wrappers of the child elements.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using System.Collections;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Types;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	#region Class POCD_MT000040_IntendedRecipient
	/// <summary>
	/// POCD_MT000040_IntendedRecipient.
	/// </summary>
	internal class POCD_MT000040_IntendedRecipient : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		#region CTORs
		/// <summary>
		/// Each of the four constructors passes its argument to the Node base and then wires the
		/// ten collection fields to this instance. C# runs field initializers before the base
		/// constructor and the body after it, so the collections already exist here but hold a null
		/// parent until SetCollectionParents runs.
		/// </summary>
		internal POCD_MT000040_IntendedRecipient (System.Xml.XmlDocument doc) : 
				base (doc)
		{
			// Without this call, every enumerator created from a collection field would hold a
			// null parent, and its first MoveNext would throw a NullReferenceException when it
			// reads the count.
			SetCollectionParents ();
		}
		/// <summary>
		/// Same wiring as the document constructor, here for an existing XmlNode handed to the base
		/// class.
		/// </summary>
		internal POCD_MT000040_IntendedRecipient (System.Xml.XmlNode node) : 
				base (node)
		{
			SetCollectionParents ();
		}
		/// <summary>
		/// The base constructor takes the other Node wrapper, and this body only repeats the
		/// collection wiring so that enumeration works on the new instance.
		/// </summary>
		internal POCD_MT000040_IntendedRecipient (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
				base (node)
		{
			SetCollectionParents ();
		}
		/// <summary>
		/// The document, namespace URI, prefix and local name all go unchanged to the base
		/// constructor, and the body again only wires the collections.
		/// </summary>
		internal POCD_MT000040_IntendedRecipient (Document doc, string namespaceURI, string prefix, string name) : 
				base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents ();
		}
		#endregion
		#region Collections
		/// <summary>
		/// Enumerable view over the nullFlavor attribute. It stores no items of its own and only
		/// forwards to the owning instance, so it works only after its Parent has been set.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection ();
		/// <summary>
		/// Each collection class holds just a back-reference to the owner and builds a new
		/// enumerator on every GetEnumerator call, so several loops over the same collection run
		/// independently of each other.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Write-only back-reference, assigned through Parent from SetCollectionParents.
			/// </summary>
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			/// <summary>
			/// The enumerator captures the parent as it is at this moment, so assigning Parent
			/// later does not change enumerators already handed out.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator ()
			{
				return new nullFlavorEnumerator(parent);
			}
			/// <summary>
			/// Explicit IEnumerable implementation that forwards to the typed method, so
			/// non-generic callers get the same enumerator with Current typed as object.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Steps through the parent's nullFlavor attributes by position and keeps only an index.
		/// Count and item are looked up on the parent at every step, so no snapshot is taken, and
		/// DOM changes made during a loop are seen by the next MoveNext or Current.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			/// <summary>
			/// Position of the current item; -1 means before the first item, which is the state
			/// required before the first MoveNext.
			/// </summary>
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal nullFlavorEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				// Starting at -1 makes the first MoveNext land on index 0. With one nullFlavor
				// attribute, MoveNext first gives index 0 and true, then index 1 and false.
				nIndex = -1;
			}
			public void Reset()
			{
				// Reset returns to the start state, so the next MoveNext reads index 0 again from
				// the live DOM.
				nIndex = -1;
			}
			/// <summary>
			/// The index is incremented first and then compared with the live count, so it keeps
			/// growing on each call even after the end has been passed.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Every read builds a new NullFlavor from the attribute at the current index, so two
			/// reads at the same position give separate objects.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}
			/// <summary>
			/// Non-generic Current required by IEnumerator; it returns the same value as the typed
			/// property above.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same pattern as the nullFlavor collection, here over the classCode attribute. Items come
		/// back as x_InformationRecipientRole values built from the attribute text.
		/// </summary>
		internal classCodeCollection MyclassCodes = new classCodeCollection ();
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal classCodeEnumerator GetEnumerator ()
			{
				return new classCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for classCode. Like the others, it starts at -1 and reads both the count and
		/// the value from the parent on each step.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal classCodeEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// classCodeCount is counted again from the DOM on every MoveNext call.
				return(nIndex < parent.classCodeCount);
			}
			internal x_InformationRecipientRole Current
			{
				get
				{
					return(parent.GetclassCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over realmCode child elements. Unlike the two attribute collections, each
		/// item wraps the element node itself rather than a value parsed from text.
		/// </summary>
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection ();
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal realmCodeEnumerator GetEnumerator ()
			{
				return new realmCodeEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for realmCode; on every read, Current wraps the element at the index in a new
		/// CS2.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal realmCodeEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// realmCode is repeatable, so this comparison can run through many positions.
				// Removing elements during a loop shortens the count seen by the next call.
				return(nIndex < parent.realmCodeCount);
			}
			internal CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over typeId child elements. The limits declared below allow at most one, but
		/// enumeration still follows whatever count the DOM holds.
		/// </summary>
		internal typeIdCollection MytypeIds = new typeIdCollection ();
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal typeIdEnumerator GetEnumerator ()
			{
				return new typeIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for typeId; items are POCD_MT000040_InfrastructureRoot_typeId wrappers, built
		/// again on each read of Current.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal typeIdEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over templateId elements. This kind is repeatable, so the collection is a
		/// convenient way to visit each of them.
		/// </summary>
		internal templateIdCollection MytemplateIds = new templateIdCollection ();
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal templateIdEnumerator GetEnumerator ()
			{
				return new templateIdEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for templateId; its position and count follow the same rules as the
		/// nullFlavor enumerator.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal templateIdEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}
			internal II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over id child elements, enumerated by position through GetidAt.
		/// </summary>
		internal idCollection Myids = new idCollection ();
		internal class idCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal idEnumerator GetEnumerator ()
			{
				return new idEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for id; Current calls GetidAt with the present index, which gives a new
		/// wrapper each time.
		/// </summary>
		internal class idEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal idEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.idCount);
			}
			internal II Current
			{
				get
				{
					return(parent.GetidAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over addr child elements, with the same forwarding pattern as the others.
		/// </summary>
		internal addrCollection Myaddrs = new addrCollection ();
		internal class addrCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal addrEnumerator GetEnumerator ()
			{
				return new addrEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for addr; it stops as soon as the index reaches addrCount.
		/// </summary>
		internal class addrEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal addrEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.addrCount);
			}
			internal AD Current
			{
				get
				{
					return(parent.GetaddrAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over telecom child elements.
		/// </summary>
		internal telecomCollection Mytelecoms = new telecomCollection ();
		internal class telecomCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal telecomEnumerator GetEnumerator ()
			{
				return new telecomEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for telecom; the count is read again from the DOM on each step.
		/// </summary>
		internal class telecomEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal telecomEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.telecomCount);
			}
			internal TEL Current
			{
				get
				{
					return(parent.GettelecomAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over informationRecipient elements. At most one is declared, but the
		/// enumerator yields as many as the DOM contains.
		/// </summary>
		internal informationRecipientCollection MyinformationRecipients = new informationRecipientCollection ();
		internal class informationRecipientCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal informationRecipientEnumerator GetEnumerator ()
			{
				return new informationRecipientEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for informationRecipient; items are wrapped as POCD_MT000040_Person.
		/// </summary>
		internal class informationRecipientEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal informationRecipientEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.informationRecipientCount);
			}
			internal POCD_MT000040_Person Current
			{
				get
				{
					return(parent.GetinformationRecipientAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection over receivedOrganization elements, the last of the ten kinds wired in
		/// SetCollectionParents.
		/// </summary>
		internal receivedOrganizationCollection MyreceivedOrganizations = new receivedOrganizationCollection ();
		internal class receivedOrganizationCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_IntendedRecipient parent;
			internal POCD_MT000040_IntendedRecipient Parent
			{
				set { parent = value; }
			}
			internal receivedOrganizationEnumerator GetEnumerator ()
			{
				return new receivedOrganizationEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator ()
			{
				return (System.Collections.IEnumerator) GetEnumerator ();
			}
		}
		/// <summary>
		/// Enumerator for receivedOrganization; items are wrapped as POCD_MT000040_Organization on
		/// each read.
		/// </summary>
		internal class receivedOrganizationEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_IntendedRecipient parent;
			internal receivedOrganizationEnumerator(POCD_MT000040_IntendedRecipient par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.receivedOrganizationCount);
			}
			internal POCD_MT000040_Organization Current
			{
				get
				{
					return(parent.GetreceivedOrganizationAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		#endregion
		/// <summary>
		/// Walks every matching attribute and child element of each of the ten kinds and passes
		/// each node to the static InternalAdjustPrefix. Attributes are looked up with an empty
		/// namespace and always passed false. Elements are looked up in urn:hl7-org:v3, passed
		/// true, and then wrapped in their own type, so that type's AdjustPrefix continues the pass
		/// into the child's own children.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			// One cursor is reused by every loop. Each for statement restarts it with
			// GetDomFirstChild, and a null result from GetDomFirstChild or GetDomNextChild ends
			// that loop.
			System.Xml.XmlNode curNode = null;

			// nullFlavor is matched with an empty namespace URI, the same lookup its accessors
			// below use.
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode))
			{
				// No wrapper is built for attributes, so the walk stops here for this kind.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, false);
			}
			// classCode is handled exactly like nullFlavor: empty namespace, false flag and no
			// further descent.
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, false);
			}
			// From here on, every kind is an element in urn:hl7-org:v3. Each loop handles one
			// local name, so the kinds are processed in the order written here, whatever their
			// order in the XML.
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				// The prefix of the element itself is adjusted before the wrapper descends into
				// it.
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// A short-lived wrapper is built only to call AdjustPrefix on the child; it is not
				// stored.
				new CS2 (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// typeId children get their own wrapper type, so that type's AdjustPrefix decides
				// how far the walk goes inside them.
				new POCD_MT000040_InfrastructureRoot_typeId (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// templateId and id, in the next loop, use the same wrapper type and therefore the
				// same nested walk.
				new II (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				new II (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// addr elements continue the walk through their AD wrapper.
				new AD (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// telecom elements continue the walk through their TEL wrapper.
				new TEL (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// informationRecipient is walked as a Person, so the pass continues into that
				// element's own typed children.
				new POCD_MT000040_Person (curNode).AdjustPrefix ();
			}
			for (curNode = GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization");
				curNode != null;
				curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix (curNode, true);
				// This is the last kind. Once this loop ends, every attribute and child element
				// matched by the ten names has been visited once.
				new POCD_MT000040_Organization (curNode).AdjustPrefix ();
			}
		}
		#region SetXsiType
		/// <summary>
		/// Writes an xsi:type attribute in the XML Schema instance namespace whose value is
		/// POCD_MT000040.IntendedRecipient.
		/// </summary>
		internal void SetXsiType ()
		{
			// The cast requires the wrapped node to be an element; for any other kind of node it
			// throws InvalidCastException before anything is written.
			XmlElement elem = (XmlElement)domNode;
			// If an attribute with this local name and namespace already exists, only its value
			// changes, so repeated calls leave a single attribute.
			elem.SetAttribute ("type", 
					"http://www.w3.org/2001/XMLSchema-instance", 
					"POCD_MT000040.IntendedRecipient");
		}
		#endregion
		#region nullFlavor
        #region nullFlavorMinCount

        /// <summary>
        /// The lower bound for nullFlavor is 0, so the attribute is optional. The method and the
        /// property return the same constant.
        /// </summary>
        internal static int GetnullFlavorMinCount(
            )
        {
            return 0;
        }
        internal static int nullFlavorMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region nullFlavorMaxCount

        /// <summary>
        /// The upper bound is 1, and XML itself forbids repeating an attribute name on one element.
        /// </summary>
        internal static int GetnullFlavorMaxCount(
            )
        {
            return 1;
        }
        internal static int nullFlavorMaxCount
        {
            get
            {
                return 1;
            }
        }

        #endregion
        #region nullFlavorCount

        /// <summary>
        /// Counts matching attributes on the wrapped node every time it is called. Because
        /// attributes cannot repeat, the result is 0 or 1.
        /// </summary>
        internal int GetnullFlavorCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        internal int nullFlavorCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
	        }
        }

        #endregion
        #region HasnullFlavor

        /// <summary>
        /// True when the attribute is present; it asks the DOM directly rather than going through
        /// the count.
        /// </summary>
        internal bool HasnullFlavor(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        #endregion
        #region NewnullFlavor

        /// <summary>
        /// Returns an empty NullFlavor that is not tied to this node. Nothing is written until it
        /// is passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor(
         	)
        {
	        return new NullFlavor();
        }

        #endregion
        #region GetnullFlavor

        /// <summary>
        /// Reads the text of the attribute at the index through GetDomNodeValue and parses it into
        /// a new NullFlavor. Since the attribute occurs at most once, 0 is the index that matters.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(
	        int index)
        {
	        return new NullFlavor(GetDomNodeValue(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }
        /// <summary>
        /// Cursor-style access: start here, then pass the last node to GetAdvancednullFlavorCursor
        /// until it returns null, and read each step with GetnullFlavorValueAtCursor.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor(
	        )
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        /// <summary>
        /// Returns the next matching attribute after curNode. The loops in AdjustPrefix treat a
        /// null result from this helper as the end of the walk.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }
        /// <summary>
        /// Builds the value straight from curNode.Value instead of going through GetDomNodeValue as
        /// GetnullFlavorAt does.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        // A null cursor means the walk has passed the last match. Asking for its value raises
	        // an XmlException with the message Out of range instead of a NullReferenceException.
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new NullFlavor(curNode.Value);
        }
        /// <summary>
        /// Shorthand for index 0, the only position a single-occurrence attribute can have.
        /// </summary>
        internal NullFlavor GetnullFlavor(
         	)
        {
	        return GetnullFlavorAt(0);
        }
        /// <summary>
        /// Property form of GetnullFlavor; it reads and parses the DOM again on every access.
        /// </summary>
        internal NullFlavor nullFlavor
        {
	        get
	        {
		        return GetnullFlavorAt(0);
	        }
        }

        #endregion
        #region RemovenullFlavor

        /// <summary>
        /// Removes the attribute at the index through the base helper.
        /// </summary>
        internal void RemovenullFlavorAt(
	        int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }
        /// <summary>
        /// Only index 0 is removed, which is enough because the attribute cannot occur twice.
        /// </summary>
        internal void RemovenullFlavor(
	        )
        {
	        RemovenullFlavorAt(0);
        }

        #endregion
        #region AddnullFlavor

        /// <summary>
        /// Writes the attribute with the text of newValue and returns the node that AppendDomChild
        /// yields.
        /// </summary>
        internal System.Xml.XmlNode AddnullFlavor(
	        NullFlavor newValue)
        {
	        // An IsNull value writes nothing and makes the method return null, so callers must
	        // allow a null result.
	        if (newValue.IsNull() == false)
		        return AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
	        return null;
        }
        /// <summary>
        /// Same IsNull guard as AddnullFlavor. With a null value nothing happens and no error is
        /// raised.
        /// </summary>
        internal void InsertnullFlavorAt(
	        NullFlavor newValue,
	        int index)
        {
	        if (newValue.IsNull() == false)
		        InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
        /// <summary>
        /// Unlike Add and Insert, there is no IsNull guard here: the ToString text of the value is
        /// written at the index whatever it holds.
        /// </summary>
        internal void ReplacenullFlavorAt(
	        NullFlavor newValue,
	        int index)
        {
	        ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        #endregion
		#endregion
		#region classCode
        #region classCodeMinCount

        /// <summary>
        /// classCode is optional (minimum 0) and single (maximum 1), the same limits as nullFlavor.
        /// </summary>
        internal static int GetclassCodeMinCount(
            )
        {
            return 0;
        }
        internal static int classCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region classCodeMaxCount

        internal static int GetclassCodeMaxCount(
            )
        {
            return 1;
        }
        internal static int classCodeMaxCount
        {
            get
            {
                return 1;
            }
        }

        #endregion
        #region classCodeCount

        /// <summary>
        /// Counts classCode attributes, matched with an empty namespace, on each call.
        /// </summary>
        internal int GetclassCodeCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }
        internal int classCodeCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
	        }
        }

        #endregion
        #region HasclassCode

        internal bool HasclassCode(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }

        #endregion
        #region NewclassCode

        /// <summary>
        /// Returns a detached default x_InformationRecipientRole. It affects the XML only after it
        /// is passed to an Add, Insert or Replace method.
        /// </summary>
        internal x_InformationRecipientRole NewclassCode(
         	)
        {
	        return new x_InformationRecipientRole();
        }

        #endregion
        #region GetclassCode

        /// <summary>
        /// On each call, parses the text of the classCode attribute at the index into a new
        /// x_InformationRecipientRole.
        /// </summary>
        internal x_InformationRecipientRole GetclassCodeAt(
	        int index)
        {
	        return new x_InformationRecipientRole(GetDomNodeValue(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
        }
        internal System.Xml.XmlNode GetStartingclassCodeCursor(
	        )
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }
        internal System.Xml.XmlNode GetAdvancedclassCodeCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode);
        }
        /// <summary>
        /// Cursor counterpart of GetclassCodeAt: a null cursor raises an XmlException with the
        /// message Out of range, and otherwise the Value of the node is parsed.
        /// </summary>
        internal x_InformationRecipientRole GetclassCodeValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new x_InformationRecipientRole(curNode.Value);
        }
        /// <summary>
        /// Reads position 0; the classCode property and GetclassCode make the same call.
        /// </summary>
        internal x_InformationRecipientRole GetclassCode(
         	)
        {
	        return GetclassCodeAt(0);
        }
        internal x_InformationRecipientRole classCode
        {
	        get
	        {
		        return GetclassCodeAt(0);
	        }
        }

        #endregion
        #region RemoveclassCode

        internal void RemoveclassCodeAt(
	        int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
        }
        /// <summary>
        /// Removes only the first classCode, which is the whole attribute since it can appear once.
        /// </summary>
        internal void RemoveclassCode(
	        )
        {
	        RemoveclassCodeAt(0);
        }

        #endregion
        #region AddclassCode

        /// <summary>
        /// Returns the new attribute node, or returns null without writing anything when
        /// newValue.IsNull() is true.
        /// </summary>
        internal System.Xml.XmlNode AddclassCode(
	        x_InformationRecipientRole newValue)
        {
	        if (newValue.IsNull() == false)
		        return AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
	        return null;
        }
        internal void InsertclassCodeAt(
	        x_InformationRecipientRole newValue,
	        int index)
        {
	        // With an IsNull value the insert is skipped silently, as in AddclassCode.
	        if (newValue.IsNull() == false)
		        InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }
        /// <summary>
        /// No IsNull check, as in ReplacenullFlavorAt; the ToString text always reaches
        /// ReplaceDomChildAt.
        /// </summary>
        internal void ReplaceclassCodeAt(
	        x_InformationRecipientRole newValue,
	        int index)
        {
	        ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }

        #endregion
		#endregion
		#region realmCode
        #region realmCodeMinCount

        /// <summary>
        /// realmCode is the first element kind. It is optional and, as the maximum below shows,
        /// repeatable.
        /// </summary>
        internal static int GetrealmCodeMinCount(
            )
        {
            return 0;
        }
        internal static int realmCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region realmCodeMaxCount

        /// <summary>
        /// int.MaxValue is the largest int, so in practice there is no upper bound on realmCode
        /// elements.
        /// </summary>
        internal static int GetrealmCodeMaxCount(
            )
        {
            return int.MaxValue;
        }
        internal static int realmCodeMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        #endregion
        #region realmCodeCount

        /// <summary>
        /// Counts realmCode children matched by namespace urn:hl7-org:v3 as well as by local name,
        /// and counts again on every call.
        /// </summary>
        internal int GetrealmCodeCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        internal int realmCodeCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
	        }
        }

        #endregion
        #region HasrealmCode

        internal bool HasrealmCode(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        #endregion
        #region NewrealmCode

        /// <summary>
        /// Creates a realmCode element in urn:hl7-org:v3, with no prefix, from the owner document,
        /// and wraps it in a CS2. The DOM accepts as children only nodes created by the same
        /// document, which is why OwnerDocument is used. The element stays detached until it is
        /// passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
        /// </summary>
        internal CS2 NewrealmCode(
         	)
        {return new CS2((XmlNode)domNode.OwnerDocument.CreateElement ("realmCode", "urn:hl7-org:v3"));
        }

        #endregion
        #region GetrealmCode

        /// <summary>
        /// Wraps the element at the index in a new CS2. Unlike the attribute readers, no text is
        /// parsed here.
        /// </summary>
        internal CS2 GetrealmCodeAt(
	        int index)
        {
	        return new CS2(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }
        internal System.Xml.XmlNode GetStartingrealmCodeCursor(
	        )
        {
	        return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }
        /// <summary>
        /// A null cursor raises an XmlException with the message Out of range; otherwise the node
        /// is wrapped as it is.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new CS2(curNode);
        }
        internal CS2 GetrealmCode(
         	)
        {
	        return GetrealmCodeAt(0);
        }
        internal CS2 realmCode
        {
	        get
	        {
		        return GetrealmCodeAt(0);
	        }
        }

        #endregion
        #region RemoverealmCode

        /// <summary>
        /// Removes one realmCode element, after which the following ones are found one position
        /// lower.
        /// </summary>
        internal void RemoverealmCodeAt(
	        int index)
        {RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }
        /// <summary>
        /// Removes every realmCode element, not just the first, because this kind is repeatable.
        /// </summary>
        internal void RemoverealmCode(
	        )
        {
		        // Removing index 0 again and again until none remain means no element is skipped
		        // as positions shift. With three realmCode children, three passes remove position
		        // 0 each time, and HasrealmCode then returns false.
		        while (HasrealmCode())
			        RemoverealmCodeAt(0);
        }

        #endregion
        #region AddrealmCode

        /// <summary>
        /// Adds the node of newValue as a realmCode child through AppendDomElement and returns the
        /// node that call yields.
        /// </summary>
        internal System.Xml.XmlNode AddrealmCode(CS2 newValue)
        {return AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }
        /// <summary>
        /// Inserts at the given position among the realmCode children, through the base helper.
        /// </summary>
        internal void InsertrealmCodeAt(
	        CS2 newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "realmCode", index, newValue);
        }
        /// <summary>
        /// Replaces the realmCode child at the index with newValue.
        /// </summary>
        internal void ReplacerealmCodeAt(
	        CS2 newValue,
	        int index)
        {ReplaceDomElementAt ("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        #endregion
		#endregion
		#region typeId
        #region typeIdMinCount

        /// <summary>
        /// typeId is optional and single, with the same limits of 0 and 1 as the attributes, but it
        /// is an element.
        /// </summary>
        internal static int GettypeIdMinCount(
            )
        {
            return 0;
        }
        internal static int typeIdMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region typeIdMaxCount

        /// <summary>
        /// A maximum of 1 is why RemovetypeId below removes one position instead of looping.
        /// </summary>
        internal static int GettypeIdMaxCount(
            )
        {
            return 1;
        }
        internal static int typeIdMaxCount
        {
            get
            {
                return 1;
            }
        }

        #endregion
        #region typeIdCount

        internal int GettypeIdCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        internal int typeIdCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
	        }
        }

        #endregion
        #region HastypeId

        internal bool HastypeId(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        #endregion
        #region NewtypeId

        /// <summary>
        /// Creates a detached typeId element from the owner document and wraps it in its own type;
        /// it is attached through AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId(
         	)
        {return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement ("typeId", "urn:hl7-org:v3"));
        }

        #endregion
        #region GettypeId

        /// <summary>
        /// Wraps the typeId element at the index. With a maximum of one, index 0 is the usual
        /// argument.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(
	        int index)
        {
	        return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }
        internal System.Xml.XmlNode GetStartingtypeIdCursor(
	        )
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        internal System.Xml.XmlNode GetAdvancedtypeIdCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }
        /// <summary>
        /// Same null check and XmlException as the other cursor readers.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId(
         	)
        {
	        return GettypeIdAt(0);
        }
        internal POCD_MT000040_InfrastructureRoot_typeId typeId
        {
	        get
	        {
		        return GettypeIdAt(0);
	        }
        }

        #endregion
        #region RemovetypeId

        internal void RemovetypeIdAt(
	        int index)
        {RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }
        /// <summary>
        /// Removes index 0 only, in line with the maximum of one; the repeatable kinds instead loop
        /// until none remain.
        /// </summary>
        internal void RemovetypeId(
	        )
        {
	        RemovetypeIdAt(0);
        }

        #endregion
        #region AddtypeId

        /// <summary>
        /// Adds the typeId element from newValue and returns the node the base helper yields.
        /// </summary>
        internal System.Xml.XmlNode AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
        {return AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
        }
        internal void InserttypeIdAt(
	        POCD_MT000040_InfrastructureRoot_typeId newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "typeId", index, newValue);
        }
        internal void ReplacetypeIdAt(
	        POCD_MT000040_InfrastructureRoot_typeId newValue,
	        int index)
        {ReplaceDomElementAt ("urn:hl7-org:v3", "typeId", index, newValue);
        }

        #endregion
		#endregion
		#region templateId
        #region templateIdMinCount

        /// <summary>
        /// templateId is optional.
        /// </summary>
        internal static int GettemplateIdMinCount(
            )
        {
            return 0;
        }
        internal static int templateIdMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region templateIdMaxCount

        /// <summary>
        /// templateId is repeatable with no practical upper bound, like realmCode.
        /// </summary>
        internal static int GettemplateIdMaxCount(
            )
        {
            return int.MaxValue;
        }
        internal static int templateIdMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        #endregion
        #region templateIdCount

        internal int GettemplateIdCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        internal int templateIdCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
	        }
        }

        #endregion
        #region HastemplateId

        internal bool HastemplateId(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        #endregion
        #region NewtemplateId

        /// <summary>
        /// Creates a detached templateId element in urn:hl7-org:v3 from the owner document and
        /// wraps it in an II.
        /// </summary>
        internal II NewtemplateId(
         	)
        {return new II((XmlNode)domNode.OwnerDocument.CreateElement ("templateId", "urn:hl7-org:v3"));
        }

        #endregion
        #region GettemplateId

        /// <summary>
        /// Each call builds a new wrapper over the element at the index.
        /// </summary>
        internal II GettemplateIdAt(
	        int index)
        {
	        return new II(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }
        internal System.Xml.XmlNode GetStartingtemplateIdCursor(
	        )
        {
	        return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }
        /// <summary>
        /// Reads at a cursor; a null cursor raises an XmlException with the message Out of range.
        /// </summary>
        internal II GettemplateIdValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new II(curNode);
        }
        internal II GettemplateId(
         	)
        {
	        return GettemplateIdAt(0);
        }
        internal II templateId
        {
	        get
	        {
		        return GettemplateIdAt(0);
	        }
        }

        #endregion
        #region RemovetemplateId

        internal void RemovetemplateIdAt(
	        int index)
        {RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }
        /// <summary>
        /// Clears all templateId elements by removing index 0 while any remain.
        /// </summary>
        internal void RemovetemplateId(
	        )
        {
		        while (HastemplateId())
			        RemovetemplateIdAt(0);
        }

        #endregion
        #region AddtemplateId

        /// <summary>
        /// Adds newValue as a templateId child through AppendDomElement and returns the resulting
        /// node.
        /// </summary>
        internal System.Xml.XmlNode AddtemplateId(II newValue)
        {return AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
        }
        internal void InserttemplateIdAt(
	        II newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "templateId", index, newValue);
        }
        internal void ReplacetemplateIdAt(
	        II newValue,
	        int index)
        {ReplaceDomElementAt ("urn:hl7-org:v3", "templateId", index, newValue);
        }

        #endregion
		#endregion
		#region id
        #region idMinCount

        /// <summary>
        /// id is optional.
        /// </summary>
        internal static int GetidMinCount(
            )
        {
            return 0;
        }
        internal static int idMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region idMaxCount

        /// <summary>
        /// id is repeatable: the maximum is the largest int.
        /// </summary>
        internal static int GetidMaxCount(
            )
        {
            return int.MaxValue;
        }
        internal static int idMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        #endregion
        #region idCount

        internal int GetidCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }
        internal int idCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
	        }
        }

        #endregion
        #region Hasid

        internal bool Hasid(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }

        #endregion
        #region Newid

        /// <summary>
        /// Creates a detached id element from the owner document, so it can later be attached to
        /// this node.
        /// </summary>
        internal II Newid(
         	)
        {return new II((XmlNode)domNode.OwnerDocument.CreateElement ("id", "urn:hl7-org:v3"));
        }

        #endregion
        #region Getid

        /// <summary>
        /// Reads by index: with two id children, GetidAt(1) wraps the second and GetidAt(0) the
        /// first, and the id property and Getid both read index 0.
        /// </summary>
        internal II GetidAt(
	        int index)
        {
	        return new II(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index));
        }
        internal System.Xml.XmlNode GetStartingidCursor(
	        )
        {
	        return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }
        internal System.Xml.XmlNode GetAdvancedidCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode);
        }
        /// <summary>
        /// A null cursor raises an XmlException with the message Out of range; otherwise the node
        /// is wrapped.
        /// </summary>
        internal II GetidValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new II(curNode);
        }
        internal II Getid(
         	)
        {
	        return GetidAt(0);
        }
        internal II id
        {
	        get
	        {
		        return GetidAt(0);
	        }
        }

        #endregion
        #region Removeid

        internal void RemoveidAt(
	        int index)
        {RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index);
        }
        /// <summary>
        /// Removes every id child, one at a time from the front.
        /// </summary>
        internal void Removeid(
	        )
        {
		        while (Hasid())
			        RemoveidAt(0);
        }

        #endregion
        #region Addid

        /// <summary>
        /// Adds an id element and returns the node from AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode Addid(II newValue)
        {return AppendDomElement("urn:hl7-org:v3", "id", newValue);
        }
        internal void InsertidAt(
	        II newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "id", index, newValue);
        }
        internal void ReplaceidAt(
	        II newValue,
	        int index)
        {ReplaceDomElementAt ("urn:hl7-org:v3", "id", index, newValue);
        }

        #endregion
		#endregion
		#region addr
        #region addrMinCount

        /// <summary>
        /// addr is optional.
        /// </summary>
        internal static int GetaddrMinCount(
            )
        {
            return 0;
        }
        internal static int addrMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region addrMaxCount

        /// <summary>
        /// addr is repeatable with no practical upper bound.
        /// </summary>
        internal static int GetaddrMaxCount(
            )
        {
            return int.MaxValue;
        }
        internal static int addrMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        #endregion
        #region addrCount

        internal int GetaddrCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }
        internal int addrCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
	        }
        }

        #endregion
        #region Hasaddr

        internal bool Hasaddr(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }

        #endregion
        #region Newaddr

        /// <summary>
        /// Creates a detached addr element from the owner document and wraps it in an AD.
        /// </summary>
        internal AD Newaddr(
         	)
        {return new AD((XmlNode)domNode.OwnerDocument.CreateElement ("addr", "urn:hl7-org:v3"));
        }

        #endregion
        #region Getaddr

        /// <summary>
        /// Builds a new AD over the addr element at the index.
        /// </summary>
        internal AD GetaddrAt(
	        int index)
        {
	        return new AD(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", index));
        }
        internal System.Xml.XmlNode GetStartingaddrCursor(
	        )
        {
	        return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }
        internal System.Xml.XmlNode GetAdvancedaddrCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", curNode);
        }
        internal AD GetaddrValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new AD(curNode);
        }
        internal AD Getaddr(
         	)
        {
	        return GetaddrAt(0);
        }
        internal AD addr
        {
	        get
	        {
		        return GetaddrAt(0);
	        }
        }

        #endregion
        #region Removeaddr

        internal void RemoveaddrAt(
	        int index)
        {RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", index);
        }
        /// <summary>
        /// Removes all addr children. Hasaddr is checked before each removal, so a node without
        /// addr elements is left as it is.
        /// </summary>
        internal void Removeaddr(
	        )
        {
		        while (Hasaddr())
			        RemoveaddrAt(0);
        }

        #endregion
        #region Addaddr

        /// <summary>
        /// Adds an addr element built from newValue.
        /// </summary>
        internal System.Xml.XmlNode Addaddr(AD newValue)
        {return AppendDomElement("urn:hl7-org:v3", "addr", newValue);
        }
        internal void InsertaddrAt(
	        AD newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "addr", index, newValue);
        }
        internal void ReplaceaddrAt(
	        AD newValue,
	        int index)
        {ReplaceDomElementAt ("urn:hl7-org:v3", "addr", index, newValue);
        }

        #endregion
		#endregion
		#region telecom
        #region telecomMinCount

        /// <summary>
        /// telecom is optional.
        /// </summary>
        internal static int GettelecomMinCount(
            )
        {
            return 0;
        }
        internal static int telecomMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region telecomMaxCount

        /// <summary>
        /// telecom is repeatable, with the largest int as its maximum.
        /// </summary>
        internal static int GettelecomMaxCount(
            )
        {
            return int.MaxValue;
        }
        internal static int telecomMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        #endregion
        #region telecomCount

        internal int GettelecomCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }
        internal int telecomCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
	        }
        }

        #endregion
        #region Hastelecom

        internal bool Hastelecom(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }

        #endregion
        #region Newtelecom

        /// <summary>
        /// Creates a detached telecom element from the owner document and wraps it in a TEL.
        /// </summary>
        internal TEL Newtelecom(
         	)
        {return new TEL((XmlNode)domNode.OwnerDocument.CreateElement ("telecom", "urn:hl7-org:v3"));
        }

        #endregion
        #region Gettelecom

        /// <summary>
        /// Wraps the telecom child at the index.
        /// </summary>
        internal TEL GettelecomAt(
	        int index)
        {
	        return new TEL(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", index));
        }
        internal System.Xml.XmlNode GetStartingtelecomCursor(
	        )
        {
	        return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }
        internal System.Xml.XmlNode GetAdvancedtelecomCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", curNode);
        }
        internal TEL GettelecomValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new TEL(curNode);
        }
        internal TEL Gettelecom(
         	)
        {
	        return GettelecomAt(0);
        }
        internal TEL telecom
        {
	        get
	        {
		        return GettelecomAt(0);
	        }
        }

        #endregion
        #region Removetelecom

        internal void RemovetelecomAt(
	        int index)
        {RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", index);
        }
        /// <summary>
        /// Removes all telecom elements; on a node with none, the loop body never runs.
        /// </summary>
        internal void Removetelecom(
	        )
        {
		        while (Hastelecom())
			        RemovetelecomAt(0);
        }

        #endregion
        #region Addtelecom

        /// <summary>
        /// Adds newValue as a telecom element.
        /// </summary>
        internal System.Xml.XmlNode Addtelecom(TEL newValue)
        {return AppendDomElement("urn:hl7-org:v3", "telecom", newValue);
        }
        internal void InserttelecomAt(
	        TEL newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "telecom", index, newValue);
        }
        internal void ReplacetelecomAt(
	        TEL newValue,
	        int index)
        {ReplaceDomElementAt ("urn:hl7-org:v3", "telecom", index, newValue);
        }

        #endregion
		#endregion
		#region informationRecipient
        #region informationRecipientMinCount

        /// <summary>
        /// informationRecipient is optional.
        /// </summary>
        internal static int GetinformationRecipientMinCount(
            )
        {
            return 0;
        }
        internal static int informationRecipientMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region informationRecipientMaxCount

        /// <summary>
        /// informationRecipient is single: at most one.
        /// </summary>
        internal static int GetinformationRecipientMaxCount(
            )
        {
            return 1;
        }
        internal static int informationRecipientMaxCount
        {
            get
            {
                return 1;
            }
        }

        #endregion
        #region informationRecipientCount

        internal int GetinformationRecipientCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
        }
        internal int informationRecipientCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
	        }
        }

        #endregion
        #region HasinformationRecipient

        internal bool HasinformationRecipient(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
        }

        #endregion
        #region NewinformationRecipient

        /// <summary>
        /// Creates a detached informationRecipient element and wraps it as a POCD_MT000040_Person,
        /// so the element name differs from the name of the wrapper type.
        /// </summary>
        internal POCD_MT000040_Person NewinformationRecipient(
         	)
        {return new POCD_MT000040_Person((XmlNode)domNode.OwnerDocument.CreateElement ("informationRecipient", "urn:hl7-org:v3"));
        }

        #endregion
        #region GetinformationRecipient

        /// <summary>
        /// Wraps the informationRecipient element at the index as a Person. The enumerator and the
        /// property both go through this method.
        /// </summary>
        internal POCD_MT000040_Person GetinformationRecipientAt(
	        int index)
        {
	        return new POCD_MT000040_Person(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", index));
        }
        internal System.Xml.XmlNode GetStartinginformationRecipientCursor(
	        )
        {
            return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient");
        }
        internal System.Xml.XmlNode GetAdvancedinformationRecipientCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", curNode);
        }
        /// <summary>
        /// Cursor reader; a null cursor raises an XmlException with the message Out of range.
        /// </summary>
        internal POCD_MT000040_Person GetinformationRecipientValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new POCD_MT000040_Person(curNode);
        }
        internal POCD_MT000040_Person GetinformationRecipient(
         	)
        {
	        return GetinformationRecipientAt(0);
        }
        internal POCD_MT000040_Person informationRecipient
        {
	        get
	        {
		        return GetinformationRecipientAt(0);
	        }
        }

        #endregion
        #region RemoveinformationRecipient

        internal void RemoveinformationRecipientAt(
	        int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "informationRecipient", index);
        }
        /// <summary>
        /// Removes only the first informationRecipient, matching the single-occurrence limit.
        /// </summary>
        internal void RemoveinformationRecipient(
	        )
        {
	        RemoveinformationRecipientAt(0);
        }

        #endregion
        #region AddinformationRecipient

        /// <summary>
        /// Adds an informationRecipient element built from newValue.
        /// </summary>
        internal System.Xml.XmlNode AddinformationRecipient(POCD_MT000040_Person newValue)
        {return AppendDomElement("urn:hl7-org:v3", "informationRecipient", newValue);
        }
        internal void InsertinformationRecipientAt(
	        POCD_MT000040_Person newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "informationRecipient", index, newValue);
        }
        /// <summary>
        /// Replaces the informationRecipient at the index with the node of newValue.
        /// </summary>
        internal void ReplaceinformationRecipientAt(
	        POCD_MT000040_Person newValue,
	        int index)
        {
	        ReplaceDomElementAt ("urn:hl7-org:v3", "informationRecipient", index, newValue);
        }

        #endregion
		#endregion
		#region receivedOrganization
        #region receivedOrganizationMinCount

        /// <summary>
        /// receivedOrganization is optional.
        /// </summary>
        internal static int GetreceivedOrganizationMinCount(
            )
        {
            return 0;
        }
        internal static int receivedOrganizationMinCount
        {
            get
            {
                return 0;
            }
        }

        #endregion
        #region receivedOrganizationMaxCount

        /// <summary>
        /// receivedOrganization is single: at most one.
        /// </summary>
        internal static int GetreceivedOrganizationMaxCount(
            )
        {
            return 1;
        }
        internal static int receivedOrganizationMaxCount
        {
            get
            {
                return 1;
            }
        }

        #endregion
        #region receivedOrganizationCount

        internal int GetreceivedOrganizationCount(
	        )
        {
	        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization");
        }
        internal int receivedOrganizationCount
        {
	        get
	        {
		        return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization");
	        }
        }

        #endregion
        #region HasreceivedOrganization

        internal bool HasreceivedOrganization(
	        )
        {
	        return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization");
        }

        #endregion
        #region NewreceivedOrganization

        internal POCD_MT000040_Organization NewreceivedOrganization(
         	)
        {
            // Creates the receivedOrganization element through the owner document so it can later
            // be attached here, and wraps it as an Organization.
            return new POCD_MT000040_Organization(
                (XmlNode)domNode.OwnerDocument.CreateElement ("receivedOrganization", "urn:hl7-org:v3"));
        }

        #endregion
        #region GetreceivedOrganization

        /// <summary>
        /// Wraps the element at the index as a POCD_MT000040_Organization.
        /// </summary>
        internal POCD_MT000040_Organization GetreceivedOrganizationAt(
	        int index)
        {
	        return new POCD_MT000040_Organization(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization", index));
        }
        internal System.Xml.XmlNode GetStartingreceivedOrganizationCursor(
	        )
        {
	        return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization");
        }
        internal System.Xml.XmlNode GetAdvancedreceivedOrganizationCursor(
	        System.Xml.XmlNode curNode)
        {
	        return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization", curNode);
        }
        /// <summary>
        /// Cursor reader with the same null check as the other kinds.
        /// </summary>
        internal POCD_MT000040_Organization GetreceivedOrganizationValueAtCursor(
	        System.Xml.XmlNode curNode)
        {
	        if (curNode == null)
	        {
		        throw new System.Xml.XmlException("Out of range");
	        }
	        return new POCD_MT000040_Organization(curNode);
        }
        internal POCD_MT000040_Organization GetreceivedOrganization(
         	)
        {
	        return GetreceivedOrganizationAt(0);
        }
        internal POCD_MT000040_Organization receivedOrganization
        {
	        get
	        {
		        return GetreceivedOrganizationAt(0);
	        }
        }

        #endregion
        #region RemovereceivedOrganization

        internal void RemovereceivedOrganizationAt(
	        int index)
        {
            RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "receivedOrganization", index);
        }
        /// <summary>
        /// Removes index 0 only, like the other single-occurrence kinds.
        /// </summary>
        internal void RemovereceivedOrganization(
	        )
        {
	        RemovereceivedOrganizationAt(0);
        }

        #endregion
        #region AddreceivedOrganization

        /// <summary>
        /// Adds a receivedOrganization element from newValue.
        /// </summary>
        internal System.Xml.XmlNode AddreceivedOrganization(POCD_MT000040_Organization newValue)
        {return AppendDomElement("urn:hl7-org:v3", "receivedOrganization", newValue);
        }
        internal void InsertreceivedOrganizationAt(
	        POCD_MT000040_Organization newValue,
	        int index)
        {InsertDomElementAt ("urn:hl7-org:v3", "receivedOrganization", index, newValue);
        }
        /// <summary>
        /// Replaces the receivedOrganization at the index.
        /// </summary>
        internal void ReplacereceivedOrganizationAt(
	        POCD_MT000040_Organization newValue,
	        int index)
        {
	        ReplaceDomElementAt ("urn:hl7-org:v3", "receivedOrganization", index, newValue);
        }

        #endregion
		#endregion
        #region SetCollectionParents

        /// <summary>
        /// Points each of the ten collection fields back at this instance. All four constructors
        /// call it after the base constructor and the field initializers have run. Any new
        /// collection field must be added here as well, or its enumerator will fail on the first
        /// MoveNext.
        /// </summary>
        void SetCollectionParents ()
        {MynullFlavors.Parent = this;
        MyclassCodes.Parent = this;
        MyrealmCodes.Parent = this;
        MytypeIds.Parent = this;
        MytemplateIds.Parent = this;
        Myids.Parent = this;
        Myaddrs.Parent = this;
        Mytelecoms.Parent = this;
        MyinformationRecipients.Parent = this;
        MyreceivedOrganizations.Parent = this;
        }
        #endregion
	}
    #endregion
}
