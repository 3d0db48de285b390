namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// &lt;p&gt;A &lt;i&gt;scalar&lt;/i&gt; quantity with a magnitude defined by a real number, and a unit of measurement.&lt;/p&gt;&lt;p&gt;The unit may be based on the Unified Code for Units of Measure (UCUM). The value may also consist of a character string.&lt;/p&gt;
    /// </summary>

    internal class MeasureType : Node
    {
        /// <summary>
        /// Enumerable view over the Value children. It is usable only after SetCollectionParents
        /// has given it this instance as parent, which every constructor does.
        /// </summary>
        internal Value2Collection MyValue2s = new Value2Collection();

        /// <summary>
        /// All four constructors end in SetCollectionParents. A new constructor that skips it
        /// leaves the three collections without a parent, so their enumerators fail on the first
        /// MoveNext.
        /// </summary>
        internal MeasureType(XmlDocument doc) : base(doc)
        {
            // Field initializers run before the base constructor, so the collections already exist
            // here and only need their parent set.
            SetCollectionParents();
        }

        internal MeasureType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal MeasureType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal MeasureType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks the Value, Units and Code children in the CCR namespace and brings their prefixes
        /// in line. Units and Code have structure of their own, so each is wrapped and recursed
        /// into. Value holds only text and is adjusted by itself. Children in other namespaces or
        /// with other names are not visited.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Only the Value element itself is adjusted. It carries no typed children, so there is
            // nothing to recurse into.
            for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value"); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", child))
            {
                InternalAdjustPrefix(child, true);
            }

            for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Units"); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Units", child))
            {
                // The element's own prefix is set before the wrapper recurses, so each nested
                // level sees its parent already adjusted.
                InternalAdjustPrefix(child, true);
                // The wrapper is a short-lived view over the existing node and is used only for
                // the recursive call. It is needed because UnitsType owns the rules for its own
                // children.
                UnitsType tmpObj103 = new UnitsType(child);
                tmpObj103.AdjustPrefix();
            }

            for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code"); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", child))
            {
                InternalAdjustPrefix(child, true);
                // Same pattern as Units: adjust the element, then let CodeType handle its
                // descendants.
                CodeType tmpObj106 = new CodeType(child);
                tmpObj106.AdjustPrefix();
            }
        }

        /// <summary>
        /// Private, so the derived ConcentrationType has its own method of the same name. Each
        /// constructor chain runs both, the base one first through the base constructor.
        /// </summary>
        private void SetCollectionParents()
        {
            // Each collection keeps a back reference to this node. Enumeration reads counts and
            // items from the live XML through it, not from a copy.
            this.MyValue2s.Parent = this;
            this.MyUnitss.Parent = this;
            this.MyCodes.Parent = this;
        }

        /// <summary>
        /// The minimum number of times Value must appear in a MeasureType instance.
        /// </summary>
        internal static int Value2MinCount { get { return 1; } }

        /// <summary>
        /// The maximum number of times Value may appear in a MeasureType instance.
        /// </summary>
        internal static int Value2MaxCount { get { return 1; } }

        /// <summary>
        /// The actual number of times Value appears in a MeasureType instance.
        /// </summary>
        internal int Value2Count { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value"); } }

        /// <summary>
        /// &lt;p&gt;Magnitude of the measurement.&lt;/p&gt;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;Magnitude of the measurement.&lt;/p&gt;
        /// </returns>
        internal SchemaString Value2 { get { return GetValue2At(0); } }

        /// <summary>
        /// Returns the minimum number of times Value may appear.
        /// </summary>
        /// <returns>
        /// the minimum number of times Value may appear.
        /// </returns>
        internal static int GetValue2MinCount()
        {
            // Must match Value2MinCount. Both encode that exactly one Value is required.
            return 1;
        }

        /// <summary>
        /// Returns the maximum number of times Value may appear.
        /// </summary>
        /// <returns>
        /// the maximum number of times Value may appear.
        /// </returns>
        internal static int GetValue2MaxCount()
        {
            // Must match Value2MaxCount. With a maximum of 1, RemoveValue2 removing index 0 clears
            // the only allowed occurrence.
            return 1;
        }

        /// <summary>
        /// Returns the actual number of times Value appears.
        /// </summary>
        /// <returns>
        /// the actual number of times Value appears.
        /// </returns>
        internal int GetValue2Count()
        {
            // Counted live from the XML on every call, so the result changes immediately after any
            // add, insert or remove.
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value");
        }

        /// <summary>
        /// Indicates whether Value is present.
        /// </summary>
        /// <returns>
        ///   &lt;c&gt;true&lt;/c&gt; if Value is there; otherwise &lt;c&gt;false&lt;/c&gt;.
        /// </returns>
        internal bool HasValue2()
        {
            // Checks for presence only. An empty Value element still counts as present.
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Value");
        }

        /// <summary>
        /// Creates a new &lt;c&gt;SchemaString&lt;/c&gt;
        /// </summary>
        /// <returns>
        /// the new &lt;c&gt;SchemaString &lt;/c&gt;
        /// </returns>
        internal SchemaString NewValue2()
        {
            // Returns a detached value holder with nothing written to the XML. Nothing is stored
            // until it is passed to AddValue2, InsertValue2At or ReplaceValue2At.
            return new SchemaString();
        }

        /// <summary>
        /// Returns the Value at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Values.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetValue2Count().&lt;/p&gt;
        /// </param>
        /// <returns>
        /// &lt;p&gt;The Value at the specified index.&lt;/p&gt;
        /// </returns>
        internal SchemaString GetValue2At(int index)
        {
            // Index 0 is the first Value element among the CCR-namespace children with that name.
            // Other children do not shift the index.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index)));
        }

        /// <summary>
        /// &lt;p&gt;Returns the starting element cursor for use in cursor-based iteration through all the Value values.&lt;/p&gt;
        /// </summary>
        /// <returns>&lt;p&gt;The cursor.&lt;/p&gt;</returns>
        internal XmlNode GetStartingValue2Cursor()
        {
            // Returns null when no Value child exists. A cursor loop then ends at once without
            // touching GetValue2ValueAtCursor.
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value");
        }

        /// <summary>
        /// &lt;p&gt;Advances the element cursor to the next Value element for use in cursor-based iteration through all the Value elements.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The advanced cursor.&lt;/p&gt;</returns>
        internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
        {
            // Returns null after the last Value child, which ends a cursor loop. Removing curNode
            // from the tree before advancing breaks the walk.
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
        }

        /// <summary>
        /// &lt;p&gt;Gets the element value at the specified cursor position.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The element value at the specified cursor position.&lt;/p&gt;</returns>
        internal SchemaString GetValue2ValueAtCursor(XmlNode curNode)
        {
            // A null cursor means iteration has run past the end. It is reported as an
            // XmlException instead of a null dereference.
            if (curNode == null)
                throw new XmlException("Out of range");

            // Reads InnerText straight from the node, unlike GetValue2At, which goes through
            // GetDomNodeValue. Text in nested child nodes is concatenated here.
            return new SchemaString(curNode.InnerText);
        }

        /// <summary>
        /// Returns the first occurrence of &quot;Value2Value.&quot;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;The first occurrence of this construct.&lt;/p&gt;
        /// </returns>
        internal SchemaString GetValue2()
        {
            // Same as the Value2 property. Both read index 0.
            return GetValue2At(0);
        }

        /// <summary>
        /// Removes the Value at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Values.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetValue2Count().&lt;/p&gt;
        /// </param>
        internal void RemoveValue2At(int index)
        {
            // Later Value elements shift down by one, so callers removing in a loop should keep
            // using index 0 or go from the end.
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index);
        }

        /// <summary>
        /// Removes all occurrences of the String.
        /// </summary>
        internal void RemoveValue2()
        {
            // Removes only the element at index 0. Because the maximum count is 1, that is the
            // only Value a conforming record holds.
            RemoveValue2At(0);
        }

        /// <summary>
        /// Appends the contents of newValue to the array of Values.
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to be added to the end of the array of Values.&lt;/p&gt;
        /// </param>
        internal void AddValue2(SchemaString newValue)
        {
            // A null SchemaString is silently ignored, so no empty Value element is written and
            // the count does not change. Callers cannot tell this case from a successful add.
            if (!newValue.IsNull())
            {
                // Appended after the last existing Value child, even when that would exceed the
                // maximum of 1. Counts are not enforced here.
                AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString());
            }
        }

        /// <summary>
        /// &lt;p&gt;Inserts the contents of newValue in the array of Values at index.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value that is to be inserted.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Values.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetValue2Count().&lt;/p&gt;
        /// </param>
        internal void InsertValue2At(SchemaString newValue, int index)
        {
            // As with AddValue2, a null value makes this a no-op, so the index is not checked in
            // that case.
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
            }
        }

        /// <summary>
        /// &lt;p&gt;Replaces the current contents of the array of Values at index with the contents of newValue.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to use when replacing.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Values.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetValue2Count().&lt;/p&gt;
        /// </param>
        internal void ReplaceValue2At(SchemaString newValue, int index)
        {
            // Unlike add and insert, there is no null check here. The text written is whatever
            // newValue.ToString() yields for a null value.
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
        }

        /// <summary>
        /// &lt;p&gt;Enumerates through all the values of &quot;Value2Value.&quot;&lt;/p&gt;
        /// </summary>
        internal class Value2Collection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Constructed by the field initializer without a parent. The parent is supplied later
            /// through the setter.
            /// </summary>
            public Value2Collection()
            {
            }

            private MeasureType parent;

            /// <summary>
            /// Write-only. The collection never exposes its parent, and setting it again re-targets
            /// every later enumerator.
            /// </summary>
            internal MeasureType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Non-generic path used by foreach over IEnumerable. It forwards to the typed
            /// enumerator, so both paths behave the same.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            /// <summary>
            /// &lt;p&gt;Returns an enumerator that can iterate through all the values of &quot;Value2Value.&quot;&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;An enumerator instance that can iterate through all the values of &quot;Value2Value.&quot;&lt;/p&gt;
            /// </returns>
            internal Value2Enumerator GetEnumerator()
            {
                // Each call gives an independent enumerator positioned before the first element.
                // Two loops over the same node do not interfere.
                return new Value2Enumerator(this.parent);
            }
        }

        /// <summary>
        /// Index-based enumerator that re-reads the live count on every step. It does not snapshot
        /// the children.
        /// </summary>
        internal class Value2Enumerator : System.Collections.IEnumerator
        {
            private MeasureType parent;
            private int nIndex;

            internal Value2Enumerator(MeasureType par)
            {
                this.parent = par;
                // Starts at -1 so that the first MoveNext lands on index 0.
                this.nIndex = -1;
            }

            /// <summary>
            /// Returns to before-first. The next MoveNext reads index 0 again from the current XML.
            /// </summary>
            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Compares against the count at this moment. If Value elements are removed during
                // iteration, the loop skips the element that moved into the current slot. For
                // example, with 2 items, removing index 0 while at index 0 makes the next MoveNext
                // return false.
                return (this.nIndex < this.parent.Value2Count);
            }

            /// <summary>
            /// &lt;p&gt;Returns the current string.&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;The current string&lt;/p&gt;
            /// </returns>
            internal SchemaString Current
            {
                get
                {
                    // Builds a fresh SchemaString from the XML each time it is read. Reading
                    // Current twice gives equal but separate objects.
                    return this.parent.GetValue2At(this.nIndex);
                }
            }

            /// <summary>
            /// Boxed form for the non-generic interface. It returns the same value as the typed
            /// Current.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }

        /// <summary>
        /// Enumerable view over the Units children. Its parent is set by SetCollectionParents.
        /// </summary>
        internal MeasureType.UnitsCollection MyUnitss = new MeasureType.UnitsCollection();

        /// <summary>
        /// The minimum number of times Units must appear in a MeasureType instance.
        /// </summary>
        internal static int UnitsMinCount { get { return 0; } }

        /// <summary>
        /// The maximum number of times Units may appear in a MeasureType instance.
        /// </summary>
        internal static int UnitsMaxCount { get { return 1; } }

        /// <summary>
        /// The actual number of times Units appears in a MeasureType instance.
        /// </summary>
        internal int UnitsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Units"); } }

        /// <summary>
        /// &lt;p&gt;Units in which the measurement is stated.&lt;/p&gt;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;Units in which the measurement is stated.&lt;/p&gt;
        /// </returns>
        internal UnitsType Units { get { return GetUnitsAt(0); } }

        /// <summary>
        /// Returns the minimum number of times Units may appear.
        /// </summary>
        /// <returns>
        /// the minimum number of times Units may appear.
        /// </returns>
        internal static int GetUnitsMinCount()
        {
            // Units is optional: 0 to 1 occurrences.
            return 0;
        }

        /// <summary>
        /// Returns the maximum number of times Units may appear.
        /// </summary>
        /// <returns>
        /// the maximum number of times Units may appear.
        /// </returns>
        internal static int GetUnitsMaxCount()
        {
            return 1;
        }

        /// <summary>
        /// Returns the actual number of times Units appears.
        /// </summary>
        /// <returns>
        /// the actual number of times Units appears.
        /// </returns>
        internal int GetUnitsCount()
        {
            // Live count from the XML. It can exceed UnitsMaxCount, because adding does not check
            // the maximum.
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Units");
        }

        /// <summary>
        /// Indicates whether Units is present.
        /// </summary>
        /// <returns>
        ///   &lt;c&gt;true&lt;/c&gt; if Units is there; otherwise &lt;c&gt;false&lt;/c&gt;.
        /// </returns>
        internal bool HasUnits()
        {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Units");
        }

        /// <summary>
        /// Creates a new &lt;c&gt;UnitsType&lt;/c&gt;
        /// </summary>
        /// <returns>
        /// the new &lt;c&gt;UnitsType &lt;/c&gt;
        /// </returns>
        internal UnitsType NewUnits()
        {
            // Creates an element in this node's owner document under the CCR namespace with no
            // prefix. It is not yet attached anywhere and appears in the record only after
            // AddUnits, InsertUnitsAt or ReplaceUnitsAt. Creating it from the owner document is
            // what lets it be inserted into this tree without importing.
            return new UnitsType(this.domNode.OwnerDocument.CreateElement("Units", "urn:astm-org:CCR"));
        }

        /// <summary>
        /// Returns the Units at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Unitss.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetUnitsCount().&lt;/p&gt;
        /// </param>
        /// <returns>
        /// &lt;p&gt;The Units at the specified index.&lt;/p&gt;
        /// </returns>
        internal UnitsType GetUnitsAt(int index)
        {
            // Wraps the existing node. Edits made through the returned UnitsType change this
            // record directly, because nothing is copied.
            return new UnitsType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Units", index));
        }

        /// <summary>
        /// &lt;p&gt;Returns the starting element cursor for use in cursor-based iteration through all the Units values.&lt;/p&gt;
        /// </summary>
        /// <returns>&lt;p&gt;The cursor.&lt;/p&gt;</returns>
        internal XmlNode GetStartingUnitsCursor()
        {
            // Null when Units is absent, which is the usual case because it is optional.
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Units");
        }

        /// <summary>
        /// &lt;p&gt;Advances the element cursor to the next Units element for use in cursor-based iteration through all the Units elements.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The advanced cursor.&lt;/p&gt;</returns>
        internal XmlNode GetAdvancedUnitsCursor(XmlNode curNode)
        {
            // Returns null past the last Units element.
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Units", curNode);
        }

        /// <summary>
        /// &lt;p&gt;Gets the element value at the specified cursor position.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The element value at the specified cursor position.&lt;/p&gt;</returns>
        internal UnitsType GetUnitsValueAtCursor(XmlNode curNode)
        {
            // Same end-of-range guard as for Value.
            if (curNode == null)
                throw new XmlException("Out of range");

            // The wrapper views the cursor node itself, so changes go into the record.
            return new UnitsType(curNode);
        }

        /// <summary>
        /// Returns the first occurrence of &quot;MeasureUnits.&quot;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;The first occurrence of this construct.&lt;/p&gt;
        /// </returns>
        internal UnitsType GetUnits()
        {
            // Same as the Units property: the first occurrence only.
            return GetUnitsAt(0);
        }

        /// <summary>
        /// Removes the Units at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Unitss.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetUnitsCount().&lt;/p&gt;
        /// </param>
        internal void RemoveUnitsAt(int index)
        {
            // Removing shifts any later Units elements down by one.
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Units", index);
        }

        /// <summary>
        /// Removes all occurrences of the MeasureUnits.
        /// </summary>
        internal void RemoveUnits()
        {
            // Clears index 0 only. Given a maximum of 1, that is the single Units element a
            // conforming record holds.
            RemoveUnitsAt(0);
        }

        /// <summary>
        /// Appends the contents of newValue to the array of Unitss.
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to be added to the end of the array of Unitss.&lt;/p&gt;
        /// </param>
        internal void AddUnits(UnitsType newValue)
        {
            // Appends newValue's element under the CCR Units name. Typically it comes from
            // NewUnits so that it belongs to the same document.
            this.AppendDomElement("urn:astm-org:CCR", "Units", newValue);
        }

        /// <summary>
        /// &lt;p&gt;Inserts the contents of newValue in the array of Unitss at index.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value that is to be inserted.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Unitss.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetUnitsCount().&lt;/p&gt;
        /// </param>
        internal void InsertUnitsAt(UnitsType newValue, int index)
        {
            // Inserts before the current element at index, with the same element naming as
            // AddUnits.
            InsertDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
        }

        /// <summary>
        /// &lt;p&gt;Replaces the current contents of the array of Unitss at index with the contents of newValue.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to use when replacing.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Unitss.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetUnitsCount().&lt;/p&gt;
        /// </param>
        internal void ReplaceUnitsAt(UnitsType newValue, int index)
        {
            // Puts newValue in place of the Units element at index. The element count stays the
            // same.
            this.ReplaceDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
        }

        /// <summary>
        /// &lt;p&gt;Enumerates through all the values of &quot;MeasureUnits.&quot;&lt;/p&gt;
        /// </summary>
        internal class UnitsCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent is assigned afterwards by SetCollectionParents.
            /// </summary>
            public UnitsCollection()
            {
            }

            private MeasureType parent;

            internal MeasureType Parent
            {
                set
                {
                    // Re-targets all enumerators created after this point.
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // Forwards to the typed enumerator.
                return this.GetEnumerator();
            }

            /// <summary>
            /// &lt;p&gt;Returns an enumerator that can iterate through all the values of &quot;MeasureUnits.&quot;&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;An enumerator instance that can iterate through all the values of &quot;MeasureUnits.&quot;&lt;/p&gt;
            /// </returns>
            internal UnitsEnumerator GetEnumerator()
            {
                // Fresh enumerator per call, positioned before the first Units element.
                return new UnitsEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Walks Units by index against the live count, with the same behaviour under removal as
        /// the Value enumerator.
        /// </summary>
        internal class UnitsEnumerator : System.Collections.IEnumerator
        {
            private MeasureType parent;
            private int nIndex;

            internal UnitsEnumerator(MeasureType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Reads UnitsCount each step, so appends made during iteration are visited.
                return (this.nIndex < this.parent.UnitsCount);
            }

            /// <summary>
            /// &lt;p&gt;Returns the current UnitsType.&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;The current UnitsType.&lt;/p&gt;
            /// </returns>
            internal UnitsType Current
            {
                get
                {
                    // Returns a new wrapper over the live node at this index.
                    return this.parent.GetUnitsAt(this.nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }

        /// <summary>
        /// Enumerable view over the Code children. It is the only collection here without an upper
        /// bound.
        /// </summary>
        internal MeasureType.CodeCollection MyCodes = new MeasureType.CodeCollection();

        /// <summary>
        /// The minimum number of times Code must appear in a MeasureType instance.
        /// </summary>
        internal static int CodeMinCount { get { return 0; } }

        /// <summary>
        /// The maximum number of times Code may appear in a MeasureType instance.
        /// </summary>
        internal static int CodeMaxCount { get { return int.MaxValue; } }

        /// <summary>
        /// The actual number of times Code appears in a MeasureType instance.
        /// </summary>
        internal int CodeCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code"); } }

        /// <summary>
        /// &lt;p&gt;Code to encode the measurement.&lt;/p&gt;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;Code to encode the measurement.&lt;/p&gt;
        /// </returns>
        internal CodeType Code { get { return GetCodeAt(0); } }

        /// <summary>
        /// Returns the minimum number of times Code may appear.
        /// </summary>
        /// <returns>
        /// the minimum number of times Code may appear.
        /// </returns>
        internal static int GetCodeMinCount()
        {
            // Code is optional.
            return 0;
        }

        /// <summary>
        /// Returns the maximum number of times Code may appear.
        /// </summary>
        /// <returns>
        /// the maximum number of times Code may appear.
        /// </returns>
        internal static int GetCodeMaxCount()
        {
            // int.MaxValue stands for an unbounded count. Code is the only child here that may
            // repeat.
            return int.MaxValue;
        }

        /// <summary>
        /// Returns the actual number of times Code appears.
        /// </summary>
        /// <returns>
        /// the actual number of times Code appears.
        /// </returns>
        internal int GetCodeCount()
        {
            // Live count. Any number of Code elements may be present.
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        /// <summary>
        /// Indicates whether Code is present.
        /// </summary>
        /// <returns>
        ///   &lt;c&gt;true&lt;/c&gt; if Code is there; otherwise &lt;c&gt;false&lt;/c&gt;.
        /// </returns>
        internal bool HasCode()
        {
            // True if at least one Code exists. RemoveCode uses this as its loop condition.
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        /// <summary>
        /// Creates a new &lt;c&gt;CodeType&lt;/c&gt;
        /// </summary>
        /// <returns>
        /// the new &lt;c&gt;CodeType &lt;/c&gt;
        /// </returns>
        internal CodeType NewCode()
        {
            // Detached element created in this node's document. It must be attached through
            // AddCode, InsertCodeAt or ReplaceCodeAt to take effect.
            return new CodeType(this.domNode.OwnerDocument.CreateElement("Code", "urn:astm-org:CCR"));
        }

        /// <summary>
        /// Returns the Code at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Codes.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetCodeCount().&lt;/p&gt;
        /// </param>
        /// <returns>
        /// &lt;p&gt;The Code at the specified index.&lt;/p&gt;
        /// </returns>
        internal CodeType GetCodeAt(int index)
        {
            // Index counts only CCR Code elements, in document order.
            return new CodeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index));
        }

        /// <summary>
        /// &lt;p&gt;Returns the starting element cursor for use in cursor-based iteration through all the Code values.&lt;/p&gt;
        /// </summary>
        /// <returns>&lt;p&gt;The cursor.&lt;/p&gt;</returns>
        internal XmlNode GetStartingCodeCursor()
        {
            // Null when there are no Code children.
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code");
        }

        /// <summary>
        /// &lt;p&gt;Advances the element cursor to the next Code element for use in cursor-based iteration through all the Code elements.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The advanced cursor.&lt;/p&gt;</returns>
        internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
        {
            // Returns null after the last Code. Advance before removing the current node, or the
            // walk loses its position.
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", curNode);
        }

        /// <summary>
        /// &lt;p&gt;Gets the element value at the specified cursor position.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The element value at the specified cursor position.&lt;/p&gt;</returns>
        internal CodeType GetCodeValueAtCursor(XmlNode curNode)
        {
            // Same end-of-range guard as the other cursors.
            if (curNode == null)
                throw new XmlException("Out of range");

            // The wrapper views the live node, not a copy.
            return new CodeType(curNode);
        }

        /// <summary>
        /// Returns the first occurrence of &quot;Code.&quot;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;The first occurrence of this construct.&lt;/p&gt;
        /// </returns>
        internal CodeType GetCode()
        {
            // Only the first of possibly many Codes. Use the collection or a cursor to see them
            // all.
            return GetCodeAt(0);
        }

        /// <summary>
        /// Removes the Code at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Codes.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetCodeCount().&lt;/p&gt;
        /// </param>
        internal void RemoveCodeAt(int index)
        {
            // Later Code elements shift down by one after removal.
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index);
        }

        /// <summary>
        /// Removes all occurrences of the Code.
        /// </summary>
        internal void RemoveCode()
        {
            // Because Code is unbounded, every occurrence is removed. It always removes index 0,
            // so the shift after each removal never skips one. The loop ends because each pass
            // lowers the count by one.
            while (HasCode())
            {
                RemoveCodeAt(0);
            }
        }

        /// <summary>
        /// Appends the contents of newValue to the array of Codes.
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to be added to the end of the array of Codes.&lt;/p&gt;
        /// </param>
        internal void AddCode(CodeType newValue)
        {
            // Appended after the last Code. There is no limit to reach.
            this.AppendDomElement("urn:astm-org:CCR", "Code", newValue);
        }

        /// <summary>
        /// &lt;p&gt;Inserts the contents of newValue in the array of Codes at index.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value that is to be inserted.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Codes.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetCodeCount().&lt;/p&gt;
        /// </param>
        internal void InsertCodeAt(CodeType newValue, int index)
        {
            // Inserted before the Code currently at index.
            InsertDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
        }

        /// <summary>
        /// &lt;p&gt;Replaces the current contents of the array of Codes at index with the contents of newValue.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to use when replacing.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of Codes.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetCodeCount().&lt;/p&gt;
        /// </param>
        internal void ReplaceCodeAt(CodeType newValue, int index)
        {
            // Puts newValue in place of the Code at index. The number of Codes stays the same.
            this.ReplaceDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
        }

        /// <summary>
        /// &lt;p&gt;Enumerates through all the values of &quot;Code.&quot;&lt;/p&gt;
        /// </summary>
        internal class CodeCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent is assigned by SetCollectionParents.
            /// </summary>
            public CodeCollection()
            {
            }

            private MeasureType parent;

            internal MeasureType Parent
            {
                set
                {
                    // Re-targets later enumerators.
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // Forwards to the typed enumerator.
                return this.GetEnumerator();
            }

            /// <summary>
            /// &lt;p&gt;Returns an enumerator that can iterate through all the values of &quot;Code.&quot;&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;An enumerator instance that can iterate through all the values of &quot;Code.&quot;&lt;/p&gt;
            /// </returns>
            internal CodeEnumerator GetEnumerator()
            {
                // Fresh enumerator per call, positioned before the first Code.
                return new CodeEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Index-based walk over Code against the live count. Removing during iteration skips
        /// elements, so use RemoveCode or a backward index loop instead.
        /// </summary>
        internal class CodeEnumerator : System.Collections.IEnumerator
        {
            private MeasureType parent;
            private int nIndex;

            internal CodeEnumerator(MeasureType par)
            {
                this.parent = par;
                // Starts at -1 so that the first MoveNext moves to index 0.
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Reevaluated every step. With 3 Codes, MoveNext returns true for indexes 0, 1 and
                // 2 and false at 3.
                return (this.nIndex < this.parent.CodeCount);
            }

            /// <summary>
            /// &lt;p&gt;Returns the current CodeType.&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;The current CodeType.&lt;/p&gt;
            /// </returns>
            internal CodeType Current
            {
                get
                {
                    // A new CodeType over the live node each time it is read.
                    return this.parent.GetCodeAt(this.nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
    }
}
