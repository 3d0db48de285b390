namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// &lt;p&gt;Concentration of a substance in some solution.&lt;/p&gt;
    /// </summary>

    internal class ConcentrationType : MeasureType
    {
        /// <summary>
        /// Enumerable view over ConcentrationSequencePosition. It is declared in this class and
        /// parented by this class's own SetCollectionParents, separate from the base collections.
        /// </summary>
        internal ConcentrationType.ConcentrationSequencePositionCollection MyConcentrationSequencePositions = new ConcentrationType.ConcentrationSequencePositionCollection();

        /// <summary>
        /// The base constructor first parents the three MeasureType collections. This body then
        /// parents the two declared here. Both steps are needed, or one set of enumerators has no
        /// parent.
        /// </summary>
        internal ConcentrationType(XmlDocument doc) : base(doc)
        {
            // Calls this class's private SetCollectionParents. The base one has already run inside
            // the base constructor.
            SetCollectionParents();
        }

        internal ConcentrationType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal ConcentrationType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal ConcentrationType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Adjusts this type's own children, ConcentrationSequencePosition and
        /// VariableConcentrationModifier, then hands over to MeasureType for Value, Units and Code.
        /// Without the base call those inherited children would keep their old prefixes.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // ConcentrationSequencePosition holds only a number as text, so only the element
            // itself is adjusted.
            for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition"); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", child))
            {
                InternalAdjustPrefix(child, true);
            }

            for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier"); child != null; child = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", child))
            {
                // Adjusted first, then wrapped so that CodedDescriptionType can recurse into its
                // own structure.
                InternalAdjustPrefix(child, true);
                CodedDescriptionType tmpObj107 = new CodedDescriptionType(child);
                tmpObj107.AdjustPrefix();
            }

            // Must stay: this override replaces the base method, so the inherited elements are
            // handled only through this call.
            base.AdjustPrefix();
        }

        /// <summary>
        /// Covers only the collections declared in this class. The base collections are handled by
        /// MeasureType's private method of the same name.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MyConcentrationSequencePositions.Parent = this;
            this.MyVariableConcentrationModifiers.Parent = this;
        }

        /// <summary>
        /// The minimum number of times ConcentrationSequencePosition must appear in a ConcentrationType instance.
        /// </summary>
        internal static int ConcentrationSequencePositionMinCount { get { return 0; } }

        /// <summary>
        /// The maximum number of times ConcentrationSequencePosition may appear in a ConcentrationType instance.
        /// </summary>
        internal static int ConcentrationSequencePositionMaxCount { get { return 1; } }

        /// <summary>
        /// The actual number of times ConcentrationSequencePosition appears in a ConcentrationType instance.
        /// </summary>
        internal int ConcentrationSequencePositionCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition"); } }

        /// <summary>
        /// &lt;p&gt;Relative position in a serial dilution sequence.&lt;/p&gt;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;Relative position in a serial dilution sequence.&lt;/p&gt;
        /// </returns>
        internal SchemaLong ConcentrationSequencePosition { get { return GetConcentrationSequencePositionAt(0); } }

        /// <summary>
        /// Returns the minimum number of times ConcentrationSequencePosition may appear.
        /// </summary>
        /// <returns>
        /// the minimum number of times ConcentrationSequencePosition may appear.
        /// </returns>
        internal static int GetConcentrationSequencePositionMinCount()
        {
            // Optional: 0 to 1 occurrences.
            return 0;
        }

        /// <summary>
        /// Returns the maximum number of times ConcentrationSequencePosition may appear.
        /// </summary>
        /// <returns>
        /// the maximum number of times ConcentrationSequencePosition may appear.
        /// </returns>
        internal static int GetConcentrationSequencePositionMaxCount()
        {
            // At most one. This is why RemoveConcentrationSequencePosition clears index 0 only.
            return 1;
        }

        /// <summary>
        /// Returns the actual number of times ConcentrationSequencePosition appears.
        /// </summary>
        /// <returns>
        /// the actual number of times ConcentrationSequencePosition appears.
        /// </returns>
        internal int GetConcentrationSequencePositionCount()
        {
            // Live count of CCR ConcentrationSequencePosition children.
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
        }

        /// <summary>
        /// Indicates whether ConcentrationSequencePosition is present.
        /// </summary>
        /// <returns>
        ///   &lt;c&gt;true&lt;/c&gt; if ConcentrationSequencePosition is there; otherwise &lt;c&gt;false&lt;/c&gt;.
        /// </returns>
        internal bool HasConcentrationSequencePosition()
        {
            // Presence only. It says nothing about whether the text parses as a number.
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
        }

        /// <summary>
        /// Creates a new &lt;c&gt;SchemaLong&lt;/c&gt;
        /// </summary>
        /// <returns>
        /// the new &lt;c&gt;SchemaLong &lt;/c&gt;
        /// </returns>
        internal SchemaLong NewConcentrationSequencePosition()
        {
            // Detached value holder that writes nothing to the XML until it is passed to add,
            // insert or replace.
            return new SchemaLong();
        }

        /// <summary>
        /// Returns the ConcentrationSequencePosition at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of ConcentrationSequencePositions.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetConcentrationSequencePositionCount().&lt;/p&gt;
        /// </param>
        /// <returns>
        /// &lt;p&gt;The ConcentrationSequencePosition at the specified index.&lt;/p&gt;
        /// </returns>
        internal SchemaLong GetConcentrationSequencePositionAt(int index)
        {
            // The element text is turned into a SchemaLong. What a non-numeric or empty text
            // yields is decided by SchemaLong, not here.
            return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index)));
        }

        /// <summary>
        /// &lt;p&gt;Returns the starting element cursor for use in cursor-based iteration through all the ConcentrationSequencePosition values.&lt;/p&gt;
        /// </summary>
        /// <returns>&lt;p&gt;The cursor.&lt;/p&gt;</returns>
        internal XmlNode GetStartingConcentrationSequencePositionCursor()
        {
            // Null when the position is absent, which is allowed because the minimum is 0.
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition");
        }

        /// <summary>
        /// &lt;p&gt;Advances the element cursor to the next ConcentrationSequencePosition element for use in cursor-based iteration through all the ConcentrationSequencePosition elements.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The advanced cursor.&lt;/p&gt;</returns>
        internal XmlNode GetAdvancedConcentrationSequencePositionCursor(XmlNode curNode)
        {
            // Returns null after the last occurrence.
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", curNode);
        }

        /// <summary>
        /// &lt;p&gt;Gets the element value at the specified cursor position.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The element value at the specified cursor position.&lt;/p&gt;</returns>
        internal SchemaLong GetConcentrationSequencePositionValueAtCursor(XmlNode curNode)
        {
            // End-of-range guard, the same as the other cursors.
            if (curNode == null)
                throw new XmlException("Out of range");

            // Reads InnerText directly, whereas the index getter goes through GetDomNodeValue.
            return new SchemaLong(curNode.InnerText);
        }

        /// <summary>
        /// Returns the first occurrence of &quot;ConcentrationSequencePositionValue.&quot;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;The first occurrence of this construct.&lt;/p&gt;
        /// </returns>
        internal SchemaLong GetConcentrationSequencePosition()
        {
            // Same as the ConcentrationSequencePosition property: index 0.
            return GetConcentrationSequencePositionAt(0);
        }

        /// <summary>
        /// Removes the ConcentrationSequencePosition at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of ConcentrationSequencePositions.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetConcentrationSequencePositionCount().&lt;/p&gt;
        /// </param>
        internal void RemoveConcentrationSequencePositionAt(int index)
        {
            // Later occurrences shift down by one.
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index);
        }

        /// <summary>
        /// Removes all occurrences of the ConcentrationSequencePositionValue.
        /// </summary>
        internal void RemoveConcentrationSequencePosition()
        {
            // Clears index 0 only, which is the single occurrence the maximum of 1 allows.
            RemoveConcentrationSequencePositionAt(0);
        }

        /// <summary>
        /// Appends the contents of newValue to the array of ConcentrationSequencePositions.
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to be added to the end of the array of ConcentrationSequencePositions.&lt;/p&gt;
        /// </param>
        internal void AddConcentrationSequencePosition(SchemaLong newValue)
        {
            // A null SchemaLong is skipped silently, so no empty element is written.
            if (!newValue.IsNull())
            {
                // The number is stored as its ToString text. The maximum of 1 is not checked on
                // append.
                AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", newValue.ToString());
            }
        }

        /// <summary>
        /// &lt;p&gt;Inserts the contents of newValue in the array of ConcentrationSequencePositions at index.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value that is to be inserted.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of ConcentrationSequencePositions.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetConcentrationSequencePositionCount().&lt;/p&gt;
        /// </param>
        internal void InsertConcentrationSequencePositionAt(SchemaLong newValue, int index)
        {
            // A null value makes the insert a no-op, and the index is not used in that case.
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index, newValue.ToString());
            }
        }

        /// <summary>
        /// &lt;p&gt;Replaces the current contents of the array of ConcentrationSequencePositions at index with the contents of newValue.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to use when replacing.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of ConcentrationSequencePositions.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetConcentrationSequencePositionCount().&lt;/p&gt;
        /// </param>
        internal void ReplaceConcentrationSequencePositionAt(SchemaLong newValue, int index)
        {
            // No null check here, unlike add and insert. The text written comes from
            // newValue.ToString() as it stands.
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ConcentrationSequencePosition", index, newValue.ToString());
        }

        /// <summary>
        /// &lt;p&gt;Enumerates through all the values of &quot;ConcentrationSequencePositionValue.&quot;&lt;/p&gt;
        /// </summary>
        internal class ConcentrationSequencePositionCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent is assigned later by SetCollectionParents.
            /// </summary>
            public ConcentrationSequencePositionCollection()
            {
            }

            private ConcentrationType parent;

            /// <summary>
            /// Typed to ConcentrationType because the count and item getters it needs are declared
            /// in this class.
            /// </summary>
            internal ConcentrationType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // Forwards to the typed enumerator.
                return this.GetEnumerator();
            }

            /// <summary>
            /// &lt;p&gt;Returns an enumerator that can iterate through all the values of &quot;ConcentrationSequencePositionValue.&quot;&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;An enumerator instance that can iterate through all the values of &quot;ConcentrationSequencePositionValue.&quot;&lt;/p&gt;
            /// </returns>
            internal ConcentrationSequencePositionEnumerator GetEnumerator()
            {
                // Fresh enumerator per call, positioned before the first element.
                return new ConcentrationSequencePositionEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Index walk against the live count, with the same removal caveat as the base enumerators.
        /// </summary>
        internal class ConcentrationSequencePositionEnumerator : System.Collections.IEnumerator
        {
            private ConcentrationType parent;
            private int nIndex;

            internal ConcentrationSequencePositionEnumerator(ConcentrationType par)
            {
                this.parent = par;
                // Starts at -1 so that the first MoveNext lands on index 0.
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Count is read from the XML at each step.
                return (this.nIndex < this.parent.ConcentrationSequencePositionCount);
            }

            /// <summary>
            /// &lt;p&gt;Returns the current SchemaLong.&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;The current SchemaLong.&lt;/p&gt;
            /// </returns>
            internal SchemaLong Current
            {
                get
                {
                    // Parses the element text again on every read.
                    return this.parent.GetConcentrationSequencePositionAt(this.nIndex);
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
        /// Enumerable view over VariableConcentrationModifier, which has at most one element.
        /// </summary>
        internal ConcentrationType.VariableConcentrationModifierCollection MyVariableConcentrationModifiers = new ConcentrationType.VariableConcentrationModifierCollection();

        /// <summary>
        /// The minimum number of times VariableConcentrationModifier must appear in a ConcentrationType instance.
        /// </summary>
        internal static int VariableConcentrationModifierMinCount { get { return 0; } }

        /// <summary>
        /// The maximum number of times VariableConcentrationModifier may appear in a ConcentrationType instance.
        /// </summary>
        internal static int VariableConcentrationModifierMaxCount { get { return 1; } }

        /// <summary>
        /// The actual number of times VariableConcentrationModifier appears in a ConcentrationType instance.
        /// </summary>
        internal int VariableConcentrationModifierCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier"); } }

        /// <summary>
        /// &lt;p&gt;Modifier of a concentration value.&lt;/p&gt;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;Modifier of a concentration value.&lt;/p&gt;
        /// </returns>
        internal CodedDescriptionType VariableConcentrationModifier { get { return GetVariableConcentrationModifierAt(0); } }

        /// <summary>
        /// Returns the minimum number of times VariableConcentrationModifier may appear.
        /// </summary>
        /// <returns>
        /// the minimum number of times VariableConcentrationModifier may appear.
        /// </returns>
        internal static int GetVariableConcentrationModifierMinCount()
        {
            // Optional: 0 to 1 occurrences.
            return 0;
        }

        /// <summary>
        /// Returns the maximum number of times VariableConcentrationModifier may appear.
        /// </summary>
        /// <returns>
        /// the maximum number of times VariableConcentrationModifier may appear.
        /// </returns>
        internal static int GetVariableConcentrationModifierMaxCount()
        {
            // At most one, so RemoveVariableConcentrationModifier clears index 0 only.
            return 1;
        }

        /// <summary>
        /// Returns the actual number of times VariableConcentrationModifier appears.
        /// </summary>
        /// <returns>
        /// the actual number of times VariableConcentrationModifier appears.
        /// </returns>
        internal int GetVariableConcentrationModifierCount()
        {
            // Live count from the XML.
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
        }

        /// <summary>
        /// Indicates whether VariableConcentrationModifier is present.
        /// </summary>
        /// <returns>
        ///   &lt;c&gt;true&lt;/c&gt; if VariableConcentrationModifier is there; otherwise &lt;c&gt;false&lt;/c&gt;.
        /// </returns>
        internal bool HasVariableConcentrationModifier()
        {
            // Presence only, regardless of the content.
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
        }

        /// <summary>
        /// Creates a new &lt;c&gt;CodedDescriptionType&lt;/c&gt;
        /// </summary>
        /// <returns>
        /// the new &lt;c&gt;CodedDescriptionType &lt;/c&gt;
        /// </returns>
        internal CodedDescriptionType NewVariableConcentrationModifier()
        {
            // Detached CCR-namespace element in this node's document. It takes effect only once it
            // is attached through add, insert or replace.
            return new CodedDescriptionType(this.domNode.OwnerDocument.CreateElement("VariableConcentrationModifier", "urn:astm-org:CCR"));
        }

        /// <summary>
        /// Returns the VariableConcentrationModifier at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of VariableConcentrationModifiers.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetVariableConcentrationModifierCount().&lt;/p&gt;
        /// </param>
        /// <returns>
        /// &lt;p&gt;The VariableConcentrationModifier at the specified index.&lt;/p&gt;
        /// </returns>
        internal CodedDescriptionType GetVariableConcentrationModifierAt(int index)
        {
            // Wraps the live node, so edits through the result change the record.
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", index));
        }

        /// <summary>
        /// &lt;p&gt;Returns the starting element cursor for use in cursor-based iteration through all the VariableConcentrationModifier values.&lt;/p&gt;
        /// </summary>
        /// <returns>&lt;p&gt;The cursor.&lt;/p&gt;</returns>
        internal XmlNode GetStartingVariableConcentrationModifierCursor()
        {
            // Null when no modifier is present.
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier");
        }

        /// <summary>
        /// &lt;p&gt;Advances the element cursor to the next VariableConcentrationModifier element for use in cursor-based iteration through all the VariableConcentrationModifier elements.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The advanced cursor.&lt;/p&gt;</returns>
        internal XmlNode GetAdvancedVariableConcentrationModifierCursor(XmlNode curNode)
        {
            // Returns null after the last modifier.
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", curNode);
        }

        /// <summary>
        /// &lt;p&gt;Gets the element value at the specified cursor position.&lt;/p&gt;
        /// </summary>
        /// <param name="curNode">&lt;p&gt;The cursor.&lt;/p&gt;</param>
        /// <returns>&lt;p&gt;The element value at the specified cursor position.&lt;/p&gt;</returns>
        internal CodedDescriptionType GetVariableConcentrationModifierValueAtCursor(XmlNode curNode)
        {
            // End-of-range guard, the same as the other cursors.
            if (curNode == null)
                throw new XmlException("Out of range");

            // The wrapper views the cursor node itself.
            return new CodedDescriptionType(curNode);
        }

        /// <summary>
        /// Returns the first occurrence of &quot;VariableConcentrationModifier.&quot;
        /// </summary>
        /// <returns>
        /// &lt;p&gt;The first occurrence of this construct.&lt;/p&gt;
        /// </returns>
        internal CodedDescriptionType GetVariableConcentrationModifier()
        {
            // First occurrence only, the same as the property.
            return GetVariableConcentrationModifierAt(0);
        }

        /// <summary>
        /// Removes the VariableConcentrationModifier at the specified index.
        /// </summary>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of VariableConcentrationModifiers.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetVariableConcentrationModifierCount().&lt;/p&gt;
        /// </param>
        internal void RemoveVariableConcentrationModifierAt(int index)
        {
            // Later occurrences shift down by one.
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableConcentrationModifier", index);
        }

        /// <summary>
        /// Removes all occurrences of the VariableConcentrationModifier.
        /// </summary>
        internal void RemoveVariableConcentrationModifier()
        {
            // Removes index 0, the only occurrence the maximum of 1 allows.
            RemoveVariableConcentrationModifierAt(0);
        }

        /// <summary>
        /// Appends the contents of newValue to the array of VariableConcentrationModifiers.
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to be added to the end of the array of VariableConcentrationModifiers.&lt;/p&gt;
        /// </param>
        internal void AddVariableConcentrationModifier(CodedDescriptionType newValue)
        {
            // Appended after any existing modifier. The maximum is not enforced.
            this.AppendDomElement("urn:astm-org:CCR", "VariableConcentrationModifier", newValue);
        }

        /// <summary>
        /// &lt;p&gt;Inserts the contents of newValue in the array of VariableConcentrationModifiers at index.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value that is to be inserted.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of VariableConcentrationModifiers.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetVariableConcentrationModifierCount().&lt;/p&gt;
        /// </param>
        internal void InsertVariableConcentrationModifierAt(CodedDescriptionType newValue, int index)
        {
            // Inserted before the modifier currently at index.
            InsertDomElementAt("urn:astm-org:CCR", "VariableConcentrationModifier", index, newValue);
        }

        /// <summary>
        /// &lt;p&gt;Replaces the current contents of the array of VariableConcentrationModifiers at index with the contents of newValue.&lt;/p&gt;
        /// </summary>
        /// <param name="newValue">
        /// &lt;p&gt;The value to use when replacing.&lt;/p&gt;
        /// </param>
        /// <param name="index">
        /// &lt;p&gt;An index into the array of VariableConcentrationModifiers.  The index must be greater than or equal to 0 and less than
        ///            the value returned by GetVariableConcentrationModifierCount().&lt;/p&gt;
        /// </param>
        internal void ReplaceVariableConcentrationModifierAt(CodedDescriptionType newValue, int index)
        {
            // Puts newValue in place of the modifier at index. The count stays the same.
            this.ReplaceDomElementAt("urn:astm-org:CCR", "VariableConcentrationModifier", index, newValue);
        }

        /// <summary>
        /// &lt;p&gt;Enumerates through all the values of &quot;VariableConcentrationModifier.&quot;&lt;/p&gt;
        /// </summary>
        internal class VariableConcentrationModifierCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent is assigned by SetCollectionParents.
            /// </summary>
            public VariableConcentrationModifierCollection()
            {
            }

            private ConcentrationType parent;

            /// <summary>
            /// Typed to ConcentrationType for access to the modifier getters declared here.
            /// </summary>
            internal ConcentrationType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                // Forwards to the typed enumerator.
                return this.GetEnumerator();
            }

            /// <summary>
            /// &lt;p&gt;Returns an enumerator that can iterate through all the values of &quot;VariableConcentrationModifier.&quot;&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;An enumerator instance that can iterate through all the values of &quot;VariableConcentrationModifier.&quot;&lt;/p&gt;
            /// </returns>
            internal VariableConcentrationModifierEnumerator GetEnumerator()
            {
                // Fresh enumerator per call, positioned before the first modifier.
                return new VariableConcentrationModifierEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Index walk against the live count of modifiers.
        /// </summary>
        internal class VariableConcentrationModifierEnumerator : System.Collections.IEnumerator
        {
            private ConcentrationType parent;
            private int nIndex;

            internal VariableConcentrationModifierEnumerator(ConcentrationType par)
            {
                this.parent = par;
                // Starts at -1 so that the first MoveNext lands on index 0.
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // Reevaluated every step. With one modifier, MoveNext returns true once and then
                // false.
                return (this.nIndex < this.parent.VariableConcentrationModifierCount);
            }

            /// <summary>
            /// &lt;p&gt;Returns the current CodedDescriptionType.&lt;/p&gt;
            /// </summary>
            /// <returns>
            /// &lt;p&gt;The current CodedDescriptionType.&lt;/p&gt;
            /// </returns>
            internal CodedDescriptionType Current
            {
                get
                {
                    // A new wrapper over the live node at this index each time it is read.
                    return this.parent.GetVariableConcentrationModifierAt(this.nIndex);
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
