/*
 * Implements the shared behaviour of a leaf field in a parsed message tree. It holds the field's
 * content as a string, or as a byte array when the definition is binary, plus an explicit-null
 * flag and a deferred-format flag. Per-instance overrides (default value, formatter, validation
 * table, count type) are read lazily from the segment's message item, cached in LocalInstValues,
 * and fall back to the shared FieldDefn. ParseStream trims padding and marks numbers for later
 * formatting; GetValueInternal applies that formatting and then substitutes counts, NCPDP
 * counters, equation values or defaults. ValidateFieldPresence and ValidateFieldContents append
 * ValidationError objects, and ParseOutputInternal, supplied by subclasses, serves both output and
 * length measurement.
 */
namespace Dravonix.Symphonia3.MessageComponents {
    using System;
    using System.Collections;
    using System.Runtime.Serialization;
    using System.Security.Permissions;
    using System.Text;
    using IFormatter = Dravonix.Symphonia3.Definition.IFormatter;


    using Dravonix.Symphonia3.Definition;
    using Dravonix.Symphonia3.MetaElements;
    using Dravonix.Symphonia3.Parser;
    using Dravonix.Utils;


    /// <summary>
    /// Abstract base for primitive fields: it has no children, so every child-navigation and
    /// repeat-editing member throws, and all value state lives in the fields below. Separators
    /// always come from the parent element, so a field never carries its own delimiter settings.
    /// </summary>
    [Serializable()]
    internal abstract class FieldImplBase : FieldBase {
        /// <summary>
        /// Holds a string for text fields or a byte array when FieldDefn.isBinary is set. It is
        /// null when the field is empty, because setters turn an empty string or zero-length array
        /// into null. The exception is an NCPDP counter field, whose empty value is stored as "" so
        /// GetValueInternal can fill in the count later.
        /// </summary>
        protected internal object m_value;

        /// <summary>
        /// Separates an explicit null from an empty field. When it is set and the separator list
        /// defines a Null token, that token is what Value and RawValue return. SetNull and a parsed
        /// Null token set it; SetEmpty and any other parsed text clear it.
        /// </summary>
        protected internal bool isNull = false;
        /// <summary>
        /// Stores the SeparatorDefn.SeparatorType passed to the constructor, narrowed to a byte. It
        /// is serialized under the key "parentSep" and read back by the deserialization
        /// constructor.
        /// </summary>
        protected internal byte parentSeparator = 0;
        /// <summary>
        /// Set by ParseStream when a numeric field receives text, so that formatting waits until
        /// the value is first read through GetValueInternal. ApplyFormatter clears it. SetNull,
        /// SetEmpty and a null Value also clear it, so a stale flag cannot reformat a value that
        /// has been replaced.
        /// </summary>
        protected internal bool formatRequired = false;

        /// <summary>
        /// Subclasses write this field's output into the separator list's flatwire buffer.
        /// ParseOutput calls it with updateValue true and isValidating false. ValidateFieldLength
        /// calls it with updateValue false and isValidating true, only to measure the output length
        /// including separators.
        /// </summary>
        protected internal abstract bool ParseOutputInternal(bool bCanNotOutputEverything, SeparatorList separators,
            bool bUseRawValues, bool updateValue, ref int nSegCount, bool isValidating);

        /// <summary>
        /// Always resolved through the parent element, so a field sees the same separator list as
        /// its siblings. The setter is ignored and never stores anything.
        /// </summary>
        internal sealed override SeparatorList Separators {
            get {
                return parentElement.Separators;
            }

            set {
                // do nothing, Separators come from Element
            }
        }

        /// <summary>
        /// Checks the declared FieldDefn.dataType directly, not the resolved DataType property. An
        /// Array or Custom field whose base type is numeric therefore does not count here.
        /// ParseStream uses the result to decide whether to set formatRequired.
        /// </summary>
        protected internal bool IsNumber {
            get {
                FieldDefn.DataType type = FieldDefn.dataType;
                return FieldDefn.DataType.Double == type ||
                    FieldDefn.DataType.Float == type ||
                    FieldDefn.DataType.Long == type ||
                    FieldDefn.DataType.Short == type ||
                    FieldDefn.DataType.HipaaLong == type ||
                    FieldDefn.DataType.HipaaDouble == type;
            }
        }

        /// <summary>
        /// Covers the binary kinds whose text is an encoding of the bytes. ParseStream casts the
        /// data type straight to BinaryEncoder.EncodingTypes to decode them, so the numeric values
        /// of the two enums must line up for these three members.
        /// </summary>
        protected internal bool IsEncodedBinary {
            get {
                FieldDefn.DataType type = FieldDefn.dataType;
                return FieldDefn.DataType.BinaryHex == type ||
                    FieldDefn.DataType.BinaryMIME == type ||
                    FieldDefn.DataType.BinaryUU == type;
            }
        }

        protected internal bool IsArray {
            get {
                return FieldDefn.dataType == FieldDefn.DataType.Array;
            }
        }

        protected internal bool IsCustom {
            get {
                return FieldDefn.dataType == FieldDefn.DataType.Custom;
            }
        }

        protected internal bool IsVariable {
            get {
                return FieldDefn.dataType == FieldDefn.DataType.Variable;
            }
        }

        /// <summary>
        /// Resolves the effective primitive type. Array yields its element type, or that element's
        /// primitive base when the element is Custom. Custom yields its primitive base, and
        /// Variable yields the variable field's basic type. Example: an Array of a Custom type
        /// built on Long returns Long. Any other declared type is returned unchanged.
        /// </summary>
        internal FieldDefn.DataType DataType {
            get {
                switch (FieldDefn.dataType) {
                case FieldDefn.DataType.Array:
                    if (FieldDefn.DataType.Custom == FieldDefn.arrayType.DataType) {
                        return FieldDefn.arrayType.PrimitiveType.BaseType;
                    }
                    else {
                        return FieldDefn.arrayType.DataType;
                    }
                case FieldDefn.DataType.Custom:
                    return FieldDefn.primitiveType.BaseType;
                case FieldDefn.DataType.Variable:
                    return VariableFieldInfo.BasicType;
                default:
                    return FieldDefn.dataType;
                }
            }
        }

        /// <summary>
        /// Extends the base instance values with a cached formatter, validation table and count
        /// type. Each starts empty or None, and a bit in m_flags records when the matching entry
        /// has been loaded from the message item, so a null cached entry is still treated as a real
        /// answer.
        /// </summary>
        protected internal sealed class LocalInstValues : FieldBase.InstValues {
            internal IFormatter formatter;
            internal ValidationTableDefn validationTable;
            internal InternalElement.CountingTypes countType;

            internal LocalInstValues(FieldImplBase fld) : base(fld) {
                formatter = null;
                validationTable = null;
                countType = InternalElement.CountingTypes.None;
            }
        }

        /// <summary>
        /// Creates the instance-value holder on first access and stores it in FieldData.instValues,
        /// so every later read shares one object. The cast expects any existing instValues on this
        /// field's data to be a LocalInstValues.
        /// </summary>
        protected internal LocalInstValues LocalInstanceValues {
            get {
                FieldBase.FieldBaseData data = FieldData;
                if (null == data.instValues) {
                    data.instValues = new LocalInstValues(this);
                }
                return (LocalInstValues) data.instValues;
            }
        }

        protected internal override FieldBase.InstValues InstanceValues {
            get {
                return LocalInstanceValues;
            }
        }

        /// <summary>
        /// Shared lazy-override pattern, repeated by Formatter, ValidationTable and CountType. With
        /// no instances, the definition's value is returned. With instances, the first read while
        /// the segment has a MessageItem fetches the override and sets a flag so it is fetched only
        /// once. While there is no MessageItem, the definition's value is returned without caching,
        /// so a later attachment can still load the override.
        /// </summary>
        internal override string DefaultValue {
            get {
                if (FieldDefn.hasInstances) {
                    LocalInstValues lInstValues = LocalInstanceValues;
                    if ((lInstValues.m_flags & FieldInstancesControl.DataFlags.DefaultValue) == 0) {
                        if (segment.MessageItem != null) {
                            // The lookup passes the instance-values index list and start offset 0.
                            // The result is stored even when it is null, because the flag, not the
                            // stored value, marks it as loaded.
                            lInstValues.defaultValue =
                                  segment.MessageItem.instances.getDefaultValue(lInstValues.m_lstIndexes, 0);
                            lInstValues.m_flags |= FieldInstancesControl.DataFlags.DefaultValue;
                        }
                        else {
                            return FieldDefn.DefaultValue;
                        }
                    }
                    return lInstValues.defaultValue;
                }
                return FieldDefn.DefaultValue;
            }
        }

        /// <summary>
        /// Same lazy pattern as DefaultValue, keyed by the Formatter flag. The result drives
        /// ApplyFormatter for numbers and the regular-expression check for string types during
        /// validation.
        /// </summary>
        protected IFormatter Formatter {
            get {
                if (FieldDefn.hasInstances) {
                    LocalInstValues lInstValues = LocalInstanceValues;
                    if ((lInstValues.m_flags & FieldInstancesControl.DataFlags.Formatter) == 0) {
                        if (segment.MessageItem != null) {
                            lInstValues.formatter = 
                                segment.MessageItem.instances.getFormatter(lInstValues.m_lstIndexes, 0);
                            lInstValues.m_flags |= FieldInstancesControl.DataFlags.Formatter;
                        }
                        else {
                            return FieldDefn.Formatter;
                        }
                    }
                    return lInstValues.formatter;
                }
                return FieldDefn.Formatter;
            }
        }

        protected ValidationTableDefn ValidationTable {
            get {
                if (FieldDefn.hasInstances) {
                    LocalInstValues lInstValues = LocalInstanceValues;
                    if ((lInstValues.m_flags & FieldInstancesControl.DataFlags.ValidationTable) == 0) {
                        if (segment.MessageItem != null) {
                            // Unlike DefaultValue and Formatter, this lookup uses FieldIndexes
                            // rather than the cached index list in LocalInstValues.
                            lInstValues.validationTable = 
                                  segment.MessageItem.instances.getValidationTable(FieldIndexes, 0);
                            lInstValues.m_flags |= FieldInstancesControl.DataFlags.ValidationTable;
                        }
                        else {
                            return FieldDefn.ValidationTable;
                        }
                    }
                    return lInstValues.validationTable;
                }
                return FieldDefn.ValidationTable;
            }
        }

