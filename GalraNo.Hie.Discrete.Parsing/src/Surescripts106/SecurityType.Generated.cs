/*
 * Wraps a security element in the Surescripts messaging namespace whose declared bounds allow an
 * optional single UsernameToken and exactly one Sender and one Receiver. Both Sender and Receiver
 * are read as SecurityIdentificationType. Unlike the text children of SecurityIdentificationType,
 * each child here is a structured element. Getters wrap the found child node in a typed object,
 * and Add, Insert and Replace pass such an object to the element helpers instead of writing text.
 * AdjustPrefix walks all three child kinds and calls each child wrapper's own AdjustPrefix, so one
 * call also reaches the nested identification elements. Three collection fields, linked back by
 * every constructor, give foreach access through enumerators that reread the DOM count on each
 * step.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
      internal class SecurityType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
      {
          /// <summary>
          /// These three collections are usable only after a constructor has run
          /// SetCollectionParents; until then their parent is unset.
          /// </summary>
          internal UsernameTokenCollection MyUsernameTokens = new UsernameTokenCollection();
          internal SenderCollection MySenders = new SenderCollection();
          internal ReceiverCollection MyReceivers = new ReceiverCollection();
        /// <summary>
        /// Like every constructor here, it finishes by linking the collections, because field
        /// initializers cannot refer to this.
        /// </summary>
        internal SecurityType(System.Xml.XmlDocument doc) : base(doc)
        {
          this.SetCollectionParents();
        }

        internal SecurityType(System.Xml.XmlNode node) : base(node)
        {          
          this.SetCollectionParents();
        }

        internal SecurityType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {          
          this.SetCollectionParents();
        }
				/// <summary>
				/// Creates a new element from namespace, prefix and name in the given Document,
				/// then links the collections.
				/// </summary>
				internal SecurityType(Document doc, String namespaceURI, String prefix, String name)
          : base(doc, namespaceURI, prefix, name)
        {
          this.SetCollectionParents();
        }

				/// <summary>
				/// For each child it runs InternalAdjustPrefix on the node first, then builds a
				/// typed wrapper on the same node and calls that wrapper's AdjustPrefix. This
				/// carries the adjustment one level further down. For Sender and Receiver, that
				/// next level is their SecondaryIdentification and TertiaryIdentification children.
				/// </summary>
				internal override void AdjustPrefix()
				{
					// Adjust elements

					for ( System.Xml.XmlNode currNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken");
						currNode != null;
						currNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken", currNode )
                        )
					{
						InternalAdjustPrefix(currNode, true);
                        {
                          // The wrapper is built for each node and then dropped; it is needed only
                          // to reach UsernameTokenType's own AdjustPrefix.
                          UsernameTokenType child = new UsernameTokenType(currNode);
                          child.AdjustPrefix();
                        }
					}
					for ( System.Xml.XmlNode currNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender");
						currNode != null;
						currNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender", currNode )
                        )
					{
						InternalAdjustPrefix(currNode, true);
                        {
                          // Sender and Receiver both use SecurityIdentificationType, so both
                          // recurse into the same child handling.
                          SecurityIdentificationType child = new SecurityIdentificationType(currNode);
                          child.AdjustPrefix();
                        }
					}
					for ( System.Xml.XmlNode currNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver");
						currNode != null;
						currNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver", currNode )
                        )
					{
						InternalAdjustPrefix(currNode, true);
                        {
                          SecurityIdentificationType child = new SecurityIdentificationType(currNode);
                          child.AdjustPrefix();
                        }
					}
				}

				/// <summary>
				/// Sets the attribute type in the XML Schema instance namespace to SecurityType.
				/// The cast requires domNode to be an XmlElement and throws InvalidCastException
				/// otherwise.
				/// </summary>
				internal void SetXsiType()
				{
                    System.Xml.XmlElement currNode = (System.Xml.XmlElement)this.domNode;
                    currNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SecurityType");
				}
      /// <summary>
      /// Stores this instance in all three collections, so that the enumerators they create can
      /// query this element's children.
      /// </summary>
      private void SetCollectionParents()
      {
        this.MyUsernameTokens.Parent = this;
        this.MySenders.Parent = this;
        this.MyReceivers.Parent = this;
      }
        //-------------------------------------------------------
        // Begin element: UsernameToken
        //-------------------------------------------------------
		
				internal static Int32 UsernameTokenMinCount
				{
					get
					{
				      // UsernameToken may be absent (0) and may appear at most once (1); the
				      // adders here do not check these bounds.
				      return 0;
					}
				}
		
				internal static Int32 UsernameTokenMaxCount
				{
					get
					{
						return 1;
					}
				}
		
				internal Int32 UsernameTokenCount
				{
					get
					{
                      // Counts UsernameToken children in the DOM on each call;
                      // UsernameTokenEnumerator.MoveNext compares against this live value.
                      return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken");
					}
				}
		
				/// <summary>
				/// Returns the first UsernameToken through GetUsernameTokenAt(0).
				/// </summary>
				internal UsernameTokenType UsernameToken
				{
          
					get
					{
						return this.GetUsernameTokenAt(0);
					}

          
				}


				/// <summary>
				/// Method forms of the UsernameToken bounds, with the same values 0 and 1.
				/// </summary>
				internal static Int32 GetUsernameTokenMinCount()
				{
              return 0;
				}

				internal static Int32 GetUsernameTokenMaxCount()
				{
              return 1;
				}

				internal Int32 GetUsernameTokenCount()
				{
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken");
				}
        /// <summary>
        /// Answers whether any UsernameToken child exists, through HasDomChild.
        /// </summary>
        internal Boolean HasUsernameToken()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken");
        }
			
				/// <summary>
				/// Creates a UsernameToken element in this node's owner document under the
				/// Surescripts namespace. XmlDocument.CreateElement leaves the element detached, so
				/// it is not part of this element until it is passed to AddUsernameToken or
				/// InsertUsernameTokenAt.
				/// </summary>
				internal UsernameTokenType NewUsernameToken()
				{
                  return new UsernameTokenType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("UsernameToken", "http://www.surescripts.com/messaging"));
				}

				/// <summary>
				/// Wraps the index-th UsernameToken child node in a UsernameTokenType instead of
				/// reading its text, so its contents are reached through that type's members.
				/// </summary>
				internal UsernameTokenType GetUsernameTokenAt(Int32 index)
				{
                  return new UsernameTokenType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken", index));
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
				internal System.Xml.XmlNode GetStartingUsernameTokenCursor()
				{
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken");
				}
				internal System.Xml.XmlNode GetAdvancedUsernameTokenCursor(System.Xml.XmlNode curNode)
				{
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken", curNode );
				}
				/// <summary>
				/// Wraps the cursor node directly in a UsernameTokenType. A null cursor raises
				/// XmlException, so test the cursor for null before calling, as the loop pattern
				/// above does.
				/// </summary>
				internal UsernameTokenType GetUsernameTokenValueAtCursor(System.Xml.XmlNode curNode)
				{
            if( curNode == null )
            {
              throw new System.Xml.XmlException("Out of range");
            }
            return new UsernameTokenType(curNode);
				}

        /// <summary>
        /// Same as the UsernameToken property, in method form.
        /// </summary>
        internal UsernameTokenType GetUsernameToken()
        {
            return GetUsernameTokenAt(0);
        }
        /// <summary>
        /// The index counts only UsernameToken children, because the removal is filtered by
        /// namespace and name.
        /// </summary>
        internal void RemoveUsernameTokenAt(Int32 index)
        {
          this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "UsernameToken", index);
        }
        internal void RemoveUsernameToken()
        {
          this.RemoveUsernameTokenAt(0);
        }
 
				/// <summary>
				/// Hands the whole UsernameTokenType to AppendDomElement together with the
				/// namespace and element name, since the child is a structured element rather than
				/// text.
				/// </summary>
				internal System.Xml.XmlNode AddUsernameToken(UsernameTokenType newValue)
				{
					return AppendDomElement(
						"http://www.surescripts.com/messaging",
						"UsernameToken",
						newValue);
				}

				/// <summary>
				/// Inserts the given UsernameTokenType as a UsernameToken element at the position
				/// index among UsernameToken children.
				/// </summary>
				internal void InsertUsernameTokenAt(
					UsernameTokenType newValue,
					Int32 index)
				{
					this.InsertDomElementAt(
						"http://www.surescripts.com/messaging",
						"UsernameToken",
						index,
						newValue);
				}

				/// <summary>
				/// Replaces the index-th UsernameToken with the element carried by newValue,
				/// through ReplaceDomElementAt.
				/// </summary>
				internal void ReplaceUsernameTokenAt(
					UsernameTokenType newValue,
					Int32 index)
				{
					this.ReplaceDomElementAt(
						"http://www.surescripts.com/messaging",
						"UsernameToken",
						index,
						newValue);
				}



        /// <summary>
        /// Supports foreach over UsernameToken children; each enumeration starts a new
        /// UsernameTokenEnumerator over the parent's current DOM.
        /// </summary>
        internal class UsernameTokenCollection : System.Collections.IEnumerable
        {
          private SecurityType parent;

          internal SecurityType Parent
          {
              set { parent = value; }
          }

          System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
          {
              return this.GetEnumerator();
          }

          internal UsernameTokenEnumerator GetEnumerator()
          {
              return new UsernameTokenEnumerator(this.parent);
          }
        }
        /// <summary>
        /// Starts at -1 and steps before checking the count. With one UsernameToken, the first
        /// MoveNext checks 0 &lt; 1 and returns true, and the next checks 1 &lt; 1 and returns
        /// false.
        /// </summary>
        internal class UsernameTokenEnumerator: System.Collections.IEnumerator            
        {
            private readonly SecurityType parent;
            private Int32 nIndex;

            internal UsernameTokenEnumerator(SecurityType par)
            {
              this.parent = par;
              nIndex = -1;
            }
            /// <summary>
            /// Builds a new UsernameTokenType from the DOM on every read of Current.
            /// </summary>
            internal UsernameTokenType Current
            {
                get
                {
                      return this.parent.GetUsernameTokenAt(nIndex);
                }
            }
            /// <summary>
            /// Returns to before the first child, so the next MoveNext lands on index 0.
            /// </summary>
            public void Reset()      
            {        
              nIndex = -1;        
            }      
            public bool MoveNext()      
            {        
              nIndex++;      
              return (nIndex < parent.UsernameTokenCount);      
            }      
            object System.Collections.IEnumerator.Current
            {        
              get { return(Current); }      
            }    
        }
 
        //-------------------------------------------------------
        // End element: UsernameToken
        //-------------------------------------------------------

        //-------------------------------------------------------
        // Begin element: Sender
        //-------------------------------------------------------
		
				internal static Int32 SenderMinCount
				{
					get
					{
				      // Sender is declared as required exactly once (min 1, max 1). Nothing in
				      // this class compares SenderCount with these values, so a validating caller
				      // does that itself.
				      return 1;
					}
				}
		
				internal static Int32 SenderMaxCount
				{
					get
					{
						return 1;
					}
				}
		
				internal Int32 SenderCount
				{
					get
					{
                      // Live DOM count of Sender children; a count other than 1 falls outside the
                      // declared bounds.
                      return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender");
					}
				}
		
				/// <summary>
				/// Returns the Sender at index 0. With MinCount and MaxCount both 1, that is the
				/// only position a conforming element has.
				/// </summary>
				internal SecurityIdentificationType Sender
				{
          
					get
					{
						return this.GetSenderAt(0);
					}

          
				}


				/// <summary>
				/// Method forms of the Sender bounds, with the same values 1 and 1.
				/// </summary>
				internal static Int32 GetSenderMinCount()
				{
              return 1;
				}

				internal static Int32 GetSenderMaxCount()
				{
              return 1;
				}

				internal Int32 GetSenderCount()
				{
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender");
				}
        internal Boolean HasSender()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender");
        }
			
				/// <summary>
				/// Creates a detached Sender element in the owner document, wrapped in
				/// SecurityIdentificationType. It becomes part of this element only after AddSender
				/// or InsertSenderAt.
				/// </summary>
				internal SecurityIdentificationType NewSender()
				{
                  return new SecurityIdentificationType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("Sender", "http://www.surescripts.com/messaging"));
				}

				/// <summary>
				/// Wraps the index-th Sender child node, so its SecondaryIdentification and
				/// TertiaryIdentification are read and changed through SecurityIdentificationType.
				/// </summary>
				internal SecurityIdentificationType GetSenderAt(Int32 index)
				{
                  return new SecurityIdentificationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender", index));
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
				internal System.Xml.XmlNode GetStartingSenderCursor()
				{
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender");
				}
				internal System.Xml.XmlNode GetAdvancedSenderCursor(System.Xml.XmlNode curNode)
				{
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender", curNode );
				}
				/// <summary>
				/// Wraps the cursor node in SecurityIdentificationType and throws XmlException for
				/// a null cursor.
				/// </summary>
				internal SecurityIdentificationType GetSenderValueAtCursor(System.Xml.XmlNode curNode)
				{
            if( curNode == null )
            {
              throw new System.Xml.XmlException("Out of range");
            }
            return new SecurityIdentificationType(curNode);
				}

        internal SecurityIdentificationType GetSender()
        {
            return GetSenderAt(0);
        }
        internal void RemoveSenderAt(Int32 index)
        {
          this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Sender", index);
        }
        internal void RemoveSender()
        {
          this.RemoveSenderAt(0);
        }
 
				/// <summary>
				/// Appends newValue as a Sender element, passing the wrapper object rather than its
				/// text.
				/// </summary>
				internal System.Xml.XmlNode AddSender(SecurityIdentificationType newValue)
				{
					return AppendDomElement(
						"http://www.surescripts.com/messaging",
						"Sender",
						newValue);
				}

				internal void InsertSenderAt(
					SecurityIdentificationType newValue,
					Int32 index)
				{
					this.InsertDomElementAt(
						"http://www.surescripts.com/messaging",
						"Sender",
						index,
						newValue);
				}

				/// <summary>
				/// Replaces the index-th Sender with the element carried by newValue.
				/// </summary>
				internal void ReplaceSenderAt(
					SecurityIdentificationType newValue,
					Int32 index)
				{
					this.ReplaceDomElementAt(
						"http://www.surescripts.com/messaging",
						"Sender",
						index,
						newValue);
				}



        /// <summary>
        /// Supports foreach over Sender children through a new SenderEnumerator for each
        /// enumeration.
        /// </summary>
        internal class SenderCollection : System.Collections.IEnumerable
        {
          private SecurityType parent;

          internal SecurityType Parent
          {
              set { parent = value; }
          }

          System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
          {
              return this.GetEnumerator();
          }

          internal SenderEnumerator GetEnumerator()
          {
              return new SenderEnumerator(this.parent);
          }
        }
        /// <summary>
        /// Uses the same -1 start and step-then-test as the other enumerators. With the single
        /// required Sender present, it yields exactly one SecurityIdentificationType.
        /// </summary>
        internal class SenderEnumerator: System.Collections.IEnumerator            
        {
            private readonly SecurityType parent;
            private Int32 nIndex;

            internal SenderEnumerator(SecurityType par)
            {
              this.parent = par;
              nIndex = -1;
            }
            internal SecurityIdentificationType Current
            {
                get
                {
                      // Builds a new wrapper on the Sender child at nIndex each time Current is
                      // read.
                      return this.parent.GetSenderAt(nIndex);
                }
            }
            public void Reset()      
            {        
              nIndex = -1;        
            }      
            public bool MoveNext()      
            {        
              nIndex++;      
              return (nIndex < parent.SenderCount);      
            }      
            object System.Collections.IEnumerator.Current
            {        
              get { return(Current); }      
            }    
        }
 
        //-------------------------------------------------------
        // End element: Sender
        //-------------------------------------------------------

        //-------------------------------------------------------
        // Begin element: Receiver
        //-------------------------------------------------------
		
				internal static Int32 ReceiverMinCount
				{
					get
					{
				      // Receiver has the same declared bounds as Sender: exactly one, and not
				      // enforced here.
				      return 1;
					}
				}
		
				internal static Int32 ReceiverMaxCount
				{
					get
					{
						return 1;
					}
				}
		
				internal Int32 ReceiverCount
				{
					get
					{
                      // Live DOM count of Receiver children, reread by ReceiverEnumerator on every
                      // MoveNext.
                      return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver");
					}
				}
		
				/// <summary>
				/// Returns the Receiver at index 0, the single position its bounds allow.
				/// </summary>
				internal SecurityIdentificationType Receiver
				{
          
					get
					{
						return this.GetReceiverAt(0);
					}

          
				}


				internal static Int32 GetReceiverMinCount()
				{
              return 1;
				}

				internal static Int32 GetReceiverMaxCount()
				{
              return 1;
				}

				internal Int32 GetReceiverCount()
				{
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver");
				}
        internal Boolean HasReceiver()
        {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver");
        }
			
				/// <summary>
				/// Creates a detached Receiver element wrapped in SecurityIdentificationType, to be
				/// attached with AddReceiver or InsertReceiverAt.
				/// </summary>
				internal SecurityIdentificationType NewReceiver()
				{
                  return new SecurityIdentificationType((System.Xml.XmlNode)this.domNode.OwnerDocument.CreateElement("Receiver", "http://www.surescripts.com/messaging"));
				}

				/// <summary>
				/// Wraps the index-th Receiver child node in SecurityIdentificationType, the same
				/// type used for Sender.
				/// </summary>
				internal SecurityIdentificationType GetReceiverAt(Int32 index)
				{
                  return new SecurityIdentificationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver", index));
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
				internal System.Xml.XmlNode GetStartingReceiverCursor()
				{
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver");
				}
				internal System.Xml.XmlNode GetAdvancedReceiverCursor(System.Xml.XmlNode curNode)
				{
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver", curNode );
				}
				/// <summary>
				/// Wraps the cursor node, and a null cursor raises XmlException, as in the Sender
				/// cursor reader.
				/// </summary>
				internal SecurityIdentificationType GetReceiverValueAtCursor(System.Xml.XmlNode curNode)
				{
            if( curNode == null )
            {
              throw new System.Xml.XmlException("Out of range");
            }
            return new SecurityIdentificationType(curNode);
				}

        internal SecurityIdentificationType GetReceiver()
        {
            return GetReceiverAt(0);
        }
        internal void RemoveReceiverAt(Int32 index)
        {
          this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Receiver", index);
        }
        internal void RemoveReceiver()
        {
          this.RemoveReceiverAt(0);
        }
 
				/// <summary>
				/// Appends newValue as a Receiver element through AppendDomElement.
				/// </summary>
				internal System.Xml.XmlNode AddReceiver(SecurityIdentificationType newValue)
				{
					return AppendDomElement(
						"http://www.surescripts.com/messaging",
						"Receiver",
						newValue);
				}

				internal void InsertReceiverAt(
					SecurityIdentificationType newValue,
					Int32 index)
				{
					this.InsertDomElementAt(
						"http://www.surescripts.com/messaging",
						"Receiver",
						index,
						newValue);
				}

				/// <summary>
				/// Replaces the index-th Receiver with the element carried by newValue.
				/// </summary>
				internal void ReplaceReceiverAt(
					SecurityIdentificationType newValue,
					Int32 index)
				{
					this.ReplaceDomElementAt(
						"http://www.surescripts.com/messaging",
						"Receiver",
						index,
						newValue);
				}



        internal class ReceiverCollection : System.Collections.IEnumerable
        {
          private SecurityType parent;

          internal SecurityType Parent
          {
              set { parent = value; }
          }

          System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
          {
              return this.GetEnumerator();
          }

          internal ReceiverEnumerator GetEnumerator()
          {
              return new ReceiverEnumerator(this.parent);
          }
        }
        /// <summary>
        /// Walks Receiver children by position: it starts at -1, steps, then compares with
        /// ReceiverCount.
        /// </summary>
        internal class ReceiverEnumerator: System.Collections.IEnumerator            
        {
            private readonly SecurityType parent;
            private Int32 nIndex;

            internal ReceiverEnumerator(SecurityType par)
            {
              this.parent = par;
              nIndex = -1;
            }
            internal SecurityIdentificationType Current
            {
                get
                {
                      return this.parent.GetReceiverAt(nIndex);
                }
            }
            public void Reset()      
            {        
              nIndex = -1;        
            }      
            public bool MoveNext()      
            {        
              nIndex++;      
              return (nIndex < parent.ReceiverCount);      
            }      
            object System.Collections.IEnumerator.Current
            {        
              get { return(Current); }      
            }    
        }
 
        //-------------------------------------------------------
        // End element: Receiver
        //-------------------------------------------------------
      }
}
