/*
 * Wraps a DOM element with two text-valued children in the Surescripts messaging namespace,
 * SigFreeTextStringIndicator and SigFreeText, each with the same bounds, count, get, add, insert,
 * replace, remove, cursor and enumeration members. Children are read as strings: getters wrap the
 * child's text in a SigFreeTextStringIndicatorType or an__140M value, and setters write the
 * value's ToString result as the child's content. Each constructor links the two collection
 * objects back to this node. AdjustPrefix adjusts only the two child elements and makes no call
 * into their content.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	// FreeTextType
	internal class FreeTextType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		// Constructors and adjust prefix functions

		internal FreeTextType(XmlDocument doc) : base(doc)
		{
			// Links both collections to this node, as every constructor does; without it their
			// enumerators would read counts from a null parent.
			SetCollectionParents();
		}
		
		internal FreeTextType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal FreeTextType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal FreeTextType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Only the child elements themselves are adjusted; no value type's AdjustPrefix is called
		/// for their content, unlike the element-valued children of FillStatusType.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}

			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
		}

		// Function to set the xsi type

		internal void SetXsiType()
		{
			XmlElement el = (XmlElement) domNode;
			// The xsi type written is FreeText, not the class name, and it replaces any earlier
			// type attribute in that namespace.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "FreeText");
		}

		// Function to set the collection parents

		private void SetCollectionParents()
		{
			MySigFreeTextStringIndicators.Parent = this;
			MySigFreeTexts.Parent = this;
		}

		// Functions for SigFreeTextStringIndicator element

		static internal int SigFreeTextStringIndicatorMinCount
		{
			get
			{
				// Fixed bound of one; the add and insert methods do not read it.
				return 1;
			}
		}

		static internal int SigFreeTextStringIndicatorMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int SigFreeTextStringIndicatorCount
		{
			get
			{
				// Counted from the DOM at every read; the enumerator uses this to stop.
				return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator"));
			}
		}

		internal SigFreeTextStringIndicatorType SigFreeTextStringIndicator
		{
			get
			{
				return(GetSigFreeTextStringIndicatorAt(0));
			}
		}

		internal SigFreeTextStringIndicatorCollection MySigFreeTextStringIndicators = new SigFreeTextStringIndicatorCollection();

		static internal int GetSigFreeTextStringIndicatorMinCount()
		{
			return 1;
		}
		
		static internal int GetSigFreeTextStringIndicatorMaxCount()
		{
			return 1;
		}
		
		internal int GetSigFreeTextStringIndicatorCount()
		{
			return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator"));
		}
		
		internal bool HasSigFreeTextStringIndicator()
		{
			return(HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator"));
		}
		
		internal SigFreeTextStringIndicatorType NewSigFreeTextStringIndicator()
		{
			// Returns a new value built with no argument and tied to no DOM node; nothing is added
			// to this element until it is passed to an add, insert or replace method.
			return(new SigFreeTextStringIndicatorType());
		}

		internal SigFreeTextStringIndicatorType GetSigFreeTextStringIndicatorAt(int index)
		{
			// Reads the indexed child's text through GetDomNodeValue and builds the value from
			// that string, so changing the result does not change the DOM.
			return(new SigFreeTextStringIndicatorType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", index))));
		}
		
		internal XmlNode GetStartingSigFreeTextStringIndicatorCursor()
		{
			// Start of a cursor walk; advance with GetAdvancedSigFreeTextStringIndicatorCursor
			// until null.
			return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator"));
		}

		internal XmlNode GetAdvancedSigFreeTextStringIndicatorCursor(XmlNode curNode)
		{
			return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", curNode));
		}
		
		internal SigFreeTextStringIndicatorType GetSigFreeTextStringIndicatorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
		
			// Takes the cursor node's InnerText directly, whereas index access goes through
			// GetDomNodeValue.
			return(new SigFreeTextStringIndicatorType(curNode.InnerText));
		}

		internal SigFreeTextStringIndicatorType GetSigFreeTextStringIndicator()
		{
			return(GetSigFreeTextStringIndicatorAt(0));
		}

		internal void RemoveSigFreeTextStringIndicatorAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", index);
		}
		
		internal void RemoveSigFreeTextStringIndicator()
		{
			RemoveSigFreeTextStringIndicatorAt(0);
		}

		internal XmlNode AddSigFreeTextStringIndicator(SigFreeTextStringIndicatorType newValue)
		{
			// A value whose IsNull is true adds nothing and returns null, so a null return means
			// no element was created; a null newValue reference throws NullReferenceException at
			// this call.
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", newValue.ToString());
		
			return null;
		}

		internal void InsertSigFreeTextStringIndicatorAt(SigFreeTextStringIndicatorType newValue, int index)
		{
			// A value whose IsNull is true is skipped and the child list stays as it was.
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", index, newValue.ToString());
		}
		
		internal void ReplaceSigFreeTextStringIndicatorAt(SigFreeTextStringIndicatorType newValue, int index)
		{
			// There is no IsNull check here: the value's ToString result is written whatever its
			// state.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeTextStringIndicator", index, newValue.ToString());
		}
		
		internal class SigFreeTextStringIndicatorCollection : IEnumerable
		{
			private FreeTextType parent;

			internal FreeTextType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
				return(GetEnumerator());
			}
		
			internal SigFreeTextStringIndicatorEnumerator GetEnumerator()
			{
				return(new SigFreeTextStringIndicatorEnumerator(parent));
			}
		}
		
		internal class SigFreeTextStringIndicatorEnumerator : IEnumerator
		{
			readonly FreeTextType parent;
			int nIndex;
			
			internal SigFreeTextStringIndicatorEnumerator(FreeTextType par)
			{
				parent = par;
				nIndex = -1;
			}
			
		    internal SigFreeTextStringIndicatorType Current 
		    {
		        get 
		        {
		            return(parent.GetSigFreeTextStringIndicatorAt(nIndex));
		        }
		    }
		
		    public void Reset() 
		    {
		    	nIndex = -1;
		    }
		
		    public bool MoveNext() 
			{
				nIndex++;
				// With one child MoveNext returns true once (0 < 1) and then false (1 < 1),
				// because it advances before comparing with the live count.
				return(nIndex < parent.SigFreeTextStringIndicatorCount);
			}

		    object System.Collections.IEnumerator.Current 
		    {
		        get 
		        {
		            return(Current);
		        }
		    }
		}

		// Functions for SigFreeText element

		static internal int SigFreeTextMinCount
		{
			get
			{
				// Same fixed bound of one as SigFreeTextStringIndicator.
				return 1;
			}
		}

		static internal int SigFreeTextMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int SigFreeTextCount
		{
			get
			{
				return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText"));
			}
		}

		internal an__140M SigFreeText
		{
			get
			{
				// Value of the first SigFreeText child, read by GetSigFreeTextAt.
				return(GetSigFreeTextAt(0));
			}
		}

		internal SigFreeTextCollection MySigFreeTexts = new SigFreeTextCollection();

		static internal int GetSigFreeTextMinCount()
		{
			return 1;
		}
		
		static internal int GetSigFreeTextMaxCount()
		{
			return 1;
		}
		
		internal int GetSigFreeTextCount()
		{
			return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText"));
		}
		
		internal bool HasSigFreeText()
		{
			return(HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText"));
		}
		
		internal an__140M NewSigFreeText()
		{
			// New value built with no argument; it is written to the DOM only through an add,
			// insert or replace call.
			return(new an__140M());
		}

		internal an__140M GetSigFreeTextAt(int index)
		{
			// Same text path as the indicator child: GetDomNodeValue of the indexed child, wrapped
			// as a new value.
			return(new an__140M(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", index))));
		}
		
		internal XmlNode GetStartingSigFreeTextCursor()
		{
			return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText"));
		}

		internal XmlNode GetAdvancedSigFreeTextCursor(XmlNode curNode)
		{
			return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", curNode));
		}
		
		internal an__140M GetSigFreeTextValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
		
			// Uses InnerText, the same path as the indicator cursor read.
			return(new an__140M(curNode.InnerText));
		}

		internal an__140M GetSigFreeText()
		{
			return(GetSigFreeTextAt(0));
		}

		internal void RemoveSigFreeTextAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", index);
		}
		
		internal void RemoveSigFreeText()
		{
			RemoveSigFreeTextAt(0);
		}

		internal XmlNode AddSigFreeText(an__140M newValue)
		{
			// Values whose IsNull is true are not written and the method returns null.
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", newValue.ToString());
		
			return null;
		}

		internal void InsertSigFreeTextAt(an__140M newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", index, newValue.ToString());
		}
		
		internal void ReplaceSigFreeTextAt(an__140M newValue, int index)
		{
			// Writes ToString of the value at the given index without checking IsNull.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SigFreeText", index, newValue.ToString());
		}
		
		internal class SigFreeTextCollection : IEnumerable
		{
			private FreeTextType parent;

			internal FreeTextType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			IEnumerator IEnumerable.GetEnumerator() 
			{
				return(GetEnumerator());
			}
		
			internal SigFreeTextEnumerator GetEnumerator()
			{
				return(new SigFreeTextEnumerator(parent));
			}
		}
		
		internal class SigFreeTextEnumerator : IEnumerator
		{
			readonly FreeTextType parent;
			int nIndex;
			
			internal SigFreeTextEnumerator(FreeTextType par)
			{
				parent = par;
				nIndex = -1;
			}
			
		    internal an__140M Current 
		    {
		        get 
		        {
		            // A new value is read from the DOM at the current index on every access.
		            return(parent.GetSigFreeTextAt(nIndex));
		        }
		    }
		
		    public void Reset() 
		    {
		    	nIndex = -1;
		    }
		
		    public bool MoveNext() 
			{
				nIndex++;
				// Stops once the index reaches the live SigFreeText count.
				return(nIndex < parent.SigFreeTextCount);
			}

		    object System.Collections.IEnumerator.Current 
		    {
		        get 
		        {
		            return(Current);
		        }
		    }
		}
	}
}
