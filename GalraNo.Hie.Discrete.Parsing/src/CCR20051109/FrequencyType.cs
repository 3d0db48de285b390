namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	using System;
	using System.Collections;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	///<summary>
	///<p>The frequency of the administration or occurance.</p>
	///<p>This type defines the frequency at which a medication is to be taken.</p> <p>There are three distinct methods for specifying the frequency of medication intake:</p> <ooll> <oll>As a time varying substition for the Prn or retries tags; or</oll> <oll>As an ordinal that indicates the periods of a day (or other time sequence like a cycle) at which to take medication or perform intervention; or</oll> <oll>As a code that describes how often the medication is taken (e.g. Once, Two Times Daily, etc.).</oll> </ooll> <p>In the first case when medication is PRN or recurs on based on a Cycle then the Code and FrequencySequencePosition tags are not used and the Variable tag is used. <p>In the second case when medication or intervention occurs on an ordinalized sequence of time then the Variable and Code tags are not used and the frequency is indicated within the FrequencySequencePosition tag. <p>In the third case when medication or intervention occurs on a periodic basis but not neccesarily at a specific time nor at a fixed Frequency, then the Variable and FrequencySequencePosition tags are not used. <p>In all cases the variable, code, and sequence tags are optional, but only one will be used at any one time. The order in which the tags and databases are queried for the rates follows the order described above. In the third case, that of a periodic periority standard code definitions must be available to the recipient of the referral. <p>5/13/2005 Discussion : Frequency if often described ambiguously, this addition allows description of variable frequency and the extent and duration of that variablity.</p>
	///</summary>
	internal class FrequencyType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>Constructs a FrequencyType from an XmlDocument. </summary>
		internal FrequencyType(XmlDocument doc):base(doc)
		{
			// Every constructor must wire up the collections; leaving this out in a new overload
			// would break enumeration.
			SetCollectionParents();
		}

		/// <summary>Constructs a FrequencyType from an XmlNode. </summary>
		internal FrequencyType(XmlNode node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>Constructs a FrequencyType from an Node. </summary>
		internal FrequencyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
		{
			SetCollectionParents();
		}

		/// <summary>Constructs a FrequencyType from a schema type name and the document object. </summary>
		internal FrequencyType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Each child kind is walked separately and its prefix is adjusted, then complex children
		/// recurse into their own AdjustPrefix; Value and FrequencySequencePosition hold text only,
		/// so they do not recurse.
		/// </summary>
		internal override void AdjustPrefix()
		{
			{
				for (XmlNode curNode = GetStartingDescriptionCursor(); curNode != null; curNode = GetAdvancedDescriptionCursor(curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					// The recursion is needed so that grandchildren get the same prefix handling
					// as the direct child.
					new CodedDescriptionType(curNode).AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetStartingValue2Cursor(); curNode != null; curNode = GetAdvancedValue2Cursor(curNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			{
				for (XmlNode curNode = GetStartingUnitsCursor(); curNode != null; curNode = GetAdvancedUnitsCursor(curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new UnitsType2(curNode).AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetStartingCodeCursor(); curNode != null; curNode = GetAdvancedCodeCursor(curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new CodeType(curNode).AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetStartingFrequencySequencePositionCursor(); curNode != null; curNode = GetAdvancedFrequencySequencePositionCursor(curNode))
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			{
				for (XmlNode curNode = GetStartingVariableFrequencyModifierCursor(); curNode != null; curNode = GetAdvancedVariableFrequencyModifierCursor(curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new CodedDescriptionType(curNode).AdjustPrefix();
				}
			}
		}
		
		/// <summary>
		/// Each collection enumerates through its parent, so every constructor must call this; a
		/// collection whose Parent is never set would fail on its first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MyDescriptions.Parent = this;
			MyValue2s.Parent = this;
			MyUnitss.Parent = this;
			MyCodes.Parent = this;
			MyFrequencySequencePositions.Parent = this;
			MyVariableFrequencyModifiers.Parent = this;
		}
		
		// Description accessor methods

		///<summary>Gets the minimum number of Description nodes</summary>
		internal static int DescriptionMinCount
		{
			get
			{
				return 0;
			}
		}

		///<summary>Gets the maximum number of Description nodes</summary>
		internal static int DescriptionMaxCount
		{
			get
			{
				// The upper bound of 1 is not enforced by AddDescription; adding twice leaves two
				// Description elements.
				return 1;
			}
		}
		
		///<summary>Returns the number of existing Description nodes </summary>
		internal int DescriptionCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
			}
		}
		
		///<summary>Returns the value of the first Description node </summary>
		internal CodedDescriptionType Description
		{
			get
			{
				return GetDescriptionAt(0);
			}
		}

		/// <summary>Gets the minimum number of Description nodes</summary>
		internal static int GetDescriptionMinCount()
		{
			return 0;
		}

		/// <summary>Gets the maximum number of Description nodes</summary>
		internal static int GetDescriptionMaxCount()
		{
			return 1;
		}
		
		/// <summary>Returns the number of existing Description nodes </summary>
		internal int GetDescriptionCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		
		/// <summary>Returns bool indicating whether the at greast one Description nodes exists </summary>
		internal bool HasDescription()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		
		/// <summary>Creates and returns a new Description </summary>
		internal CodedDescriptionType NewDescription()
		{
			// The element is created in this node's owner document but not attached; it becomes a
			// child only through AddDescription, InsertDescriptionAt or ReplaceDescriptionAt.
			return new CodedDescriptionType((XmlElement)domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
		}
		
		/// <summary>Returns the value of nth Description node</summary>
		internal CodedDescriptionType GetDescriptionAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index));
		}
		
		/// <summary>Returns cursor to use to get first Description value </summary>
		internal XmlNode GetStartingDescriptionCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		
		/// <summary>Returns cursor to use to get next Description value </summary>
		internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}
		
		/// <summary>Returns value of Description using specified child cursor </summary>
		/// <exception cref="XmlException">when cursor is out of range</exception>
		internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means iteration has passed the last match, so it is reported as out of
			// range and no wrapper is built around null.
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}
		
		/// <summary>Returns the value of the Description node</summary>
		internal CodedDescriptionType GetDescription()
		{
			return GetDescriptionAt(0);
		}
		
		/// <summary>Deletes the Description node at the given index </summary>
		internal void RemoveDescriptionAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index);
		}
		
		/// <summary>Deletes the Description node</summary>
		internal void RemoveDescription()
		{
			// Only the first Description is removed; any extra ones already in the document stay.
			RemoveDescriptionAt(0);
		}

		/// <summary>Adds the given Description as a new Description node</summary>
		internal void AddDescription(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Description", newValue);
		}
		
		/// <summary>Inserts the given Description before the nth Description node</summary>
		internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}
		
		/// <summary>Replaces the nth Description node with the given Description</summary>
		internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		// Value2 accessor methods

		///<summary>Gets the minimum number of Value2 nodes</summary>
		internal static int Value2MinCount
		{
			get
			{
				return 0;
			}
		}

		///<summary>Gets the maximum number of Value2 nodes</summary>
		internal static int Value2MaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of existing Value2 nodes </summary>
		internal int Value2Count
		{
			get
			{
				// The Value2 members map to the XML element named "Value", not "Value2".
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value");
			}
		}
		
		///<summary>Returns the value of the first Value2 node </summary>
		internal SchemaString Value2
		{
			get
			{
				return GetValue2At(0);
			}
		}

		/// <summary>Gets the minimum number of Value2 nodes</summary>
		internal static int GetValue2MinCount()
		{
			return 0;
		}

		/// <summary>Gets the maximum number of Value2 nodes</summary>
		internal static int GetValue2MaxCount()
		{
			return 1;
		}
		
		/// <summary>Returns the number of existing Value2 nodes </summary>
		internal int GetValue2Count()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		
		/// <summary>Returns bool indicating whether the at greast one Value2 nodes exists </summary>
		internal bool HasValue2()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		
		/// <summary>Creates and returns a new Value2 </summary>
		internal SchemaString NewValue2()
		{
			// The new value is detached from the document; it appears only once passed to
			// AddValue2, InsertValue2At or ReplaceValue2At.
			return new SchemaString();
		}
		
		/// <summary>Returns the value of nth Value2 node</summary>
		internal SchemaString GetValue2At(int index)
		{
			// The element text is read and copied into a SchemaString, so changing the returned
			// value does not change the document; use ReplaceValue2At to write.
			return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value", index)));
		}
		
		/// <summary>Returns cursor to use to get first Value2 value </summary>
		internal XmlNode GetStartingValue2Cursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value");
		}
		
		/// <summary>Returns cursor to use to get next Value2 value </summary>
		internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
		}
		
		/// <summary>Returns value of Value2 using specified child cursor </summary>
		/// <exception cref="XmlException">when cursor is out of range</exception>
		internal SchemaString GetValue2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// This reads InnerText directly, while GetValue2At goes through GetDomNodeValue; both
			// take the value from the same element.
			return new SchemaString(curNode.InnerText);
		}
		
		/// <summary>Returns the value of the Value2 node</summary>
		internal SchemaString GetValue2()
		{
			return GetValue2At(0);
		}
		
		/// <summary>Deletes the Value2 node at the given index </summary>
		internal void RemoveValue2At(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value", index);
		}
		
		/// <summary>Deletes the Value2 node</summary>
		internal void RemoveValue2()
		{
			// Only the first Value is removed; any extra ones already in the document stay.
			RemoveValue2At(0);
		}

		/// <summary>Adds the given Value2 as a new Value2 node</summary>
		internal void AddValue2(SchemaString newValue)
		{
			// A null value is dropped without any signal, so the Value count stays the same after
			// the call.
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString());
		}
		
		/// <summary>Inserts the given Value2 before the nth Value2 node</summary>
		internal void InsertValue2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
		}
		
		/// <summary>Replaces the nth Value2 node with the given Value2</summary>
		internal void ReplaceValue2At(SchemaString newValue, int index)
		{
				// Unlike Add and Insert, this does not check IsNull, so a null value is still
				// written using whatever its ToString returns.
				ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
		}

		// Units accessor methods

		///<summary>Gets the minimum number of Units nodes</summary>
		internal static int UnitsMinCount
		{
			get
			{
				return 0;
			}
		}

		///<summary>Gets the maximum number of Units nodes</summary>
		internal static int UnitsMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of existing Units nodes </summary>
		internal int UnitsCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units");
			}
		}
		
		///<summary>Returns the value of the first Units node </summary>
		internal UnitsType2 Units
		{
			get
			{
				return GetUnitsAt(0);
			}
		}

		/// <summary>Gets the minimum number of Units nodes</summary>
		internal static int GetUnitsMinCount()
		{
			return 0;
		}

		/// <summary>Gets the maximum number of Units nodes</summary>
		internal static int GetUnitsMaxCount()
		{
			return 1;
		}
		
		/// <summary>Returns the number of existing Units nodes </summary>
		internal int GetUnitsCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units");
		}
		
		/// <summary>Returns bool indicating whether the at greast one Units nodes exists </summary>
		internal bool HasUnits()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units");
		}
		
		/// <summary>Creates and returns a new Units </summary>
		internal UnitsType2 NewUnits()
		{
			// The element is created in this node's owner document but not attached; it becomes a
			// child only through AddUnits, InsertUnitsAt or ReplaceUnitsAt.
			return new UnitsType2((XmlElement)domNode.OwnerDocument.CreateElement("Units", "urn:astm-org:CCR"));
		}
		
		/// <summary>Returns the value of nth Units node</summary>
		internal UnitsType2 GetUnitsAt(int index)
		{
			return new UnitsType2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units", index));
		}
		
		/// <summary>Returns cursor to use to get first Units value </summary>
		internal XmlNode GetStartingUnitsCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units");
		}
		
		/// <summary>Returns cursor to use to get next Units value </summary>
		internal XmlNode GetAdvancedUnitsCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units", curNode);
		}
		
		/// <summary>Returns value of Units using specified child cursor </summary>
		/// <exception cref="XmlException">when cursor is out of range</exception>
		internal UnitsType2 GetUnitsValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new UnitsType2(curNode);
		}
		
		/// <summary>Returns the value of the Units node</summary>
		internal UnitsType2 GetUnits()
		{
			return GetUnitsAt(0);
		}
		
		/// <summary>Deletes the Units node at the given index </summary>
		internal void RemoveUnitsAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Units", index);
		}
		
		/// <summary>Deletes the Units node</summary>
		internal void RemoveUnits()
		{
			// Only the first Units is removed; any extra ones already in the document stay.
			RemoveUnitsAt(0);
		}

		/// <summary>Adds the given Units as a new Units node</summary>
		internal void AddUnits(UnitsType2 newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Units", newValue);
		}
		
		/// <summary>Inserts the given Units before the nth Units node</summary>
		internal void InsertUnitsAt(UnitsType2 newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
		}
		
		/// <summary>Replaces the nth Units node with the given Units</summary>
		internal void ReplaceUnitsAt(UnitsType2 newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
		}

		// Code accessor methods

		///<summary>Gets the minimum number of Code nodes</summary>
		internal static int CodeMinCount
		{
			get
			{
				return 0;
			}
		}

		///<summary>Gets the maximum number of Code nodes</summary>
		internal static int CodeMaxCount
		{
			get
			{
				// Code is the only child with no upper bound, which is why RemoveCode clears all
				// of them while the other Remove methods take only the first.
				return Int32.MaxValue;
			}
		}
		
		///<summary>Returns the number of existing Code nodes </summary>
		internal int CodeCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
			}
		}
		
		///<summary>Returns the value of the first Code node </summary>
		internal CodeType Code
		{
			get
			{
				return GetCodeAt(0);
			}
		}

		/// <summary>Gets the minimum number of Code nodes</summary>
		internal static int GetCodeMinCount()
		{
			return 0;
		}

		/// <summary>Gets the maximum number of Code nodes</summary>
		internal static int GetCodeMaxCount()
		{
			return Int32.MaxValue;
		}
		
		/// <summary>Returns the number of existing Code nodes </summary>
		internal int GetCodeCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
		}
		
		/// <summary>Returns bool indicating whether the at greast one Code nodes exists </summary>
		internal bool HasCode()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
		}
		
		/// <summary>Creates and returns a new Code </summary>
		internal CodeType NewCode()
		{
			// The element is created in this node's owner document but not attached; it becomes a
			// child only through AddCode, InsertCodeAt or ReplaceCodeAt.
			return new CodeType((XmlElement)domNode.OwnerDocument.CreateElement("Code", "urn:astm-org:CCR"));
		}
		
		/// <summary>Returns the value of nth Code node</summary>
		internal CodeType GetCodeAt(int index)
		{
			return new CodeType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", index));
		}
		
		/// <summary>Returns cursor to use to get first Code value </summary>
		internal XmlNode GetStartingCodeCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code");
		}
		
		/// <summary>Returns cursor to use to get next Code value </summary>
		internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", curNode);
		}
		
		/// <summary>Returns value of Code using specified child cursor </summary>
		/// <exception cref="XmlException">when cursor is out of range</exception>
		internal CodeType GetCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodeType(curNode);
		}
		
		/// <summary>Returns the value of the Code node</summary>
		internal CodeType GetCode()
		{
			return GetCodeAt(0);
		}
		
		/// <summary>Deletes the Code node at the given index </summary>
		internal void RemoveCodeAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Code", index);
		}
		
		/// <summary>Deletes all Code nodes</summary>
		internal void RemoveCode()
		{
			// Removing index 0 until none remain clears every Code; removing by rising index would
			// skip nodes because the remaining ones shift down after each removal.
			while (HasCode())
				RemoveCodeAt(0);
		}

		/// <summary>Adds the given Code as a new Code node</summary>
		internal void AddCode(CodeType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Code", newValue);
		}
		
		/// <summary>Inserts the given Code before the nth Code node</summary>
		internal void InsertCodeAt(CodeType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
		}
		
		/// <summary>Replaces the nth Code node with the given Code</summary>
		internal void ReplaceCodeAt(CodeType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
		}

		// FrequencySequencePosition accessor methods

		///<summary>Gets the minimum number of FrequencySequencePosition nodes</summary>
		internal static int FrequencySequencePositionMinCount
		{
			get
			{
				return 0;
			}
		}

		///<summary>Gets the maximum number of FrequencySequencePosition nodes</summary>
		internal static int FrequencySequencePositionMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of existing FrequencySequencePosition nodes </summary>
		internal int FrequencySequencePositionCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition");
			}
		}
		
		///<summary>Returns the value of the first FrequencySequencePosition node </summary>
		internal SchemaLong FrequencySequencePosition
		{
			get
			{
				return GetFrequencySequencePositionAt(0);
			}
		}

		/// <summary>Gets the minimum number of FrequencySequencePosition nodes</summary>
		internal static int GetFrequencySequencePositionMinCount()
		{
			return 0;
		}

		/// <summary>Gets the maximum number of FrequencySequencePosition nodes</summary>
		internal static int GetFrequencySequencePositionMaxCount()
		{
			return 1;
		}
		
		/// <summary>Returns the number of existing FrequencySequencePosition nodes </summary>
		internal int GetFrequencySequencePositionCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition");
		}
		
		/// <summary>Returns bool indicating whether the at greast one FrequencySequencePosition nodes exists </summary>
		internal bool HasFrequencySequencePosition()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition");
		}
		
		/// <summary>Creates and returns a new FrequencySequencePosition </summary>
		internal SchemaLong NewFrequencySequencePosition()
		{
			return new SchemaLong();
		}
		
		/// <summary>Returns the value of nth FrequencySequencePosition node</summary>
		internal SchemaLong GetFrequencySequencePositionAt(int index)
		{
			// The element text is read and copied into a SchemaLong, so changing the returned
			// value does not change the document; use the Replace method to write.
			return new SchemaLong(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition", index)));
		}
		
		/// <summary>Returns cursor to use to get first FrequencySequencePosition value </summary>
		internal XmlNode GetStartingFrequencySequencePositionCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition");
		}
		
		/// <summary>Returns cursor to use to get next FrequencySequencePosition value </summary>
		internal XmlNode GetAdvancedFrequencySequencePositionCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition", curNode);
		}
		
		/// <summary>Returns value of FrequencySequencePosition using specified child cursor </summary>
		/// <exception cref="XmlException">when cursor is out of range</exception>
		internal SchemaLong GetFrequencySequencePositionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.InnerText);
		}
		
		/// <summary>Returns the value of the FrequencySequencePosition node</summary>
		internal SchemaLong GetFrequencySequencePosition()
		{
			return GetFrequencySequencePositionAt(0);
		}
		
		/// <summary>Deletes the FrequencySequencePosition node at the given index </summary>
		internal void RemoveFrequencySequencePositionAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition", index);
		}
		
		/// <summary>Deletes the FrequencySequencePosition node</summary>
		internal void RemoveFrequencySequencePosition()
		{
			// Only the first FrequencySequencePosition is removed; any extra ones already in the
			// document stay.
			RemoveFrequencySequencePositionAt(0);
		}

		/// <summary>Adds the given FrequencySequencePosition as a new FrequencySequencePosition node</summary>
		internal void AddFrequencySequencePosition(SchemaLong newValue)
		{
			// A null value is dropped without any signal, so the FrequencySequencePosition count
			// stays the same after the call.
			if (!newValue.IsNull())
				AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition", newValue.ToString());
		}
		
		/// <summary>Inserts the given FrequencySequencePosition before the nth FrequencySequencePosition node</summary>
		internal void InsertFrequencySequencePositionAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition", index, newValue.ToString());
		}
		
		/// <summary>Replaces the nth FrequencySequencePosition node with the given FrequencySequencePosition</summary>
		internal void ReplaceFrequencySequencePositionAt(SchemaLong newValue, int index)
		{
				// Unlike Add and Insert, this does not check IsNull, so a null value is still
				// written using whatever its ToString returns.
				ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FrequencySequencePosition", index, newValue.ToString());
		}

		// VariableFrequencyModifier accessor methods

		///<summary>Gets the minimum number of VariableFrequencyModifier nodes</summary>
		internal static int VariableFrequencyModifierMinCount
		{
			get
			{
				return 0;
			}
		}

		///<summary>Gets the maximum number of VariableFrequencyModifier nodes</summary>
		internal static int VariableFrequencyModifierMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		///<summary>Returns the number of existing VariableFrequencyModifier nodes </summary>
		internal int VariableFrequencyModifierCount
		{
			get
			{
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier");
			}
		}
		
		///<summary>Returns the value of the first VariableFrequencyModifier node </summary>
		internal CodedDescriptionType VariableFrequencyModifier
		{
			get
			{
				return GetVariableFrequencyModifierAt(0);
			}
		}

		/// <summary>Gets the minimum number of VariableFrequencyModifier nodes</summary>
		internal static int GetVariableFrequencyModifierMinCount()
		{
			return 0;
		}

		/// <summary>Gets the maximum number of VariableFrequencyModifier nodes</summary>
		internal static int GetVariableFrequencyModifierMaxCount()
		{
			return 1;
		}
		
		/// <summary>Returns the number of existing VariableFrequencyModifier nodes </summary>
		internal int GetVariableFrequencyModifierCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier");
		}
		
		/// <summary>Returns bool indicating whether the at greast one VariableFrequencyModifier nodes exists </summary>
		internal bool HasVariableFrequencyModifier()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier");
		}
		
		/// <summary>Creates and returns a new VariableFrequencyModifier </summary>
		internal CodedDescriptionType NewVariableFrequencyModifier()
		{
			// The element is created in this node's owner document but not attached; it becomes a
			// child only through one of the VariableFrequencyModifier add, insert or replace
			// methods.
			return new CodedDescriptionType((XmlElement)domNode.OwnerDocument.CreateElement("VariableFrequencyModifier", "urn:astm-org:CCR"));
		}
		
		/// <summary>Returns the value of nth VariableFrequencyModifier node</summary>
		internal CodedDescriptionType GetVariableFrequencyModifierAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier", index));
		}
		
		/// <summary>Returns cursor to use to get first VariableFrequencyModifier value </summary>
		internal XmlNode GetStartingVariableFrequencyModifierCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier");
		}
		
		/// <summary>Returns cursor to use to get next VariableFrequencyModifier value </summary>
		internal XmlNode GetAdvancedVariableFrequencyModifierCursor(XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier", curNode);
		}
		
		/// <summary>Returns value of VariableFrequencyModifier using specified child cursor </summary>
		/// <exception cref="XmlException">when cursor is out of range</exception>
		internal CodedDescriptionType GetVariableFrequencyModifierValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}
		
		/// <summary>Returns the value of the VariableFrequencyModifier node</summary>
		internal CodedDescriptionType GetVariableFrequencyModifier()
		{
			return GetVariableFrequencyModifierAt(0);
		}
		
		/// <summary>Deletes the VariableFrequencyModifier node at the given index </summary>
		internal void RemoveVariableFrequencyModifierAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "VariableFrequencyModifier", index);
		}
		
		/// <summary>Deletes the VariableFrequencyModifier node</summary>
		internal void RemoveVariableFrequencyModifier()
		{
			// Only the first VariableFrequencyModifier is removed; any extra ones already in the
			// document stay.
			RemoveVariableFrequencyModifierAt(0);
		}

		/// <summary>Adds the given VariableFrequencyModifier as a new VariableFrequencyModifier node</summary>
		internal void AddVariableFrequencyModifier(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "VariableFrequencyModifier", newValue);
		}
		
		/// <summary>Inserts the given VariableFrequencyModifier before the nth VariableFrequencyModifier node</summary>
		internal void InsertVariableFrequencyModifierAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "VariableFrequencyModifier", index, newValue);
		}
		
		/// <summary>Replaces the nth VariableFrequencyModifier node with the given VariableFrequencyModifier</summary>
		internal void ReplaceVariableFrequencyModifierAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "VariableFrequencyModifier", index, newValue);
		}

		// Description collection class

		internal class DescriptionCollection : IEnumerable
		{
		
			private FrequencyType parent;
		
			internal FrequencyType Parent
			{
				set
				{
					// The setter is the only way parent gets a value; a collection built outside
					// FrequencyType is unusable until it is assigned.
					parent = value;
				}
			}
		
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// This returns the typed enumerator, so a foreach over the collection gets
			/// CodedDescriptionType items without casting.
			/// </summary>
			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator(parent);
			}
		}
		
		// Description enumerator class

		internal class DescriptionEnumerator : IEnumerator
		{
		
			private readonly FrequencyType parent;
		
			private int nIndex;
		
			internal DescriptionEnumerator(FrequencyType par)
			{
				parent = par;
				// Starting at -1 means the first MoveNext moves to index 0; reading Current before
				// MoveNext would ask for index -1.
				nIndex = -1;
			}
		
			internal CodedDescriptionType Current
			{
				get
				{
					// Each read builds a new wrapper on the nth DOM child, so after a removal the
					// same index can refer to a different element.
					return parent.GetDescriptionAt(nIndex);
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex ++;
				// The count is read again on every step, so children added or removed during
				// enumeration change how far it goes.
				return(nIndex < parent.DescriptionCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		// Value2 collection class

		internal class Value2Collection : IEnumerable
		{
		
			private FrequencyType parent;
		
			internal FrequencyType Parent
			{
				set
				{
					parent = value;
				}
			}
		
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal Value2Enumerator GetEnumerator()
			{
				return new Value2Enumerator(parent);
			}
		}
		
		// Value2 enumerator class

		internal class Value2Enumerator : IEnumerator
		{
		
			private readonly FrequencyType parent;
		
			private int nIndex;
		
			internal Value2Enumerator(FrequencyType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal SchemaString Current
			{
				get
				{
					return parent.GetValue2At(nIndex);
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex ++;
				// At most one Value is expected, but the enumerator follows the live count and
				// would also yield any extra elements present.
				return(nIndex < parent.Value2Count);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		// Units collection class

		internal class UnitsCollection : IEnumerable
		{
		
			private FrequencyType parent;
		
			internal FrequencyType Parent
			{
				set
				{
					parent = value;
				}
			}
		
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal UnitsEnumerator GetEnumerator()
			{
				return new UnitsEnumerator(parent);
			}
		}
		
		// Units enumerator class

		internal class UnitsEnumerator : IEnumerator
		{
		
			private readonly FrequencyType parent;
		
			private int nIndex;
		
			internal UnitsEnumerator(FrequencyType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal UnitsType2 Current
			{
				get
				{
					return parent.GetUnitsAt(nIndex);
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.UnitsCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		// Code collection class

		internal class CodeCollection : IEnumerable
		{
		
			private FrequencyType parent;
		
			internal FrequencyType Parent
			{
				set
				{
					parent = value;
				}
			}
		
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CodeEnumerator GetEnumerator()
			{
				return new CodeEnumerator(parent);
			}
		}
		
		// Code enumerator class

		internal class CodeEnumerator : IEnumerator
		{
		
			private readonly FrequencyType parent;
		
			private int nIndex;
		
			internal CodeEnumerator(FrequencyType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal CodeType Current
			{
				get
				{
					return parent.GetCodeAt(nIndex);
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex ++;
				// With several Code elements this walks them in document order, because the index
				// is passed to GetCodeAt each time.
				return(nIndex < parent.CodeCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		// FrequencySequencePosition collection class

		internal class FrequencySequencePositionCollection : IEnumerable
		{
		
			private FrequencyType parent;
		
			internal FrequencyType Parent
			{
				set
				{
					parent = value;
				}
			}
		
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal FrequencySequencePositionEnumerator GetEnumerator()
			{
				return new FrequencySequencePositionEnumerator(parent);
			}
		}
		
		// FrequencySequencePosition enumerator class

		internal class FrequencySequencePositionEnumerator : IEnumerator
		{
		
			private readonly FrequencyType parent;
		
			private int nIndex;
		
			internal FrequencySequencePositionEnumerator(FrequencyType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal SchemaLong Current
			{
				get
				{
					return parent.GetFrequencySequencePositionAt(nIndex);
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.FrequencySequencePositionCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		// VariableFrequencyModifier collection class

		internal class VariableFrequencyModifierCollection : IEnumerable
		{
		
			private FrequencyType parent;
		
			internal FrequencyType Parent
			{
				set
				{
					parent = value;
				}
			}
		
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal VariableFrequencyModifierEnumerator GetEnumerator()
			{
				return new VariableFrequencyModifierEnumerator(parent);
			}
		}
		
		// VariableFrequencyModifier enumerator class

		internal class VariableFrequencyModifierEnumerator : IEnumerator
		{
		
			private readonly FrequencyType parent;
		
			private int nIndex;
		
			internal VariableFrequencyModifierEnumerator(FrequencyType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			internal CodedDescriptionType Current
			{
				get
				{
					return parent.GetVariableFrequencyModifierAt(nIndex);
				}
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
		
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.VariableFrequencyModifierCount);
			}
		
			object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

		/// <summary>
		/// Field initializers run before any constructor body, so these collections already exist
		/// when SetCollectionParents assigns their Parent; the collections are views over this
		/// node's DOM children and hold no items of their own.
		/// </summary>
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();
		
		internal Value2Collection MyValue2s = new Value2Collection();
		
		internal UnitsCollection MyUnitss = new UnitsCollection();
		
		internal CodeCollection MyCodes = new CodeCollection();
		
		internal FrequencySequencePositionCollection MyFrequencySequencePositions = new FrequencySequencePositionCollection();
		
		internal VariableFrequencyModifierCollection MyVariableFrequencyModifiers = new VariableFrequencyModifierCollection();
	}
}