        /// <summary>
        /// For count fields, the default-value slot holds the path of the element to count rather
        /// than a literal default. GetCount reads it from here and resolves it against this field's
        /// position.
        /// </summary>
        protected string CountItem {
            get {
                return DefaultValue;
            }
        }

        /// <summary>
        /// Same lazy pattern, cached under the CountItem flag. Any value other than None makes
        /// GetValueInternal replace the field's content with the result of GetCount.
        /// </summary>
        protected internal InternalElement.CountingTypes CountType {
            get {
                if (FieldDefn.hasInstances) {
                    LocalInstValues lInstValues = LocalInstanceValues;
                    if ((lInstValues.m_flags & FieldInstancesControl.DataFlags.CountItem) == 0) {
                        if (segment.MessageItem != null) {
                            lInstValues.countType = segment.MessageItem.instances.getCountType(FieldIndexes, 0);
                            lInstValues.m_flags |= FieldInstancesControl.DataFlags.CountItem;
                        }
                        else {
                            return FieldDefn.CountType;
                        }
                    }
                    return lInstValues.countType;
                }
                return FieldDefn.CountType;
            }
        }
        public override string Value {
            get {
                // Reading Value passes updateValue true, so a computed count, NCPDP counter or
                // equation result is written back into m_value as a side effect of the read.
                return GetValueInternal(true);
            }
            set {
                // A null assignment makes the field an explicit null rather than empty, and
                // discards any pending formatting.
                if (value == null) {
                    m_value = null;
                    isNull = true;
                    this.formatRequired = false;
                }
                else {
                    isNull = false;
                    if (FieldDefn.isBinary) {
                        // Binary fields keep the UTF-16 bytes of the assigned string. For example,
                        // "AB" becomes 4 bytes, and Value decodes them back the same way.
                        m_value = System.Text.Encoding.Unicode.GetBytes(value);
                    }
                    else {
                        string oldValue = (string) m_value;
                        // Assigning the same text again returns early. That skips separator
                        // processing, the UserModified flag and the change notification.
                        if (oldValue != null && oldValue.Equals(value)) {
                            return;
                        }
                        // An empty string is stored as null, except for an NCPDP counter field.
                        // There it becomes "" so that GetValueInternal substitutes the counted
                        // value at output time.
                        if (value.Length != 0) {
                            m_value = value;
                        }
                        // Do this for NCPDP
                        else if (segment.SegmentDefn.NCPDPSegment && segment.SegmentDefn.IsFieldNCPDPCounter(
                                segmentDescendantIndex)) {
                            // we want to set the value "0" in this case, but do it lazily
                            m_value = "";
                        }
                        else {
                            m_value = null;
                        }
                    }
                    // While the separator list still has unprocessed separators, the assigned text
                    // is handed to it so it can take effect as soon as the value is set.
                    SeparatorList seps = Separators;
                    if (seps.IsAnyUnprocessedSeparators) {
                        seps.ProcessValue(this, value);
                    }
                }

                // UserModified feeds the minimize-changes argument in GetCount and the last
                // argument of DoValidate in ValidateInternal, so a hand-set value is treated
                // differently from parsed content.
                this.UserModified = true;
                // Notifies the parent when this field selects the type of a variable field. It
                // runs after every change path, including a null assignment.
                IndicateValueChanged();
            }
        }
        /// <summary>
        /// Accepts raw bytes only for binary definitions and copies them, so later changes to the
        /// caller's array do not alter the field. A null or zero-length array empties the field.
        /// For the plain Binary type, earlier sibling length fields are then updated through
        /// SetLengthField; the encoded binary types skip that step.
        /// </summary>
        public override void SetBinaryValue(byte[] binValue) {
            if (! this.FieldDefn.isBinary) {
                throw new InvalidOperationException(
                  "SetBinaryValue(byte[]) can only be called on primitive binary fields");
            }

            if (binValue == null) {
                m_value = null;
                if (FieldDefn.DataType.Binary == FieldDefn.dataType) {
                    SetLengthField();
                }
            }
            else {
                if (binValue.Length > 0) {
                    byte[] newVal = new byte[binValue.Length];
                    Array.Copy(binValue, 0, newVal, 0, newVal.Length);
                    m_value = newVal;
                }
                else {
                    m_value = null;
                }

                if (FieldDefn.DataType.Binary == FieldDefn.dataType) {
                    SetLengthField();
                }
            }

            this.UserModified = true;
            IndicateValueChanged();
        }
        /// <summary>
        /// Returns a fresh copy, so callers cannot change the stored bytes. An empty field gives a
        /// zero-length array rather than null. A non-binary field throws InvalidOperationException.
        /// </summary>
        public override byte[] GetBinaryValue() {
            if (! this.FieldDefn.isBinary) {
                throw new InvalidOperationException(
                  "getBinaryValue() can only be called on primitive binary fields");
            }

            if (m_value == null) {
                return new byte[0];
            }
            byte[] Tmp = (byte[]) m_value;
            byte[] ret = new byte[Tmp.Length];
            Array.Copy(Tmp, 0, ret, 0, ret.Length);
            return ret;
        }
        /// <summary>
        /// Produces the field's encoded output text with formatted rather than raw values. It works
        /// through GetEncodedValueInternal and a throwaway separator list.
        /// </summary>
        public override string GetEncodedValue() {
            return GetEncodedValueInternal(false);
        }

        /// <summary>
        /// Returns the stored content with no formatting, counting, equation or default
        /// substitution. The one exception is the Null token for an explicit null. Empty gives "",
        /// and binary content is decoded as UTF-16.
        /// </summary>
        internal override string RawValue {
            get {
                SeparatorList seps = this.Separators;
                if (IsNull && seps.IsDefined(SeparatorDefn.SeparatorType.Null)) {
                    return seps.GetValue(SeparatorDefn.SeparatorType.Null);
                }

                string ret = null;
                if (m_value == null) {
                    ret = "";
                }
                else if (FieldDefn.isBinary) {
                    ret = System.Text.Encoding.Unicode.GetString((byte[]) m_value);
                }
                else {
                    ret = (string) m_value;
                }

                return ret;
            }
        }

        public override string Name {
            get {
                return FieldDefn.name;
            }
        }
        public override ElementNodeType NodeType {
            get {
                return ElementNodeType.Primitive;
            }
        }
        public override bool IsNull {
            get {
                return isNull;
            }
        }
        /// <summary>
        /// An NCPDP counter field is never empty, because its value is computed. An explicit null
        /// is also not empty, so IsPresent is true for it. Otherwise the field is empty when it
        /// holds null, a zero-length string or a zero-length byte array.
        /// </summary>
        public override bool IsEmpty {
            get {
                if (segment.SegmentDefn.NCPDPSegment && segment.SegmentDefn.IsFieldNCPDPCounter(
                      segmentDescendantIndex)) {
                    return false;
                }

                if (isNull) {
                    return false;
                }

                if (m_value == null) {
                    return true;
                }
                else if (FieldDefn.isBinary) {
                    return ((byte[]) m_value).Length == 0;
                }

                return ((string) m_value).Length == 0;
            }
        }
        public override bool IsPresent {
            get {
                return ! IsEmpty;
            }
        }

        /// <summary>
        /// Built once and cached in FieldData.meta. Fields with instances or of Variable type get
        /// their own MetaData, copied from the definition's settings but carrying this element's
        /// lengths, required and hidden flags. All other fields share the definition's MetaData
        /// object.
        /// </summary>
        public override IMetaData MetaData {
            get {
                FieldBase.FieldBaseData data = FieldData;
                if (null == data.meta) {
                    MetaData metaData = FieldDefn.MetaData;
                    if (FieldDefn.hasInstances || FieldDefn.DataType.Variable == FieldDefn.dataType) {
                        // continue to create this on the fly
                        // we need to set local values, rather than change
                        // values for the underlying element source
                        data.meta = new MetaData();

                        data.meta.SetType(MetaType.Field);
                        data.meta.SetName(FieldDefn.name);
                        data.meta.SetNumChildren(0);
                        data.meta.SetMinLength(this.MinLength);
                        data.meta.SetMaxLength(this.MaxLength);
                        data.meta.SetMinRepeat(1);
                        data.meta.SetMaxRepeat(1);
                        data.meta.SetRequired(Required);
                        data.meta.SetHidden(Hidden);
                        data.meta.SetChoiceGroup(false);
                        data.meta.SetDataType(metaData.DataType);
                        if (FieldDefn.DataType.Variable == FieldDefn.dataType) {
                            // A Variable field works on a duplicate of the definition's meta
                            // viewer, initialised with this element's variable-field info, so the
                            // shared viewer is not changed.
                            MVFieldImpl variableFldImpl = ((MVFieldImpl) FieldDefn.m_metaViewer).GetDuplicate();
                            variableFldImpl.InitVariableField(VariableFieldInfo);
                            data.meta.SetMetaElement(variableFldImpl);
                        }
                        else { // must have instances
                            // don't cache this, indexes may change
                            IntList lst = FieldIndexes;
                            MetaData segmentMeta = (MetaData) segment.MetaData;
                            IMVSegment metaSegment = (IMVSegment) segmentMeta.MetaElement;
                            // If the walk throws ArgumentException or InvalidOperationException,
                            // the MetaData is still cached but has no meta element attached.
                            try {
                                IMVComposite parent = null;
                                for (int i = 0, j = lst.Count; i < j; i++) {
                                    IMVField fld = null;
                                    if (parent == null) {
                                        fld = metaSegment.Fields[lst[i]];
                                    }
                                    else {
                                        fld = parent.Fields[lst[i]];
                                    }

                                    if (i == j - 1) {// at the end
                                        data.meta.SetMetaElement(fld);
                                    }
                                    else {
                                        parent = fld.Composite;
                                    }
                                }
                            }
                            catch (ArgumentException) {
                                // no-op, indices will just NOT be attached
                            }
                            catch (InvalidOperationException) {
                                // no-op, indices will just NOT be attached
                            }
                        }
                    }
                    else {
                        // they're all the same
                        data.meta = metaData;
                    }
                }
                return data.meta;
            }
        }

