/*
 * Wraps an XML element and exposes its value attribute, which has no namespace, under the name
 * value2 as SchemaString values. Reads and writes go straight to the DOM through the base class's
 * attribute helpers. A nested collection enumerates the attribute by index once
 * SetCollectionParents has linked it in the constructor. AdjustPrefix handles the attribute before
 * deferring to the base class.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
   internal class TS2 : QTY
   {
      /// <summary>
      /// Created by a field initializer without a parent; every constructor links it to this
      /// instance.
      /// </summary>
      internal value2Collection Myvalue2s = new value2Collection();

      internal TS2(XmlDocument doc) : base(doc)
      {
        SetCollectionParents();
      }
      internal TS2(XmlNode node) : base(node)
      {
        SetCollectionParents();
      }
      internal TS2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
      {
        SetCollectionParents();
      }
      internal TS2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
      {
        SetCollectionParents();
      }

      /// <summary>
      /// Adjusts the prefix of the value attribute, then this element via the base class.
      /// </summary>
      internal override void AdjustPrefix()
      {
         XmlNode curNode;
         
         // For each Attribute, set its prefix based on its uri.
         curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
         while (curNode != null)
         {
            // Passes false here, where element children in the same library pass true.
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", curNode);
         }
         
         base.AdjustPrefix();
      }
      
      
      
//
// value
//
      internal static int Getvalue2MinCount()
      {
         // The attribute is optional: zero to one occurrence. Nothing here checks counts against
         // these limits.
         return 0;
      }
      internal static int value2MinCount
      {
         get
         {
            return 0;
         }
      }
      
      internal static int Getvalue2MaxCount()
      {
         return 1;
      }
      internal static int value2MaxCount
      {
         get
         {
            return 1;
         }
      }
      
      internal int Getvalue2Count()
      {
         // XML allows at most one attribute with a given name and namespace, so this count is 0 or
         // 1.
         return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
      }
      internal int value2Count
      {
         get
         {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
         }
      }
      
      internal bool Hasvalue2()
      {
         return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
      }
      
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newvalue2()
      {
        // Returns a new SchemaString not tied to any node. Nothing is written until it is passed
        // to Addvalue2, Insertvalue2At or Replacevalue2At.
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        
      }
      
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getvalue2At(int index)
      {
         // Reads the attribute's text through GetDomNodeValue and wraps it. Since only one such
         // attribute can exist, index 0 is the only meaningful position.
         return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index)));
      }
      
      internal XmlNode GetStartingvalue2Cursor()
      {
         return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value");
      }
      
      internal XmlNode GetAdvancedvalue2Cursor(XmlNode curNode)
      {
        return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", curNode);
      }
      
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getvalue2ValueAtCursor(XmlNode curNode)
      {
         // A null cursor means there is no value attribute, or the walk went past it, so an
         // XmlException is thrown.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }
         // Takes the text straight from the node's Value.
         return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
      }
      
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getvalue2()
      {
         // The single attribute, read through Getvalue2At with index 0.
         return Getvalue2At(0);
      }
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString value2
      {
         get
         {
            return Getvalue2At(0);
         }
      }
      
      internal void Removevalue2At(int index)
      {
         RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index);
      }
      
      internal void Removevalue2()
      {
         Removevalue2At(0);
      }
      
      internal void Addvalue2(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
      {
         // A SchemaString marked as null is skipped, so no attribute is created for it.
         if (!newValue.IsNull())
         {
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", newValue.ToString());
         }
      }
      
      internal void Insertvalue2At(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
      {
         // Same null check as Addvalue2; nothing is inserted for a null value.
         if (!newValue.IsNull())
         {
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index, newValue.ToString());
         }
      }
      
      internal void Replacevalue2At(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
      {
         // Writes the value's string form over the attribute at the given index.
         ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "value", index, newValue.ToString());
      }

      /// <summary>
      /// Gives the collection its parent. Without this, its enumerator would throw on the first
      /// MoveNext.
      /// </summary>
      private void SetCollectionParents() {
        this.Myvalue2s.Parent = this;
      }

      #region Nested Class value2Enumerator

      /// <summary>
      /// Index walk bounded by value2Count, re-read on each MoveNext. With the attribute present,
      /// MoveNext returns true once and then false.
      /// </summary>
      internal class value2Enumerator: IEnumerator
      {
         private int nIndex;
         private TS2 parent;

         internal value2Enumerator(TS2 par)
         {
            parent = par;
            nIndex = -1;
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext()
         {
            nIndex++;
            return (nIndex < parent.value2Count);
         }

         internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
         {
            get
            {
               // Each read builds a new SchemaString from the attribute's current text.
               return(parent.Getvalue2At(nIndex));
            }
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

      #region Nested Class value2Collection

      /// <summary>
      /// Back-reference only; each GetEnumerator call returns a new enumerator, so foreach yields
      /// SchemaString values.
      /// </summary>
      internal class value2Collection: IEnumerable
      {
         private TS2 parent;
         internal TS2 Parent
         {
            set { parent = value; }
         }

         internal value2Enumerator GetEnumerator()
         {
            return new value2Enumerator(parent);
         }

         System.Collections.IEnumerator IEnumerable.GetEnumerator()
         {
             return GetEnumerator();
         }
      }
    
      #endregion

   }
}
