/*
 * Represents a single untyped string field in a parsed message tree: a leaf with no children,
 * whose metadata is built in the constructor instead of read from a definition. The value is kept
 * as a non-null string plus an isNull flag, so empty and explicit null stay distinct. Input and
 * output both go through the parent's SeparatorList. ParseStream takes the rest of the stream as
 * the field text and decodes it, and ParseOutput encodes the value back, either into the live
 * output or into a separate list for GetEncodedValue. Structural operations such as counting,
 * appending or child lookup throw InvalidOperationException.
 */
using System;
namespace Dravonix.Symphonia3.MessageComponents.Generic {
	using System;
	using System.Text;
	using System.Collections;
	using Dravonix.Symphonia3.Parser;
	using Dravonix.Symphonia3.Definition;
	using Dravonix.Utils;
	internal sealed class GenericFieldImpl:InternalElement, IFieldLocation {
		Definition.MessageWarehouseDefn mWarehouse;
		/// <summary>
		/// Never null: a null assignment is stored as an empty string with isNull set, so both the
		/// empty and the null field hold "" here.
		/// </summary>
		string value;
		bool isNull;
		MetaData meta;
		/// <summary>
		/// Cached result of GetPath; ClearPath resets it, so the next Path read rebuilds it from
		/// the parent chain.
		/// </summary>
		string m_sPath;
		/// <summary>
		/// Cached by FieldIndexes on first read; ClearPath does not reset it.
		/// </summary>
		IntList m_lstIndexes;

		/// <summary>
		/// Always the parent's separators; the setter discards assignments, so a field cannot carry
		/// its own set.
		/// </summary>
		internal override SeparatorList Separators {
			get {
				return parentElement.Separators;
			}
			set {}
		}

		public override int Count {
			get {
				return 0;
			}
		}

		public override bool IsPresent {
			get {
				return !this.IsEmpty;
			}
		}

		/// <summary>
		/// Empty means no text and not null, so a null field counts as present. IsPresent is false
		/// only in the empty, non-null state.
		/// </summary>
		public override bool IsEmpty {
			get {
				return (this.value.Length == 0) && !isNull;
			}
		}

		public override bool IsNull {
			get {
				return isNull;
			}
		}

		public override ElementNodeType NodeType {
			get {
				return ElementNodeType.Primitive;
			}
		}

		public override string Name {
			get {
				return meta.Name;
			}
		}

		/// <summary>
		/// Serialises the field on its own. A new SeparatorList built from Separators is prepared
		/// and its flatwire cleared, then ParseOutput appends the encoded text and it is read back.
		/// A null field yields the null separator's value.
		/// </summary>
		public override string GetEncodedValue() {
			SeparatorList separators = CreateTempSeparators();

			separators.ClearFlatwire();
			int segCount = -1;
			ParseOutput(separators, false, ref segCount);
			return separators.Flatwire;
		}

		public override string Value {
			get {
				return value;
			}
			// Null maps to the null state (empty text, isNull true); any other string, including
			// "", clears isNull.
			set {
				if (value == null) {
					this.value = "";
					isNull = true;
				} else {
					this.value = value;
					isNull = false;
				}
			}
		}

		public override void SetBinaryValue(byte[] binValue) {
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}

		internal override string RawValue {
			get {
				return value;
			}
		}

		public override byte[] GetBinaryValue() {
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}

		public override IMetaData MetaData {
			get {
				return meta;
			}
		}

		public override int SegmentNumber {
			get{return parentElement.SegmentNumber;}
		}

		public override int SegmentNumberInMessage {
			get{return parentElement.SegmentNumberInMessage;}
		}

		internal override int GetSegmentCount(bool bInput) {
			throw new InvalidOperationException("Cannot count fields");
		}

		internal override int GetGroupCount(bool bInput) {
			throw new InvalidOperationException("Cannot count fields");
		}

		internal override int GetMessageCount(bool bInput) {
			throw new InvalidOperationException("Cannot count fields");
		}

		/// <summary>
		/// Always the first message set in the warehouse.
		/// </summary>
		internal override MessageSetDefn MessageSetDefn {
			get {
				return mWarehouse.messageSets[0];
			}
		}

		public override string Path {
			get {
				if (m_sPath == null) {
					StringBuilder buf = GetPath(new StringBuilder());
					if (m_sPath == null)
						return buf.ToString();
				}
				return m_sPath;
			}
		}

