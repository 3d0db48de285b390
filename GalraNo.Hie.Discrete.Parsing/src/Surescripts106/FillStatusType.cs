/*
 * Wraps a DOM element that holds Filled, PartialFill and NotFilled child elements in the
 * Surescripts messaging namespace. Each of the three names gets the same set of members: bounds
 * and count, indexed get, add, insert, replace and remove, a cursor walk and an enumerable
 * collection. Every accessor reads or changes the live DOM through the inherited Node helpers, so
 * the class keeps no copy of the children; its only own state is the three collection objects,
 * whose parent each constructor sets. Children are handed out as NoteType wrappers, and
 * AdjustPrefix passes each one to NoteType so prefix adjustment continues into its content.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	// FillStatusType
	internal class FillStatusType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		// Constructors and adjust prefix functions

		internal FillStatusType(XmlDocument doc) : base(doc)
		{
			// C# field initializers run before the base constructor call, so the three collection
			// objects already exist here; this call links them to this node, and without it their
			// enumerators would hold a null parent and the first MoveNext would throw
			// NullReferenceException.
			SetCollectionParents();
		}
		
		internal FillStatusType(XmlNode node) : base(node)
		{
			// Each constructor ends with the same parent wiring, whatever the base constructor
			// receives.
			SetCollectionParents();
		}
		
		internal FillStatusType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal FillStatusType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Handles the three child names in turn: every matching element has its own prefix
		/// adjusted and is then wrapped as a NoteType so that type's AdjustPrefix carries on into
		/// the element's children.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Filled", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				NoteType tmpNoteType = new NoteType(curNode);
				tmpNoteType.AdjustPrefix();
			}

			// Same two steps for PartialFill children, after every Filled child is done.
			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				NoteType tmpNoteType = new NoteType(curNode);
				tmpNoteType.AdjustPrefix();
			}

			for (XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled", curNode))
			{
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				NoteType tmpNoteType = new NoteType(curNode);
				tmpNoteType.AdjustPrefix();
			}
		}

		// Function to set the xsi type

		internal void SetXsiType()
		{
			// The cast throws InvalidCastException when the wrapped node is not an XmlElement.
			XmlElement el = (XmlElement) domNode;
			// The attribute is looked up by local name and namespace URI, so a second call
			// overwrites the existing xsi type instead of adding another.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "FillStatusType");
		}

		// Function to set the collection parents

		private void SetCollectionParents()
		{
			// Each collection stores only this reference and reads everything else from it at
			// enumeration time.
			MyFilleds.Parent = this;
			MyPartialFills.Parent = this;
			MyNotFilleds.Parent = this;
		}

		// Functions for Filled element

		static internal int FilledMinCount
		{
			// Fixed bound of one; AddFilled and InsertFilledAt do not read it, so the DOM itself
			// can hold a different number of Filled children.
			get
			{
				return 1;
			}
		}

		static internal int FilledMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int FilledCount
		{
			get
			{
				// Counted from the DOM on every read, so it reflects any add or remove made since;
				// GetFilledCount returns the same figure.
				return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled"));
			}
		}

		internal NoteType Filled
		{
			get
			{
				// Shorthand for index 0, the single Filled child the bounds describe; GetFilled
				// does the same.
				return(GetFilledAt(0));
			}
		}

		/// <summary>
		/// Enumerable view over the Filled children; it holds no items, only the parent set in
		/// SetCollectionParents.
		/// </summary>
		internal FilledCollection MyFilleds = new FilledCollection();

		static internal int GetFilledMinCount()
		{
			return 1;
		}
		
		static internal int GetFilledMaxCount()
		{
			return 1;
		}
		
		internal int GetFilledCount()
		{
			return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled"));
		}
		
		internal bool HasFilled()
		{
			return(HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled"));
		}
		
		internal NoteType NewFilled()
		{
			// Builds a Filled element in the messaging namespace from the owning document without
			// attaching it; it becomes part of this node only after it is passed to AddFilled,
			// InsertFilledAt or ReplaceFilledAt.
			return(new NoteType((XmlNode) domNode.OwnerDocument.CreateElement("Filled", "http://www.surescripts.com/messaging")));
		}

		internal NoteType GetFilledAt(int index)
		{
			// Each call builds a new NoteType around the indexed DOM child, so two calls with the
			// same index give two wrappers over the same element.
			return(new NoteType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled", index)));
		}
		
		/// <summary>
		/// Starts a cursor walk: pass the result to GetAdvancedFilledCursor until it returns null,
		/// reading each step with GetFilledValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingFilledCursor()
		{
			return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled"));
		}

		internal XmlNode GetAdvancedFilledCursor(XmlNode curNode)
		{
			return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled", curNode));
		}
		
		internal NoteType GetFilledValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has passed the last Filled child, so it is reported as
			// out of range instead of being wrapped.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
		
			return(new NoteType(curNode));
		}

		internal NoteType GetFilled()
		{
			return(GetFilledAt(0));
		}

		internal void RemoveFilledAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Filled", index);
		}
		
		internal void RemoveFilled()
		{
			// Removes the first Filled child, the one the Filled property and GetFilled return.
			RemoveFilledAt(0);
		}

		internal XmlNode AddFilled(NoteType newValue)
		{
		
			return(AppendDomElement("http://www.surescripts.com/messaging", "Filled", newValue));
		}

		internal void InsertFilledAt(NoteType newValue, int index)
		{
		
			InsertDomElementAt("http://www.surescripts.com/messaging", "Filled", index, newValue);
		}
		
		internal void ReplaceFilledAt(NoteType newValue, int index)
		{
		
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Filled", index, newValue);
		}
		
		/// <summary>
		/// Every GetEnumerator call starts a fresh enumerator bound to the parent, so separate
		/// loops never share a position.
		/// </summary>
		internal class FilledCollection : IEnumerable
		{
			private FillStatusType parent;

			internal FillStatusType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			/// <summary>
			/// Non-generic entry point used by IEnumerable callers; it forwards to the typed
			/// GetEnumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() 
			{
				return(GetEnumerator());
			}
		
			internal FilledEnumerator GetEnumerator()
			{
				return(new FilledEnumerator(parent));
			}
		}
		
		internal class FilledEnumerator : IEnumerator
		{
			readonly FillStatusType parent;
			int nIndex;
			
			internal FilledEnumerator(FillStatusType par)
			{
				parent = par;
				// Starts before the first child, so MoveNext has to be called once before Current
				// points at a child.
				nIndex = -1;
			}
			
		    internal NoteType Current 
		    {
		        get 
		        {
		            // Fetches the child at the current index on each access, so the value follows
		            // the live DOM rather than a snapshot.
		            return(parent.GetFilledAt(nIndex));
		        }
		    }
		
		    public void Reset() 
		    {
		    	nIndex = -1;
		    }
		
		    public bool MoveNext() 
			{
				// Advances first, then compares with the live count: with one Filled child the
				// first call moves to 0 and returns true (0 < 1), the second moves to 1 and
				// returns false; removing children during the loop ends it sooner because the
				// count is reread each time.
				nIndex++;
				return(nIndex < parent.FilledCount);
			}

		    object System.Collections.IEnumerator.Current 
		    {
		        get 
		        {
		            return(Current);
		        }
		    }
		}

		// Functions for PartialFill element

		static internal int PartialFillMinCount
		{
			// Same fixed bound of one as Filled, likewise not read by the add or insert methods.
			get
			{
				return 1;
			}
		}

		static internal int PartialFillMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int PartialFillCount
		{
			get
			{
				// Reread from the DOM on each access, like FilledCount.
				return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill"));
			}
		}

		internal NoteType PartialFill
		{
			get
			{
				return(GetPartialFillAt(0));
			}
		}

		internal PartialFillCollection MyPartialFills = new PartialFillCollection();

		static internal int GetPartialFillMinCount()
		{
			return 1;
		}
		
		static internal int GetPartialFillMaxCount()
		{
			return 1;
		}
		
		internal int GetPartialFillCount()
		{
			return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill"));
		}
		
		internal bool HasPartialFill()
		{
			return(HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill"));
		}
		
		internal NoteType NewPartialFill()
		{
			// Detached PartialFill element, attached only by the add, insert or replace methods.
			return(new NoteType((XmlNode) domNode.OwnerDocument.CreateElement("PartialFill", "http://www.surescripts.com/messaging")));
		}

		internal NoteType GetPartialFillAt(int index)
		{
			return(new NoteType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill", index)));
		}
		
		internal XmlNode GetStartingPartialFillCursor()
		{
			return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill"));
		}

		internal XmlNode GetAdvancedPartialFillCursor(XmlNode curNode)
		{
			return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill", curNode));
		}
		
		internal NoteType GetPartialFillValueAtCursor(XmlNode curNode)
		{
			// Same end-of-walk check as the Filled cursor.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
		
			return(new NoteType(curNode));
		}

		internal NoteType GetPartialFill()
		{
			return(GetPartialFillAt(0));
		}

		internal void RemovePartialFillAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PartialFill", index);
		}
		
		internal void RemovePartialFill()
		{
			// Removes index 0, the child PartialFill and GetPartialFill return.
			RemovePartialFillAt(0);
		}

		internal XmlNode AddPartialFill(NoteType newValue)
		{
		
			return(AppendDomElement("http://www.surescripts.com/messaging", "PartialFill", newValue));
		}

		internal void InsertPartialFillAt(NoteType newValue, int index)
		{
		
			InsertDomElementAt("http://www.surescripts.com/messaging", "PartialFill", index, newValue);
		}
		
		internal void ReplacePartialFillAt(NoteType newValue, int index)
		{
		
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PartialFill", index, newValue);
		}
		
		internal class PartialFillCollection : IEnumerable
		{
			private FillStatusType parent;

			internal FillStatusType Parent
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
		
			/// <summary>
			/// New enumerator per call, starting before the first PartialFill child.
			/// </summary>
			internal PartialFillEnumerator GetEnumerator()
			{
				return(new PartialFillEnumerator(parent));
			}
		}
		
		internal class PartialFillEnumerator : IEnumerator
		{
			readonly FillStatusType parent;
			int nIndex;
			
			internal PartialFillEnumerator(FillStatusType par)
			{
				parent = par;
				nIndex = -1;
			}
			
		    internal NoteType Current 
		    {
		        get 
		        {
		            return(parent.GetPartialFillAt(nIndex));
		        }
		    }
		
		    public void Reset() 
		    {
		    	nIndex = -1;
		    }
		
		    public bool MoveNext() 
			{
				nIndex++;
				// Same advance-then-compare as the Filled enumerator, against PartialFillCount.
				return(nIndex < parent.PartialFillCount);
			}

		    object System.Collections.IEnumerator.Current 
		    {
		        get 
		        {
		            return(Current);
		        }
		    }
		}

		// Functions for NotFilled element

		static internal int NotFilledMinCount
		{
			// Same fixed bound of one as the other two children.
			get
			{
				return 1;
			}
		}

		static internal int NotFilledMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int NotFilledCount
		{
			get
			{
				return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled"));
			}
		}

		internal NoteType NotFilled
		{
			get
			{
				return(GetNotFilledAt(0));
			}
		}

		/// <summary>
		/// Enumerable view over NotFilled children, linked to this node by SetCollectionParents.
		/// </summary>
		internal NotFilledCollection MyNotFilleds = new NotFilledCollection();

		static internal int GetNotFilledMinCount()
		{
			return 1;
		}
		
		static internal int GetNotFilledMaxCount()
		{
			return 1;
		}
		
		internal int GetNotFilledCount()
		{
			return(DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled"));
		}
		
		internal bool HasNotFilled()
		{
			return(HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled"));
		}
		
		internal NoteType NewNotFilled()
		{
			// Detached NotFilled element, created in the messaging namespace of the owning
			// document.
			return(new NoteType((XmlNode) domNode.OwnerDocument.CreateElement("NotFilled", "http://www.surescripts.com/messaging")));
		}

		internal NoteType GetNotFilledAt(int index)
		{
			return(new NoteType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled", index)));
		}
		
		internal XmlNode GetStartingNotFilledCursor()
		{
			return(GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled"));
		}

		internal XmlNode GetAdvancedNotFilledCursor(XmlNode curNode)
		{
			return(GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled", curNode));
		}
		
		internal NoteType GetNotFilledValueAtCursor(XmlNode curNode)
		{
			// A null cursor here means the NotFilled walk has ended.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
		
			return(new NoteType(curNode));
		}

		internal NoteType GetNotFilled()
		{
			return(GetNotFilledAt(0));
		}

		internal void RemoveNotFilledAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "NotFilled", index);
		}
		
		internal void RemoveNotFilled()
		{
			RemoveNotFilledAt(0);
		}

		internal XmlNode AddNotFilled(NoteType newValue)
		{
		
			return(AppendDomElement("http://www.surescripts.com/messaging", "NotFilled", newValue));
		}

		internal void InsertNotFilledAt(NoteType newValue, int index)
		{
		
			InsertDomElementAt("http://www.surescripts.com/messaging", "NotFilled", index, newValue);
		}
		
		internal void ReplaceNotFilledAt(NoteType newValue, int index)
		{
		
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "NotFilled", index, newValue);
		}
		
		internal class NotFilledCollection : IEnumerable
		{
			private FillStatusType parent;

			internal FillStatusType Parent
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
		
			internal NotFilledEnumerator GetEnumerator()
			{
				return(new NotFilledEnumerator(parent));
			}
		}
		
		internal class NotFilledEnumerator : IEnumerator
		{
			readonly FillStatusType parent;
			int nIndex;
			
			internal NotFilledEnumerator(FillStatusType par)
			{
				parent = par;
				nIndex = -1;
			}
			
		    internal NoteType Current 
		    {
		        get 
		        {
		            return(parent.GetNotFilledAt(nIndex));
		        }
		    }
		
		    public void Reset() 
		    {
		    	// Puts the enumerator back before the first child so MoveNext starts again at
		    	// index 0.
		    	nIndex = -1;
		    }
		
		    public bool MoveNext() 
			{
				nIndex++;
				// After the last child this returns false and leaves nIndex one past the end until
				// Reset sets it back to -1.
				return(nIndex < parent.NotFilledCount);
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
