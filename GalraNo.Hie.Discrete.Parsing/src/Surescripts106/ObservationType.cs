using System;
using System.Xml;

using System.Collections;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 
{
   /// <summary>
   /// Wraps an observation element holding up to 10 Measurement children and at most one
   /// ObservationNotes text child.
   /// </summary>
   internal class ObservationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
   {
      /// <summary>
      /// Both collections need SetCollectionParents, which every constructor calls; a null parent
      /// makes MoveNext throw.
      /// </summary>
      internal MeasurementCollection MyMeasurements = new MeasurementCollection();

      internal ObservationNotesCollection MyObservationNotess = new ObservationNotesCollection();

      internal ObservationType(XmlDocument doc) : base(doc)
      {
         SetCollectionParents();
      }

      internal ObservationType(XmlNode node) : base(node)
      {
         SetCollectionParents();
      }

      internal ObservationType(Node node) : base(node)
      {
         SetCollectionParents();
      }

      internal ObservationType(Document doc, String namespaceURI, String prefix, 
           String name) :base(doc, namespaceURI, prefix, name)
      {
         SetCollectionParents();
      }

      /// <summary>
      /// Measurement children are complex, so after fixing each one's own prefix the call recurses
      /// into it to fix its descendants. ObservationNotes are plain text and need no recursion.
      /// </summary>
      internal override void AdjustPrefix()
      {
         for (XmlNode childNode = GetDomFirstChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "Measurement");
            childNode != null;
            childNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "Measurement",
            childNode))
         {
            InternalAdjustPrefix(childNode, true);

            new MeasurementType(childNode).AdjustPrefix();

         }

         for (XmlNode childNode = GetDomFirstChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "ObservationNotes");
            childNode != null;
            childNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging",
            "ObservationNotes",
            childNode))
         {
            InternalAdjustPrefix(childNode, true);
         }

      }

		/// <summary>
		/// Marks the element with xsi:type ObservationType. The cast fails if the wrapped node is
		/// not an element.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement domElem = (XmlElement) domNode;
			domElem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ObservationType");
		}
      private void SetCollectionParents()
      {
         MyMeasurements.Parent = this;
         MyObservationNotess.Parent = this;
      }

      //
      // Measurement
      //

      internal static int MeasurementMinCount
      { 
         get
         {
            return 0;
         }
      }

      /// <summary>
      /// Declared maximum of 10. AddMeasurement and InsertMeasurementAt do not enforce it.
      /// </summary>
      internal static int MeasurementMaxCount
      { 
         get
         {
            return 10;
         }   
      }

      internal int MeasurementCount
      { 
         get
         {
            return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Measurement");
         }   
      }

      internal MeasurementType Measurement
      { 
         get 
         {
            return GetMeasurementAt(0);
         }
      }

      // GetMeasurementMinCount
      /// <summary>
      /// Returns cardinality of Measurement
      /// </summary>
      internal static int GetMeasurementMinCount()
      {
         return 0;
      }

      // GetMeasurementMaxCount
      /// <summary>
      /// Returns cardinality of Measurement
      /// </summary>
      internal static int GetMeasurementMaxCount()
      {
         return 10;
      }

      // GetMeasurementCount
      /// <summary>
      /// Returns number of occurences in the data file.
      /// </summary>
      internal int GetMeasurementCount()
      {
         return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Measurement");
      }

      // HasMeasurement
      /// <summary>
      /// Determines if there are any of Measurement in the data file.
      /// </summary>
      internal bool HasMeasurement()
      {
	     return HasDomChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Measurement");
      }

      // NewMeasurement
      /// <summary>
      /// Returns a new instance of Measurement but does not insert it into the document.
      /// Use AddMeasurement(), InserMeasurementAt() or ReplaceMeasurementAt to do that.
      /// </summary>
      internal MeasurementType NewMeasurement()
      {
         // Creates the element in the same owner document but leaves it detached; it only appears
         // in the tree after Add, Insert or Replace.
         return new MeasurementType((XmlNode) domNode.OwnerDocument.CreateElement("Measurement", "http://www.surescripts.com/messaging")); 
      }

      // GetMeasurementAt
      /// <summary>
      /// Gets the Measurement at index.
      /// </summary>
      internal MeasurementType GetMeasurementAt(int index)
      {
         // Wraps the live child node, so edits to the returned MeasurementType change the document
         // directly.
         return new MeasurementType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Measurement", index));
      }

      // GetStartingMeasurementCursor
      /// <summary>
      /// Gets the beginning XmlNode which can be used to iterate through the
      /// Measurement values in the form of XmlNodes
      /// </summary>
      internal XmlNode GetStartingMeasurementCursor()
      {
         return GetDomFirstChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Measurement");
      }

      // GetAdvancedMeasurementCursor
      /// <summary>
      /// Gets the next Measurement node by passing in the curNode
      /// </summary>
      internal XmlNode GetAdvancedMeasurementCursor(XmlNode curNode)
      { 
        return GetDomNextChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "Measurement", 
                  curNode);
      }

      // GetMeasurementValueAtCursor
      /// <summary>
      /// Gets the Measurement value at the specified XmlNode Cursor
      /// </summary>
      internal MeasurementType GetMeasurementValueAtCursor(XmlNode curNode)
      {
         // A cursor past the last Measurement is null, and reading it throws XmlException.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         return new MeasurementType(curNode);
      }

      //
      // This method is obsolete
      // GetMeasurement
      //
      /// <summary>
      /// Returns the value of Measurement (at index 0).
      /// This method is obsolete, Use GetMeasurementAt(0) instead.
      /// </summary>
      internal MeasurementType GetMeasurement()
      {
         return GetMeasurementAt(0);
      }

      // RemoveMeasurementAt
      /// <summary>
      /// Removes the Measurement at index.
      /// </summary>
      internal void RemoveMeasurementAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Measurement", index);
      }

      //
      // This method is obsolete
      // RemoveMeasurement
      //
      /// <summary>
      /// Removes all Measurement from the document.
      /// This method is obsolete.
      /// </summary>
      internal void RemoveMeasurement()
      {
         // Removes all Measurement children by deleting index 0 until none remain. This differs
         // from RemoveObservationNotes, which removes only the first.
         while (HasMeasurement())
         {
            // Always index 0, because each removal shifts the remaining children down by one.
            RemoveMeasurementAt(0);
         }
      }

      // AddMeasurement
      /// <summary>
      /// Appends the Measurement to the end of the document.
      /// </summary>
      internal XmlNode AddMeasurement(MeasurementType newValue)
      {
         // The element is passed in whole and is not written as text, so its own children are
         // kept.
         return AppendDomElement("http://www.surescripts.com/messaging", "Measurement", newValue); 
      }

      // InserMeasurementAt
      /// <summary>
      /// Inserts the new Measurement at the index.
      /// </summary>
      internal void InsertMeasurementAt(MeasurementType newValue, int index)
      {
         InsertDomElementAt("http://www.surescripts.com/messaging", "Measurement", index, newValue);
      }

      // ReplaceMeasurementAt
      /// <summary>
      /// Replaces the Measurement at index.
      /// </summary>
      internal void ReplaceMeasurementAt(MeasurementType newValue, int index)
      {
         ReplaceDomElementAt("http://www.surescripts.com/messaging", "Measurement", index, newValue);
      }

      //
      // ObservationNotes
      //

      internal static int ObservationNotesMinCount
      { 
         get
         {
            return 0;
         }
      }

      /// <summary>
      /// Declared maximum of 1. AddObservationNotes does not check it.
      /// </summary>
      internal static int ObservationNotesMaxCount
      { 
         get
         {
            return 1;
         }   
      }

      internal int ObservationNotesCount
      { 
         get
         {
            return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ObservationNotes");
         }   
      }

      internal an__140 ObservationNotes
      { 
         get 
         {
            return GetObservationNotesAt(0);
         }
      }

      // GetObservationNotesMinCount
      /// <summary>
      /// Returns cardinality of ObservationNotes
      /// </summary>
      internal static int GetObservationNotesMinCount()
      {
         return 0;
      }

      // GetObservationNotesMaxCount
      /// <summary>
      /// Returns cardinality of ObservationNotes
      /// </summary>
      internal static int GetObservationNotesMaxCount()
      {
         return 1;
      }

      // GetObservationNotesCount
      /// <summary>
      /// Returns number of occurences in the data file.
      /// </summary>
      internal int GetObservationNotesCount()
      {
         return DomChildCount(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ObservationNotes");
      }

      // HasObservationNotes
      /// <summary>
      /// Determines if there are any of ObservationNotes in the data file.
      /// </summary>
      internal bool HasObservationNotes()
      {
	     return HasDomChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ObservationNotes");
      }

      // NewObservationNotes
      /// <summary>
      /// Returns a new instance of ObservationNotes but does not insert it into the document.
      /// Use AddObservationNotes(), InserObservationNotesAt() or ReplaceObservationNotesAt to do that.
      /// </summary>
      internal an__140 NewObservationNotes()
      {
         return new an__140();
      }

      // GetObservationNotesAt
      /// <summary>
      /// Gets the ObservationNotes at index.
      /// </summary>
      internal an__140 GetObservationNotesAt(int index)
      {
         // The text is wrapped as a new object each call, so changes to the result are not written
         // back.
         return new an__140(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationNotes", index)));
      }

      // GetStartingObservationNotesCursor
      /// <summary>
      /// Gets the beginning XmlNode which can be used to iterate through the
      /// ObservationNotes values in the form of XmlNodes
      /// </summary>
      internal XmlNode GetStartingObservationNotesCursor()
      {
         return GetDomFirstChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ObservationNotes");
      }

      // GetAdvancedObservationNotesCursor
      /// <summary>
      /// Gets the next ObservationNotes node by passing in the curNode
      /// </summary>
      internal XmlNode GetAdvancedObservationNotesCursor(XmlNode curNode)
      { 
        return GetDomNextChild(NodeType.Element, 
                  "http://www.surescripts.com/messaging",
                  "ObservationNotes", 
                  curNode);
      }

      // GetObservationNotesValueAtCursor
      /// <summary>
      /// Gets the ObservationNotes value at the specified XmlNode Cursor
      /// </summary>
      internal an__140 GetObservationNotesValueAtCursor(XmlNode curNode)
      {
         // A null cursor throws XmlException instead of yielding an empty value.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         return new an__140(curNode.InnerText);
      }

      //
      // This method is obsolete
      // GetObservationNotes
      //
      /// <summary>
      /// Returns the value of ObservationNotes (at index 0).
      /// This method is obsolete, Use GetObservationNotesAt(0) instead.
      /// </summary>
      internal an__140 GetObservationNotes()
      {
         return GetObservationNotesAt(0);
      }

      // RemoveObservationNotesAt
      /// <summary>
      /// Removes the ObservationNotes at index.
      /// </summary>
      internal void RemoveObservationNotesAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationNotes", index);
      }

      //
      // This method is obsolete
      // RemoveObservationNotes
      //
      /// <summary>
      /// Removes the first ObservationNotes from the document (at index 0).
      /// This method is obsolete, Use RemoveObservationNotesAt(0) instead.
      /// </summary>
      internal void RemoveObservationNotes()
      {
         RemoveObservationNotesAt(0);
      }

      // AddObservationNotes
      /// <summary>
      /// Appends the ObservationNotes to the end of the document.
      /// </summary>
      internal XmlNode AddObservationNotes(an__140 newValue)
      {
         // A null value appends nothing and returns null.
         if (!newValue.IsNull())
         {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationNotes", newValue.ToString());
         }

         return null;
      }

      // InserObservationNotesAt
      /// <summary>
      /// Inserts the new ObservationNotes at the index.
      /// </summary>
      internal void InsertObservationNotesAt(an__140 newValue, int index)
      {
         // A null value is silently ignored, and nothing is inserted.
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationNotes", index, newValue.ToString());
         }
      }

      // ReplaceObservationNotesAt
      /// <summary>
      /// Replaces the ObservationNotes at index.
      /// </summary>
      internal void ReplaceObservationNotesAt(an__140 newValue, int index)
      {
         // There is no null check here, unlike Add and Insert.
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationNotes", index, newValue.ToString());
      }
      //==============================================================================
      //
      //      Internal classes
      //
      //==============================================================================

      //==============================================================================
      // MeasurementCollection
      //==============================================================================
      /// <summary>
      /// Enumerating in C# need a collection object to hold the Enumerator
      /// </summary>
      internal class MeasurementCollection : System.Collections.IEnumerable
      {
         private ObservationType parent;

         internal ObservationType Parent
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

         internal MeasurementEnumerator GetEnumerator()
         {
            return new MeasurementEnumerator(parent);
         }
      }

      //==============================================================================
      // MeasurementEnumerator
      //==============================================================================
      /// <summary>
      /// The Enumerator used for enumerating through MeasurementType objects.
      /// </summary>
      internal class MeasurementEnumerator : System.Collections.IEnumerator
      {
         private readonly ObservationType parent;
         private int nIndex;

         internal MeasurementEnumerator(ObservationType par)
         {
            parent = par;
            // Starts before the first element, so Current is invalid until MoveNext has returned
            // true.
            nIndex = -1;
         }

         internal MeasurementType Current 
         {
            get
            {
               return parent.GetMeasurementAt(nIndex);
            }
         }

         public void Reset()
         {
            nIndex = -1;
         }

         /// <summary>
         /// Reads the live count each step, so adding or removing measurements during enumeration
         /// changes what is visited.
         /// </summary>
         public bool MoveNext() 
         {
            nIndex++; 
            return nIndex < parent.MeasurementCount;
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
      // ObservationNotesCollection
      //==============================================================================
      /// <summary>
      /// Enumerating in C# need a collection object to hold the Enumerator
      /// </summary>
      internal class ObservationNotesCollection : System.Collections.IEnumerable
      {
         private ObservationType parent;

         internal ObservationType Parent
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

         internal ObservationNotesEnumerator GetEnumerator()
         {
            return new ObservationNotesEnumerator(parent);
         }
      }

      //==============================================================================
      // ObservationNotesEnumerator
      //==============================================================================
      /// <summary>
      /// The Enumerator used for enumerating through ObservationNotes values.
      /// </summary>
      internal class ObservationNotesEnumerator : System.Collections.IEnumerator
      {
         private readonly ObservationType parent;
         private int nIndex;

         internal ObservationNotesEnumerator(ObservationType par)
         {
            parent = par;
            // Starts before the first element, so Current is invalid until MoveNext has returned
            // true.
            nIndex = -1;
         }

         internal an__140 Current 
         {
            get
            {
               return parent.GetObservationNotesAt(nIndex);
            }
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext() 
         {
            nIndex++; 
            return nIndex < parent.ObservationNotesCount;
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
