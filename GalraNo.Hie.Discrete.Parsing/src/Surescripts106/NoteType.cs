using System;
using System.Xml;

using System.Collections;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   /// <summary>
   /// Wraps a note element whose ReferenceNumber and Note children live in the surescripts
   /// messaging namespace.
   /// </summary>
   internal class NoteType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
   {
      /// <summary>
      /// Both collections are created with no parent, and each constructor must call
      /// SetCollectionParents before either collection is enumerated.
      /// </summary>
      internal ReferenceNumberCollection MyReferenceNumbers = new ReferenceNumberCollection();

      internal NoteCollection MyNotes = new NoteCollection();

      internal NoteType(XmlDocument doc) : base(doc)
      {
         SetCollectionParents();
      }

      internal NoteType(XmlNode node) : base(node)
      {
         SetCollectionParents();
      }

      internal NoteType(Node node) : base(node)
      {
         SetCollectionParents();
      }

      internal NoteType(Document doc, String namespaceURI, String prefix, 
           String name) :base(doc, namespaceURI, prefix, name)
      {
         SetCollectionParents();
      }

      /// <summary>
      /// Adjusts the prefix of each ReferenceNumber and Note child. These are simple values, so
      /// there is nothing below them to descend into.
      /// </summary>
      internal override void AdjustPrefix()
      {
         for (XmlNode childNode = GetDomFirstChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "ReferenceNumber");
            childNode != null;
            childNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "ReferenceNumber",
            childNode))
         {
            InternalAdjustPrefix(childNode, true);
         }

         for (XmlNode childNode = GetDomFirstChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "Note");
            childNode != null;
            childNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "Note",
            childNode))
         {
            InternalAdjustPrefix(childNode, true);
         }

      }

		/// <summary>
		/// Marks the element with xsi:type NoteType. The cast fails if the wrapped node is not an
		/// element.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement domElem = (XmlElement) domNode;
			domElem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "NoteType");
		}
      /// <summary>
      /// Without this, GetEnumerator hands the enumerator a null parent, and the first MoveNext
      /// throws NullReferenceException.
      /// </summary>
      private void SetCollectionParents()
      {
         MyReferenceNumbers.Parent = this;
         MyNotes.Parent = this;
      }

      //
      // ReferenceNumber
      //

      internal static int ReferenceNumberMinCount
      { 
         get
         {
            return 0;
         }
      }

      /// <summary>
      /// Declared maximum of 1. AddReferenceNumber and InsertReferenceNumberAt do not check it, so
      /// a second child can still be written.
      /// </summary>
      internal static int ReferenceNumberMaxCount
      { 
         get
         {
            return 1;
         }   
      }

      internal int ReferenceNumberCount
      { 
         get
         {
            return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ReferenceNumber");
         }   
      }

      /// <summary>
      /// Reads index 0, so it has the same result as GetReferenceNumberAt(0) when the element is
      /// absent.
      /// </summary>
      internal an__35 ReferenceNumber
      { 
         get 
         {
            return GetReferenceNumberAt(0);
         }
      }

      // GetReferenceNumberMinCount
      /// <summary>
      /// Returns cardinality of ReferenceNumber
      /// </summary>
      internal static int GetReferenceNumberMinCount()
      {
         return 0;
      }

      // GetReferenceNumberMaxCount
      /// <summary>
      /// Returns cardinality of ReferenceNumber
      /// </summary>
      internal static int GetReferenceNumberMaxCount()
      {
         return 1;
      }

      // GetReferenceNumberCount
      /// <summary>
      /// Returns number of occurences in the data file.
      /// </summary>
      internal int GetReferenceNumberCount()
      {
         return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ReferenceNumber");
      }

      // HasReferenceNumber
      /// <summary>
      /// Determines if there are any of ReferenceNumber in the data file.
      /// </summary>
      internal bool HasReferenceNumber()
      {
	     return HasDomChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ReferenceNumber");
      }

      // NewReferenceNumber
      /// <summary>
      /// Returns a new instance of ReferenceNumber but does not insert it into the document.
      /// Use AddReferenceNumber(), InserReferenceNumberAt() or ReplaceReferenceNumberAt to do that.
      /// </summary>
      internal an__35 NewReferenceNumber()
      {
         return new an__35();
      }

      // GetReferenceNumberAt
      /// <summary>
      /// Gets the ReferenceNumber at index.
      /// </summary>
      internal an__35 GetReferenceNumberAt(int index)
      {
         // The text is wrapped as a new object each call, so changing the returned value does not
         // change the document.
         return new an__35(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index)));
      }

      // GetStartingReferenceNumberCursor
      /// <summary>
      /// Gets the beginning XmlNode which can be used to iterate through the
      /// ReferenceNumber values in the form of XmlNodes
      /// </summary>
      internal XmlNode GetStartingReferenceNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ReferenceNumber");
      }

      // GetAdvancedReferenceNumberCursor
      /// <summary>
      /// Gets the next ReferenceNumber node by passing in the curNode
      /// </summary>
      internal XmlNode GetAdvancedReferenceNumberCursor(XmlNode curNode)
      { 
        return GetDomNextChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ReferenceNumber", 
                  curNode);
      }

      // GetReferenceNumberValueAtCursor
      /// <summary>
      /// Gets the ReferenceNumber value at the specified XmlNode Cursor
      /// </summary>
      internal an__35 GetReferenceNumberValueAtCursor(XmlNode curNode)
      {
         // A cursor that has run past the last child is null, and reading it raises an
         // XmlException instead of returning an empty value.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         return new an__35(curNode.InnerText);
      }

      //
      // This method is obsolete
      // GetReferenceNumber
      //
      /// <summary>
      /// Returns the value of ReferenceNumber (at index 0).
      /// This method is obsolete, Use GetReferenceNumberAt(0) instead.
      /// </summary>
      internal an__35 GetReferenceNumber()
      {
         return GetReferenceNumberAt(0);
      }

      // RemoveReferenceNumberAt
      /// <summary>
      /// Removes the ReferenceNumber at index.
      /// </summary>
      internal void RemoveReferenceNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index);
      }

      //
      // This method is obsolete
      // RemoveReferenceNumber
      //
      /// <summary>
      /// Removes the first ReferenceNumber from the document (at index 0).
      /// This method is obsolete, Use RemoveReferenceNumberAt(0) instead.
      /// </summary>
      internal void RemoveReferenceNumber()
      {
         RemoveReferenceNumberAt(0);
      }

      // AddReferenceNumber
      /// <summary>
      /// Appends the ReferenceNumber to the end of the document.
      /// </summary>
      internal XmlNode AddReferenceNumber(an__35 newValue)
      {
         // A null value appends nothing and returns null, so callers cannot tell this apart from a
         // missing node by the return value alone.
         if (!newValue.IsNull())
         {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", newValue.ToString());
         }

         return null;
      }

      // InserReferenceNumberAt
      /// <summary>
      /// Inserts the new ReferenceNumber at the index.
      /// </summary>
      internal void InsertReferenceNumberAt(an__35 newValue, int index)
      {
         // A null value is silently ignored, and nothing is inserted.
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
         }
      }

      // ReplaceReferenceNumberAt
      /// <summary>
      /// Replaces the ReferenceNumber at index.
      /// </summary>
      internal void ReplaceReferenceNumberAt(an__35 newValue, int index)
      {
         // Unlike Add and Insert, there is no null check here; the value's ToString() is written
         // as-is.
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
      }

      //
      // Notes
      //

      internal static int NoteMinCount
      { 
         get
         {
            return 0;
         }
      }

      /// <summary>
      /// Declared maximum of 1. AddNote and InsertNoteAt do not check it.
      /// </summary>
      internal static int NoteMaxCount
      { 
         get
         {
            return 1;
         }   
      }

      internal int NoteCount
      { 
         get
         {
            return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Note");
         }   
      }

      internal an__70 Note
      { 
         get 
         {
            return GetNoteAt(0);
         }
      }

      // GetNoteMinCount
      /// <summary>
      /// Returns cardinality of Note
      /// </summary>
      internal static int GetNoteMinCount()
      {
         return 0;
      }

      // GetNoteMaxCount
      /// <summary>
      /// Returns cardinality of Note
      /// </summary>
      internal static int GetNoteMaxCount()
      {
         return 1;
      }

      // GetNoteCount
      /// <summary>
      /// Returns number of occurences in the data file.
      /// </summary>
      internal int GetNoteCount()
      {
         return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Note");
      }

      // HasNote
      /// <summary>
      /// Determines if there are any of Note in the data file.
      /// </summary>
      internal bool HasNote()
      {
	     return HasDomChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Note");
      }

      // NewNote
      /// <summary>
      /// Returns a new instance of Note but does not insert it into the document.
      /// Use AddNote(), InserNoteAt() or ReplaceNoteAt to do that.
      /// </summary>
      internal an__70 NewNote()
      {
         return new an__70();
      }

      // GetNoteAt
      /// <summary>
      /// Gets the Note at index.
      /// </summary>
      internal an__70 GetNoteAt(int index)
      {
         // The text is wrapped as a new object each call, so changing the returned value does not
         // change the document.
         return new an__70(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
      }

      // GetStartingNoteCursor
      /// <summary>
      /// Gets the beginning XmlNode which can be used to iterate through the
      /// Note values in the form of XmlNodes
      /// </summary>
      internal XmlNode GetStartingNoteCursor()
      {
         return GetDomFirstChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Note");
      }

      // GetAdvancedNoteCursor
      /// <summary>
      /// Gets the next Note node by passing in the curNode
      /// </summary>
      internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
      { 
        return GetDomNextChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Note", 
                  curNode);
      }

      // GetNoteValueAtCursor
      /// <summary>
      /// Gets the Note value at the specified XmlNode Cursor
      /// </summary>
      internal an__70 GetNoteValueAtCursor(XmlNode curNode)
      {
         // A cursor that has run past the last child is null, and reading it raises an
         // XmlException.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         return new an__70(curNode.InnerText);
      }

      //
      // This method is obsolete
      // GetNote
      //
      /// <summary>
      /// Returns the value of Note (at index 0).
      /// This method is obsolete, Use GetNoteAt(0) instead.
      /// </summary>
      internal an__70 GetNote()
      {
         return GetNoteAt(0);
      }

      // RemoveNoteAt
      /// <summary>
      /// Removes the Note at index.
      /// </summary>
      internal void RemoveNoteAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
      }

      //
      // This method is obsolete
      // RemoveNote
      //
      /// <summary>
      /// Removes the first Note from the document (at index 0).
      /// This method is obsolete, Use RemoveNoteAt(0) instead.
      /// </summary>
      internal void RemoveNote()
      {
         RemoveNoteAt(0);
      }

      // AddNote
      /// <summary>
      /// Appends the Note to the end of the document.
      /// </summary>
      internal XmlNode AddNote(an__70 newValue)
      {
         // A null value appends nothing and returns null.
         if (!newValue.IsNull())
         {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
         }

         return null;
      }

      // InserNoteAt
      /// <summary>
      /// Inserts the new Note at the index.
      /// </summary>
      internal void InsertNoteAt(an__70 newValue, int index)
      {
         // A null value is silently ignored, and nothing is inserted.
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
         }
      }

      // ReplaceNoteAt
      /// <summary>
      /// Replaces the Note at index.
      /// </summary>
      internal void ReplaceNoteAt(an__70 newValue, int index)
      {
         // There is no null check here, unlike Add and Insert.
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
      }
      //==============================================================================
      //
      //      Internal classes
      //
      //==============================================================================

      //==============================================================================
      // ReferenceNumberCollection
      //==============================================================================
      /// <summary>
      /// Enumerating in C# need a collection object to hold the Enumerator
      /// </summary>
      internal class ReferenceNumberCollection : System.Collections.IEnumerable
      {
         private NoteType parent;

         internal NoteType Parent
         {
            set
            {
               parent = value;
            }
         }

         System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
         {
            return (System.Collections.IEnumerator) this.GetEnumerator();
         }

         internal ReferenceNumberEnumerator GetEnumerator()
         {
            return new ReferenceNumberEnumerator(parent);
         }
      }

      //==============================================================================
      // ReferenceNumberEnumerator
      //==============================================================================
      /// <summary>
      /// The Enumerator used for enumerating through ReferenceNumber values.
      /// </summary>
      internal class ReferenceNumberEnumerator : System.Collections.IEnumerator
      {
         private readonly NoteType parent;
         private int nIndex;

         internal ReferenceNumberEnumerator(NoteType par)
         {
            parent = par;
            // Starts before the first element, so Current is invalid until MoveNext has returned
            // true.
            nIndex = -1;
         }

         internal an__35 Current 
         {
            get
            {
               return parent.GetReferenceNumberAt(nIndex);
            }
         }

         public void Reset()
         {
            nIndex = -1;
         }

         /// <summary>
         /// Compares against the live child count each time, so removing children during
         /// enumeration skips the one that shifts into the current index.
         /// </summary>
         public bool MoveNext() 
         {
            nIndex++; 
            return nIndex < parent.ReferenceNumberCount;
         }

         object System.Collections.IEnumerator.Current 
         {
            get
            {
               return (object) Current;
            }
         }
      }

      //==============================================================================
      // NoteCollection
      //==============================================================================
      /// <summary>
      /// Enumerating in C# need a collection object to hold the Enumerator
      /// </summary>
      internal class NoteCollection : System.Collections.IEnumerable
      {
         private NoteType parent;

         internal NoteType Parent
         {
            set
            {
               parent = value;
            }
         }

         System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
         {
            return (System.Collections.IEnumerator) this.GetEnumerator();
         }

         internal NoteEnumerator GetEnumerator()
         {
            return new NoteEnumerator(parent);
         }
      }

      //==============================================================================
      // NoteEnumerator
      //==============================================================================
      /// <summary>
      /// The Enumerator used for enumerating through Note values.
      /// </summary>
      internal class NoteEnumerator : System.Collections.IEnumerator
      {
         private readonly NoteType parent;
         private int nIndex;

         internal NoteEnumerator(NoteType par)
         {
            parent = par;
            nIndex = -1;
         }

         internal an__70 Current 
         {
            get
            {
               return parent.GetNoteAt(nIndex);
            }
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext() 
         {
            nIndex++; 
            // Compares against the live child count each time, so removing notes while enumerating
            // shifts the indices.
            return nIndex < parent.NoteCount;
         }

         object System.Collections.IEnumerator.Current 
         {
            get
            {
               return (object) Current;
            }
         }
      }
   }
}