		/// <summary>
		/// Collects the index of this element and of each ancestor up to, but not including, the
		/// nearest SegmentElement, then reverses them so the outermost index comes first. Example:
		/// field index 2 in a composite at index 4 in a segment collects 2, 4 and returns 4, 2. The
		/// walk also stops at the root if no segment is found.
		/// </summary>
		public IntList FieldIndexes {
			get {
				if (m_lstIndexes == null) {
					m_lstIndexes = new IntList();
					InternalElement o = this;
					do {
						m_lstIndexes.AddTail(o.index);
						o = o.parentElement;
						if (o == null) {
							break;
						}
					} while (!(o is SegmentElement));
					m_lstIndexes.ReverseList();
				}
				return m_lstIndexes;
			}
		}

		/// <summary>
		/// Returns the nearest SegmentElement ancestor, or null when the chain ends without one.
		/// CreateErrorPosition depends on this being non-null.
		/// </summary>
		public SegmentElement Segment {
			get {
				InternalElement o = parentElement;
				do {
					if (o is SegmentElement) {
						return (SegmentElement)o;
					}
					o = o.parentElement;
					if (o == null) {
						break;
					}
				} while (true);
				return null;
			}
		}

		/// <summary>
		/// Builds metadata from the position: index 0 gives the name Field1 and index 4 gives
		/// Field5. The field is a non-required string with repeats 0 to 1 and both length limits
		/// set to 0.
		/// </summary>
		internal GenericFieldImpl(Definition.MessageWarehouseDefn pWarehouse, InternalElement pParentElement, int nIndex) : base(pParentElement, nIndex) {
			this.mWarehouse = pWarehouse;
			this.isNull = false;
			this.value = "";
			this.meta = new MetaData();
			this.meta.SetChoiceGroup(false);
			this.meta.SetDataType(DataType.String);
			this.meta.SetHidden(false);
			this.meta.SetMaxLength(0);
			this.meta.SetMaxRepeat(1);
			this.meta.SetMinLength(0);
			this.meta.SetMinRepeat(0);
			this.meta.SetName("Field" + (nIndex + 1));
			this.meta.SetNumChildren(0);
			this.meta.SetMetaElement(null);
			this.meta.SetRequired(false);
			this.meta.SetType(MetaType.Field);
		}

		public override IMessageElement AppendElement(string value) {
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}

		public override IMessageElement AppendElement() {
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}

		public override void RemoveAllElements() {
			throw new InvalidOperationException("removeAllElements() can only be called on repeating items");
		}

		public override void RemoveElementAt(int index) {
			throw new InvalidOperationException("removeElementAt() can only be called on repeating items");
		}

		public override IMessageElement GetElementAt(int index) {
			throw new InvalidOperationException("GetElementAt() cannot be called on primitive fields");
		}

		public override IMessageElement GetElementAt(string path) {
			throw new InvalidOperationException("GetElementAt() cannot be called on primitive fields");
		}

		/// <summary>
		/// Produces a detached field with no parent and index 0 that carries this field's value and
		/// null state. It takes its meta from this field and is renamed Field1.
		/// </summary>
		public override object Clone() {
			GenericFieldImpl ret = new GenericFieldImpl(mWarehouse, null, 0);
			ret.meta = this.meta;
			ret.value = this.value;
			ret.isNull = this.isNull;
			ret.meta.SetName("Field1");
			return ret;
		}

		public override void SetEmpty() {
			this.value = "";
			this.isNull = false;
		}

		public override void SetNull() {
			this.value = "";
			this.isNull = true;
		}

		/// <summary>
		/// Parse errors go into a fresh collection that is not returned, so callers see only the
		/// unconsumed remainder.
		/// </summary>
		public override string SetEncodedValue(string value) {
			InputErrorCollection inputErrors = new InputErrorCollection();

			return DoSetEncodedValue(value, inputErrors);
		}

		/// <summary>
		/// Prepares a separate SeparatorList for encoding or validating this field alone. It is
		/// initialised for parsing, and the segments before this one are run through
		/// SetPreceedingSegmentsAsProcessed against the first message set.
		/// </summary>
		private SeparatorList CreateTempSeparators() {
			SeparatorList separators = new SeparatorList(Separators);

			separators.ParseInit(true, true);
			SetPreceedingSegmentsAsProcessed(separators, MessageSetDefn, null, 0);
			return separators;
		}

		public override IList GetElementCollection(string path) {
			throw new ArgumentException("GetElementCollection() cannot be called on primitive fields");
		}

		public override string GetUserData(string key) {
			throw new InvalidOperationException("Userdata not valid on generic fields");
		}

		internal override bool IsChildRepeating(int child) {
			return false;
		}

