/*
 * Wraps a CCR units element and gives typed access to two kinds of children in the
 * urn:astm-org:CCR namespace: Unit, a text value read and written as SchemaString, and Code, a
 * structured child wrapped as CodeType. Reads go to the DOM on every call. Unit text is pulled
 * from the node, and Unit writes pass the string form of the SchemaString, while Code goes through
 * element wrappers like the child types of other classes. Each constructor links both collections
 * back to this instance for foreach. AdjustPrefix fixes the prefixes of both child kinds and
 * descends only into Code, since Unit holds text.
 */
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    internal class UnitsType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Back-reference collections only; they store no values and enumerate the live Unit and
        /// Code children through this instance.
        /// </summary>
        internal UnitsType.UnitCollection MyUnits = new UnitsType.UnitCollection();
        internal UnitsType.CodeCollection MyCodes = new UnitsType.CodeCollection();

        /// <summary>
        /// Unit children only get their own prefix adjusted because they carry plain text. Code
        /// children also get a CodeType wrapper so their own children are adjusted in turn.
        /// </summary>
        internal override void AdjustPrefix()
        {			
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit");
                curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
					
						
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
                curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                (new CodeType(curNode)).AdjustPrefix();
            }			
        }

        internal UnitsType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        
        internal UnitsType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal UnitsType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Like the other three constructors, this one must end with SetCollectionParents, or
        /// enumerating MyUnits or MyCodes would fail on a null parent.
        /// </summary>
        internal UnitsType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        
        private void SetCollectionParents()
        {
            MyUnits.Parent = this;
            MyCodes.Parent = this;
        }
								
        #region Unit

        /// <summary>
        /// Unit is required exactly once, with both bounds equal to 1; AddUnit and InsertUnitAt do
        /// not check the current count.
        /// </summary>
        static internal int UnitMinCount
        {
            get
            {
                return 1;
            }
        }

        static internal int UnitMaxCount
        {
            get
            {
                return 1;
            }
        }
				
        internal int UnitCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit");
            }
        }

        /// <summary>
        /// Returns a SchemaString built from the first Unit child's value, not a node wrapper, so
        /// changing it does not change the document; use ReplaceUnitAt to write back.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Unit
        {
            get
            {                
                return GetUnitAt(0);
            }
        }
        
        static internal int GetUnitMinCount()
        {
            return 1;
        }

        static internal int GetUnitMaxCount()
        {
            return 1;
        }
        
        internal int GetUnitCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit");
        }
        
        internal bool HasUnit()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit");
        }

        /// <summary>
        /// Unlike NewCode, this creates no XML element, only an empty SchemaString value; the
        /// element is made later when the value is added or inserted.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewUnit()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        /// <summary>
        /// The text is taken through GetDomNodeValue on the child at the given index, which gives a
        /// value copy as a new SchemaString.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetUnitAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", index)));
        }
        
        internal System.Xml.XmlNode GetStartingUnitCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit");
        }
        
        internal System.Xml.XmlNode GetAdvancedUnitCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", curNode);
        }
        
        /// <summary>
        /// Reads the cursor node's InnerText directly instead of going through GetDomNodeValue as
        /// GetUnitAt does; a null cursor throws XmlException "Out of range".
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetUnitValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            
            else
                return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetUnit()
        {
            return GetUnitAt(0);
        }

        internal void RemoveUnitAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", index);
        }

        /// <summary>
        /// Removes only the first Unit child, matching the single-occurrence bound.
        /// </summary>
        internal void RemoveUnit()
        {
            RemoveUnitAt(0);
        }

        /// <summary>
        /// A SchemaString whose IsNull() is true is skipped without error, so no element is
        /// appended and UnitCount stays the same.
        /// </summary>
        internal void AddUnit(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", newValue.ToString());
        }

        internal void InsertUnitAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            // Same null rule as AddUnit: a null SchemaString leaves the children unchanged.
            if (!newValue.IsNull())
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", index, newValue.ToString());
        }

        /// <summary>
        /// No IsNull test here, so the text written is whatever newValue.ToString() returns, even
        /// for a null SchemaString.
        /// </summary>
        internal void ReplaceUnitAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Unit", index, newValue.ToString());
        }

        internal class UnitCollection : System.Collections.IEnumerable
        {

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
                return GetEnumerator();
			}

			#endregion
			
			private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType parent;

            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Builds a new UnitEnumerator each time, so independent loops keep separate positions.
            /// </summary>
            internal UnitEnumerator GetEnumerator()
            {
                return (new UnitEnumerator(parent));
            }
        }

        internal class UnitEnumerator : System.Collections.IEnumerator
        {
            readonly private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType parent;
            private int nIndex;
            internal UnitEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    // Each read builds a new SchemaString from the node at nIndex, so MoveNext
                    // must have returned true first.
                    return (parent.GetUnitAt(nIndex));
                }
            }

            #region System.Collections.IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex ++;
                // Compares against the live Unit count; with the single required Unit, the calls
                // return true and then false.
                return(nIndex < parent.UnitCount);
            }

			object System.Collections.IEnumerator.Current
			{
				get
				{
                    return(Current);
				}
			}

            #endregion
        }

        #endregion

								
        #region Code

        /// <summary>
        /// Code is optional and repeatable, from 0 up to int.MaxValue occurrences.
        /// </summary>
        static internal int CodeMinCount
        {
            get
            {
                return 0;
            }
        }

        static internal int CodeMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }
				
        internal int CodeCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
            }
        }

        /// <summary>
        /// Returns the first Code child as a CodeType; check HasCode first because the element is
        /// optional.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType Code
        {
            get
            {                
                return GetCodeAt(0);
            }
        }
        
        static internal int GetCodeMinCount()
        {
            return 0;
        }

        static internal int GetCodeMaxCount()
        {
            return int.MaxValue;
        }
        
        internal int GetCodeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
        }
        
        internal bool HasCode()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        /// <summary>
        /// Creates a Code element in the owning document and wraps it, but leaves it detached until
        /// AddCode, InsertCodeAt or ReplaceCodeAt is called with it.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType NewCode()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType(domNode.OwnerDocument.CreateElement("Code", "urn:astm-org:CCR"));
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType GetCodeAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", index));
        }
        
        internal System.Xml.XmlNode GetStartingCodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
        }
        
        internal System.Xml.XmlNode GetAdvancedCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", curNode);
        }
        
        /// <summary>
        /// A null cursor marks the end of the Code list and throws XmlException "Out of range"
        /// here.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType GetCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType GetCode()
        {
            return GetCodeAt(0);
        }

        internal void RemoveCodeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", index);
        }

        /// <summary>
        /// Removes every Code child by deleting index 0 until HasCode returns false, unlike
        /// RemoveUnit, which removes one.
        /// </summary>
        internal void RemoveCode()
        {
            while (HasCode())
                RemoveCodeAt(0);
        }

        /// <summary>
        /// Appends after existing Code children, so the new element takes index CodeCount - 1.
        /// </summary>
        internal void AddCode(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Code", newValue);
        }

        internal void InsertCodeAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType newValue, int index)
        {
            // The index counts Code elements only, so Unit children do not shift it.
            InsertDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
        }

        internal void ReplaceCodeAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
        }

        internal class CodeCollection : System.Collections.IEnumerable
        {

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
                return GetEnumerator();
			}

			#endregion
			
			private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType parent;

            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal CodeEnumerator GetEnumerator()
            {
                return (new CodeEnumerator(parent));
            }
        }

        internal class CodeEnumerator : System.Collections.IEnumerator
        {
            readonly private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType parent;
            private int nIndex;
            internal CodeEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.UnitsType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodeType Current
            {
                get
                {
                    // Builds a fresh CodeType around the child at nIndex on each read.
                    return (parent.GetCodeAt(nIndex));
                }
            }

            #region System.Collections.IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex ++;
                // Increments first and then tests against the live Code count; with three Code
                // children, the fourth call returns false.
                return(nIndex < parent.CodeCount);
            }

			object System.Collections.IEnumerator.Current
			{
				get
				{
                    return(Current);
				}
			}

            #endregion
        }

        #endregion
    }
}
