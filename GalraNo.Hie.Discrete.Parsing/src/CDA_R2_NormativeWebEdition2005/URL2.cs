/*
 * Wraps nodes of an XML DOM in typed accessors and checks attribute strings against fixed code
 * lists. URL2 exposes an optional "value" attribute with no namespace. TEL adds to it an optional
 * "use" attribute and any number of "useablePeriod" child elements in the "urn:hl7-org:v3"
 * namespace, each wrapped as SXCM_TS. Getters, counts and mutators all call inherited DOM helpers
 * on each use, so they reflect the document as it currently stands. Every constructor points the
 * nested collections at the new instance so that foreach can enumerate them. The SchemaString
 * subclasses at the end reject, at construction, any string that is not in their own list.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Collections;
	using System.Linq;
	using System.Xml;
	using System.Xml.XPath;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	


	/// <summary>
	/// Holds no attribute data in fields; every value2 member reads or writes the "value" attribute
	/// (empty namespace URI) on the wrapped node through the inherited DOM helpers.
	/// </summary>
	internal class URL2 : ANY
	{ 
		/// <summary>
		/// The field initializer runs before the constructor body, so this collection has no parent
		/// until SetCollectionParents runs at the end of each constructor.
		/// </summary>
		internal URL2.value2Collection Myvalue2s = new URL2.value2Collection();

		#region Constructors
		/// <summary>
		/// Each of the four constructors forwards its arguments to ANY and then wires the
		/// collection; a constructor added without the SetCollectionParents call would leave
		/// enumeration over Myvalue2s with a null parent.
		/// </summary>
		internal URL2(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		
		internal URL2(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal URL2(Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal URL2(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI,  prefix,  name)
		{
			SetCollectionParents();
		}

		#endregion
	
	
		/// <summary>
		/// Adjusts each "value" attribute with false as the second argument (TEL passes true for
		/// its child elements), then calls the base class so inherited attributes are handled after
		/// this class's own.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Cursor walk: start from the first matching attribute and step with GetDomNextChild
			// until it returns null.
			for (XmlNode aNode2= this.GetDomFirstChild(Node.NodeType.Attribute, "", "value");  aNode2 != null; aNode2 = this.GetDomNextChild(Node.NodeType.Attribute, "", "value", aNode2))
			{
				Node.InternalAdjustPrefix(aNode2, false);
			}
			base.AdjustPrefix();
		}
		
		#region Methods for value2s

		/// <summary>
		/// These bounds are only reported; none of the add or insert methods in this class consult
		/// them.
		/// </summary>
		internal static int Getvalue2MinCount()
		{
			return 0;
		}
		
		internal static int value2MinCount  {  get  {  return 0;  }  }
	     
		internal static int Getvalue2MaxCount()
		{
			return 1;
		}
		
		internal static int value2MaxCount  {  get  {  return 1;  }  }
	      
		/// <summary>
		/// The count is re-queried from the DOM on every call. An XML element cannot carry two
		/// attributes with the same name, so the result is 0 or 1.
		/// </summary>
		internal int Getvalue2Count()
		{
			return this.DomChildCount(Node.NodeType.Attribute, "", "value");
		}
		
		internal int value2Count	 {  get 		{ return this.DomChildCount(Node.NodeType.Attribute, "", "value"); }  }
		
		internal bool Hasvalue2()
		{
			return this.HasDomChild(Node.NodeType.Attribute, "", "value");
		}
		
		/// <summary>
		/// Returns a default SchemaString that is not attached to the document; nothing reaches the
		/// DOM until a value is passed to Addvalue2, Insertvalue2At or Replacevalue2At.
		/// </summary>
		internal SchemaString Newvalue2()
		{
			return new SchemaString();
		}
		
		/// <summary>
		/// Builds a new SchemaString from the attribute's text only, not from the node, so changing
		/// the returned object does not write back to the attribute.
		/// </summary>
		internal SchemaString Getvalue2At(int index)
		{
			return new SchemaString(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Attribute, "", "value", index))); 
		}

		/// <summary>
		/// Cursor protocol: take the start node, read it with Getvalue2ValueAtCursor, then step
		/// with GetAdvancedvalue2Cursor; a null cursor marks the end.
		/// </summary>
		internal XmlNode GetStartingvalue2Cursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Attribute, "", "value");
		}
		
		internal System.Xml.XmlNode GetAdvancedvalue2Cursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Attribute, "", "value", curNode);
		}
		
		/// <summary>
		/// A null cursor means the walk has ended, so callers must test for null before reading;
		/// passing null throws XmlException instead of returning an empty value.
		/// </summary>
		internal SchemaString Getvalue2ValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Shortcut for index 0, which is the only index the 0..1 bound allows.
		/// </summary>
		internal SchemaString Getvalue2()
		{
			return Getvalue2At(0);
		}
	
		internal SchemaString value2
		{
			get
				{
					return Getvalue2At(0);
				}
		}
	
		internal void Removevalue2At(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Attribute, "", "value", index);
		}

		/// <summary>
		/// Removing index 0 is enough here, because at most one "value" attribute can exist;
		/// compare RemoveuseablePeriod in TEL, which loops.
		/// </summary>
		internal void Removevalue2()
		{
			Removevalue2At(0);
		}

		/// <summary>
		/// A value whose IsNull() is true is silently dropped; otherwise its ToString() text
		/// becomes the attribute value.
		/// </summary>
		internal void Addvalue2(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Attribute, "", "value", newValue.ToString());
		}
	
		internal void Insertvalue2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Attribute, "",  "value", index, newValue.ToString());
		}
	
		/// <summary>
		/// Unlike Add and Insert, this writes newValue.ToString() without an IsNull check.
		/// </summary>
		internal void Replacevalue2At(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Attribute, "",  "value", index, newValue.ToString());
		}
#endregion

		/// <summary>
		/// Private and non-virtual. TEL declares its own method with the same name, and each
		/// constructor level calls the method of its own class, so a TEL instance ends up with
		/// URL2's collection and both of TEL's collections wired.
		/// </summary>
		void SetCollectionParents()
		{
			Myvalue2s.Parent = this;
		}

		/// <summary>
		/// Holds only the parent reference. Each GetEnumerator call returns a fresh enumerator, so
		/// the same collection can be iterated repeatedly or in nested loops.
		/// </summary>
		internal class value2Collection : IEnumerable 
		{
			URL2 parent;
			internal URL2 Parent { set {	parent = value; }}
			
			/// <summary>
			/// The strongly typed overload lets foreach yield SchemaString without a cast; the
			/// explicit IEnumerable version below forwards to it.
			/// </summary>
			internal URL2.value2Enumerator GetEnumerator()
			{
				return new value2Enumerator(parent);
			}
			
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
	
		/// <summary>
		/// Index-based and stateless apart from nIndex; it never caches the values.
		/// </summary>
		internal class value2Enumerator : IEnumerator 
		{
			int nIndex;
			URL2 parent;
			internal value2Enumerator(URL2 par)
			{
				parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// Re-reads value2Count on every step, so attributes removed during iteration shorten
			/// the walk rather than invalidating it. Example: with one attribute, the first call
			/// moves nIndex to 0 and returns 0 &lt; 1 = true; the second moves it to 1 and returns
			/// false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.value2Count);
			}
			
			internal SchemaString Current
			{
				get 
				{
					return(parent.Getvalue2At(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get 
				{
					return( Current );
				}
			}
		}



	} 

	/// <summary>
	/// Everything from URL2 (the "value" attribute and its collection) is inherited. This class
	/// adds the "use" attribute and the repeatable "useablePeriod" elements in "urn:hl7-org:v3".
	/// </summary>
	internal class TEL : URL2
	{ 
		internal TEL.useCollection Myuses = new TEL.useCollection();
		/// <summary>
		/// Enumerates useablePeriod elements; like the other collections, it is unusable until
		/// SetCollectionParents has set its parent.
		/// </summary>
		internal TEL.useablePeriodCollection MyuseablePeriods = new TEL.useablePeriodCollection();

		#region Constructors
		internal TEL(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		
		internal TEL(System.Xml.XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal TEL(Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		internal TEL(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI,  prefix,  name)
		{
			SetCollectionParents();
		}

		#endregion
	
	
		/// <summary>
		/// Order: "use" attributes first, then each useablePeriod element together with its own
		/// content, then URL2's version, which handles "value" before deferring to ANY.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode aNode2= this.GetDomFirstChild(Node.NodeType.Attribute, "", "use");  aNode2 != null; aNode2 = this.GetDomNextChild(Node.NodeType.Attribute, "", "use", aNode2))
			{
				Node.InternalAdjustPrefix(aNode2, false);
			}

			for (XmlNode aNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3",  "useablePeriod");  aNode != null; aNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3",  "useablePeriod", aNode))
			{
				Node.InternalAdjustPrefix(aNode, true);
				// Wrapping the element as SXCM_TS lets that type adjust its own attributes and
				// children recursively; the wrapper is discarded afterwards.
				new GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.SXCM_TS(aNode).AdjustPrefix(); // urn:hl7-org:v3
			}
			base.AdjustPrefix();
		}
		
		#region Methods for uses

		internal static int GetuseMinCount()
		{
			return 0;
		}
		
		/// <summary>
		/// Same 0..1 bounds as "value"; again, they are reported but not enforced by Adduse or
		/// InsertuseAt.
		/// </summary>
		internal static int useMinCount  {  get  {  return 0;  }  }
	     
		internal static int GetuseMaxCount()
		{
			return 1;
		}
		
		internal static int useMaxCount  {  get  {  return 1;  }  }
	      
		internal int GetuseCount()
		{
			return this.DomChildCount(Node.NodeType.Attribute, "", "use");
		}
		
		internal int useCount	 {  get 		{ return this.DomChildCount(Node.NodeType.Attribute, "", "use"); }  }
		
		internal bool Hasuse()
		{
			return this.HasDomChild(Node.NodeType.Attribute, "", "use");
		}
		
		internal SchemaString Newuse()
		{
			return new SchemaString();
		}
		
		/// <summary>
		/// Copies the attribute text into a new SchemaString, as Getvalue2At does, rather than
		/// returning anything linked to the node.
		/// </summary>
		internal SchemaString GetuseAt(int index)
		{
			return new SchemaString(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Attribute, "", "use", index))); 
		}

		internal XmlNode GetStartinguseCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Attribute, "", "use");
		}
		
		internal System.Xml.XmlNode GetAdvanceduseCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Attribute, "", "use", curNode);
		}
		
		/// <summary>
		/// Throws XmlException on a null cursor, so the end-of-walk null must be tested before
		/// reading.
		/// </summary>
		internal SchemaString GetuseValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString Getuse()
		{
			return GetuseAt(0);
		}
	
		internal SchemaString use
		{
			get
				{
					return GetuseAt(0);
				}
		}
	
		internal void RemoveuseAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Attribute, "", "use", index);
		}

		/// <summary>
		/// Removes only index 0, which covers the 0..1 bound.
		/// </summary>
		internal void Removeuse()
		{
			RemoveuseAt(0);
		}

		/// <summary>
		/// Drops values whose IsNull() is true; ReplaceuseAt below has no such check.
		/// </summary>
		internal void Adduse(SchemaString newValue)
		{
			if (!newValue.IsNull())
				this.AppendDomChild(Node.NodeType.Attribute, "", "use", newValue.ToString());
		}
	
		internal void InsertuseAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				this.InsertDomChildAt(Node.NodeType.Attribute, "",  "use", index, newValue.ToString());
		}
	
		internal void ReplaceuseAt(SchemaString newValue, int index)
		{
			this.ReplaceDomChildAt(Node.NodeType.Attribute, "",  "use", index, newValue.ToString());
		}
#endregion
		

		#region Methods for useablePeriods

		internal static int GetuseablePeriodMinCount()
		{
			return 0;
		}
		
		internal static int useablePeriodMinCount  {  get  {  return 0;  }  }
	     
		internal static int GetuseablePeriodMaxCount()
		{
			return Int32.MaxValue;
		}
		
		/// <summary>
		/// Int32.MaxValue stands for an unbounded number of useablePeriod elements.
		/// </summary>
		internal static int useablePeriodMaxCount  {  get  {  return Int32.MaxValue;  }  }
	      
		internal int GetuseablePeriodCount()
		{
			return this.DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
		}
		
		internal int useablePeriodCount	 {  get 		{ return this.DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod"); }  }
		
		internal bool HasuseablePeriod()
		{
			return this.HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
		}
		
		/// <summary>
		/// Creates the element through the owner document in the "urn:hl7-org:v3" namespace but
		/// does not attach it; attach it with AdduseablePeriod, InsertuseablePeriodAt or
		/// ReplaceuseablePeriodAt.
		/// </summary>
		internal SXCM_TS NewuseablePeriod()
		{
			return new SXCM_TS((XmlNode)this.domNode.OwnerDocument.CreateElement("useablePeriod", "urn:hl7-org:v3"));
		}
		
		/// <summary>
		/// Wraps the existing element node itself, unlike the attribute getters, which copy out its
		/// text.
		/// </summary>
		internal SXCM_TS GetuseablePeriodAt(int index)
		{
			return new SXCM_TS(this.GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", index)); 
		}

		internal XmlNode GetStartinguseablePeriodCursor()
		{
			return this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod");
		}
		
		internal System.Xml.XmlNode GetAdvanceduseablePeriodCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", curNode);
		}
		
		/// <summary>
		/// Same null-cursor rule as the attribute cursors; a non-null cursor is wrapped directly as
		/// SXCM_TS.
		/// </summary>
		internal SXCM_TS GetuseablePeriodValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new SXCM_TS(curNode);
		}

		internal SXCM_TS GetuseablePeriod()
		{
			return GetuseablePeriodAt(0);
		}
	
		internal SXCM_TS useablePeriod
		{
			get
				{
					return GetuseablePeriodAt(0);
				}
		}
	
		internal void RemoveuseablePeriodAt(int index)
		{
			this.RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "useablePeriod", index);
		}

		/// <summary>
		/// Removes every useablePeriod, not just the first. Each pass removes index 0, so the
		/// remaining elements shift down; with three elements the loop removes at index 0 three
		/// times and stops when HasuseablePeriod turns false.
		/// </summary>
		internal void RemoveuseablePeriod()
		{
			while (HasuseablePeriod())
			{
				RemoveuseablePeriodAt(0);
			}
		}

		/// <summary>
		/// There is no IsNull filter here; the SXCM_TS wrapper is handed to AppendDomElement
		/// together with the namespace and local name.
		/// </summary>
		internal void AdduseablePeriod(SXCM_TS newValue)
		{
			this.AppendDomElement("urn:hl7-org:v3", "useablePeriod", newValue);
		}
	
		internal void InsertuseablePeriodAt(SXCM_TS newValue, int index)
		{
			this.InsertDomElementAt("urn:hl7-org:v3",  "useablePeriod", index, newValue);
		}
	
		internal void ReplaceuseablePeriodAt(SXCM_TS newValue, int index)
		{
			this.ReplaceDomElementAt("urn:hl7-org:v3",  "useablePeriod", index, newValue);
		}
#endregion

		/// <summary>
		/// Hides URL2's private method of the same name; URL2's constructor has already wired
		/// Myvalue2s by the time this runs.
		/// </summary>
		void SetCollectionParents()
		{
			Myuses.Parent = this;
			MyuseablePeriods.Parent = this;
		}

		/// <summary>
		/// Same shape as value2Collection, over the "use" attribute.
		/// </summary>
		internal class useCollection : IEnumerable 
		{
			TEL parent;
			internal TEL Parent { set {	parent = value; }}
			
			internal TEL.useEnumerator GetEnumerator()
			{
				return new useEnumerator(parent);
			}
			
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
	
		internal class useEnumerator : IEnumerator 
		{
			int nIndex;
			TEL parent;
			internal useEnumerator(TEL par)
			{
				parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// The live useCount makes this yield at most one item, because only one "use"
			/// attribute can exist.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.useCount);
			}
			
			internal SchemaString Current
			{
				get 
				{
					return(parent.GetuseAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get 
				{
					return( Current );
				}
			}
		}

		/// <summary>
		/// Same shape as the other collections, but yields SXCM_TS wrappers around live child
		/// elements.
		/// </summary>
		internal class useablePeriodCollection : IEnumerable 
		{
			TEL parent;
			internal TEL Parent { set {	parent = value; }}
			
			internal TEL.useablePeriodEnumerator GetEnumerator()
			{
				return new useablePeriodEnumerator(parent);
			}
			
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
	
		internal class useablePeriodEnumerator : IEnumerator 
		{
			int nIndex;
			TEL parent;
			internal useablePeriodEnumerator(TEL par)
			{
				parent = par;
				nIndex = -1;
			}
			
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// Compares against the live element count each step. Example: with two periods, calls
			/// return true (index 0), true (index 1), then false (index 2); removing a period
			/// mid-loop ends the walk one step earlier.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.useablePeriodCount);
			}
			
			internal SXCM_TS Current
			{
				get 
				{
					return(parent.GetuseablePeriodAt(nIndex));
				}
			}
			
			object IEnumerator.Current
			{
				get 
				{
					return( Current );
				}
			}
		}
	} 

	/// <summary>
	/// A string restricted to the four entries of sEnumValues. Constructors that take a value
	/// validate it and throw System.Exception on a mismatch; the parameterless constructor skips
	/// validation.
	/// </summary>
	internal class valignType : SchemaString
	{ 



		#region Constructors
		internal valignType()
		{
		
		}
		internal valignType(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal valignType(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    /// <summary>
	    /// Positions match EnumValues: GetEnumerationValue((int)EnumValues.emiddle) is
	    /// GetEnumerationValue(1), which returns "middle".
	    /// </summary>
	    internal static string[] sEnumValues = 
		{
			"top",  
			"middle",  
			"bottom",  
			"baseline"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		/// <summary>
		/// Plain array indexing, so an index outside 0..3 throws IndexOutOfRangeException.
		/// </summary>
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		/// <summary>
		/// Exact, case-sensitive string equality: "top" passes, "Top" fails. A null val matches
		/// nothing and yields false.
		/// </summary>
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		/// <summary>
		/// Tests ToString() of the base SchemaString, so what is checked is whatever text the base
		/// constructor stored.
		/// </summary>
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of valign is invalid.");
			}
		}


		/// <summary>
		/// EnumValueCount is the count sentinel; its value, 4, equals sEnumValues.Length, so it is
		/// not a valid code itself.
		/// </summary>
		internal enum EnumValues
		{
			etop,  
			emiddle,  
			ebottom,  
			ebaseline,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern as valignType over nine codes; EnumValueCount is 9.
	/// </summary>
	internal class x_ActClassDocumentEntryAct : SchemaString
	{ 



		#region Constructors
		internal x_ActClassDocumentEntryAct()
		{
		
		}
		internal x_ActClassDocumentEntryAct(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_ActClassDocumentEntryAct(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"ACT",  
			"ACCM",  
			"CONS",  
			"CTTEVENT",  
			"INC",  
			"INFRM",  
			"PCPR",  
			"REG",  
			"SPCTRT"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_ActClassDocumentEntryAct is invalid.");
			}
		}


		/// <summary>
		/// Ordinals follow sEnumValues order, so eINC is 4 and maps to "INC".
		/// </summary>
		internal enum EnumValues
		{
			eACT,  
			eACCM,  
			eCONS,  
			eCTTEVENT,  
			eINC,  
			eINFRM,  
			ePCPR,  
			eREG,  
			eSPCTRT,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with two codes; any string other than "BATTERY" or "CLUSTER" makes the value
	/// constructors throw.
	/// </summary>
	internal class x_ActClassDocumentEntryOrganizer : SchemaString
	{ 



		#region Constructors
		internal x_ActClassDocumentEntryOrganizer()
		{
		
		}
		internal x_ActClassDocumentEntryOrganizer(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_ActClassDocumentEntryOrganizer(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"BATTERY",  
			"CLUSTER"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_ActClassDocumentEntryOrganizer is invalid.");
			}
		}


		internal enum EnumValues
		{
			eBATTERY,  
			eCLUSTER,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with seven codes. Unlike x_DocumentActMood, this list contains "GOL" and lacks
	/// "APT" and "ARQ".
	/// </summary>
	internal class x_ActMoodDocumentObservation : SchemaString
	{ 



		#region Constructors
		internal x_ActMoodDocumentObservation()
		{
		
		}
		internal x_ActMoodDocumentObservation(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_ActMoodDocumentObservation(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"INT",  
			"DEF",  
			"EVN",  
			"GOL",  
			"PRMS",  
			"PRP",  
			"RQO"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_ActMoodDocumentObservation is invalid.");
			}
		}


		/// <summary>
		/// Here eEVN is 2, while in x_DocumentActMood eEVN is 4, so ordinals cannot be exchanged
		/// between these enum types.
		/// </summary>
		internal enum EnumValues
		{
			eINT,  
			eDEF,  
			eEVN,  
			eGOL,  
			ePRMS,  
			ePRP,  
			eRQO,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with ten codes. Several of them ("XCRPT", "SPRT", "REFR", "SUBJ") also appear
	/// in x_ActRelationshipExternalReference, but each type validates only against its own list.
	/// </summary>
	internal class x_ActRelationshipEntryRelationship : SchemaString
	{ 



		#region Constructors
		internal x_ActRelationshipEntryRelationship()
		{
		
		}
		internal x_ActRelationshipEntryRelationship(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_ActRelationshipEntryRelationship(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"XCRPT",  
			"COMP",  
			"RSON",  
			"SPRT",  
			"CAUS",  
			"GEVL",  
			"MFST",  
			"REFR",  
			"SAS",  
			"SUBJ"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_ActRelationshipEntryRelationship is invalid.");
			}
		}


		internal enum EnumValues
		{
			eXCRPT,  
			eCOMP,  
			eRSON,  
			eSPRT,  
			eCAUS,  
			eGEVL,  
			eMFST,  
			eREFR,  
			eSAS,  
			eSUBJ,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with six codes; "RPLC" and "ELNK" are valid here but rejected by
	/// x_ActRelationshipEntryRelationship.
	/// </summary>
	internal class x_ActRelationshipExternalReference : SchemaString
	{ 



		#region Constructors
		internal x_ActRelationshipExternalReference()
		{
		
		}
		internal x_ActRelationshipExternalReference(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_ActRelationshipExternalReference(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"XCRPT",  
			"RPLC",  
			"SPRT",  
			"ELNK",  
			"REFR",  
			"SUBJ"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_ActRelationshipExternalReference is invalid.");
			}
		}


		internal enum EnumValues
		{
			eXCRPT,  
			eRPLC,  
			eSPRT,  
			eELNK,  
			eREFR,  
			eSUBJ,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with eight codes; the list is identical to x_DocumentProcedureMood, yet the two
	/// are separate types with separate exception messages.
	/// </summary>
	internal class x_DocumentActMood : SchemaString
	{ 



		#region Constructors
		internal x_DocumentActMood()
		{
		
		}
		internal x_DocumentActMood(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_DocumentActMood(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"INT",  
			"APT",  
			"ARQ",  
			"DEF",  
			"EVN",  
			"PRMS",  
			"PRP",  
			"RQO"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_DocumentActMood is invalid.");
			}
		}


		internal enum EnumValues
		{
			eINT,  
			eAPT,  
			eARQ,  
			eDEF,  
			eEVN,  
			ePRMS,  
			ePRP,  
			eRQO,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with seven codes: x_DocumentActMood's list without "DEF", so new
	/// x_DocumentEncounterMood("DEF") throws.
	/// </summary>
	internal class x_DocumentEncounterMood : SchemaString
	{ 



		#region Constructors
		internal x_DocumentEncounterMood()
		{
		
		}
		internal x_DocumentEncounterMood(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_DocumentEncounterMood(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"INT",  
			"APT",  
			"ARQ",  
			"EVN",  
			"PRMS",  
			"PRP",  
			"RQO"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_DocumentEncounterMood is invalid.");
			}
		}


		/// <summary>
		/// Dropping "DEF" shifts the later ordinals: eEVN is 3 here against 4 in x_DocumentActMood.
		/// </summary>
		internal enum EnumValues
		{
			eINT,  
			eAPT,  
			eARQ,  
			eEVN,  
			ePRMS,  
			ePRP,  
			eRQO,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern and the same eight codes, in the same order, as x_DocumentActMood, so their
	/// ordinals coincide.
	/// </summary>
	internal class x_DocumentProcedureMood : SchemaString
	{ 



		#region Constructors
		internal x_DocumentProcedureMood()
		{
		
		}
		internal x_DocumentProcedureMood(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_DocumentProcedureMood(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"INT",  
			"APT",  
			"ARQ",  
			"DEF",  
			"EVN",  
			"PRMS",  
			"PRP",  
			"RQO"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_DocumentProcedureMood is invalid.");
			}
		}


		internal enum EnumValues
		{
			eINT,  
			eAPT,  
			eARQ,  
			eDEF,  
			eEVN,  
			ePRMS,  
			ePRP,  
			eRQO,  
			EnumValueCount
		}

	} 

	/// <summary>
	/// Same pattern with two codes, "PAT" and "PRS"; EnumValueCount is 2.
	/// </summary>
	internal class x_DocumentSubject : SchemaString
	{ 



		#region Constructors
		internal x_DocumentSubject()
		{
		
		}
		internal x_DocumentSubject(String newValue) : base(newValue)
		{
			Validate();
		}
		
		internal x_DocumentSubject(SchemaString newValue) : base(newValue)
		{
			Validate();
		}
		
		#endregion
		
	    internal static string[] sEnumValues = 
		{
			"PAT",  
			"PRS"
		};

		
		internal static int GetEnumerationCount()
		{
			return sEnumValues.Length;
		}
		
		internal static string GetEnumerationValue(int index)
		{
			return sEnumValues[index];
		}
		
		internal static bool IsValidEnumerationValue(string val)
		{
			return sEnumValues.Any(s=> val == s);
		}
		
		/// <summary>
		/// Throws System.Exception rather than a more specific type, so callers catching only
		/// XmlException will not see this failure.
		/// </summary>
		internal void Validate()
		{
			if (!IsValidEnumerationValue(this.ToString()))
			{
				throw new Exception("Value of x_DocumentSubject is invalid.");
			}
		}


		internal enum EnumValues
		{
			ePAT,  
			ePRS,  
			EnumValueCount
		}

	}
}
#pragma warning restore 1591