		/// <summary>
		/// Appends this field's wire form: the null separator's value for a null field, otherwise
		/// the string-encoded text. If some separators are still unprocessed, the text is first
		/// passed through ProcessValue and appended with this field as owner. Always reports
		/// success.
		/// </summary>
		internal override bool ParseOutput(SeparatorList separators, bool bUseRawValues, ref int segCount) {
			if (isNull) {
				separators.AppendData(separators.GetSeparatorValue(SeparatorDefn.SeparatorType.Null));
			} else {
				string v = separators.EncodeValue(value, FieldDefn.DataType.String);
				if (separators.IsAnyUnprocessedSeparators) {
					v = separators.ProcessValue(this, v);
					separators.AppendData(v, this);
				} else {
					separators.AppendData(v);
				}
			}
			return true;
		}

		/// <summary>
		/// Takes everything left in the stream as the field text. Unprocessed separators see the
		/// raw text through ProcessValue before the null check. Text exactly equal to a defined
		/// null separator value makes the field null; otherwise it is decoded as a string. Always
		/// returns true.
		/// </summary>
		internal override bool ParseStream(IParserStream stream, InputErrorCollection inputErrors, ParseResult res, ErrorPosition errorPosition) {
			SeparatorList separators = Separators;
			string val = stream.GetToEOF();

			if (separators.IsAnyUnprocessedSeparators) {
				separators.ProcessValue(this, val);
			}
			if (separators.IsDefined(SeparatorDefn.SeparatorType.Null) && val.Equals(separators.GetValue(SeparatorDefn.SeparatorType.Null))) {
				SetNull();
			} else {
				isNull = false;
				value = separators.DecodeValue(val, FieldDefn.DataType.String);
			}
			return true;
		}

		internal override int GetSpecifiedElementCount(string path, InternalElement.CountingTypes type, bool bInput) {
			throw new InvalidOperationException("Cannot count fields");
		}

		/// <summary>
		/// Attaches the detached clone to the given parent and clears its name.
		/// </summary>
		internal override InternalElement Clone(InternalElement parent) {
			InternalElement ret = (InternalElement)this.Clone();
			ret.parentElement = parent;
			((GenericFieldImpl)ret).meta.SetName(null);
			return ret;
		}

		/// <summary>
		/// Generic fields have no constraints, so validation adds nothing.
		/// </summary>
		internal override void DoValidate(SeparatorList separators, ArrayList errors, bool reportWarnings, ErrorPosition errorPosition, bool bInput) {
		}

		/// <summary>
		/// Passes !UserModified as bInput, so unmodified fields are validated as input. Because
		/// DoValidate is empty, the returned list is always empty.
		/// </summary>
		internal override ArrayList ValidateInternal(bool reportWarnings) {
			SeparatorList separators = CreateTempSeparators();
			ArrayList errors = new ArrayList();
			DoValidate(separators, errors, reportWarnings, CreateErrorPosition(), !this.UserModified);
			return errors;
		}

		/// <summary>
		/// SetEmpty first clears any earlier null state or text before parsing. Returns whatever
		/// the stream still holds after ParseStream.
		/// </summary>
		internal override string DoSetEncodedValue(string value, InputErrorCollection inputErrors) {
			SetEmpty();
			StringParserStream stream = new StringParserStream(value);

			ParseStream(stream, inputErrors, new ParseResult(), CreateErrorPosition());
			return stream.GetToEOF();
		}

		/// <summary>
		/// Needs a segment ancestor, because Segment is dereferenced for its name and number.
		/// </summary>
		private ErrorPosition CreateErrorPosition() {
			ErrorPosition errorPosition = new ErrorPosition(Segment.Name, Segment.SegmentNumber);
			errorPosition.SetFieldIndexes(this);

			return errorPosition;
		}

		internal override void RemoveInputErrors(InputErrorCollection inputErrors) {
			inputErrors.RemoveErrors(this);
		}

		internal override void ClearPath() {
			m_sPath = null;
		}

		/// <summary>
		/// On a cache miss, appends the parent's path, then '/' if that path is non-empty, then
		/// Name, and caches the whole string. On a cache hit, the cached path is appended without
		/// walking the parents.
		/// </summary>
		internal override StringBuilder GetPath(StringBuilder path) {
			if (m_sPath == null) {
				parentElement.GetPath(path);
				if (path.Length > 0)	// Zooming through generic fields can result in empty paths here
					path.Append('/');
				path.Append(Name);
				m_sPath = path.ToString();
			} else {
				path.Append(m_sPath);
			}
			return path;
		}
	}
}