        /// <summary>
        /// Primitive fields have no child elements, so the count is always 0.
        /// </summary>
        public override int Count {
            get {
                return 0;
            }
        }

        /// <summary>
        /// Turns the count path in CountItem into a count of elements. MergePaths first copies this
        /// field's repeat indices into the path, then leading parent prefixes are consumed by
        /// climbing from ParentMessage. Any ArgumentException or InvalidOperationException yields
        /// -1, which GetValueInternal renders as "-1".
        /// </summary>
        protected int GetCount() {
            try {
                string count = CountItem;
                string fixedForJustPathInStack;
                if (count.Length > 0) {
                    fixedForJustPathInStack = MergePaths(count);
                }
                else {
                    fixedForJustPathInStack = "";
                }
                InternalElement looksLikeParent = ParentMessage;
                // Each leading parent prefix moves the starting element up one level, and one
                // following '/' or '.' is dropped. For example, two prefixes followed by "/NAME"
                // start the count two levels above ParentMessage with the path "NAME". A path that
                // is only a prefix becomes empty, which counts at the ancestor itself.
                while (fixedForJustPathInStack.StartsWith(InternalElement.strParent)) {
                    looksLikeParent = (InternalElement) looksLikeParent.Parent;
                    if (fixedForJustPathInStack.Length > InternalElement.strParent.Length) {
                        fixedForJustPathInStack = fixedForJustPathInStack.Substring(InternalElement.strParent.Length);
                        if (fixedForJustPathInStack[0] == '/' || fixedForJustPathInStack[0] == '.') {
                            fixedForJustPathInStack = fixedForJustPathInStack.Substring(1);
                        }
                    }
                    else {
                        fixedForJustPathInStack = "";
                    }
                }

                // The last argument asks the counter to minimize changes when the global setting
                // requests it or when the user has not modified this field.
                return looksLikeParent.GetSpecifiedElementCount(fixedForJustPathInStack, CountType, 
                  GetMinimizeChanges() || !UserModified);
            }
            catch (ArgumentException) {
                return -1;
            }
            catch (InvalidOperationException) {
                return -1;
            }
        }
        internal SegmentImplBase CachedSegment {
            get {
                return segment;
            }
        }
        internal override void SetMessage(MessageDefn message) {
            // no-op
        }
        /// <summary>
        /// String types take the parent's string evaluation. All other types evaluate as a double
        /// and convert by type: Short truncates through an Int32 cast and Long or HipaaLong through
        /// an Int64 cast, so 12.7 gives "12". Any other type uses the double's own text.
        /// </summary>
        internal string GetValidationEquationValue() {
            FieldDefn.DataType dt = DataType;
            if (FieldDefn.DataType.String == dt || FieldDefn.DataType.QuotedString == dt) {
                return parentElement.GetStringEquationValue(index);
            }

            double dVal = parentElement.GetEquationValue(index);
            if (FieldDefn.DataType.Short == dt) {
                return ((System.Int32)dVal).ToString();
            }
            else if ((FieldDefn.DataType.Long == dt) || (dt == FieldDefn.DataType.HipaaLong)) {
                return ((System.Int64)dVal).ToString();
            }
            else {
                return dVal.ToString();
            }
        }

        /// <summary>
        /// A situational condition exists only for fields with instances inside a segment that has
        /// a MessageItem. It is looked up again on every read. When it is null,
        /// ValidateSituationalRule passes.
        /// </summary>
        internal BooleanExpression Condition {
            get {
                if (FieldDefn.hasInstances && segment.MessageItem != null) {
                    return segment.MessageItem.instances.getCondition(FieldIndexes, 0);
                }
                return null;
            }
        }


        /// <summary>
        /// Follows the same rule as Condition and is not cached. When there are no instances or no
        /// message item, ValidateAdvancedRules skips the check and reports success.
        /// </summary>
        internal AdvancedValidation AdvancedValidation {
            get {
                if (FieldDefn.hasInstances && segment.MessageItem != null) {
                    return segment.MessageItem.instances.getAdvancedValidation(FieldIndexes, 0);
                }
                return null;
            }
        }

        internal override MessageSetDefn MessageSetDefn {
            get {
                return FieldDefn.msgset;
            }
        }

        /// <summary>
        /// The parent separator type is narrowed to a byte for storage. A new field starts as
        /// neither null nor awaiting formatting, with m_value unset.
        /// </summary>
        protected internal FieldImplBase(MessageDefn messageDefn, FieldDefn fieldDefn, 
            SeparatorDefn.SeparatorType parentSeparator, InternalElement parentElement, int index, 
            VariableFieldImplInfo varFldInfo) : base(parentElement, index, fieldDefn, varFldInfo) {
            this.parentSeparator = (byte) parentSeparator;

            this.isNull = false;
            this.formatRequired = false;
        }

        /// <summary>
        /// Reads back the keys written by GetObjectData. Because a null value is never written, the
        /// missing "value" entry raises SerializationException, which is caught so m_value stays
        /// null.
        /// </summary>
        protected FieldImplBase(SerializationInfo info, StreamingContext context) : 
            base(info, context) {
            formatRequired = info.GetBoolean("format");
            isNull = info.GetBoolean("isnull");
            parentSeparator = info.GetByte("parentSep");
            try {
                m_value = info.GetValue("value", typeof(object));
            }
            catch (SerializationException) {
                // we'll just leave it null
            }
        }

        /// <summary>
        /// Writes the format flag, null flag and parent separator under fixed keys. The value is
        /// written only when it is non-null; the deserialization constructor relies on that.
        /// </summary>
        [SecurityPermissionAttribute(SecurityAction.Demand, SerializationFormatter = true)]
        public override void GetObjectData(SerializationInfo info, StreamingContext context) {
            base.GetObjectData(info, context);
            info.AddValue("format", formatRequired);
            info.AddValue("isnull", isNull);
            info.AddValue("parentSep", parentSeparator);
            if (m_value != null) {
                info.AddValue("value", m_value);
            }
        }

        /// <summary>
        /// Builds the value seen by callers, in priority order: the Null token for an explicit
        /// null, decoded bytes for binary, then the formatted text. After that come the counted
        /// value, the NCPDP counter and the validation-equation result. Only when all of these give
        /// an empty string is the default considered.
        /// </summary>
        internal string GetValueInternal(bool updateValue) {
            // If isNull is set but no Null separator is defined, the method falls through and
            // treats the field like an empty one.
            if (isNull) {
                SeparatorList seps = Separators;
                if (seps.IsDefined(SeparatorDefn.SeparatorType.Null)) {
                    return seps.GetValue(SeparatorDefn.SeparatorType.Null);
                }
            }

            if (FieldDefn.isBinary) {
                if (m_value != null) {
                    return System.Text.Encoding.Unicode.GetString((byte[]) m_value);
                }
                else {
                    return "";
                }
            }

            // Deferred numeric formatting runs here, before anything reads m_value, so a parsed
            // number is normalized the first time it is used.
            if (formatRequired) {
                ApplyFormatter();
            }
            string value = m_value == null ? "" : (string) m_value;

            // When the warehouse switch is on, the stored, formatted text is returned at once.
            // Count fields, NCPDP counters, validation equations and defaults are then all
            // bypassed.
            if (FieldDefn.msgset.warehouse.IgnoringDefaultValuesCountFieldsValEqns) {
                return value; // we're ignoring all functionality in these three segments
            }

            if (CountType != InternalElement.CountingTypes.None) {
                int count = GetCount();
                value = count.ToString();
            }
            // even if no count specified, if this is a repeating segment and the field is the count field
            // then the count need to be automatically determined.
            else if (segment.SegmentDefn.NCPDPSegment && segment.SegmentDefn.IsFieldNCPDPCounter(
                  segmentDescendantIndex)) {
                // For an NCPDP counter without a count type, the segment works out the counter
                // value for output. This is where an empty counter set through Value gets its
                // number.
                int nCount = ((NCPDPSegmentImpl) segment).UpdateCountingFieldValueForOutput(this, segmentDescendantIndex);
                value = nCount.ToString();
            }

            if (CountType != InternalElement.CountingTypes.None) {
                value = GetCount().ToString();
            }
            // A validation-equation result replaces whatever the earlier steps produced, including
            // a computed count.
            if (FieldDefn.HasValidationEquation && parentElement.HasValidationEquation(index)) {
                value = GetValidationEquationValue();
            }
            if (value.Length != 0) {
                // Only reads through Value write the result back. Validation passes updateValue
                // false, so checking a field never rewrites its stored content.
                if (updateValue) {
                    m_value = value;
                }
                return value;
            }
            else {
                // An empty result is replaced by DefaultValue in three cases: the field is
                // required, the warehouse outputs defaults for optional fields, or a syntax rule
                // requires it. The syntax-rule case applies only when the field is a direct child
                // of its segment. The default is returned but never stored in m_value.
                if (Required || FieldDefn.msgset.warehouse.OutputDefaultValuesForOptionalFields ||
                    (FieldDefn.msgset.warehouse.UseSyntaxRulesForSettingRequiredFlag && segment == parentElement &&
                    segment.HasSyntaxRuleRequiringField(index))) {
                    return DefaultValue;
                }
            }
            return value;
        }

