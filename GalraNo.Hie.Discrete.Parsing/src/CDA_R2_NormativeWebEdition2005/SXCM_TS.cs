using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Data;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	// ===========================
	//  SXCM_TS
	// ===========================
	internal class SXCM_TS : TS2
	{
		internal IVXB_TS Newlow()
		{
			// The new element is created in the same owner document but not attached; it joins the
			// tree only when passed to Addlow or InsertlowAt.
			return new IVXB_TS((XmlNode)domNode.OwnerDocument.CreateElement("low", "urn:hl7-org:v3"));
		}
		internal void Addlow(IVXB_TS newValue)
		{
			// Appends after any existing "low" children, so calling this twice gives two lows even
			// though lowMaxCount is 1.
			AppendDomElement("urn:hl7-org:v3", "low", newValue);
		}
		internal IVXB_TS Newhigh()
		{
			// Like Newlow, this only creates a detached "high" element in the HL7 v3 namespace;
			// Addhigh or InserthighAt attaches it.
			return new IVXB_TS((XmlNode)domNode.OwnerDocument.CreateElement("high", "urn:hl7-org:v3"));
		}
		internal void Addhigh(IVXB_TS newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "high", newValue);
		}
		internal void Addperiod(PQ newValue)
		{
			// Appends without checking periodMaxCount, so a second call leaves two period elements
			// in the tree.
			AppendDomElement("urn:hl7-org:v3", "period", newValue);
		}
		internal PQ Newperiod()
		{
			// Creates a detached "period" element; nothing changes in the tree until Addperiod or
			// InsertperiodAt is called.
			return new PQ((XmlNode)domNode.OwnerDocument.CreateElement("period", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Enumerating this walks the operator attribute through the parent set by
		/// SetCollectionParents; every constructor must call that, or enumeration fails on a null
		/// parent.
		/// </summary>
		internal operator2Collection Myoperator2s = new operator2Collection();
		internal SXCM_TS(XmlDocument doc) : base(doc)
		{
			// call setCollectionParents
			SetCollectionParents();
		} // constructor SXCM_TS
		internal SXCM_TS(XmlNode node) : base(node)
		{
			// call setCollectionParents
			SetCollectionParents();
		} // constructor SXCM_TS
		internal SXCM_TS(Node node) : base(node)
		{
			// call setCollectionParents
			SetCollectionParents();
		} // constructor SXCM_TS
		internal SXCM_TS(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			// call setCollectionParents
			SetCollectionParents();
		} // constructor SXCM_TS
		internal override void AdjustPrefix()
		{
			// The set operator is an XML attribute, so its prefix is adjusted here before the base
			// class handles the element's own prefix and the rest of the tree.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "operator"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "operator", curNode)) InternalAdjustPrefix(curNode, false);
			base.AdjustPrefix();
		}

		/* *** operator2 ******************************************************************** */
		
		// static getMinCount - Getter for operator minCount 
		internal static int Getoperator2MinCount()
		{
			return 0;
		}
		internal static int operator2MinCount
		{
			get
			{
				return 0;
			}
		}
		// static getMaxCount - Getter for operator maxCount 
		internal static int Getoperator2MaxCount()
		{
			return 1;
		}
		internal static int operator2MaxCount
		{
			get
			{
				return 1;
			}
		}
		// getCount - Count the number of occurances of operator 
		internal int Getoperator2Count()
		{
			// Attributes are unique by name on an element, so this count is only ever 0 or 1,
			// matching operator2MaxCount.
			return DomChildCount(Node.NodeType.Attribute, "", "operator");
		} // getoperator2Count
		internal int operator2Count
		{
			get
			{
				return DomChildCount(Node.NodeType.Attribute, "", "operator");
			}
		}
		// has - Does the object have this property? 
		internal bool Hasoperator2()
		{
			return HasDomChild(Node.NodeType.Attribute, "", "operator");
		}
		// new - Create a new non-NULL instance of operator 
		internal SetOperator Newoperator2()
		{
			return new SetOperator();
		} // newoperator2
		// getAt - Return the indexed occurance of operator 
		internal SetOperator Getoperator2At(int index)
		{
			// Reads the attribute's text and wraps it; index must be within operator2Count, and
			// since at most one attribute exists only index 0 can succeed.
			return new SetOperator(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "operator", index)));
		} // getoperator2At
		// getStarting - Return the Domcursor positioned at the first occurance of operator 
		internal XmlNode GetStartingoperator2Cursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, "", "operator");
		}
		// getAdvanced - Return the Domcursor positioned at the next occurance of operator 
		internal XmlNode GetAdvancedoperator2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, "", "operator", curNode);
		}
		// getValueAt - Return the value of operator 
		internal SetOperator Getoperator2ValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last occurrence, so this is reported as
			// out of range instead of wrapping a null value.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SetOperator(curNode.Value);
		} // getoperator2ValueAtCursor
		// get - Return the first occurance of operator 
		internal SetOperator Getoperator2()
		{
			return Getoperator2At(0);
		} // getoperator2
		internal SetOperator operator2
		{
			get
			{
				return Getoperator2At(0);
			}
		}
		// removeAt - Remove the indexed occurance of operator 
		internal void Removeoperator2At(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, "", "operator", index);
		} // removeoperator2At
		// remove - Remove the first occurance of operator 
		internal void Removeoperator2()
		{
			Removeoperator2At(0);
		} // removeoperator2
		// add - Append a new value to the operator collection 
		internal void Addoperator2(SetOperator newValue)
		{
			// A null operator value is ignored rather than written, so the attribute is simply
			// left absent.
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Attribute, "", "operator", newValue.ToString());
		} // addoperator2
		// addAt - Add new operator to the operator collection at index 
		internal void Insertoperator2At(SetOperator newValue, int index)
		{
			// As with Addoperator2, a null value leaves the element unchanged instead of adding an
			// empty attribute.
			if (!newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Attribute, "", "operator", index, newValue.ToString());
		} // insertoperator2At
		// setAt - Set operator new operator in the operator collection at index 
		internal void Replaceoperator2At(SetOperator newValue, int index)
		{
			// Unlike add and insert, this has no null check; the value's string form is written as
			// given.
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "operator", index, newValue.ToString());
		} // replaceoperator2At

		/* *** low ******************************************************************** */
		
		// static getMinCount - Getter for low minCount 
		internal static int GetlowMinCount()
		{
			// The low bound is the only required part: a minimum of one, while high, period and
			// operator may be absent.
			return 1;
		}
		internal static int lowMinCount
		{
			get
			{
				return 1;
			}
		}
		// static getMaxCount - Getter for low maxCount 
		internal static int GetlowMaxCount()
		{
			return 1;
		}
		internal static int lowMaxCount
		{
			get
			{
				return 1;
			}
		}
		// getCount - Count the number of occurances of low 
		internal int GetlowCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "low");
		} // getlowCount
		internal int lowCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "low");
			}
		}
		// has - Does the object have this property? 
		internal bool Haslow()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "low");
		}
		// getAt - Return the indexed occurance of low 
		internal SXCM_TS GetlowAt(int index)
		{
			// The child "low" element is wrapped as SXCM_TS, not the IVXB_TS that Newlow creates;
			// the wrapper shares the same XML node, so edits through it change this document.
			return new SXCM_TS(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "low", index));
		} // getlowAt
		// getStarting - Return the Domcursor positioned at the first occurance of low 
		internal XmlNode GetStartinglowCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "low");
		}
		// getAdvanced - Return the Domcursor positioned at the next occurance of low 
		internal XmlNode GetAdvancedlowCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "low", curNode);
		}
		// getValueAt - Return the value of low 
		internal SXCM_TS GetlowValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Wraps the node under the cursor directly; the result reads and writes the same XML
			// node.
			return new SXCM_TS(curNode);
		} // getlowValueAtCursor
		// get - Return the first occurance of low 
		internal SXCM_TS Getlow()
		{
			// Throws or wraps nothing useful when no low exists; check Haslow or lowCount first,
			// since only index 0 is valid for a single occurrence.
			return GetlowAt(0);
		} // getlow
		internal SXCM_TS low
		{
			get
			{
				return GetlowAt(0);
			}
		}
		// removeAt - Remove the indexed occurance of low 
		internal void RemovelowAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "low", index);
		} // removelowAt
		// remove - Remove the first occurance of low 
		internal void Removelow()
		{
			// Removes the first low only; because low is required, the element no longer meets
			// lowMinCount after this until a new one is added.
			RemovelowAt(0);
		} // removelow
		// addAt - Add new SXCM_TS to the low collection at index 
		internal void InsertlowAt(SXCM_TS newValue, int index)
		{
			// The index counts only "low" children, not all children of this element.
			InsertDomElementAt("urn:hl7-org:v3", "low", index, newValue);
		} // insertlowAt
		// setAt - Set low new SXCM_TS in the low collection at index 
		internal void ReplacelowAt(SXCM_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "low", index, newValue);
		} // replacelowAt

		/* *** high ******************************************************************** */
		
		// static getMinCount - Getter for high minCount 
		internal static int GethighMinCount()
		{
			return 0;
		}
		internal static int highMinCount
		{
			get
			{
				return 0;
			}
		}
		// static getMaxCount - Getter for high maxCount 
		internal static int GethighMaxCount()
		{
			return 1;
		}
		internal static int highMaxCount
		{
			get
			{
				return 1;
			}
		}
		// getCount - Count the number of occurances of high 
		internal int GethighCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "high");
		} // gethighCount
		internal int highCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "high");
			}
		}
		// has - Does the object have this property? 
		internal bool Hashigh()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "high");
		}
		// getAt - Return the indexed occurance of high 
		internal SXCM_TS GethighAt(int index)
		{
			// Like GetlowAt, the child is wrapped as SXCM_TS and shares the underlying node.
			return new SXCM_TS(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "high", index));
		} // highAt
		// getStarting - Return the Domcursor positioned at the first occurance of high 
		internal XmlNode GetStartinghighCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "high");
		}
		// getAdvanced - Return the Domcursor positioned at the next occurance of high 
		internal XmlNode GetAdvancedhighCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "high", curNode);
		}
		// getValueAt - Return the value of high 
		internal SXCM_TS GethighValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SXCM_TS(curNode);
		} // gethighValueAtCursor
		// get - Return the first occurance of high 
		internal SXCM_TS Gethigh()
		{
			// High is optional, so check Hashigh before reading to avoid an out-of-range index.
			return GethighAt(0);
		} // gethigh
		internal SXCM_TS high
		{
			get
			{
				return GethighAt(0);
			}
		}
		// removeAt - Remove the indexed occurance of high 
		internal void RemovehighAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "high", index);
		} // removehighAt
		// remove - Remove the first occurance of high 
		internal void Removehigh()
		{
			RemovehighAt(0);
		} // removehigh
		// addAt - Add new SXCM_TS to the high collection at index 
		internal void InserthighAt(SXCM_TS newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "high", index, newValue);
		} // inserthighAt
		// setAt - Set high new SXCM_TS in the high collection at index 
		internal void ReplacehighAt(SXCM_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "high", index, newValue);
		} // replacehighAt

		/* *** period ******************************************************************** */
		
		// static getMinCount - Getter for period minCount 
		internal static int GetperiodMinCount()
		{
			return 0;
		}
		internal static int periodMinCount
		{
			get
			{
				return 0;
			}
		}
		// static getMaxCount - Getter for period maxCount 
		internal static int GetperiodMaxCount()
		{
			return 1;
		}
		internal static int periodMaxCount
		{
			get
			{
				return 1;
			}
		}
		// getCount - Count the number of occurances of period 
		internal int GetperiodCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "period");
		} // getperiodCount
		internal int periodCount
		{
			get
			{
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "period");
			}
		}
		// has - Does the object have this property? 
		internal bool Hasperiod()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "period");
		}
		// getAt - Return the indexed occurance of period 
		internal PQ GetperiodAt(int index)
		{
			// The period is wrapped as PQ over the existing node; changes to it write through to
			// this document.
			return new PQ(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "period", index));
		} // periodAt
		// getStarting - Return the Domcursor positioned at the first occurance of period 
		internal XmlNode GetStartingperiodCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "period");
		}
		// getAdvanced - Return the Domcursor positioned at the next occurance of period 
		internal XmlNode GetAdvancedperiodCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "period", curNode);
		}
		// getValueAt - Return the value of period 
		internal PQ GetperiodValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new PQ(curNode);
		} // getperiodValueAtCursor
		// get - Return the first occurance of period 
		internal PQ Getperiod()
		{
			// Period is optional; confirm Hasperiod before calling.
			return GetperiodAt(0);
		} // getperiod
		internal PQ period
		{
			get
			{
				return GetperiodAt(0);
			}
		}
		// removeAt - Remove the indexed occurance of period 
		internal void RemoveperiodAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "period", index);
		} // removeperiodAt
		// remove - Remove the first occurance of period 
		internal void Removeperiod()
		{
			RemoveperiodAt(0);
		} // removeperiod
		// addAt - Add new PQ to the period collection at index 
		internal void InsertperiodAt(PQ newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "period", index, newValue);
		} // insertperiodAt
		// setAt - Set period new PQ in the period collection at index 
		internal void ReplaceperiodAt(PQ newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "period", index, newValue);
		} // replaceperiodAt
		
		// SetCollectionParents - Set parent relationships for this
		private void SetCollectionParents()
		{
			// Gives the operator collection its owning element so its enumerator can read the
			// attribute live.
			Myoperator2s.Parent = this;
		}
		internal class operator2Collection : System.Collections.IEnumerable
		{
			private SXCM_TS parent;
			internal SXCM_TS Parent
			{
				set
				{
					parent = value;
				}
			}
			internal operator2Enumerator GetEnumerator()
			{
				return new operator2Enumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		} // operator2Collection
		internal class operator2Enumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private SXCM_TS parent;
			internal operator2Enumerator(SXCM_TS par)
			{
				parent = par;
				// Starts before the first item, as IEnumerator requires; MoveNext must be called
				// before Current.
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// The count is read again on every step, so removing the operator while
				// enumerating ends iteration early instead of failing.
				return (nIndex < parent.operator2Count);
			}
			internal SetOperator Current
			{
				get
				{
					// Reads the attribute afresh at nIndex each time rather than caching a value.
					return (parent.Getoperator2At(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // operator2Enumerator
	} // SXCM_TS
} // CDA_R2_NormativeWebEdition_2005 namespace
