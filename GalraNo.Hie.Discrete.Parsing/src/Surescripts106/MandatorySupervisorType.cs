/*
 * Wraps one supervising-physician element of a messaging XML document and gives typed access to
 * its six child elements, all in the messaging namespace used throughout. Reads and writes go
 * straight to the underlying DOM through Node helper calls keyed by node type, namespace and local
 * name; this class stores no child values of its own. Complex children (Identification, Name,
 * Address, CommunicationNumbers) come back as new wrapper objects around their DOM nodes, while
 * Specialty and ClinicName come back as an__10 and an__35 values built from element text. Each
 * constructor links the six collection fields back to this instance so their enumerators can ask
 * it for counts and items. AdjustPrefix walks the children in schema order and recurses into the
 * complex ones.
 */
using System;
using System.Xml;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Hie.Discrete.Parsing.Types.Surescripts106;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// The schema below fixes the child sequence; Name is the only required child, and every child
	/// allows at most one occurrence.
	/// </summary>
	internal class MandatorySupervisorType : Node
	{
		#region XML Schema:
		/*
			<xsd:complexType name="MandatorySupervisorType">
				<xsd:annotation>
					<xsd:documentation>
						Supervising physician for drugs requiring additional approval to prescribe from a supervising physician
					</xsd:documentation>
				</xsd:annotation>
				<xsd:sequence>
					<xsd:element minOccurs="0" name="Identification" type="MandatoryProviderIDType">
						<xsd:annotation>
							<xsd:documentation>
								DEA numbers assigned to the supervising physician. Multiple ID numbers can be listed but each supervising physician must get a separate instance of the MandatorySupervisor element.
							</xsd:documentation>
						</xsd:annotation>
					</xsd:element>
					<xsd:element minOccurs="0" name="Specialty" type="an..10">
						<xsd:annotation>
							<xsd:documentation>
								Specialty of the supervising physician.
							</xsd:documentation>
							<xsd:appinfo>
								<MessageElement type="e" />
								<Number>3039</Number>
								<Segment>N4</Segment>
							</xsd:appinfo>
						</xsd:annotation>
					</xsd:element>
					<xsd:element name="Name" type="MandatoryNameType">
						<xsd:annotation>
							<xsd:documentation>
								Provider information
							</xsd:documentation>
						</xsd:annotation>
					</xsd:element>
					<xsd:element minOccurs="0" name="ClinicName" type="an..35">
						<xsd:annotation>
							<xsd:documentation>
								Clinic the supervising physician works at.
							</xsd:documentation>
						</xsd:annotation>
					</xsd:element>
					<xsd:element minOccurs="0" name="Address" type="MandatoryAddressType">
						<xsd:annotation>
							<xsd:documentation>
								Provider's address
							</xsd:documentation>
						</xsd:annotation>
					</xsd:element>
					<xsd:element minOccurs="0" name="CommunicationNumbers" type="CommunicationNumbersType">
						<xsd:annotation>
							<xsd:documentation>
							</xsd:documentation>
						</xsd:annotation>
					</xsd:element>
				</xsd:sequence>
			</xsd:complexType>
		*/
		#endregion

		internal MandatorySupervisorType(XmlDocument doc) : base(doc) 
		{
			// Runs after the field initializers have created the six collection objects. Without
			// it each collection's parent stays null, and the first MoveNext on any of their
			// enumerators would throw NullReferenceException when it reads the parent's count.
			SetCollectionParents();
		}
		internal MandatorySupervisorType(XmlNode node): base(node)
		{
			SetCollectionParents();
		}
		internal MandatorySupervisorType(Node node): base(node)
		{
			SetCollectionParents();
		}
		internal MandatorySupervisorType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits each child kind in the order the schema lists them. For every matching element it
		/// first calls InternalAdjustPrefix on that element, then, for the four complex children,
		/// wraps the node and calls its AdjustPrefix so the same step reaches their descendants.
		/// Each loop uses the first/next cursor pattern, stopping when the next matching child is
		/// null.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				MandatoryProviderIDType tmpIdentification = new MandatoryProviderIDType(curNode);
				tmpIdentification.AdjustPrefix();
			}
			// Specialty holds plain text, so only the element itself is adjusted and there is no
			// wrapper to recurse into; ClinicName below is handled the same way.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				MandatoryNameType tmpName = new MandatoryNameType(curNode);
				tmpName.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			// Address and CommunicationNumbers are complex, so like Identification and Name they
			// get a wrapper whose own AdjustPrefix handles their children.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				MandatoryAddressType tmpAddress = new MandatoryAddressType(curNode);
				tmpAddress.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CommunicationNumbersType tmpCommunicationNumbers = new CommunicationNumbersType(curNode);
				tmpCommunicationNumbers.AdjustPrefix();
			}
		}
		/// <summary>
		/// Writes a type attribute in the XMLSchema-instance namespace, valued with this complex
		/// type's name, onto the wrapped element. The cast throws InvalidCastException if domNode
		/// is not an XmlElement, and a second call sets the same attribute again rather than adding
		/// another.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement temp = (XmlElement) domNode;
			temp.SetAttribute ("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatorySupervisorType");
		}
		/// <summary>
		/// Each collection keeps only a back-reference to this object and reads everything through
		/// it, so these links must be in place before any collection is enumerated; every
		/// constructor calls this for that reason.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIdentifications.Parent = this;
			MySpecialtys.Parent = this;
			MyNames.Parent = this;
			MyClinicNames.Parent = this;
			MyAddresss.Parent = this;
			MyCommunicationNumberss.Parent = this;
		}
		#region Definitions for Identification
			/// <summary>
			/// Static bounds taken from the schema's minOccurs and maxOccurs for Identification:
			/// optional, at most one. GetIdentificationMinCount and GetIdentificationMaxCount
			/// return the same numbers.
			/// </summary>
			internal static int IdentificationMinCount
			{
				get
				{
					return 0;
				}
			}
			internal static int IdentificationMaxCount
			{
				get
				{
					return 1;
				}
			}
			/// <summary>
			/// No count is stored in this class; each read asks DomChildCount again, so the value
			/// follows later adds and removes. The enumerator uses this as its loop bound.
			/// </summary>
			internal int IdentificationCount
			{
				get
				{
					return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
				}
			}

			#region Getter/Setter methods for Identification
				/// <summary>
				/// Shortcut for index 0, since the schema permits at most one Identification. It
				/// wraps whatever GetDomChildAt returns for that index, so check HasIdentification
				/// first when the element may be absent.
				/// </summary>
				internal MandatoryProviderIDType Identification
				{
					get
					{
						return GetIdentificationAt(0);
					}
				}
				internal static int GetIdentificationMinCount() 
				{
					return 0;
				}
	
				internal static int GetIdentificationMaxCount() 
				{
					return 1;
				}
	
				internal int GetIdentificationCount() 
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
				}
	
				internal bool HasIdentification() 
				{
					return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
				}
	
				/// <summary>
				/// Creates an Identification element in this node's owner document and namespace
				/// but does not attach it; it joins this supervisor only when passed to
				/// AddIdentification, InsertIdentificationAt or ReplaceIdentificationAt. Using the
				/// same XmlDocument matters because the DOM only inserts nodes that belong to the
				/// document they are inserted into.
				/// </summary>
				internal MandatoryProviderIDType NewIdentification() 
				{
					return new MandatoryProviderIDType((XmlNode) domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
				}
	
				/// <summary>
				/// Builds a new wrapper on every call; nothing is cached, and the index counts only
				/// Identification children, matching the bound the enumerator takes from
				/// IdentificationCount.
				/// </summary>
				internal MandatoryProviderIDType GetIdentificationAt(int index) 
				{
					return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
				}
	
				/// <summary>
				/// Cursor pair for walking children without indexes: start here, pass each result
				/// to GetAdvancedIdentificationCursor, and stop when it returns null, as
				/// AdjustPrefix does.
				/// </summary>
				internal XmlNode GetStartingIdentificationCursor() 
				{
					return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
				}
	
				internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) 
				{
					return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
				}
	
				/// <summary>
				/// A null cursor means the walk has ended; throwing XmlException here makes reading
				/// past the end an explicit error instead of a wrapper around null.
				/// </summary>
				internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) 
				{
					if (curNode == null)
						throw new XmlException("Out of range");

					return new MandatoryProviderIDType(curNode);
				}
	
				internal MandatoryProviderIDType GetIdentification() 
				{
					return GetIdentificationAt(0);
				}
	
				internal void RemoveIdentificationAt(int index) 
				{
					RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
				}
	
				internal void RemoveIdentification() 
				{
					RemoveIdentificationAt(0);
				}
	
				/// <summary>
				/// Takes a wrapper, usually one from NewIdentification, and returns the XmlNode
				/// that AppendDomElement reports for the added child.
				/// </summary>
				internal XmlNode AddIdentification(MandatoryProviderIDType newValue) 
				{
					return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
				}
	
				internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index) 
				{
					InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
				}
	
				internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index) 
				{
					ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
				}
			#endregion

			/// <summary>
			/// Lets callers enumerate Identification children with foreach; its Parent is set by
			/// SetCollectionParents in every constructor.
			/// </summary>
			internal IdentificationCollection MyIdentifications = new IdentificationCollection();
			internal class IdentificationCollection : IEnumerable
			{
				private MandatorySupervisorType parent;
				internal MandatorySupervisorType Parent
				{
					set {parent = value;}
				}

				/// <summary>
				/// Non-generic interface entry point; it hands back the typed enumerator as a plain
				/// IEnumerator.
				/// </summary>
				IEnumerator IEnumerable.GetEnumerator()
				{
					return this.GetEnumerator();
				}

				internal IdentificationEnumerator GetEnumerator()
				{
					return new IdentificationEnumerator(parent);
				}
			}
			/// <summary>
			/// Index-based enumerator that reads the count and each item from the parent on every
			/// step. It takes no snapshot, so children added or removed during a loop change what
			/// later steps see.
			/// </summary>
			internal class IdentificationEnumerator: IEnumerator
			{
				private readonly MandatorySupervisorType parent;
				private int nIndex;

				internal IdentificationEnumerator(MandatorySupervisorType par)
				{	
					parent = par;
					// Starting at -1 places the enumerator before the first element, so the first
					// MoveNext moves to index 0; Reset returns to this same state.
					nIndex = -1;
				}

				internal MandatoryProviderIDType Current
				{
					get
					{
						// Meaningful only after MoveNext has returned true; before that nIndex is
						// -1, and the result depends on how GetIdentificationAt treats that index.
						return(parent.GetIdentificationAt(nIndex));
					}
				}

				public void Reset()
				{
					nIndex = -1;
				}

				public bool MoveNext()
				{
					// Increment first, then compare with the live count. With one Identification
					// child the first call tests 0 < 1 and returns true, the second tests 1 < 1
					// and returns false; with none, the first call already returns false.
					nIndex++;
					return(nIndex < parent.IdentificationCount);
				}

				/// <summary>
				/// Returns the typed Current as object for code that enumerates through the
				/// interface.
				/// </summary>
				object IEnumerator.Current 
				{
					get
					{
						return(Current);
					}
				}
			}
		#endregion
		#region Definitions for Specialty
			/// <summary>
			/// Specialty is optional text of schema type an..10, at most one element.
			/// </summary>
			internal static int SpecialtyMinCount
			{
				get
				{
					return 0;
				}
			}
			internal static int SpecialtyMaxCount
			{
				get
				{
					return 1;
				}
			}
			internal int SpecialtyCount
			{
				get
				{
					return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
				}
			}

			#region Getter/Setter methods for Specialty
				/// <summary>
				/// Returns an an__10 built from the first Specialty element's value as read by
				/// Node.GetDomNodeValue.
				/// </summary>
				internal an__10 Specialty
				{
					get
					{
						return GetSpecialtyAt(0);
					}
				}
				internal static int GetSpecialtyMinCount() 
				{
					return 0;
				}
	
				internal static int GetSpecialtyMaxCount() 
				{
					return 1;
				}
	
				internal int GetSpecialtyCount() 
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
				}
	
				internal bool HasSpecialty() 
				{
					return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
				}
	
				/// <summary>
				/// Returns an empty an__10 not tied to any element. Unlike NewIdentification no DOM
				/// node is created here, because a Specialty is written as element text only when
				/// added.
				/// </summary>
				internal an__10 NewSpecialty() 
				{
					return new an__10();
				}
	
				internal an__10 GetSpecialtyAt(int index) 
				{
					return new an__10(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
				}
	
				internal XmlNode GetStartingSpecialtyCursor() 
				{
					return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
				}
	
				internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) 
				{
					return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
				}
	
				/// <summary>
				/// Reads curNode.InnerText directly, whereas GetSpecialtyAt goes through
				/// Node.GetDomNodeValue; both results feed the an__10 constructor.
				/// </summary>
				internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode) 
				{
					if (curNode == null)
						throw new XmlException("Out of range");

					return new an__10(curNode.InnerText);
				}
	
				internal an__10 GetSpecialty() 
				{
					return GetSpecialtyAt(0);
				}
	
				internal void RemoveSpecialtyAt(int index) 
				{
					RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
				}
	
				internal void RemoveSpecialty() 
				{
					RemoveSpecialtyAt(0);
				}
	
				/// <summary>
				/// A value whose IsNull is true adds nothing and returns null, so callers must
				/// handle a null result. Otherwise the value's ToString text becomes the content of
				/// a new Specialty element.
				/// </summary>
				internal XmlNode AddSpecialty(an__10 newValue) 
				{
					if (!newValue.IsNull())
					{
						return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
					}
					return null;
				}
	
				/// <summary>
				/// Same IsNull guard as AddSpecialty, but because the method returns void a skipped
				/// value gives the caller no sign.
				/// </summary>
				internal void InsertSpecialtyAt(an__10 newValue, int index) 
				{
					if (!newValue.IsNull())
					{
						InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
					}
				}
	
				/// <summary>
				/// Unlike AddSpecialty and InsertSpecialtyAt, this passes newValue.ToString() to
				/// ReplaceDomChildAt without an IsNull check.
				/// </summary>
				internal void ReplaceSpecialtyAt(an__10 newValue, int index) 
				{
					ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
				}
			#endregion

			internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
			internal class SpecialtyCollection : IEnumerable
			{
				private MandatorySupervisorType parent;
				internal MandatorySupervisorType Parent
				{
					set {parent = value;}
				}

				IEnumerator IEnumerable.GetEnumerator()
				{
					return this.GetEnumerator();
				}

				internal SpecialtyEnumerator GetEnumerator()
				{
					return new SpecialtyEnumerator(parent);
				}
			}
			internal class SpecialtyEnumerator: IEnumerator
			{
				private readonly MandatorySupervisorType parent;
				private int nIndex;

				internal SpecialtyEnumerator(MandatorySupervisorType par)
				{	
					parent = par;
					nIndex = -1;
				}

				/// <summary>
				/// Each read of Current builds a new an__10 from the DOM at the current position.
				/// </summary>
				internal an__10 Current
				{
					get
					{
						return(parent.GetSpecialtyAt(nIndex));
					}
				}

				public void Reset()
				{
					nIndex = -1;
				}

				public bool MoveNext()
				{
					nIndex++;
					// Same live-count rule as the Identification enumerator: the bound is re-read
					// from SpecialtyCount on every step.
					return(nIndex < parent.SpecialtyCount);
				}

				object IEnumerator.Current 
				{
					get
					{
						return(Current);
					}
				}
			}
		#endregion
		#region Definitions for Name
			/// <summary>
			/// Name is the one required child: minimum and maximum are both 1, so schema-valid
			/// input has exactly one Name element.
			/// </summary>
			internal static int NameMinCount
			{
				get
				{
					return 1;
				}
			}
			internal static int NameMaxCount
			{
				get
				{
					return 1;
				}
			}
			internal int NameCount
			{
				get
				{
					return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Name");
				}
			}

			#region Getter/Setter methods for Name
				/// <summary>
				/// Because Name is required, index 0 is expected to exist in valid input; the
				/// getter itself does no presence check.
				/// </summary>
				internal MandatoryNameType Name
				{
					get
					{
						return GetNameAt(0);
					}
				}
				internal static int GetNameMinCount() 
				{
					return 1;
				}
	
				internal static int GetNameMaxCount() 
				{
					return 1;
				}
	
				internal int GetNameCount() 
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
				}
	
				internal bool HasName() 
				{
					return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
				}
	
				/// <summary>
				/// Creates a detached Name element from the owner document; attach it with AddName,
				/// InsertNameAt or ReplaceNameAt.
				/// </summary>
				internal MandatoryNameType NewName() 
				{
					return new MandatoryNameType((XmlNode) domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));
				}
	
				internal MandatoryNameType GetNameAt(int index) 
				{
					return new MandatoryNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));
				}
	
				internal XmlNode GetStartingNameCursor() 
				{
					return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name");
				}
	
				internal XmlNode GetAdvancedNameCursor(XmlNode curNode) 
				{
					return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
				}
	
				internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode) 
				{
					if (curNode == null)
						throw new XmlException("Out of range");

					return new MandatoryNameType(curNode);
				}
	
				internal MandatoryNameType GetName() 
				{
					return GetNameAt(0);
				}
	
				/// <summary>
				/// Removing the only Name leaves the element below the schema minimum of 1; this
				/// method does not consult NameMinCount.
				/// </summary>
				internal void RemoveNameAt(int index) 
				{
					RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
				}
	
				internal void RemoveName() 
				{
					RemoveNameAt(0);
				}
	
				/// <summary>
				/// Returns the XmlNode reported by AppendDomElement; the wrapper passed in supplies
				/// the element to add.
				/// </summary>
				internal XmlNode AddName(MandatoryNameType newValue) 
				{
					return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
				}
	
				internal void InsertNameAt(MandatoryNameType newValue, int index) 
				{
					InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
				}
	
				internal void ReplaceNameAt(MandatoryNameType newValue, int index) 
				{
					ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
				}
			#endregion

			internal NameCollection MyNames = new NameCollection();
			internal class NameCollection : IEnumerable
			{
				private MandatorySupervisorType parent;
				internal MandatorySupervisorType Parent
				{
					set {parent = value;}
				}

				IEnumerator IEnumerable.GetEnumerator()
				{
					return this.GetEnumerator();
				}

				internal NameEnumerator GetEnumerator()
				{
					return new NameEnumerator(parent);
				}
			}
			internal class NameEnumerator: IEnumerator
			{
				private readonly MandatorySupervisorType parent;
				private int nIndex;

				internal NameEnumerator(MandatorySupervisorType par)
				{	
					parent = par;
					nIndex = -1;
				}

				internal MandatoryNameType Current
				{
					get
					{
						return(parent.GetNameAt(nIndex));
					}
				}

				public void Reset()
				{
					nIndex = -1;
				}

				public bool MoveNext()
				{
					nIndex++;
					// Loops up to NameCount times; for schema-valid input that is exactly once.
					return(nIndex < parent.NameCount);
				}

				object IEnumerator.Current 
				{
					get
					{
						return(Current);
					}
				}
			}
		#endregion
		#region Definitions for ClinicName
			/// <summary>
			/// Optional clinic text of schema type an..35, at most one element.
			/// </summary>
			internal static int ClinicNameMinCount
			{
				get
				{
					return 0;
				}
			}
			internal static int ClinicNameMaxCount
			{
				get
				{
					return 1;
				}
			}
			internal int ClinicNameCount
			{
				get
				{
					return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
				}
			}

			#region Getter/Setter methods for ClinicName
				internal an__35 ClinicName
				{
					get
					{
						return GetClinicNameAt(0);
					}
				}
				internal static int GetClinicNameMinCount() 
				{
					return 0;
				}
	
				internal static int GetClinicNameMaxCount() 
				{
					return 1;
				}
	
				internal int GetClinicNameCount() 
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
				}
	
				internal bool HasClinicName() 
				{
					return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
				}
	
				internal an__35 NewClinicName() 
				{
					return new an__35();
				}
	
				internal an__35 GetClinicNameAt(int index) 
				{
					// Same read path as Specialty, through Node.GetDomNodeValue, but the text is
					// wrapped in an__35.
					return new an__35(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
				}
	
				internal XmlNode GetStartingClinicNameCursor() 
				{
					return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
				}
	
				internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode) 
				{
					return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode);
				}
	
				internal an__35 GetClinicNameValueAtCursor(XmlNode curNode) 
				{
					if (curNode == null)
						throw new XmlException("Out of range");

					return new an__35(curNode.InnerText);
				}
	
				internal an__35 GetClinicName() 
				{
					return GetClinicNameAt(0);
				}
	
				internal void RemoveClinicNameAt(int index) 
				{
					RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);
				}
	
				internal void RemoveClinicName() 
				{
					RemoveClinicNameAt(0);
				}
	
				/// <summary>
				/// Values whose IsNull is true are skipped and null is returned, so the optional
				/// ClinicName element is not written at all in that case.
				/// </summary>
				internal XmlNode AddClinicName(an__35 newValue) 
				{
					if (!newValue.IsNull())
					{
						return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
					}
					return null;
				}
	
				internal void InsertClinicNameAt(an__35 newValue, int index) 
				{
					if (!newValue.IsNull())
					{
						InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
					}
				}
	
				/// <summary>
				/// Unlike AddClinicName and InsertClinicNameAt, this writes newValue.ToString()
				/// without an IsNull check.
				/// </summary>
				internal void ReplaceClinicNameAt(an__35 newValue, int index) 
				{
					ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
				}
			#endregion

			internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
			internal class ClinicNameCollection : IEnumerable
			{
				private MandatorySupervisorType parent;
				internal MandatorySupervisorType Parent
				{
					set {parent = value;}
				}

				IEnumerator IEnumerable.GetEnumerator()
				{
					return this.GetEnumerator();
				}

				internal ClinicNameEnumerator GetEnumerator()
				{
					return new ClinicNameEnumerator(parent);
				}
			}
			internal class ClinicNameEnumerator: IEnumerator
			{
				private readonly MandatorySupervisorType parent;
				private int nIndex;

				internal ClinicNameEnumerator(MandatorySupervisorType par)
				{	
					parent = par;
					nIndex = -1;
				}

				internal an__35 Current
				{
					get
					{
						return(parent.GetClinicNameAt(nIndex));
					}
				}

				public void Reset()
				{
					nIndex = -1;
				}

				public bool MoveNext()
				{
					nIndex++;
					// Bound re-read from ClinicNameCount on each step; with no ClinicName the
					// first call returns false.
					return(nIndex < parent.ClinicNameCount);
				}

				object IEnumerator.Current 
				{
					get
					{
						return(Current);
					}
				}
			}
		#endregion
		#region Definitions for Address
			/// <summary>
			/// Optional structured address, at most one element, handled through
			/// MandatoryAddressType wrappers.
			/// </summary>
			internal static int AddressMinCount
			{
				get
				{
					return 0;
				}
			}
			internal static int AddressMaxCount
			{
				get
				{
					return 1;
				}
			}
			internal int AddressCount
			{
				get
				{
					return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "Address");
				}
			}

			#region Getter/Setter methods for Address
				internal MandatoryAddressType Address
				{
					get
					{
						return GetAddressAt(0);
					}
				}
				internal static int GetAddressMinCount() 
				{
					return 0;
				}
	
				internal static int GetAddressMaxCount() 
				{
					return 1;
				}
	
				internal int GetAddressCount() 
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
				}
	
				internal bool HasAddress() 
				{
					return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
				}
	
				/// <summary>
				/// Detached Address element in the owner document and namespace; it is not part of
				/// the tree until added, inserted or used as a replacement.
				/// </summary>
				internal MandatoryAddressType NewAddress() 
				{
					return new MandatoryAddressType((XmlNode) domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
				}
	
				internal MandatoryAddressType GetAddressAt(int index) 
				{
					return new MandatoryAddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
				}
	
				internal XmlNode GetStartingAddressCursor() 
				{
					return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address");
				}
	
				internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) 
				{
					return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
				}
	
				/// <summary>
				/// Throws XmlException on a null cursor, as for the other child kinds, rather than
				/// wrapping null.
				/// </summary>
				internal MandatoryAddressType GetAddressValueAtCursor(XmlNode curNode) 
				{
					if (curNode == null)
						throw new XmlException("Out of range");

					return new MandatoryAddressType(curNode);
				}
	
				internal MandatoryAddressType GetAddress() 
				{
					return GetAddressAt(0);
				}
	
				internal void RemoveAddressAt(int index) 
				{
					RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
				}
	
				internal void RemoveAddress() 
				{
					RemoveAddressAt(0);
				}
	
				/// <summary>
				/// Pair with NewAddress so the added element comes from the same owner document;
				/// returns the node reported by AppendDomElement.
				/// </summary>
				internal XmlNode AddAddress(MandatoryAddressType newValue) 
				{
					return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
				}
	
				internal void InsertAddressAt(MandatoryAddressType newValue, int index) 
				{
					InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
				}
	
				internal void ReplaceAddressAt(MandatoryAddressType newValue, int index) 
				{
					ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
				}
			#endregion

			internal AddressCollection MyAddresss = new AddressCollection();
			internal class AddressCollection : IEnumerable
			{
				private MandatorySupervisorType parent;
				internal MandatorySupervisorType Parent
				{
					set {parent = value;}
				}

				IEnumerator IEnumerable.GetEnumerator()
				{
					return this.GetEnumerator();
				}

				internal AddressEnumerator GetEnumerator()
				{
					return new AddressEnumerator(parent);
				}
			}
			internal class AddressEnumerator: IEnumerator
			{
				private readonly MandatorySupervisorType parent;
				private int nIndex;

				internal AddressEnumerator(MandatorySupervisorType par)
				{	
					parent = par;
					nIndex = -1;
				}

				internal MandatoryAddressType Current
				{
					get
					{
						return(parent.GetAddressAt(nIndex));
					}
				}

				public void Reset()
				{
					nIndex = -1;
				}

				public bool MoveNext()
				{
					nIndex++;
					// Stops once nIndex reaches the live AddressCount; with one Address the loop
					// runs once.
					return(nIndex < parent.AddressCount);
				}

				object IEnumerator.Current 
				{
					get
					{
						return(Current);
					}
				}
			}
		#endregion
		#region Definitions for CommunicationNumbers
			/// <summary>
			/// Optional communication numbers block, at most one, and last in the schema sequence.
			/// </summary>
			internal static int CommunicationNumbersMinCount
			{
				get
				{
					return 0;
				}
			}
			internal static int CommunicationNumbersMaxCount
			{
				get
				{
					return 1;
				}
			}
			internal int CommunicationNumbersCount
			{
				get
				{
					return DomChildCount (NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
				}
			}

			#region Getter/Setter methods for CommunicationNumbers
				/// <summary>
				/// Shortcut for index 0; check HasCommunicationNumbers first because the element is
				/// optional.
				/// </summary>
				internal CommunicationNumbersType CommunicationNumbers
				{
					get
					{
						return GetCommunicationNumbersAt(0);
					}
				}
				internal static int GetCommunicationNumbersMinCount() 
				{
					return 0;
				}
	
				internal static int GetCommunicationNumbersMaxCount() 
				{
					return 1;
				}
	
				internal int GetCommunicationNumbersCount() 
				{
					return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
				}
	
				internal bool HasCommunicationNumbers() 
				{
					return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
				}
	
				internal CommunicationNumbersType NewCommunicationNumbers() 
				{
					// Creates the element in the owner document so it can later be attached with
					// AddCommunicationNumbers or InsertCommunicationNumbersAt.
					return new CommunicationNumbersType((XmlNode) domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
				}
	
				internal CommunicationNumbersType GetCommunicationNumbersAt(int index) 
				{
					return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
				}
	
				internal XmlNode GetStartingCommunicationNumbersCursor() 
				{
					return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
				}
	
				internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) 
				{
					return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
				}
	
				internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) 
				{
					if (curNode == null)
						throw new XmlException("Out of range");

					return new CommunicationNumbersType(curNode);
				}
	
				internal CommunicationNumbersType GetCommunicationNumbers() 
				{
					return GetCommunicationNumbersAt(0);
				}
	
				internal void RemoveCommunicationNumbersAt(int index) 
				{
					RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
				}
	
				internal void RemoveCommunicationNumbers() 
				{
					RemoveCommunicationNumbersAt(0);
				}
	
				internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) 
				{
					return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
				}
	
				internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index) 
				{
					InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
				}
	
				internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index) 
				{
					ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
				}
			#endregion

			/// <summary>
			/// Collection for CommunicationNumbers children; like the others, it can be enumerated
			/// only after SetCollectionParents has set its parent.
			/// </summary>
			internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
			internal class CommunicationNumbersCollection : IEnumerable
			{
				private MandatorySupervisorType parent;
				internal MandatorySupervisorType Parent
				{
					set {parent = value;}
				}

				IEnumerator IEnumerable.GetEnumerator()
				{
					return this.GetEnumerator();
				}

				internal CommunicationNumbersEnumerator GetEnumerator()
				{
					return new CommunicationNumbersEnumerator(parent);
				}
			}
			internal class CommunicationNumbersEnumerator: IEnumerator
			{
				private readonly MandatorySupervisorType parent;
				private int nIndex;

				internal CommunicationNumbersEnumerator(MandatorySupervisorType par)
				{	
					parent = par;
					nIndex = -1;
				}

				internal CommunicationNumbersType Current
				{
					get
					{
						return(parent.GetCommunicationNumbersAt(nIndex));
					}
				}

				public void Reset()
				{
					nIndex = -1;
				}

				public bool MoveNext()
				{
					nIndex++;
					// Stops once nIndex reaches the live CommunicationNumbersCount; with no such
					// child the first MoveNext returns false.
					return(nIndex < parent.CommunicationNumbersCount);
				}

				object IEnumerator.Current 
				{
					get
					{
						return(Current);
					}
				}
			}
		#endregion
	}
}