        /// <summary>
        /// Scans only the sibling definitions before this field, comparing names to LengthField
        /// without regard to case. Each match gets the byte count of this field's content, or "0"
        /// when it is empty. Example: this field at index 3 holding 5 bytes with LengthField "len"
        /// sets the sibling named "LEN" at index 1 to "5".
        /// </summary>
        protected internal void SetLengthField() {
            FieldDefn[] fields = ((IFieldContainer) parentElement).Fields;
            string strLengthField = FieldDefn.LengthField.ToUpper();

            for (int i = 0; i < index; i++) {
                if (fields[i].name.ToUpper().Equals(strLengthField)) {
                    parentElement.GetElementAt(i).Value = (m_value == null ? "0" : 
                        ((byte[]) m_value).Length.ToString());
                }
            }
        }

        /// <summary>
        /// Uses a separator list built for this segment's message, so encoding does not touch the
        /// live list. Its flatwire buffer is cleared, this field is output into it, and the buffer
        /// text is returned. The segment counter starts at -1.
        /// </summary>
        internal string GetEncodedValueInternal(bool bUseRawValues) {
            SeparatorList list = CreateTempSeparators(segment.MessageDefn);
            list.ClearFlatwire();
            int nSegCount = -1;
            ParseOutput(true, list, bUseRawValues, ref nSegCount);
            return list.Flatwire;
        }

        /// <summary>
        /// Escape sequences are decoded for the effective data type, and the whole string is then
        /// parsed as this field's text through ParseStream. The InputErrorCollection stays local to
        /// this call, and the returned string is always empty.
        /// </summary>
        public override string SetEncodedValue(string encodedValue) {
            encodedValue = Separators.DecodeValue(encodedValue, DataType);
            StringParserStream stream = new StringParserStream(encodedValue);
            InputErrorCollection errs = new InputErrorCollection();
            ParseStream(stream, errs, new ParseResult(), CreateErrorPosition());
            this.UserModified = true;
            return "";
        }

        internal override StringBuilder GetPath(StringBuilder path) {
            path.Append(Path);
            return path;
        }

        // gets the field path, return true if
        // there were message item instances on something on the path
        // message item instances require actual new'ing up of elements
        // to provide indexing, so this value is
        // useful when new'ing up element is difficult
        protected internal override bool GetFieldPathInternal(StringBuilder sPath) {
            // Appends the parent's path, then this field's step: "[n]" with a zero-based index
            // when the parent repeats, otherwise "/" and the field name. The slash is left out
            // when the path is still empty.
            parentElement.GetPath(sPath);
            if (parentElement.NodeType == ElementNodeType.Repeating) {
                sPath.Append('[');
                // Indices below 100 are written one character at a time. For example, 7 gives '7'
                // and 42 gives '4' then '2'; larger indices use the general integer append.
                if (index < 10) {
                    sPath.Append((char) ('0' + index));
                } else if (index < 100) {
                    sPath.Append((char) ('0' + index/10));
                    sPath.Append((char) ('0' + index%10));
                } else {
                    sPath.Append(index);
                }

                sPath.Append(']');
            }
            else {
                if (sPath.Length > 0) {
                    sPath.Append('/');
                }
                sPath.Append(Name);
            }
            // True when the segment has a MessageItem, which is when instance overrides can apply
            // along the path.
            return (segment.MessageItem != null);
        }

        /// <summary>
        /// Unlike SetEmpty, this marks the field as an explicit null, so output and Value show the
        /// Null token when one is defined.
        /// </summary>
        public override void SetNull() {
            m_value = null;
            isNull = true;
            this.formatRequired = false;
            this.UserModified = true;
            IndicateValueChanged();
        }

        /// <summary>
        /// Clears both the content and the null flag, so IsEmpty becomes true; an NCPDP counter
        /// field still reports false. Pending formatting is dropped.
        /// </summary>
        public override void SetEmpty() {
            m_value = null;
            isNull = false;
            this.formatRequired = false;
            this.UserModified = true;
            IndicateValueChanged();
        }
        /// <summary>
        /// Validation runs against a fresh separator list built for the segment's message. The last
        /// argument tells DoValidate whether the user has left this field untouched.
        /// </summary>
        internal override ArrayList ValidateInternal(bool reportWarnings) {
            SeparatorList list = CreateTempSeparators(segment.MessageDefn);
            ArrayList errs = new ArrayList();
            DoValidate(list, errs, reportWarnings, CreateErrorPosition(), !UserModified);
            return errs;
        }

        /// <summary>
        /// Error positions carry the segment tag and number, plus this field's index chain set
        /// through SetFieldIndexes.
        /// </summary>
        private ErrorPosition CreateErrorPosition() {
            ErrorPosition pos = new ErrorPosition(segment.SegmentDefn.Tag, segment.SegmentNumber);
            pos.SetFieldIndexes(this);
            return pos;
        }

        public override IMessageElement GetElementAt(int index) {
            throw new InvalidOperationException("GetElementAt() cannot be called on primitive fields");
        }
        /// <summary>
        /// The only path a primitive field resolves is one that starts with the parent prefix. If
        /// more follows, the prefix and one separator character are skipped and the rest is
        /// resolved from the parent; otherwise the parent itself is returned. Any other path throws
        /// InvalidOperationException.
        /// </summary>
        public override IMessageElement GetElementAt(string path) {
            if (parentElement != null && path.StartsWith(InternalElement.strParent)) {
                if (path.Length > InternalElement.strParent.Length + 1) {
                    return parentElement.GetElementAt(path.Substring(InternalElement.strParent.Length + 1));
                }
                else {
                    return parentElement;
                }
            }
            throw new InvalidOperationException("GetElementAt() cannot be called on primitive fields");
        }
        public override IList GetElementCollection(string spec) {
            throw new InvalidOperationException("GetElementCollection() cannot be called on primitive fields");
        }
        public override void RemoveElementAt(int index) {
            throw new InvalidOperationException("removeElementAt() can only be called on repeating items");
        }
        public override void RemoveAllElements() {
            throw new InvalidOperationException("removeAllElements() can only be called on repeating items");
        }
        public override IMessageElement AppendElement(string messageType) {
            throw new InvalidOperationException("appendElement() can only be called on repeating items");
        }
        public override IMessageElement AppendElement() {
            throw new InvalidOperationException("appendElement() can only be called on repeating items");
        }

        internal override bool AttachSegment(SegmentImplBase segment, int index, InputErrorCollection inputErrors) {
            throw new InvalidOperationException("Internal error");
        }
        internal override bool IsRequired(IntList list, int start) {
            throw new InvalidOperationException("Internal error");
        }
        /// <summary>
        /// A primitive field has no children, so no child can repeat.
        /// </summary>
        internal override bool IsChildRepeating(int child) {
            return false;
        }
        /// <summary>
        /// Takes the rest of the stream as this field's complete text. If it equals the Null token,
        /// the field becomes an explicit null. Otherwise the null flag is cleared, HIPAA length is
        /// checked, alignment padding is trimmed, numbers are flagged for formatting and binary
        /// text is decoded. Non-binary text is then stored, with empty becoming null. The method
        /// always returns true.
        /// </summary>
        internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, 
            ParseResult res, ErrorPosition errorPosition) {
            SeparatorList seps = Separators;

            // use GetToEOF() functionality
            string strValue = stream.GetToEOF();

            if (seps.IsDefined(SeparatorDefn.SeparatorType.Null) && strValue.Equals(
                  seps.GetValue(SeparatorDefn.SeparatorType.Null))) {
                SetNull();
            }
            else {
                this.isNull = false;    // we may wish to revisit this for filler optimization
                if (strValue.Length > 0) {
                    // Set when a HIPAA number breaks its length limits. It skips padding removal
                    // and binary decoding, but the text is still stored unchanged below, so
                    // validation can report the problem later.
                    bool bMinMaxProblemInHipaa = false;
                    FieldDefn.DataType cachedType = DataType;
                    if ((FieldDefn.DataType.HipaaDouble == cachedType ||
                            FieldDefn.DataType.HipaaLong == cachedType)) {
                        int maxLength = MaxLength;
                        int minLength = MinLength;
                        if (minLength != 0 || maxLength != 0) {
                            // Lengths are counted in digits without the sign or decimal point.
                            // With min 1 and max 3, "+1234" counts 4 and is flagged. "007" counts
                            // 3, but its first digit is '0' and 3 is greater than 1, so it is
                            // flagged as well.
                            int nTmpLength = DetermineHipaaFieldLength(strValue);
                            if (nTmpLength < minLength || (maxLength != 0 && nTmpLength > maxLength)) {
                                bMinMaxProblemInHipaa = true;
                            }
                            else if (strValue.Length > 0) {
                                int nIndex = 0;
                                char c = strValue[0];
                                if ('+' == c || '-' == c) {
                                    nIndex++;
                                }
                                if (nIndex < strValue.Length && '0' == strValue[nIndex] && nTmpLength > minLength) {
                                    // the logic above prevents crazy things in the 00000 case,
                                    // were we will have something like '0' but have a min length of 4
                                    bMinMaxProblemInHipaa = true;
                                }
                            }
                        }
                    }
                    if (!bMinMaxProblemInHipaa) {
                        // output alignment support - START
                        Alignment alignment = FieldDefn.alignment;
                        // Zero alignments strip leading zeros after an optional sign. "0000"
                        // becomes "0" and "-000" becomes "-0". "00.5" backs up one place from the
                        // '.' and gives "0.5". "-0042" moves the sign onto the last dropped zero
                        // and gives "-42".
                        if (alignment == Alignment.ZeroMin || alignment == Alignment.ZeroMax) {
                            int nIdx = 0;
                            char[] cArr = strValue.ToCharArray();
                            if (cArr[0] == '+' || cArr[0] == '-') {
                                nIdx = 1;
                            }
                            int nIdxLeading0s = -1;
                            for (int nPos = nIdx; nPos < cArr.Length; nPos++) {
                                if (cArr[nPos] != '0') {
                                    nIdxLeading0s = nPos;
                                    break;
                                }
                            }
                            if (nIdxLeading0s == -1) {// they're all zeros
                                // When every digit is zero, one zero is kept, plus the sign when
                                // there is one, capped at the string length.
                                int nLastZero = (nIdx == 1 ? 2 : 1);
                                strValue = new string(cArr, 0, (nLastZero < cArr.Length) ? nLastZero : cArr.Length);
                            }
                            else {
                                // When the first non-zero character is the decimal point, the zero
                                // before it is kept so the value does not start with '.'.
                                if (nIdxLeading0s != 0 && cArr[nIdxLeading0s] == '.') {
                                    nIdxLeading0s--;
                                }
                                if (nIdxLeading0s > nIdx) {
                                    if (nIdx == 1) {
                                        cArr[nIdxLeading0s - 1] = cArr[0];
                                        nIdxLeading0s--;
                                    }
                                    strValue = new string(cArr, nIdxLeading0s, cArr.Length - nIdxLeading0s);
                                }
                            }
                        }
                        else {
                            // For other alignments, padding is removed only when a Filler
                            // separator exists and the field is not plain Binary. Only the first
                            // character of the filler value is treated as padding.
                            SeparatorList seps2 = Separators;
                            if (seps2.IsDefined(SeparatorDefn.SeparatorType.Filler) && 
                                  (FieldDefn.DataType.Binary != FieldDefn.dataType)) {
                                // With no defined separators, or fixed-width ones, every alignment
                                // is mapped to RightMax if it is Right or RightMin, and to LeftMax
                                // otherwise. In delimited mode, alignments outside the four
                                // handled cases leave the text untouched.
                                if (!seps.IsDefined() || seps.IsFixed()) {
                                    if (alignment == Alignment.RightMin || alignment == Alignment.Right) {
                                        alignment = Alignment.RightMax;
                                    }
                                    else {
                                        alignment = Alignment.LeftMax;
                                    }
                                }
                                switch (alignment) {
                                case Alignment.LeftMin:
                                case Alignment.LeftMax: {
                                        // Left-aligned values lose trailing filler, so with a
                                        // space filler "AB  " becomes "AB". A value made only of
                                        // filler becomes empty.
                                        int lastNonSep = StringUtils.FindLastNotOf(strValue,
                                            seps2.GetValue(SeparatorDefn.SeparatorType.Filler)[0]);
                                        if (-1 == lastNonSep) {
                                            strValue = "";
                                        }
                                        else {
                                            strValue = strValue.Substring(0, lastNonSep + 1);
                                        }
                                    }
                                    break;
                                case Alignment.RightMin:
                                case Alignment.RightMax: {
                                        // Right-aligned values lose leading filler instead, so "
                                        // 12" becomes "12".
                                        int firstNonSep = StringUtils.FindFirstNotOf(strValue,
                                            seps2.GetValue(SeparatorDefn.SeparatorType.Filler)[0]);
                                        if (-1 == firstNonSep) {
                                            strValue = "";
                                        }
                                        else {
                                            strValue = strValue.Substring(firstNonSep);
                                        }
                                    }
                                    break;
                                }
                            }
                        }
                        // output alignment support - END

                        if (strValue.Length != 0) {
                            // Numeric text is stored as read, and formatting waits until the next
                            // read through formatRequired. Encoded binary text is decoded, and a
                            // decode failure empties the field. Plain binary stores the UTF-16
                            // bytes of the text.
                            if (IsNumber) {
                                formatRequired = true;
                            }
                            else if (FieldDefn.isBinary) {
                                if (IsEncodedBinary) {
                                    byte[] tmp;
                                    if (BinaryEncoder.decode((BinaryEncoder.EncodingTypes) FieldDefn.dataType, strValue, out tmp)) {
                                        m_value = tmp;
                                    }
                                    else {
                                        m_value = null;
                                    }
                                }
                                else {
                                    m_value = System.Text.Encoding.Unicode.GetBytes(strValue);
                                }
                            }
                        }
                    }
                }

                // Text fields store the final trimmed string, with empty stored as null. This also
                // happens when the HIPAA length check failed.
                if (!FieldDefn.isBinary) {
                    m_value = (strValue.Length != 0 ? strValue : null);
                }
                // While some separators are still unprocessed, the parsed text is offered to the
                // separator list, as the Value setter does.
                if (seps.IsAnyUnprocessedSeparators) {
                    seps.ProcessValue(this, strValue);
                }
            }
            IndicateValueChanged();
            return true;
        }

