/*
 * Wraps an XML element that carries an optional unnamespaced operator attribute on top of the
 * integer content handled by INT3, exposing that attribute as a SetOperator through
 * attribute-typed DOM queries. Each read parses the attribute text into a new SetOperator, and
 * writes store newValue.ToString(). A nested collection and enumerator allow foreach over the
 * attribute, which can occur at most once. IVL_INT builds on this class and chains into its
 * AdjustPrefix.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Datatypes;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
internal class SXCM_INT : INT3
{
	/// <summary>
	/// Enumerable view over the operator attribute; it becomes usable once SetCollectionParents,
	/// called by each constructor here, sets its parent.
	/// </summary>
	internal operator2Collection Myoperator2s = new operator2Collection();
	internal SXCM_INT(XmlDocument doc) : base(doc){SetCollectionParents();}
	internal SXCM_INT(XmlNode node) : base(node){SetCollectionParents();}
	internal SXCM_INT(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node){SetCollectionParents();}
	internal SXCM_INT(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name){SetCollectionParents();}
	#region operator Attribute
	/// <summary>
	/// Runs InternalAdjustPrefix with false on the operator attribute, then lets INT3 handle its
	/// own content; IVL_INT reaches this only after processing its child elements.
	/// </summary>
	internal override void AdjustPrefix()
	{
	for (XmlNode curNode1 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator"); curNode1 != null;
	     curNode1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", curNode1))
	    	{
	    		GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode1, false);
	    	}
	base.AdjustPrefix();
	}
	/// <summary>
	/// Bounds of zero to one match XML, which allows one attribute of a given name per element, so
	/// the count is always 0 or 1.
	/// </summary>
	internal static int Getoperator2MinCount() {return 0;}
	internal static int operator2MinCount{get { return 0; } }

	internal static int Getoperator2MaxCount() {return 1;}
	internal static int operator2MaxCount{get { return 1; } }

	internal int Getoperator2Count()
	{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
	}
	internal int operator2Count
	{
		get
		{
		return  DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
		}
	}
	internal bool Hasoperator2()
	{
		return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
	}
	internal SetOperator Newoperator2()
	{
		return new SetOperator();
	}
	/// <summary>
	/// Reads the attribute text through GetDomNodeValue and wraps it in a new SetOperator; the
	/// cursor variant below reads curNode.Value directly instead.
	/// </summary>
	internal SetOperator Getoperator2At(int index)
	{
		return new SetOperator(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index)));
	}

	internal XmlNode GetStartingoperator2Cursor()
	{
		return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator");
	}

	internal XmlNode GetAdvancedoperator2Cursor(XmlNode curNode)
	{
		return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", curNode);
	}

	/// <summary>
	/// A null cursor, which is what the advance step returns past the last match, raises
	/// XmlException.
	/// </summary>
	internal  SetOperator Getoperator2ValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new XmlException("Out of range");
		return new SetOperator(curNode.Value);
	}
	/// <summary>
	/// Getoperator2 and operator2 read index 0; check Hasoperator2 first, since the attribute is
	/// optional.
	/// </summary>
	internal SetOperator Getoperator2()
	{
		return Getoperator2At(0);
	}
	internal SetOperator operator2
	{
		get
		{
			return Getoperator2At(0);
		}
	}
	internal void Removeoperator2At(int index)
	{
		RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index);
	}
	internal void Removeoperator2()
	{
		Removeoperator2At(0);
	}
	/// <summary>
	/// A SetOperator that reports IsNull is skipped, so no attribute is written and the call
	/// returns without error; otherwise its ToString text becomes the attribute value.
	/// InsertDomChildAt below follows the same rule.
	/// </summary>
	internal void Addoperator2(SetOperator newValue)
	{
		if (!newValue.IsNull())
		AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", newValue.ToString());
	}
	internal void Insertoperator2At(SetOperator newValue, int index)
	{
		if (!newValue.IsNull())
		InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index, newValue.ToString());
	}
	internal void Replaceoperator2At(SetOperator newValue, int index)
	{
		ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "operator", index, newValue.ToString());
	}
    #endregion /*operator Attribute*/
	#region Collections Methods
    private void SetCollectionParents()
    {
		Myoperator2s.Parent = this;
    }
	#endregion Collections Methods
	#region Public member Collections accessors
    internal class operator2Collection : IEnumerable
    {
        SXCM_INT parent;
        internal SXCM_INT Parent {set { parent = value; }}
        internal operator2Enumerator GetEnumerator()
        {
            return new operator2Enumerator(parent);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    internal class operator2Enumerator : IEnumerator
    {
        int nIndex;
        SXCM_INT parent;
        internal operator2Enumerator(SXCM_INT par)
        {
            parent = par;
            nIndex = -1;
        }
        public void Reset()
        {
            nIndex = -1;
        }
        /// <summary>
        /// Re-reads operator2Count on each step; with the attribute present the loop runs once (0
        /// &lt; 1), and without it not at all.
        /// </summary>
        public bool MoveNext()
        {
            nIndex++;
            return(nIndex < parent.operator2Count);
        }
        internal SetOperator Current
        {
            get
            {
                return(parent.Getoperator2At(nIndex));
            }
        }
        Object IEnumerator.Current
        {
            get
            {
                return Current;
            }
        }

    }
	#endregion Public member Collections accessors
}
} //end of root namespace
