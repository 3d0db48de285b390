/*
 * Wraps a diagnosis element in the Surescripts messaging namespace with three kinds of child. A
 * ClinicalInformationQualifier is read as a text value, a required Primary is wrapped as a
 * PrimaryDiagnosisType, and an optional Secondary is wrapped as a DiagnosisType. Each kind has the
 * same set of count, read, cursor, add, insert, replace and remove members, and all of them query
 * or edit the child elements on each call instead of keeping copies. Leaf and structured children
 * differ: the qualifier is built from its node's value, while Primary and Secondary are handed to
 * their wrapper types as the child node itself. AdjustPrefix walks all three kinds and recurses
 * into the structured ones through their own AdjustPrefix.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using System.Collections.Generic;
	
	/// <summary>
	/// The static bounds report one ClinicalInformationQualifier, one Primary, and zero or one
	/// Secondary.
	/// </summary>
	internal class DiagnosisType2: Node
	{
		
		// Constructors
		// No Attribute Constructors
		
		internal DiagnosisType2(System.Xml.XmlDocument doc): 
				base(doc)
		{
			// As in DiagnosisType, this links the three collection fields, already created by
			// their initializers, back to this instance. An enumerator from an unlinked collection
			// would hold a null parent.
			SetCollectionParents();
		}
		
		internal DiagnosisType2(System.Xml.XmlNode node): 
				base(node)
		{
			SetCollectionParents();
		}
		
		
		internal DiagnosisType2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): 
				base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Initializes a new instance of the DiagnosisType2 class.
		/// </summary>
		/// <param name='doc'>Base document that contains this node type.</param>
		/// <param name='namespaceURI'>Namespace URI.</param>
		/// <param name='prefix'>Preferred namespace prefix.</param>
		/// <param name='name'>Name of the node.</param>
		internal DiagnosisType2(Document doc, string namespaceURI, string prefix, string name): 
				base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		
		/// <summary>
		/// Handles the three kinds in a fixed order. ClinicalInformationQualifier children only get
		/// their own prefix adjusted. Each Primary and Secondary child first gets its own prefix
		/// adjusted and is then wrapped, so its own AdjustPrefix handles the elements inside it.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (var curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier"); curNode!=null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}

			for (var curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary"); curNode!=null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// A new wrapper around the same child node reaches the Primary's inner elements,
				// which this class does not list.
				new PrimaryDiagnosisType(curNode).AdjustPrefix();
			}

			for (var curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary"); curNode!=null; curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// DiagnosisType.AdjustPrefix then covers the Qualifier and Value elements inside
				// this Secondary.
				new DiagnosisType(curNode).AdjustPrefix();
			}

		}
		
		/// <summary>
		/// Sets xsi:type to Diagnosis, not to the class name. The cast throws InvalidCastException
		/// if domNode is not an XmlElement.
		/// </summary>
		internal void SetXsiType()
		{
			System.Xml.XmlElement elem = (System.Xml.XmlElement)this.domNode;
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Diagnosis");
		}
		
		/// <summary>
		/// Works like the collections in DiagnosisType: a back reference plus a new enumerator for
		/// each foreach.
		/// </summary>
		internal class ClinicalInformationQualifierCollection: System.Collections.IEnumerable
		{
			private DiagnosisType2 parent;
			internal DiagnosisType2 Parent
			{
				set
				{
					this.parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			
			internal DiagnosisType2.ClinicalInformationQualifierEnumerator GetEnumerator()
			{
				return new DiagnosisType2.ClinicalInformationQualifierEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Steps through the ClinicalInformationQualifier children by index and compares with the
		/// live count after each increment; with none present, the first MoveNext returns false.
		/// </summary>
		internal class ClinicalInformationQualifierEnumerator: System.Collections.IEnumerator
		{
			private readonly DiagnosisType2 parent;

			private int nIndex;

			internal ClinicalInformationQualifierEnumerator(DiagnosisType2 par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal ClinicalInformationQualifierType Current
			{
				get
				{
					return (this.parent.GetClinicalInformationQualifierAt(this.nIndex));
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex < this.parent.ClinicalInformationQualifierCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return(this.Current);
				}
			}

		}


		internal class PrimaryCollection: System.Collections.IEnumerable
		{
			private DiagnosisType2 parent;
			internal DiagnosisType2 Parent
			{
				set
				{
					this.parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			
			internal DiagnosisType2.PrimaryEnumerator GetEnumerator()
			{
				return new DiagnosisType2.PrimaryEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Each read of Current builds a new PrimaryDiagnosisType over the child at the current
		/// index, so two reads at the same position give two separate wrapper objects.
		/// </summary>
		internal class PrimaryEnumerator: System.Collections.IEnumerator
		{
			private readonly DiagnosisType2 parent;

			private int nIndex;

			internal PrimaryEnumerator(DiagnosisType2 par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal PrimaryDiagnosisType Current
			{
				get
				{
					return (this.parent.GetPrimaryAt(this.nIndex));
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex < this.parent.PrimaryCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return(this.Current);
				}
			}

		}


		internal class SecondaryCollection: System.Collections.IEnumerable
		{
			private DiagnosisType2 parent;
			internal DiagnosisType2 Parent
			{
				set
				{
					this.parent = value;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}
			
			internal DiagnosisType2.SecondaryEnumerator GetEnumerator()
			{
				return new DiagnosisType2.SecondaryEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Yields the Secondary children as DiagnosisType wrappers; the bounds allow a loop of zero
		/// or one step.
		/// </summary>
		internal class SecondaryEnumerator: System.Collections.IEnumerator
		{
			private readonly DiagnosisType2 parent;

			private int nIndex;

			internal SecondaryEnumerator(DiagnosisType2 par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			internal DiagnosisType Current
			{
				get
				{
					return (this.parent.GetSecondaryAt(this.nIndex));
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return(this.nIndex < this.parent.SecondaryCount);
			}

			Object System.Collections.IEnumerator.Current
			{
				get
				{
					return(this.Current);
				}
			}

		}


		/// <summary>
		/// Enumerated through ClinicalInformationQualifierEnumerator; the parent link comes from
		/// SetCollectionParents.
		/// </summary>
		internal ClinicalInformationQualifierCollection MyClinicalInformationQualifiers = new ClinicalInformationQualifierCollection();

		/// <summary>
		/// These bounds are only reported; AddClinicalInformationQualifier does not consult them
		/// before appending.
		/// </summary>
		internal static int ClinicalInformationQualifierMinCount
		{
			get {return 1;}
		}
		
		internal static int ClinicalInformationQualifierMaxCount
		{
			get {return 1;}
		}
		
		internal int ClinicalInformationQualifierCount
		{
			get { 
					return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier");
				}
			
		}
		

		
		
		internal ClinicalInformationQualifierType ClinicalInformationQualifier
		{
			get { 
				return this.GetClinicalInformationQualifierAt(0);
				}
		}
		
		
		internal static int GetClinicalInformationQualifierMinCount()
		{
			return 1;
		}
		
		internal static int GetClinicalInformationQualifierMaxCount()
		{
			return 1;
		}
		
		internal int GetClinicalInformationQualifierCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier");
		}
		
		internal bool HasClinicalInformationQualifier()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier");
		}
		
		
		internal ClinicalInformationQualifierType NewClinicalInformationQualifier()
		{
			return new ClinicalInformationQualifierType();
		}
		
		/// <summary>
		/// Works like DiagnosisType.GetQualifierAt: the child node's value, not the node itself,
		/// feeds the new ClinicalInformationQualifierType.
		/// </summary>
		internal ClinicalInformationQualifierType GetClinicalInformationQualifierAt(int index)
		{
			return new ClinicalInformationQualifierType(GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", index)));
		}
		
		internal System.Xml.XmlNode GetStartingClinicalInformationQualifierCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier");
		}
		
		internal System.Xml.XmlNode GetAdvancedClinicalInformationQualifierCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", curNode);
		}
		
		/// <summary>
		/// A null cursor means the walk is past the last match and raises XmlException; otherwise
		/// InnerText is read directly.
		/// </summary>
		internal ClinicalInformationQualifierType GetClinicalInformationQualifierValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new System.Xml.XmlException("Out of range"));
			}
			else
			{
				return new ClinicalInformationQualifierType(curNode.InnerText);
			}
		}
		
		
		internal ClinicalInformationQualifierType GetClinicalInformationQualifier()
		{
			return this.GetClinicalInformationQualifierAt(0);
		}
		
		
		internal void RemoveClinicalInformationQualifierAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", index);
		}
		
		internal void RemoveClinicalInformationQualifier()
		{
			this.RemoveClinicalInformationQualifierAt(0);
		}
		
		/// <summary>
		/// Input that reports IsNull adds nothing and makes this return null instead of a node.
		/// </summary>
		internal System.Xml.XmlNode AddClinicalInformationQualifier(ClinicalInformationQualifierType newValue)
		{
			if (!newValue.IsNull())
			{
				return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", newValue.ToString());
			}
			else
			{
				return null;
			}
		}
		
		internal void InsertClinicalInformationQualifierAt(ClinicalInformationQualifierType newValue, int index)
		{
			if (!newValue.IsNull())
			{
				this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", index, newValue.ToString());
			}
		}
		
		/// <summary>
		/// Has no IsNull check; whatever ToString yields is written.
		/// </summary>
		internal void ReplaceClinicalInformationQualifierAt(ClinicalInformationQualifierType newValue, int index)
		{
			this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalInformationQualifier", index, newValue.ToString());
		}
		
		

		internal PrimaryCollection MyPrimarys = new PrimaryCollection();

		/// <summary>
		/// Minimum and maximum are both 1, so exactly one Primary is expected; no member here
		/// enforces that.
		/// </summary>
		internal static int PrimaryMinCount
		{
			get {return 1;}
		}
		
		internal static int PrimaryMaxCount
		{
			get {return 1;}
		}
		
		internal int PrimaryCount
		{
			get { 
					return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary");
				}
			
		}
		

		
		
		internal PrimaryDiagnosisType Primary
		{
			get { 
				return this.GetPrimaryAt(0);
				}
		}
		
		
		internal static int GetPrimaryMinCount()
		{
			return 1;
		}
		
		internal static int GetPrimaryMaxCount()
		{
			return 1;
		}
		
		internal int GetPrimaryCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary");
		}
		
		internal bool HasPrimary()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary");
		}
		
		
		/// <summary>
		/// Creates a Primary element in the messaging namespace from this node's owner document. It
		/// is not a child of this node until it is passed to AddPrimary, InsertPrimaryAt or
		/// ReplacePrimaryAt.
		/// </summary>
		internal PrimaryDiagnosisType NewPrimary()
		{
			return new PrimaryDiagnosisType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("Primary", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Passes the matching child element itself to PrimaryDiagnosisType, so the wrapper is
		/// built on that element rather than on its text.
		/// </summary>
		internal PrimaryDiagnosisType GetPrimaryAt(int index)
		{
			return new PrimaryDiagnosisType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary", index));
		}
		
		internal System.Xml.XmlNode GetStartingPrimaryCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary");
		}
		
		internal System.Xml.XmlNode GetAdvancedPrimaryCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary", curNode);
		}
		
		/// <summary>
		/// Wraps the cursor node directly; a null cursor raises XmlException with the message Out
		/// of range.
		/// </summary>
		internal PrimaryDiagnosisType GetPrimaryValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new System.Xml.XmlException("Out of range"));
			}
			else
			{
				return new PrimaryDiagnosisType(curNode);
			}
		}
		
		
		internal PrimaryDiagnosisType GetPrimary()
		{
			return this.GetPrimaryAt(0);
		}
		
		
		internal void RemovePrimaryAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Primary", index);
		}
		
		internal void RemovePrimary()
		{
			this.RemovePrimaryAt(0);
		}
		
		/// <summary>
		/// Unlike the qualifier add, this has no IsNull check; the wrapper goes to AppendDomElement
		/// as it is.
		/// </summary>
		internal System.Xml.XmlNode AddPrimary(PrimaryDiagnosisType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "Primary", newValue);
		}
		
		internal void InsertPrimaryAt(PrimaryDiagnosisType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "Primary", index, newValue);
		}
		
		internal void ReplacePrimaryAt(PrimaryDiagnosisType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Primary", index, newValue);
		}
		
		

		internal SecondaryCollection MySecondarys = new SecondaryCollection();

		/// <summary>
		/// Secondary is optional: minimum 0, maximum 1.
		/// </summary>
		internal static int SecondaryMinCount
		{
			get {return 0;}
		}
		
		internal static int SecondaryMaxCount
		{
			get {return 1;}
		}
		
		internal int SecondaryCount
		{
			get { 
					return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary");
				}
			
		}
		

		
		
		/// <summary>
		/// Shortcut for index 0. Because the bounds allow Secondary to be absent, check
		/// HasSecondary before reading it.
		/// </summary>
		internal DiagnosisType Secondary
		{
			get { 
				return this.GetSecondaryAt(0);
				}
		}
		
		
		internal static int GetSecondaryMinCount()
		{
			return 0;
		}
		
		internal static int GetSecondaryMaxCount()
		{
			return 1;
		}
		
		internal int GetSecondaryCount()
		{
			return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary");
		}
		
		internal bool HasSecondary()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary");
		}
		
		
		/// <summary>
		/// Follows the same unattached-element rule as NewPrimary. The element is named Secondary
		/// and wrapped as a DiagnosisType, so that type's Qualifier and Value members apply to it.
		/// </summary>
		internal DiagnosisType NewSecondary()
		{
			return new DiagnosisType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("Secondary", "http://www.surescripts.com/messaging"));
		}
		
		internal DiagnosisType GetSecondaryAt(int index)
		{
			return new DiagnosisType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary", index));
		}
		
		internal System.Xml.XmlNode GetStartingSecondaryCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary");
		}
		
		internal System.Xml.XmlNode GetAdvancedSecondaryCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary", curNode);
		}
		
		internal DiagnosisType GetSecondaryValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw (new System.Xml.XmlException("Out of range"));
			}
			else
			{
				return new DiagnosisType(curNode);
			}
		}
		
		
		internal DiagnosisType GetSecondary()
		{
			return this.GetSecondaryAt(0);
		}
		
		
		internal void RemoveSecondaryAt(int index)
		{
			this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Secondary", index);
		}
		
		internal void RemoveSecondary()
		{
			this.RemoveSecondaryAt(0);
		}
		
		/// <summary>
		/// Uses the same namespace and local name as every Secondary lookup in this class, and has
		/// no null check, like AddPrimary.
		/// </summary>
		internal System.Xml.XmlNode AddSecondary(DiagnosisType newValue)
		{
			return this.AppendDomElement("http://www.surescripts.com/messaging", "Secondary", newValue);
		}
		
		internal void InsertSecondaryAt(DiagnosisType newValue, int index)
		{
			this.InsertDomElementAt("http://www.surescripts.com/messaging", "Secondary", index, newValue);
		}
		
		/// <summary>
		/// Replaces the Secondary at the given index through ReplaceDomElementAt, with the same
		/// namespace and name.
		/// </summary>
		internal void ReplaceSecondaryAt(DiagnosisType newValue, int index)
		{
			this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Secondary", index, newValue);
		}
		
		

		/// <summary>
		/// Links all three collection fields to this instance; each constructor calls it at the
		/// end.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyClinicalInformationQualifiers.Parent = this;
			this.MyPrimarys.Parent = this;
			this.MySecondarys.Parent = this;
		}


	}
	
}