        /// <summary>
        /// Normalizes a non-empty text value through the current Formatter. The switch uses the
        /// declared data type, so Array, Custom and Variable fields pass through unchanged. Integer
        /// kinds are rendered through FormatValueAsInteger and fractional kinds through
        /// FormatValueAsDouble. An ArgumentException from the formatter keeps the original text.
        /// </summary>
        protected internal void ApplyFormatter() {
            if (!FieldDefn.isBinary) {
                string value = (string) m_value;
                if (value != null && value.Length > 0 && Formatter != null) {
                    try {
                        switch (FieldDefn.dataType) {
                        case FieldDefn.DataType.Short:
                        case FieldDefn.DataType.Long:
                        case FieldDefn.DataType.HipaaLong:
                            value = Formatter.FormatValueAsInteger(value).ToString();
                            break;
                        case FieldDefn.DataType.Float:
                        case FieldDefn.DataType.Double:
                        case FieldDefn.DataType.HipaaDouble:
                            value = Formatter.FormatValueAsDouble(value).ToString();
                            break;
                        }
                    }
                    catch (ArgumentException) {
                        // No-Op, leave it as it is.
                    }
                    m_value = value;
                }
            }

            // The flag is cleared even when nothing was formatted, so ApplyFormatter runs at most
            // once per parse.
            formatRequired = false;
        }

        /// <summary>
        /// Copies repeat indices from this field's own Path into a count path, so the count targets
        /// the same repetition as the field. Example: with Path "MSG/SEG[2]/F" and count path
        /// "MSG/SEG/CNT", position 7 has '[' on one side and '/' on the other. "[2]" is inserted,
        /// the next mismatch ('F' against 'C') stops the loop, and the result is "MSG/SEG[2]/CNT".
        /// </summary>
        protected internal string MergePaths(string sPathToInsert) {
            System.Text.StringBuilder sfixedForJustPathInStack = new System.Text.StringBuilder();
            string sCurrentPath = Path;

            // we need to track any message-set level
            InternalElement msgElLevel = null;
            InternalElement tmp;
            // Finds the ancestor just below a MessageSet node. Its path is prefixed to the count
            // path so both strings share the same start, and the prefix is removed again before
            // returning.
            for (tmp = parentElement; tmp.HasParent; tmp = (InternalElement) tmp.Parent) {
                if (tmp.Parent.NodeType == ElementNodeType.MessageSet) {
                    msgElLevel = tmp;
                    break;
                }
            }

            if (msgElLevel != null) {
                sfixedForJustPathInStack.Append(msgElLevel.Path);
                sfixedForJustPathInStack.Append("/");
            }

            sfixedForJustPathInStack.EnsureCapacity(sfixedForJustPathInStack.Length + 
                  sPathToInsert.Length + 10);
            sfixedForJustPathInStack.Append(sPathToInsert);

            int nMin = (sfixedForJustPathInStack.Length < sCurrentPath.Length ? sfixedForJustPathInStack.Length : 
                  sCurrentPath.Length);

            int x = 0;
            for (; x < nMin; x++) {
                // After each insertion the comparison limit is recomputed, because the merged path
                // has grown. The loop then moves on through the copied bracket group, which now
                // matches character for character.
                if (sCurrentPath[x] == '[' && sfixedForJustPathInStack[x] != '[') {
                    int nEnd = sCurrentPath.IndexOf(']', x);
                    sfixedForJustPathInStack.Insert(x, sCurrentPath.Substring(x, nEnd + 1 - x));
                    nMin = (sfixedForJustPathInStack.Length < sCurrentPath.Length ? 
                          sfixedForJustPathInStack.Length : sCurrentPath.Length);
                }
                else if (sCurrentPath[x] != sfixedForJustPathInStack[x]) {
                    break;
                }
            }

            // Handles a count path that ends just before a repeat group. With Path "A[1]/B" and
            // count path "A", "[1]" is appended to give "A[1]". No group is added when its ']' is
            // the last character of Path, so "A[1]" itself adds nothing.
            if (sfixedForJustPathInStack.Length < sCurrentPath.Length && sCurrentPath[x] == '[') {
                int nEnd = sCurrentPath.IndexOf(']', x);
                if (nEnd != -1 && nEnd != sCurrentPath.Length - 1) { // tack it on!! It was the rest
                    sfixedForJustPathInStack.Insert(x, sCurrentPath.Substring(x, nEnd + 1 - x));
                }
            }

            if (msgElLevel != null) {
                return sfixedForJustPathInStack.ToString().Substring(msgElLevel.Path.Length + 1);
            }
            else {
                return sfixedForJustPathInStack.ToString();
            }
        }

        /// <summary>
        /// Like GetFieldPathInternal, but non-repeating steps use '.' and one-based positions: a
        /// parent path of "1.3" with index 4 gives "1.3.5". Repeating parents still receive a
        /// zero-based "[n]".
        /// </summary>
        internal override StringBuilder GetNumericalPath(StringBuilder path) {
            parentElement.GetNumericalPath(path);
            if (parentElement.NodeType == ElementNodeType.Repeating) {
                path.Append('[');
                if (index < 10) {
                    path.Append((char) ('0' + index));
                } else if (index < 100) {
                    path.Append((char) ('0' + index/10));
                    path.Append((char) ('0' + index%10));
                } else {
                    path.Append(index);
                }
                path.Append(']');
            }
            else {
                if (path.Length > 0) {
                    path.Append('.');
                }
                path.Append(index + 1); // 1 based indices for numerical paths
            }
            return path;
        }

        /// <summary>
        /// Primitive fields have no child paths to clear.
        /// </summary>
        protected internal override void ClearChildPaths() {
            // no children, return nothing
        }

        /// <summary>
        /// User data is looked up through the warehouse key index in the definition's map, so all
        /// elements of one definition return the same text. An unknown key, a missing map or a null
        /// entry raises ArgumentException rather than returning null.
        /// </summary>
        public override string GetUserData(string key) {
            // get the index of this key
            int nIndex = FieldDefn.msgset.warehouse.GetUserDataIndex(key);
            if (nIndex != -1 && FieldDefn.mapUserData != null) {
                string retVal = (string) FieldDefn.mapUserData[nIndex];
                if (retVal != null) {
                    return retVal;
                }
            }
            throw new ArgumentException("No user data found for specified key '" + key + "'", "key");
        }

