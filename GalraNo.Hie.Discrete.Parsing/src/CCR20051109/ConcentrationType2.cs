/*
 * Wraps a CCR concentration XML element as a typed object that extends MeasureType with two
 * optional children in the "urn:astm-org:CCR" namespace. ConcentrationSequencePosition holds text
 * read and written as a SchemaLong, and VariableConcentrationModifier is a nested element wrapped
 * as CodedDescriptionType. Most instance accessors query or edit the live DOM through base-class
 * helpers, so counts and values always reflect the current document rather than cached state. Each
 * constructor links the two collection fields back to this instance so foreach enumeration can
 * query it. AdjustPrefix walks both child kinds before handing over to MeasureType.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace  GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
		

		//-------- BEGIN DATASTRUCTURES ---------

        internal class ConcentrationType2 : MeasureType
		{
			//------------------------
			// CONSTRUCTORS
			//------------------------

            internal  ConcentrationType2(System.Xml.XmlDocument doc):base(doc)
			{
				// Needed in every constructor: without it the collection's parent stays null and
				// MoveNext on its enumerator would fail when it reads the parent's count.
				SetCollectionParents();
			}

            internal ConcentrationType2(System.Xml.XmlNode node):base(node)
			{
				SetCollectionParents();
			}
			internal ConcentrationType2(Node node):base(node)
			{
				SetCollectionParents();
			}
            internal ConcentrationType2(Document doc, string namespaceURI, string prefix, string name):base(doc,namespaceURI,prefix,name)
			{
				SetCollectionParents();
			}
			internal override void AdjustPrefix() 
			{
				// Cursor walk: start at the first matching child and advance until GetDomNextChild
				// returns null.
				for (System.Xml.XmlNode tmpNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition"); 
					tmpNode != null; 
					tmpNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition",tmpNode))
				{
					InternalAdjustPrefix(tmpNode, true);
				}
				for (System.Xml.XmlNode tmpNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier"); 
					tmpNode != null; 
					tmpNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier",tmpNode))
				{
					InternalAdjustPrefix(tmpNode, true);
					// The same node is wrapped again so the coded description's own descendants
					// get their prefixes adjusted too.
					new CodedDescriptionType(tmpNode).AdjustPrefix();
				}

				// The base call comes after this type's children so MeasureType's own children are
				// handled as well.
				base.AdjustPrefix();
			}


            //------------------------
			// Private Methods and Variables
			//------------------------
			private void SetCollectionParents()
			{
                // Field initializers run before any constructor body, so both collections already
                // exist here.
                MyConcentrationSequencePositions.Parent = this;
                MyVariableConcentrationModifiers.Parent = this;
			}

			//------------------------
			// Internal Methods and Variables
			//------------------------

            internal static int ConcentrationSequencePositionMinCount
			{
				get
				{
					return 0;
				}
			}

			/// <summary>
			/// The bounds are only reported; the add and insert methods below do not consult them.
			/// </summary>
			internal static int ConcentrationSequencePositionMaxCount
			{
				get
				{
					return 1;
				}
			}

			internal int ConcentrationSequencePositionCount
			{
				get
				{
					// Counts the direct element children whose namespace and local name both
					// match, read fresh from the DOM on each call.
					return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
				}
			}

			internal SchemaLong ConcentrationSequencePosition
			{
				get
				{
					return GetConcentrationSequencePositionAt(0);
				}
			}

			
	/// <summary>
	/// Lets callers write foreach over the positions; its parent is set by SetCollectionParents.
	/// </summary>
	internal ConcentrationSequencePositionCollection MyConcentrationSequencePositions = new ConcentrationSequencePositionCollection();


			internal static int GetConcentrationSequencePositionMinCount()
			{
				return 0;
			}
			internal static int GetConcentrationSequencePositionMaxCount()
			{
				return 1;
			}
			internal int GetConcentrationSequencePositionCount()
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
			}
			internal bool HasConcentrationSequencePosition()
			{
				return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
			}
			internal SchemaLong NewConcentrationSequencePosition()
			{
				// Returns an empty value that is not attached to the document; pass it to an add,
				// insert or replace method to store it.
				return new SchemaLong();
			}
			
			internal SchemaLong GetConcentrationSequencePositionAt(int index)
			{
				// Takes the value of the index-th matching child and parses it into a SchemaLong.
				return new SchemaLong(GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index)));
			}

			internal System.Xml.XmlNode GetStartingConcentrationSequencePositionCursor()
			{
				return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
			}
			internal System.Xml.XmlNode GetAdvancedConcentrationSequencePositionCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", curNode);
			}
			
			/// <summary>
			/// Pairs with the cursor methods above, avoiding index lookups during a sequential
			/// walk.
			/// </summary>
			internal SchemaLong GetConcentrationSequencePositionValueAtCursor(System.Xml.XmlNode curNode)
			{
				// A null cursor marks the end of a walk, so reading it throws XmlException instead
				// of yielding a value.
				if (curNode == null)
				{
                    throw new System.Xml.XmlException("Out of range");
				}
				// Reads InnerText of the cursor node directly, while
				// GetConcentrationSequencePositionAt goes through GetDomNodeValue.
				return new SchemaLong(curNode.InnerText);
			}

            internal SchemaLong GetConcentrationSequencePosition()
			{
				return GetConcentrationSequencePositionAt(0);
			}
			
			internal void RemoveConcentrationSequencePositionAt(int index)
			{
				RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index);
			}
			internal void RemoveConcentrationSequencePosition()
			{
				RemoveConcentrationSequencePositionAt(0);
			}
			internal void AddConcentrationSequencePosition(SchemaLong newValue)
			{
				// A null SchemaLong is skipped without error, so adding one leaves the count
				// unchanged; insert below behaves the same way.
				if (newValue.IsNull() == false)
					AppendDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", newValue.ToString());
			}
			internal void InsertConcentrationSequencePositionAt(SchemaLong newValue,  int index)
			{
				if (newValue.IsNull() == false)
					InsertDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index, newValue.ToString());
			}
			internal void ReplaceConcentrationSequencePositionAt(SchemaLong newValue,  int index)
			{
				// Writes the value's string form at the given position with no null check.
				ReplaceDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index, newValue.ToString());
			}



			
			internal class ConcentrationSequencePositionCollection : System.Collections.IEnumerable
			{
				private ConcentrationType2 parent;
				internal ConcentrationType2 Parent 
				{
					set { parent = value;}
				}
				/// <summary>
				/// Explicit interface implementation so foreach binds to the typed GetEnumerator
				/// and Current returns SchemaLong.
				/// </summary>
				System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
				{
					return GetEnumerator();
				}
				internal ConcentrationSequencePositionEnumerator GetEnumerator()
				{
					// Each call creates a fresh enumerator bound to the parent, so separate
					// enumerations keep independent positions.
					return new ConcentrationSequencePositionEnumerator(parent);
				}

			};
			internal class ConcentrationSequencePositionEnumerator : System.Collections.IEnumerator
			{
				private readonly ConcentrationType2 parent;
				private int nIndex;
				internal ConcentrationSequencePositionEnumerator(ConcentrationType2 par) 
				{
					parent = par;
					// Starts before the first item, as IEnumerator requires; the first MoveNext
					// moves to index 0.
					nIndex = -1;
				}

				internal SchemaLong Current
				{
					get
					{
						return parent.GetConcentrationSequencePositionAt(nIndex);
					}
				}
				public void Reset()
				{
					nIndex = -1;
				}	
				public bool MoveNext()
				{		
					nIndex ++;
					// The count is re-read from the DOM on every step, so with one child the first
					// call gives 0 < 1 true and the second gives 1 < 1 false; removing children
					// mid-walk shortens it.
					return nIndex < parent.ConcentrationSequencePositionCount;
				}
				object System.Collections.IEnumerator.Current
				{
					get
					{
						return Current;
					}
				}
			};


			internal static int VariableConcentrationModifierMinCount
			{
				get
				{
					return 0;
				}
			}

            internal static int VariableConcentrationModifierMaxCount
			{
				get
				{
					return 1;
				}
			}

			internal int VariableConcentrationModifierCount
			{
				get
				{
					return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
				}
			}

			/// <summary>
			/// Returns the first modifier, wrapping its existing node.
			/// </summary>
			internal CodedDescriptionType VariableConcentrationModifier
			{
				get
				{
					return GetVariableConcentrationModifierAt(0);
				}
			}

			
	/// <summary>
	/// Lets callers write foreach over the modifiers; its parent is set by SetCollectionParents.
	/// </summary>
	internal VariableConcentrationModifierCollection MyVariableConcentrationModifiers = new VariableConcentrationModifierCollection();


			internal static int GetVariableConcentrationModifierMinCount()
			{
				return 0;
			}
			internal static int GetVariableConcentrationModifierMaxCount()
			{
				return 1;
			}
			internal int GetVariableConcentrationModifierCount()
			{
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
			}
			internal bool HasVariableConcentrationModifier()
			{
				return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
			}
			internal CodedDescriptionType NewVariableConcentrationModifier()
			{
                // Creates an element in the same owner document with the CCR namespace and no
                // prefix; it is not attached until passed to an add, insert or replace method.
                return new CodedDescriptionType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("VariableConcentrationModifier", "urn:astm-org:CCR"));
			}
			
			internal CodedDescriptionType GetVariableConcentrationModifierAt(int index)
			{
				// Wraps the existing node, so edits through the returned object change the
				// document itself.
				return new CodedDescriptionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", index));
			}

			internal System.Xml.XmlNode GetStartingVariableConcentrationModifierCursor()
			{
				return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
			}
			internal System.Xml.XmlNode GetAdvancedVariableConcentrationModifierCursor(System.Xml.XmlNode curNode)
			{
				return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", curNode);
			}
			
			internal CodedDescriptionType GetVariableConcentrationModifierValueAtCursor(System.Xml.XmlNode curNode)
			{
				if (curNode == null)
				{
                    throw new System.Xml.XmlException("Out of range");
				}
				// Wraps the cursor node itself rather than copying its text, unlike the SchemaLong
				// cursor reader.
				return new CodedDescriptionType(curNode);
			}

            internal CodedDescriptionType GetVariableConcentrationModifier()
			{
				return GetVariableConcentrationModifierAt(0);
			}
			
			internal void RemoveVariableConcentrationModifierAt(int index)
			{
				RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", index);
			}
			internal void RemoveVariableConcentrationModifier()
			{
				RemoveVariableConcentrationModifierAt(0);
			}
			internal void AddVariableConcentrationModifier(CodedDescriptionType newValue)
			{
				// Takes a wrapper rather than text, because a modifier is a whole element with its
				// own children.
				AppendDomElement("urn:astm-org:CCR", "VariableConcentrationModifier",  newValue);
			}
			internal void InsertVariableConcentrationModifierAt(CodedDescriptionType newValue,  int index)
			{
				InsertDomElementAt("urn:astm-org:CCR", "VariableConcentrationModifier", index, newValue);
			}
			internal void ReplaceVariableConcentrationModifierAt(CodedDescriptionType newValue,  int index)
			{
				ReplaceDomElementAt("urn:astm-org:CCR", "VariableConcentrationModifier", index, newValue);
			}



			
			internal class VariableConcentrationModifierCollection : System.Collections.IEnumerable
			{
				private ConcentrationType2 parent;
				internal ConcentrationType2 Parent 
				{
					set { parent = value;}
				}
				System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
				{
					return GetEnumerator();
				}
				internal VariableConcentrationModifierEnumerator GetEnumerator()
				{
					// Like the position collection, each call returns a new enumerator over the
					// live DOM.
					return new VariableConcentrationModifierEnumerator(parent);
				}

			};
			internal class VariableConcentrationModifierEnumerator : System.Collections.IEnumerator
			{
				private readonly ConcentrationType2 parent;
				private int nIndex;
				internal VariableConcentrationModifierEnumerator(ConcentrationType2 par) 
				{
					parent = par;
					nIndex = -1;
				}

				internal CodedDescriptionType Current
				{
					get
					{
						// Index -1 before the first MoveNext, or past the end after the last, is
						// passed straight to GetVariableConcentrationModifierAt.
						return parent.GetVariableConcentrationModifierAt(nIndex);
					}
				}
				public void Reset()
				{
					nIndex = -1;
				}	
				public bool MoveNext()
				{		
					nIndex ++;
					// Same live recount as the position enumerator, so the walk follows additions
					// and removals made during iteration.
					return nIndex < parent.VariableConcentrationModifierCount;
				}
				object System.Collections.IEnumerator.Current
				{
					get
					{
						return Current;
					}
				}
			};

			
		}
	

		//-------- END DATASTRUCTURES ---------


	
}
