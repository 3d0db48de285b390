/*
 * Wraps an XML element in the Surescripts messaging namespace that holds at most one
 * SecondaryIdentification and at most one TertiaryIdentification child, each a plain text value.
 * Every accessor works directly on the DOM. Counting, reading, adding, inserting, removing and
 * replacing all find children by element type, namespace and local name through the inherited Node
 * helpers. Values pass in and out as an__35 objects: an an__35 is built from a child's text, and
 * newValue.ToString() becomes a child's text. Two nested collection/enumerator pairs give foreach
 * access, and every constructor links both collection fields back to this instance so their
 * enumerators can reach the DOM.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
      /// <summary>
      /// Each instance is a view over one element, and the element's name is chosen by whoever
      /// creates the wrapper. SecurityType uses this one class for both its Sender and Receiver
      /// children.
      /// </summary>
      internal class SecurityIdentificationType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
      {
          /// <summary>
          /// Holds no values itself; it only reaches them through the parent that
          /// SetCollectionParents stores in it.
          /// </summary>
          internal SecondaryIdentificationCollection MySecondaryIdentifications = new SecondaryIdentificationCollection();
          /// <summary>
          /// The TertiaryIdentification counterpart of the field above, linked to this instance the
          /// same way.
          /// </summary>
          internal TertiaryIdentificationCollection MyTertiaryIdentifications = new TertiaryIdentificationCollection();
        /// <summary>
        /// Every constructor ends with SetCollectionParents, because a field initializer cannot
        /// refer to this, so the collections only get their owner here.
        /// </summary>
        internal SecurityIdentificationType(System.Xml.XmlDocument doc) : base(doc)
        {
          this.SetCollectionParents();
        }

        internal SecurityIdentificationType(System.Xml.XmlNode node) : base(node)
        {          
          this.SetCollectionParents();
        }

        internal SecurityIdentificationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {          
          this.SetCollectionParents();
        }
				/// <summary>
				/// Builds a new element from namespace, prefix and name in the given Document, then
				/// links the collections as the other constructors do.
				/// </summary>
				internal SecurityIdentificationType(Document doc, String namespaceURI, String prefix, String name)
          : base(doc, namespaceURI, prefix, name)
        {
          this.SetCollectionParents();
        }

				/// <summary>
				/// Runs InternalAdjustPrefix on each SecondaryIdentification child and then on each
				/// TertiaryIdentification child. Both are text-only, so unlike
				/// SecurityType.AdjustPrefix nothing recurses into a child wrapper.
				/// </summary>
				internal override void AdjustPrefix()
				{
					// Adjust elements

					for ( System.Xml.XmlNode currNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification");
						currNode != null;
						currNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", currNode )
                        )
					{
						InternalAdjustPrefix(currNode, true);
					}
					for ( System.Xml.XmlNode currNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification");
						currNode != null;
						currNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", currNode )
                        )
					{
						InternalAdjustPrefix(currNode, true);
					}
				}

				/// <summary>
				/// Sets an attribute named type in the XML Schema instance namespace to
				/// SecurityIdentificationType, so the element carries xsi:type. The cast requires
				/// domNode to be an XmlElement and throws InvalidCastException otherwise.
				/// </summary>
				internal void SetXsiType()
				{
                    System.Xml.XmlElement currNode = (System.Xml.XmlElement)this.domNode;
                    currNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SecurityIdentificationType");
				}
      /// <summary>
      /// Gives both collections a back reference to this instance; each enumerator they create is
      /// built with whatever parent is stored here.
      /// </summary>
      private void SetCollectionParents()
      {
        this.MySecondaryIdentifications.Parent = this;
        this.MyTertiaryIdentifications.Parent = this;
      }

        //-------------------------------------------------------
        // Begin element: SecondaryIdentification
        //-------------------------------------------------------
		
				internal static Int32 SecondaryIdentificationMinCount
				{
					get
					{
				      // SecondaryIdentification may be absent (0) and may appear once at most (1).
				      // The Add and Insert methods do not consult these bounds, so callers compare
				      // counts against them.
				      return 0;
					}
				}
		
				internal static Int32 SecondaryIdentificationMaxCount
				{
					get
					{
						return 1;
					}
				}
		
				internal Int32 SecondaryIdentificationCount
				{
					get
					{
                      // Counts the matching children in the DOM on every call, so the result
                      // follows later adds and removes. The enumerator's MoveNext depends on this.
                      return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification");
					}
				}
		
				/// <summary>
				/// Shortcut for the first occurrence: it takes the same path as
				/// GetSecondaryIdentificationAt(0).
				/// </summary>
				internal an__35 SecondaryIdentification
				{
          
					get
					{
						return this.GetSecondaryIdentificationAt(0);
					}

          
				}


				/// <summary>
				/// Method forms of the MinCount and MaxCount properties, returning the same
				/// constants 0 and 1.
				/// </summary>
				internal static Int32 GetSecondaryIdentificationMinCount()
				{
              return 0;
				}

				internal static Int32 GetSecondaryIdentificationMaxCount()
				{
              return 1;
				}

				/// <summary>
				/// Same live DOM count as the SecondaryIdentificationCount property.
				/// </summary>
				internal Int32 GetSecondaryIdentificationCount()
				{
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification");
				}
        /// <summary>
        /// Answers whether any matching child exists, asking HasDomChild instead of comparing a
        /// count with zero.
        /// </summary>
        internal Boolean HasSecondaryIdentification()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification");
        }
			
				/// <summary>
				/// Returns an an__35 from its parameterless constructor. It touches neither this
				/// element nor the document; the value is stored only once it is passed to
				/// AddSecondaryIdentification or InsertSecondaryIdentificationAt.
				/// </summary>
				internal an__35 NewSecondaryIdentification()
				{
          return new an__35();
				}

				/// <summary>
				/// Finds the index-th matching child, reads it with GetDomNodeValue and wraps that
				/// text in a new an__35. The index is positional among SecondaryIdentification
				/// children only, since the lookup is filtered by namespace and name.
				/// </summary>
				internal an__35 GetSecondaryIdentificationAt(Int32 index)
				{
          return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", index)));
				}
				
				/*
				 * Simple value "Get" methods for sequencing over the values of a list
				 *	XmlNode GetStartingXXXCursor()
				 *	XmlNode GetAdvancedXXXCursor(XmlNode curNode)
				 *	getXXXValueAtCursor(XmlNode curNode)
				 * It is similar to the paradigm used in .Net technologies for SQL and XML reading
				 * XmlNode cur = GetStartingXXXCursor();
				 * while( cur != null )
				 * {
				 *		  [process cur]
				 *		  cur = GetAdvancedXXXCursor(cur);
				 * }
				 * For Complex types use classname instead of "XXX"
				 */
				internal System.Xml.XmlNode GetStartingSecondaryIdentificationCursor()
				{
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification");
				}
				internal System.Xml.XmlNode GetAdvancedSecondaryIdentificationCursor(System.Xml.XmlNode curNode)
				{
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", curNode );
				}
				/// <summary>
				/// Reads curNode.InnerText directly, where GetSecondaryIdentificationAt goes
				/// through GetDomNodeValue. A null cursor, which is what the walk yields after the
				/// last child, raises XmlException instead of producing an empty value.
				/// </summary>
				internal an__35 GetSecondaryIdentificationValueAtCursor(System.Xml.XmlNode curNode)
				{
            if( curNode == null )
            {
              throw new System.Xml.XmlException("Out of range");
            }
            return new an__35(curNode.InnerText);
				}

        /// <summary>
        /// Same as the SecondaryIdentification property, in method form.
        /// </summary>
        internal an__35 GetSecondaryIdentification()
        {
            return GetSecondaryIdentificationAt(0);
        }
        /// <summary>
        /// The index is passed together with the element filter, so it counts only
        /// SecondaryIdentification children.
        /// </summary>
        internal void RemoveSecondaryIdentificationAt(Int32 index)
        {
          this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", index);
        }
        /// <summary>
        /// Removes the first SecondaryIdentification; with MaxCount 1 that is normally the only
        /// one.
        /// </summary>
        internal void RemoveSecondaryIdentification()
        {
          this.RemoveSecondaryIdentificationAt(0);
        }
 
				/// <summary>
				/// Appends a child whose text is newValue.ToString(). When newValue.IsNull() is
				/// true, nothing is written and null is returned, so callers have to check the
				/// returned node before using it.
				/// </summary>
				internal System.Xml.XmlNode AddSecondaryIdentification(an__35 newValue)
				{
                   if( newValue.IsNull())
                   {
                     return null;
                   }
					return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", newValue.ToString());
				}

                /// <summary>
                /// Uses the same IsNull rule as AddSecondaryIdentification, but a skipped insert
                /// returns silently, so the caller cannot tell it apart from one that succeeded.
                /// </summary>
                internal void InsertSecondaryIdentificationAt(an__35 newValue, Int32 index)
                {
                    if( newValue.IsNull())
                    {
                      return;
                    }
                    this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", index, newValue.ToString());
                }

                /// <summary>
                /// Replaces the index-th SecondaryIdentification child, using newValue.ToString()
                /// as its content.
                /// </summary>
                internal void ReplaceSecondaryIdentificationAt(an__35 newValue, Int32 index)
                {
                    this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryIdentification", index, newValue.ToString());
                }



        /// <summary>
        /// Supports foreach over SecondaryIdentification values. It stores no items; each
        /// enumeration starts a new enumerator over the parent's current DOM children.
        /// </summary>
        internal class SecondaryIdentificationCollection : System.Collections.IEnumerable
        {
          private SecurityIdentificationType parent;

          internal SecurityIdentificationType Parent
          {
              set { parent = value; }
          }

          /// <summary>
          /// The explicit IEnumerable form hands out the same enumerator, and foreach picks up the
          /// typed internal GetEnumerator.
          /// </summary>
          System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
          {
              return this.GetEnumerator();
          }

          internal SecondaryIdentificationEnumerator GetEnumerator()
          {
              return new SecondaryIdentificationEnumerator(this.parent);
          }
        }
        /// <summary>
        /// Walks the children by position. nIndex starts at -1, and MoveNext steps first and then
        /// tests against the live count. With one SecondaryIdentification child, the first MoveNext
        /// checks 0 &lt; 1 and returns true, and the second checks 1 &lt; 1 and returns false.
        /// </summary>
        internal class SecondaryIdentificationEnumerator: System.Collections.IEnumerator            
        {
            private readonly SecurityIdentificationType parent;
            private Int32 nIndex;

            internal SecondaryIdentificationEnumerator(SecurityIdentificationType par)
            {
              this.parent = par;
              nIndex = -1;
            }
            /// <summary>
            /// Looks up the child by index on every read, so each access builds a new an__35 from
            /// the DOM.
            /// </summary>
            internal an__35 Current
            {
                get
                {
                      return this.parent.GetSecondaryIdentificationAt(nIndex);
                }
            }
            /// <summary>
            /// Goes back to before the first child, so the next MoveNext lands on index 0.
            /// </summary>
            public void Reset()      
            {        
              nIndex = -1;        
            }      
            public bool MoveNext()      
            {        
              nIndex++;      
              return (nIndex < parent.SecondaryIdentificationCount);      
            }      
            object System.Collections.IEnumerator.Current
            {        
              get { return(Current); }      
            }    
        }
 
        //-------------------------------------------------------
        // End element: SecondaryIdentification
        //-------------------------------------------------------

        //-------------------------------------------------------
        // Begin element: TertiaryIdentification
        //-------------------------------------------------------
		
				internal static Int32 TertiaryIdentificationMinCount
				{
					get
					{
				      // TertiaryIdentification has the same bounds as SecondaryIdentification: it
				      // is optional and appears at most once.
				      return 0;
					}
				}
		
				internal static Int32 TertiaryIdentificationMaxCount
				{
					get
					{
						return 1;
					}
				}
		
				internal Int32 TertiaryIdentificationCount
				{
					get
					{
                      // Live DOM count for TertiaryIdentification; the TertiaryIdentification
                      // enumerator's MoveNext relies on it.
                      return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification");
					}
				}
		
				internal an__35 TertiaryIdentification
				{
          
					get
					{
						return this.GetTertiaryIdentificationAt(0);
					}

          
				}


				internal static Int32 GetTertiaryIdentificationMinCount()
				{
              return 0;
				}

				internal static Int32 GetTertiaryIdentificationMaxCount()
				{
              return 1;
				}

				internal Int32 GetTertiaryIdentificationCount()
				{
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification");
				}
        internal Boolean HasTertiaryIdentification()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification");
        }
			
				internal an__35 NewTertiaryIdentification()
				{
          return new an__35();
				}

				/// <summary>
				/// Reads the index-th TertiaryIdentification through GetDomNodeValue and wraps the
				/// text in a new an__35, the same path as the SecondaryIdentification getter.
				/// </summary>
				internal an__35 GetTertiaryIdentificationAt(Int32 index)
				{
          return new an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", index)));
				}
				
				/*
				 * Simple value "Get" methods for sequencing over the values of a list
				 *	XmlNode GetStartingXXXCursor()
				 *	XmlNode GetAdvancedXXXCursor(XmlNode curNode)
				 *	getXXXValueAtCursor(XmlNode curNode)
				 * It is similar to the paradigm used in .Net technologies for SQL and XML reading
				 * XmlNode cur = GetStartingXXXCursor();
				 * while( cur != null )
				 * {
				 *		  [process cur]
				 *		  cur = GetAdvancedXXXCursor(cur);
				 * }
				 * For Complex types use classname instead of "XXX"
				 */
				internal System.Xml.XmlNode GetStartingTertiaryIdentificationCursor()
				{
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification");
				}
				internal System.Xml.XmlNode GetAdvancedTertiaryIdentificationCursor(System.Xml.XmlNode curNode)
				{
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", curNode );
				}
				/// <summary>
				/// Reads InnerText from the cursor node, and a null cursor raises XmlException,
				/// just as in the SecondaryIdentification cursor reader.
				/// </summary>
				internal an__35 GetTertiaryIdentificationValueAtCursor(System.Xml.XmlNode curNode)
				{
            if( curNode == null )
            {
              throw new System.Xml.XmlException("Out of range");
            }
            return new an__35(curNode.InnerText);
				}

        internal an__35 GetTertiaryIdentification()
        {
            return GetTertiaryIdentificationAt(0);
        }
        internal void RemoveTertiaryIdentificationAt(Int32 index)
        {
          this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", index);
        }
        internal void RemoveTertiaryIdentification()
        {
          this.RemoveTertiaryIdentificationAt(0);
        }
 
				/// <summary>
				/// Returns null without writing anything when newValue.IsNull() is true; otherwise
				/// it appends newValue.ToString() as the text of a new child.
				/// </summary>
				internal System.Xml.XmlNode AddTertiaryIdentification(an__35 newValue)
				{
                   if( newValue.IsNull())
                   {
                     return null;
                   }
					return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", newValue.ToString());
				}

                /// <summary>
                /// A skipped insert for an IsNull value returns silently, as in
                /// InsertSecondaryIdentificationAt.
                /// </summary>
                internal void InsertTertiaryIdentificationAt(an__35 newValue, Int32 index)
                {
                    if( newValue.IsNull())
                    {
                      return;
                    }
                    this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", index, newValue.ToString());
                }

                internal void ReplaceTertiaryIdentificationAt(an__35 newValue, Int32 index)
                {
                    this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "TertiaryIdentification", index, newValue.ToString());
                }



        /// <summary>
        /// Enumerates TertiaryIdentification values through the parent set in SetCollectionParents,
        /// the same way as SecondaryIdentificationCollection.
        /// </summary>
        internal class TertiaryIdentificationCollection : System.Collections.IEnumerable
        {
          private SecurityIdentificationType parent;

          internal SecurityIdentificationType Parent
          {
              set { parent = value; }
          }

          System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
          {
              return this.GetEnumerator();
          }

          internal TertiaryIdentificationEnumerator GetEnumerator()
          {
              return new TertiaryIdentificationEnumerator(this.parent);
          }
        }
        /// <summary>
        /// Starts at -1 and steps before testing against TertiaryIdentificationCount, so with no
        /// children the first MoveNext checks 0 &lt; 0 and returns false at once.
        /// </summary>
        internal class TertiaryIdentificationEnumerator: System.Collections.IEnumerator            
        {
            private readonly SecurityIdentificationType parent;
            private Int32 nIndex;

            internal TertiaryIdentificationEnumerator(SecurityIdentificationType par)
            {
              this.parent = par;
              nIndex = -1;
            }
            internal an__35 Current
            {
                get
                {
                      return this.parent.GetTertiaryIdentificationAt(nIndex);
                }
            }
            public void Reset()      
            {        
              nIndex = -1;        
            }      
            public bool MoveNext()      
            {        
              nIndex++;      
              return (nIndex < parent.TertiaryIdentificationCount);      
            }      
            object System.Collections.IEnumerator.Current
            {        
              get { return(Current); }      
            }    
        }
 
        //-------------------------------------------------------
        // End element: TertiaryIdentification
        //-------------------------------------------------------
      }
}