        /// <summary>
        /// Only a field marked as the type field of a variable field notifies its parent. The
        /// parent is passed this field's index, -1 and false, so it can react to the new type.
        /// </summary>
        internal void IndicateValueChanged() {
            if (FieldDefn.TypeFieldOfVariableField) {
                parentElement.TypeFieldChanged(index, -1, false);
            }
        }

        /// <summary>
        /// Checks the situational condition: a violation is the condition holding while the field
        /// is empty, or failing while the field has content. The error is recorded with this
        /// field's paths, and the method returns false only on a violation.
        /// </summary>
        internal bool ValidateSituationalRule(int nSegNum, SeparatorList separators, 
          ArrayList errors, bool reportWarnings, ErrorPosition errorPosition) {
            BooleanExpression condition = Condition;

            ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.SituationalRuleError);
            // The same severity gate recurs in every check in this file. Ignore suppresses the
            // error, and a Warning-level setting is reported only when reportWarnings is true.
            // Error and higher are always reported.
            if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || reportWarnings != false)) {
                if(condition != null) {
                    bool conditionMet = false;
                    if (condition.evaluate(this)) {
                        // condition holds, so we need it to be here
                        if (IsEmpty) {
                            conditionMet = true;
                        }
                    }
                    else { // condition doesn't hold, so we need to not be here
                        if (!IsEmpty) {
                            conditionMet = true;
                        }
                    }

                    if (conditionMet) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errors.Add(new ValidationError(errorPosition, "Situational rule violated",
                            ErrorCode.SituationalRuleError, severity));
                        return false;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Delegates to the field's advanced validation with the effective value and returns its
        /// result. True is returned whenever the check is suppressed by severity or no rule exists.
        /// </summary>
        internal bool ValidateAdvancedRules(string sValue, ErrorPosition errorPosition, 
            SeparatorList separators, ArrayList errors, bool reportWarnings) {
            AdvancedValidation advancedValidation = AdvancedValidation; // retrieves the "newest" description of this field
            ErrorSeverity severity = separators.GetValidErrSettingErrType(
                ErrorCode.FieldDoesNotMatchAdvancedValidationRuleRegExp);

            if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || reportWarnings != false)) {
                if (advancedValidation != null) {
                    errorPosition.Path = Path;
                    errorPosition.NumericalPath = NumericalPath;
                    return advancedValidation.Evaluate(this, sValue, errorPosition, separators, errors, 
                        reportWarnings);
                }
            }
            return true;
        }

        /// <summary>
        /// Counts only digits: the total length minus a leading sign and, for HipaaDouble, minus
        /// one when a '.' is present. So "-12.50" counts 4. Any other effective type throws
        /// ArgumentException.
        /// </summary>
        protected internal int DetermineHipaaFieldLength(string thisval) {
            FieldDefn.DataType cachedType = DataType;
            if (FieldDefn.DataType.HipaaDouble != cachedType && FieldDefn.DataType.HipaaLong != cachedType) {
                throw new ArgumentException("Wrong datatype");
            }

            int nTmpLength = thisval.Length;
            if (nTmpLength > 0) {
                char c = thisval[0];
                if ('+' == c || '-' == c) {
                    nTmpLength--;
                }

                if (FieldDefn.DataType.HipaaDouble == cachedType) {
                    int periodLoc = thisval.IndexOf('.');
                    if (periodLoc != -1) {
                        nTmpLength--;
                    }
                }
            }

            return nTmpLength;
        }

        /// <summary>
        /// Returns the length used for the checks and reports errors against MinLength and
        /// MaxLength. With both limits at zero, nothing is checked and the plain string length is
        /// returned. Binary fields count bytes, HIPAA numbers count digits, and other fields count
        /// characters, or full output characters when the message set includes separators in
        /// length.
        /// </summary>
        protected internal int ValidateFieldLength(String sValue, FieldDefn.DataType eType, 
            SeparatorList separators, ArrayList errs, bool bReportWarnings, ErrorPosition errorPosition) {
            int minLength = MinLength;
            int maxLength = MaxLength;
            if (minLength != 0 || maxLength != 0) {
                int nLength = 0;
                if (FieldDefn.isBinary) {
                    nLength = (m_value != null ? ((byte[]) m_value).Length : 0);
                }
                else if ((FieldDefn.DataType.HipaaDouble == eType || FieldDefn.DataType.HipaaLong == eType)) {
                    nLength = DetermineHipaaFieldLength(sValue);
                }
                else {
                    if (FieldDefn.msgset.includeSeparatorsInLength) {
                        // The flatwire buffer is cleared first so its length afterwards reflects
                        // this field's output alone.
                        separators.ClearFlatwire();
                        int nSegCount = 0;
                        ParseOutputInternal(true, separators, false, false, ref nSegCount, true);
                        StringBuilder sResult = separators.FlatwireRef;
                        nLength = sResult.Length;
                    }
                    else {
                        nLength = sValue.Length;
                    }
                }

                // A short value is reported only under ZeroMin or Right alignment, or when the
                // filler value is empty.
                if (nLength < minLength) {
                    Alignment alignment = FieldDefn.alignment;
                    if (alignment == Alignment.ZeroMin || alignment == Alignment.Right ||
                          (separators.GetValue(SeparatorDefn.SeparatorType.Filler).Length == 0)) {
                        // Start boolean - Validate Field too short error
                        ErrorSeverity severity = separators.GetValidErrSettingErrType(
                          ErrorCode.FieldTooShortError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Field too short: " + nLength + " < " + 
                              minLength, ErrorCode.FieldTooShortError, severity));
                        }
                        // end boolean, Field too short error
                    }
                }
                // An overlong value is reported as truncated when separators are undefined or
                // fixed, or when the warehouse truncates fields. Otherwise it is a plain too-long
                // error. Example: max 5, length 7 in delimited mode without truncation gives
                // "Field too long: 7 > 5".
                if (maxLength != 0 && nLength > maxLength) {
                    if (!separators.IsDefined() || separators.IsFixed() || 
                          MessageSetDefn.warehouse.TruncateFieldsToMaxLength) {
                        // Start boolean - Field too long truncated
                        ErrorSeverity severity = separators.GetValidErrSettingErrType(
                          ErrorCode.FieldTooLongTruncatedError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Field too long, truncated: " + 
                              nLength + " > " + maxLength, ErrorCode.FieldTooLongTruncatedError, severity));
                        }
                        // end boolean, field too long truncated
                    }
                    else {
                        // Start boolean - Validate Field too long error
                        ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.FieldTooLongError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Field too long: " + nLength + " > " + 
                              maxLength, ErrorCode.FieldTooLongError, severity));
                        }
                        // end boolean, Field too long error
                    }
                }

                return nLength;
            }

            return sValue.Length;
        }

        protected internal bool ValidateFieldPresence(SeparatorList separators, ArrayList errs, 
          bool bReportWarnings, ErrorPosition errorPosition, out string sValue) {
            // ok, all the ArrayList errors boolean conditions
            // are dog slow now, anything we can do here
            // would be fantastic
            //
            // BTW sValue.Length == 0 is almost never the case...
            // so we could actually profitably keep various lengths of
            // strings
            string sActualValue = null;
            // Binary content is never inspected here; it counts as an empty stored string for the
            // checks below.
            if (m_value == null || FieldDefn.isBinary) {
                // We used to hide getBinaryValue()
                // out of the nomenclature now we should find a way to
                // replace the getBinaryValue() that got removed
                sActualValue = "";
            } else {
                sActualValue = (string) m_value;
            }

            // A required field counts as missing only when the stored text and the default are
            // both empty and the separator list does not define a separator for this field. In
            // that case sValue is null, the method returns false, and all later checks are
            // skipped.
            if (Required && (sActualValue.Length == 0) && (DefaultValue.Length == 0) && !separators.DefinesSep(this)) {
                bool bIsTypeField = false;
                // Message-type fields in header segments are exempt from the missing-field error.
                // This applies only when the segment number is within the header count and the
                // message set declares type fields.
                if (CachedSegment.SegmentNumber <= FieldDefn.msgset.numHeaderSegments &&
                    FieldDefn.msgset.messageTypeFields.Length > 0) {
                    bIsTypeField = IsTypeField();
                }

                // Start boolean - Validate Required Field missing
                if (!bIsTypeField) {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                      ErrorCode.RequiredFieldMissingError);
                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                      bReportWarnings != false)) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition, "Required field missing", 
                          ErrorCode.RequiredFieldMissingError, severity));
                    }
                }
                sValue = null;
                return false;
            }
            else {
                // The effective value, including counts, equation results and defaults, is
                // compared below against the stored text in sActualValue. Passing false keeps the
                // stored text unchanged.
                sValue = GetValueInternal(false);
            }

            // perform SituationalRule
            ValidateSituationalRule(segment.SegmentNumber, separators, errs,
                bReportWarnings, errorPosition);
      
            // perform validation on count fields
            // we're trying to run these queries once at most
            if (CountType != InternalElement.CountingTypes.None) {
                // Both the computed count and the stored number default to 0 when they do not
                // parse. The mismatch error is raised only when something was actually stored:
                // stored "3" against an actual count of 4 is reported, but an empty stored value
                // is not.
                int nNewCount = 0;
                try {
                    nNewCount = Int32.Parse(sValue);
                } catch (FormatException) {
                }

                int nOldValue = 0;
                try {
                    nOldValue = Int32.Parse(sActualValue);
                } catch (FormatException) {
                }

                // Validate Field Count Matches Actually Count
                string oldValue = (string) m_value;
                if (oldValue != null && oldValue.Length > 0 && (nNewCount != nOldValue)) {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                      ErrorCode.FieldCountMatchError);
                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                      bReportWarnings != false)) {
                        /////////////// This is a pretty serious error
                        /////////////// in that it violates user expectations
                        /////////////// the strings will be roughly as useful as
                        /////////////// the same strings being used for entire message errors
                        /////////////// we should potentially refactor to make the strings
                        /////////////// useful at the element level

                        
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition,
                            "Specified field count does not match the actual count",
                            ErrorCode.FieldCountMatchError, severity));
                    }
                }
            }

            // perform validation on tag, and it's data, if we're a non-edi message

            if (segment.SegmentDefn.NCPDPSegment && segment.SegmentDefn.IsFieldNCPDPCounter(segmentDescendantIndex)) {
                // NCPDP counter fields get the same comparison between the stored number and the
                // counter computed for output, and the message includes both numbers.
                int nNewCount = 0;
                try {
                    nNewCount = Int32.Parse(sActualValue);
                } catch (FormatException) {
                    // drop what you think is empty
                }

                int nNewCount2 = 0;
                try {
                    nNewCount2 = Int32.Parse(sValue);
                } catch (FormatException) {
                    // drop what you think is empty
                }

                // Validate Field Count Matches Actually Count
                string oldValue = (string) m_value;
                if (oldValue != null && oldValue.Length > 0 && nNewCount != nNewCount2) {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                      ErrorCode.SpecifiedNumberOfRepeatsDoesNotMatchActualNumberOfRepeatsError);
                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                      bReportWarnings != false)) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition,
                            "Specified repeat count in tagged segment does not match actual count: " +
                            nNewCount + " vs " + nNewCount2,
                            ErrorCode.SpecifiedNumberOfRepeatsDoesNotMatchActualNumberOfRepeatsError, severity));
                    }
                }
            }

            FieldDefn.DataType cachedType = DataType;

            // Equation started here
            if (FieldDefn.HasValidationEquation && parentElement.HasValidationEquation(index)) {
                // Only a stored empty string, not null, triggers the required-missing error here.
                // A mismatch is checked only when both the stored text and the computed equation
                // value are non-empty.
                string set = (string) m_value;

                // explicitly Required-Missing error  is explicitly not sent from
                // here. .parseStream checks this before .parseInput is called,
                // which is the function from which validate is called.
                // Required-Missing error is therefore not sent in the case of
                // dealing with validation equations

                //comparing boolean - Is it a required field in a message 
                if (set != null && set.Length == 0 && Required) {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.RequiredFieldMissingError);
                    if (ErrorSeverity.Ignore != severity && 
                      (ErrorSeverity.Warning != severity || bReportWarnings != false)) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition, "Required field missing", 
                          ErrorCode.RequiredFieldMissingError, severity));
                    }
                }
                    // comparing boolean - Done.
                    // boolean - check for mismatch
                else if (sActualValue.Length != 0 && set.Length != 0) {
                    try {
                        // string types
                        if (FieldDefn.DataType.String == cachedType || 
                          FieldDefn.DataType.QuotedString == cachedType) {
                            // comparing boolean - validation mismatch type String/QuotedString
                            if (!sValue.Equals(sActualValue)) {
                                ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                  ErrorCode.ValidationEquationMatchError);
                                if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                  bReportWarnings != false)) {
                                    errorPosition.Path = Path;
                                    errorPosition.NumericalPath = NumericalPath;
                                    errs.Add(new ValidationError(errorPosition, 
                                        "Specified field value does not match validation equation value",
                                        ErrorCode.ValidationEquationMatchError, severity));
                                }
                            }
                            // end comparing boolean - Validation mismatch type String/QuotedString
                        }
                            // int types
                        else if (FieldDefn.DataType.Short == cachedType) {
                            int nFieldVal = Int32.Parse(sValue);
                            int nDefaultVal = Int32.Parse(sActualValue);

                            // boolean, check for numeric mismatch
                            if (nFieldVal != nDefaultVal) {
                                ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                  ErrorCode.ValidationEquationMatchError);
                                if (ErrorSeverity.Ignore != severity && 
                                  (ErrorSeverity.Warning != severity || bReportWarnings != false)) {
                                    errorPosition.Path = Path;
                                    errorPosition.NumericalPath = NumericalPath;
                                    errs.Add(new ValidationError(errorPosition,
                                        "Specified field value does not match validation equation value",
                                        ErrorCode.ValidationEquationMatchError, severity));
                                }
                            }
                            // end boolean, check for numeric mismatch
                        }
                            // long types
                        else if ((FieldDefn.DataType.Long == cachedType) || 
                          (cachedType == FieldDefn.DataType.HipaaLong)) {
                            // boolean, check for numeric mismatch
                            long nFieldVal = Int64.Parse(sValue);
                            long nDefaultVal = Int64.Parse(sActualValue);

                            // boolean, check for numeric mismatch
                            if (nFieldVal != nDefaultVal) {
                                ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                  ErrorCode.ValidationEquationMatchError);
                                if (ErrorSeverity.Ignore != severity && 
                                  (ErrorSeverity.Warning != severity || bReportWarnings != false)) {
                                    errorPosition.Path = Path;
                                    errorPosition.NumericalPath = NumericalPath;
                                    errs.Add(new ValidationError(errorPosition,
                                        "Specified field value does not match validation equation value",
                                        ErrorCode.ValidationEquationMatchError, severity));
                                }
                            }
                            // end boolean, nested - Check for numeric mismatch
                        }
                            // double types
                        else if (FieldDefn.DataType.Double == cachedType || 
                          FieldDefn.DataType.HipaaDouble == cachedType) {
                            // boolean, check for numeric mismatch
                            double dFieldVal = Double.Parse(sValue);
                            double dDefaultVal = Double.Parse(sActualValue);

                            if (dFieldVal != dDefaultVal) {
                                ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                  ErrorCode.ValidationEquationMatchError);
                                if (ErrorSeverity.Ignore != severity && 
                                  (ErrorSeverity.Warning != severity || bReportWarnings != false)) {
                                    errorPosition.Path = Path;
                                    errorPosition.NumericalPath = NumericalPath;
                                    errs.Add(new ValidationError(errorPosition,
                                        "Specified field value does not match validation equation value",
                                        ErrorCode.ValidationEquationMatchError, severity));
                                }
                            }
                            // end boolean, check for numeric mismatch
                        }
                    }
                        // convert a number exception to validation error
                    catch (FormatException) {
                        ErrorSeverity severity = separators.GetValidErrSettingErrType(
                          ErrorCode.InvalidCharInFieldError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Invalid character in field", 
                              ErrorCode.InvalidCharInFieldError, severity));
                        }
                    }
                    // end boolean, nested - checking for validation error
                }
                // end boolean - Check for mismatch
            }

            // boolean - is there data.
            if (sValue.Length == 0 && !separators.IsAnyUnprocessedSeparators) {
                return false;
            }

            // string types
            if (FieldDefn.DataType.String == cachedType || FieldDefn.DataType.QuotedString == cachedType) {
                // String types with a formatter must satisfy its IsValid check.
                if (Formatter != null && !Formatter.IsValid(sValue)) {
                    // do validation error,
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.FieldValueMatchError);
                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                      bReportWarnings != false)) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition,
                            "Field value does not match regular expression",
                            ErrorCode.FieldValueMatchError, severity));
                    }
                }
            }

            // perform the advanced validation

            ValidateAdvancedRules(sValue, errorPosition, separators, errs, bReportWarnings);

            // more validation if is it a DATA-iff we're here, we KNOW that,locally,
            // we aren't present avoid proceeding if we're not here
            int nLength = ValidateFieldLength(sValue, cachedType, separators, errs, bReportWarnings, errorPosition);

            // Any content in a hidden field raises the hidden-field error, using the length
            // measured just above.
            if (nLength > 0) {
                // if we are non empty, warn if hidden
                if (Hidden) {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                      ErrorCode.HiddenFieldUsedError);
                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                      bReportWarnings != false)) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition, "Hidden field used", 
                          ErrorCode.HiddenFieldUsedError, severity));
                    }
                }
            }

            // Validation Table
            ValidationTableDefn validationTable = ValidationTable;
            if (validationTable != null) {
                // A table with no entries accepts any value.
                bool isValid = (validationTable.Entries.Length == 0 || 
                  validationTable.isValid(sValue));
                if (!isValid) {
                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                      ErrorCode.FieldValueNotInVTableError);
                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                      bReportWarnings != false)) {
                        errorPosition.Path = Path;
                        errorPosition.NumericalPath = NumericalPath;
                        errs.Add(new ValidationError(errorPosition, "Field value not found in validation table",
                          ErrorCode.FieldValueNotInVTableError, severity));
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Checks the effective value against its resolved type. Integer and decimal kinds must
        /// parse, and a leading '+' is reported. HIPAA kinds get extra leading-zero and
        /// decimal-point checks, and string kinds go through separator validation. Pending
        /// separator processing runs last for every type.
        /// </summary>
        protected internal void ValidateFieldContents(string sValue, SeparatorList separators,
            ArrayList errs, bool bReportWarnings, ErrorPosition errorPosition) {
            FieldDefn.DataType eType = DataType;
            switch (eType) {
            case FieldDefn.DataType.Short:
            case FieldDefn.DataType.Long:
            case FieldDefn.DataType.HipaaLong:
                if (sValue != null && sValue.Length != 0) {
                    try { // validate it can be converted to a number
                        string sTmp = sValue;
                        if (sValue[0] == '+') {
                            // A lone leading '+' is reported and removed before parsing. "+-5"
                            // keeps its '+', fails to parse and is reported only as an invalid
                            // character.
                            if (sValue.Length < 2 || sValue[1] != '-') {
                                sTmp = sValue.Substring(1);
                                // Validate Plus Before Number Error - Start

                                ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                    ErrorCode.InvalidPlusBeforeNumberError);
                                if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                    bReportWarnings != false)) {
                                    errorPosition.Path = Path;
                                    errorPosition.NumericalPath = NumericalPath;
                                    errs.Add(new ValidationError(errorPosition, "Invalid '+' sign preceding Number",
                                        ErrorCode.InvalidPlusBeforeNumberError, severity));
                                }

                                // End of Validate Plus Before Number Error               
                            }
                        }
                        // will throw when it can't be converted
                        Int32.Parse(sTmp);
                        // A HipaaLong whose first digit is '0' has too many leading zeros when its
                        // digit count exceeds MinLength. "007" with min 2 is reported, but "0"
                        // with min 1 is not.
                        if (FieldDefn.DataType.HipaaLong == eType) {
                            // boolean - are there too many leading zeros?
                            int nIndex = 0;
                            char c = sValue[0];
                            if ('+' == c || '-' == c) {
                                nIndex++;
                            }
                            if (nIndex < sValue.Length && '0' == sValue[nIndex]) {
                                int nTmpLength = DetermineHipaaFieldLength(sValue);
                                int minLength = MinLength;
                                if (nTmpLength > minLength) {


                                    // Validate Too Many Leading Zeros Error - Start

                                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                        ErrorCode.TooManyLeadingZerosError);
                                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                      bReportWarnings != false)) {
                                        errorPosition.Path = Path;
                                        errorPosition.NumericalPath = NumericalPath;
                                        errs.Add(new ValidationError(errorPosition, "Too many leading zeros",
                                            ErrorCode.TooManyLeadingZerosError, severity));
                                    }
                                    // End Validate Too Many Leading Zeros Error.       
                                    // end boolean - checking for too many zeros
                                }
                            }
                            // end boolean - should we think that there are too many zeros
                        }
                    }
                    catch (FormatException) {
                        // Start boolean, Invalid Character In Field -- NumberFormatException

                        ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.InvalidCharInFieldError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Invalid character in field", 
                              ErrorCode.InvalidCharInFieldError, severity));
                        }
                        // End of Invalid Character In Field
                    }
                    catch (OverflowException) {
                        // Start boolean, Invalid Character In Field -- NumberFormatException

                        ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.InvalidCharInFieldError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Invalid character in field", 
                              ErrorCode.InvalidCharInFieldError, severity));
                        }
                        // End of Invalid Character In Field
                    }
                }
                break;
            case FieldDefn.DataType.Float:
            case FieldDefn.DataType.Double:
            case FieldDefn.DataType.HipaaDouble:
                if (sValue != null && sValue.Length != 0) {
                    try { // validate it can be converted to a number
                        // A custom decimal separator is replaced by '.' at its first occurrence
                        // before parsing, so with "," the value "12,5" is parsed as "12.5". With
                        // no separator, or a '.' separator, the value is parsed as it stands.
                        string dec = separators.GetSeparatorValue(SeparatorDefn.SeparatorType.Decimal);
                        if (dec == null || dec.Length == 0 || (dec.Length == 1 && dec[0] == '.')) {
                            Double.Parse(sValue);
                        } else {
                            int loc = sValue.IndexOf(dec);
                            if (loc >= 0) {
                                StringBuilder sbTmpVal = new StringBuilder();
                                sbTmpVal.Append(sValue.Substring(0, loc));
                                sbTmpVal.Append(".");
                                sbTmpVal.Append(sValue.Substring(loc + dec.Length));
                                Double.Parse(sbTmpVal.ToString());
                            } else { // all the subvalue is a separator, no value
                                Double.Parse(sValue); // we should throw here, no-op
                            }
                        }

                        // Validate plus before number
                        if (sValue[0] == '+') { // will throw when it can't be converted
                            // Start boolean - Validate Plus Before Number Error

                            ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                ErrorCode.InvalidPlusBeforeNumberError);
                            if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                bReportWarnings != false)) {
                                errorPosition.Path = Path;
                                errorPosition.NumericalPath = NumericalPath;
                                errs.Add(new ValidationError(errorPosition, "Invalid '+' sign preceding Number",
                                    ErrorCode.InvalidPlusBeforeNumberError, severity));
                            }

                            // End of Validate Plus Before Number Error               
                        }

                        // HipaaDouble applies the same leading-zero rule as HipaaLong, then scans
                        // from after the sign. 'E' or 'e' throws FormatException, which the catch
                        // below reports as an invalid character.
                        if (FieldDefn.DataType.HipaaDouble == eType) {
                            int nIndex = 0;

                            // Start boolean - Check for extra zeros preceeding the vals.
                            char c = sValue[0];
                            if ('+' == c || '-' == c) {
                                nIndex++;
                            }
                            if (nIndex < sValue.Length && '0' == sValue[nIndex]) {
                                int nTmpLength = DetermineHipaaFieldLength(sValue);
                                int minLength = MinLength;
                                if (nTmpLength > minLength) {


                                    // Validate Too Many Leading Zeros Error - Start

                                    ErrorSeverity severity = separators.GetValidErrSettingErrType(
                                        ErrorCode.TooManyLeadingZerosError);
                                    if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                      bReportWarnings != false)) {
                                        errorPosition.Path = Path;
                                        errorPosition.NumericalPath = NumericalPath;
                                        errs.Add(new ValidationError(errorPosition, "Too many leading zeros",
                                            ErrorCode.TooManyLeadingZerosError, severity));
                                    }
                                    // End Validate Too Many Leading Zeros Error.       
                                    // end boolean - checking for too many zeros
                                }
                            }
                            // end boolean - should we think that there are too many zeros

                            for (; nIndex < sValue.Length; nIndex++) {
                                char cTmp = sValue[nIndex];
                                if ('E' == cTmp || 'e' == cTmp) {
                                    throw new FormatException
                                        ("Exponential notation not allowed for HIPAA floating point numbers");
                                }
                                else if ('.' == cTmp) {
                                    // A '.' as the final character, as in "12.", raises the
                                    // decimal-point error. A value with a '.' elsewhere that ends
                                    // in '0', such as "1.50", raises the trailing-zero error.
                                    if (nIndex == sValue.Length - 1) {
                                        // Start boolean, Decimal-Found-After-Integer -- 
                                        // Internal Code: DECIMAL_FOUND_AFTER_INTEGER

                                        ErrorSeverity severity = 
                                            separators.GetValidErrSettingErrType(
                                            ErrorCode.DecimalPointFoundAfterIntegerError);
                                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                          bReportWarnings != false)) {
                                            errorPosition.Path = Path;
                                            errorPosition.NumericalPath = NumericalPath;
                                            errs.Add(new ValidationError(errorPosition, 
                                                "Too many leading zeros",
                                                ErrorCode.DecimalPointFoundAfterIntegerError, severity));
                                        }
                                        // End of Decimal-Found-After-Integer	
                                    }
                                    else if ('0' == sValue[sValue.Length - 1]) {
                                        // Start boolean, Trailing-Zero-in-Decimal-Value -- Internal Code: TRAILING_ZERO_IN_DECIMAL_VALUE

                                        ErrorSeverity severity = 
                                            separators.GetValidErrSettingErrType(
                                                ErrorCode.TrailingZerosFoundAfterDecimalPointError);
                                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                                          bReportWarnings != false)) {
                                            errorPosition.Path = Path;
                                            errorPosition.NumericalPath = NumericalPath;
                                            errs.Add(new ValidationError(errorPosition, 
                                                "Too many leading zeros",
                                                ErrorCode.TrailingZerosFoundAfterDecimalPointError, severity));
                                        }
                                        // End of Trailing-Zero-in-Decimal-Value
                                    }
                                }
                            }
                            // end boolean - do we have extra zeroes too
                        }
                        // end doing hipaa checks, inside validation
                    }
                    // checking for invalid character in field string inside value function
                    catch (FormatException) {
                        // Start boolean, Invalid Character In Field -- NumberFormatException

                        ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.InvalidCharInFieldError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Invalid character in field", 
                              ErrorCode.InvalidCharInFieldError, severity));
                        }
                        // End of Invalid Character In Field
                    }
                    catch (OverflowException) {
                        // Start boolean, Invalid Character In Field -- NumberFormatException

                        ErrorSeverity severity = separators.GetValidErrSettingErrType(ErrorCode.InvalidCharInFieldError);
                        if (ErrorSeverity.Ignore != severity && (ErrorSeverity.Warning != severity || 
                          bReportWarnings != false)) {
                            errorPosition.Path = Path;
                            errorPosition.NumericalPath = NumericalPath;
                            errs.Add(new ValidationError(errorPosition, "Invalid character in field", 
                              ErrorCode.InvalidCharInFieldError, severity));
                        }
                        // End of Invalid Character In Field
                    }
                }
                break;
            case FieldDefn.DataType.String:
            case FieldDefn.DataType.QuotedString:
                // validate the separators if needed
                if (this.m_value != null) {
                    separators.Validate(this, sValue, errs, bReportWarnings, errorPosition, null);
                }
                break;
            }

            // Pending separator processing runs for every data type once the content checks are
            // done.
            if (separators.IsAnyUnprocessedSeparators) {
                separators.ProcessValue(this, sValue);
            }

        }

        // NCPDP seg arrays are processed in the same fashion as HIPAA, so if we are an NCPDP segment, we are going to 
        // override this method
        internal override bool ParseOutput(bool bCanNotOutputEverything,
            SeparatorList separators, bool bUseRawValues, ref int nSegCount) {
            // This is the normal output path: the stored value may be updated and validation mode
            // is off. ValidateFieldLength calls ParseOutputInternal the other way round.
            return ParseOutputInternal(bCanNotOutputEverything, separators, bUseRawValues, true, 
                ref nSegCount, false);
        }

        /// <summary>
        /// Cuts output to MaxLength only outside validation and only when the warehouse truncates
        /// fields, so "ABCDE" with MaxLength 3 gives "ABC". During validation the full text is
        /// kept, so ValidateFieldLength still sees and reports the extra length.
        /// </summary>
        protected string OptionalTruncateField(string field, bool isValidating) {

            if (!isValidating && MessageSetDefn.warehouse.TruncateFieldsToMaxLength &&
                (field != null) && MaxLength > 0 && (field.Length > MaxLength)) {
                return field.Substring(0, MaxLength);
            }
            else {
                return field;
            }
        }

    }
}
