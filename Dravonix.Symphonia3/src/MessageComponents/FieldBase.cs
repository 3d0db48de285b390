using System;
using System.Security;
using System.Security.Permissions;
using System.Runtime.Serialization;
using System.Text;

using Dravonix.Symphonia3.Definition;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.MessageComponents
{
	/// <summary>
	/// Description of FieldBase.
	/// </summary>
	[Serializable]
	internal abstract class FieldBase : InternalElement, IFieldLocation, ISerializable
	{
		protected sealed class FieldBaseData
		{
			//Members
			internal String path;
			internal MetaData meta;
			internal InstValues instValues;

			//Constructor
			public FieldBaseData()
			{}
		}

		protected internal class InstValues
		{
			internal FieldInstancesControl.DataFlags m_flags;
			internal int iMinLength;
			internal int iMaxLength;
			internal bool required;
			internal String defaultValue;
			internal IntList m_lstIndexes;
			internal InstValues(FieldBase fld)
			{
				m_flags = FieldInstancesControl.DataFlags.None;
				required = false;
				m_lstIndexes = new IntList();

				// Indexes are gathered from the field up to its segment, skipping positions
				// directly under a repeating element, so every repetition of a field shares the
				// same instance key.
				InternalElement e = fld.parentElement;
				if (e.NodeType != ElementNodeType.Repeating){m_lstIndexes.AddTail(fld.index);}
				while (!(e is SegmentElement))
				{
					if (e.parentElement.NodeType != ElementNodeType.Repeating)
					{
						m_lstIndexes.AddTail(e.index);
					}
					e = e.parentElement;
				}
				//lstIndexes is in good order now so reverse it
				m_lstIndexes.ReverseList();
			}
		}

		FieldDefn m_fieldDefn;
		VariableFieldImplInfo m_varFldInfo;

		protected internal SegmentImplBase segment;
		protected internal int segmentDescendantIndex;

		internal FieldBase(InternalElement parentElement, int nIndex,
				FieldDefn fieldDefn, VariableFieldImplInfo varFldInfo) : base(parentElement, nIndex)
		{
			m_fieldDefn = fieldDefn;
			m_varFldInfo = varFldInfo;
			InitSegment();
		}
		#region Serialization
		/// <summary>
		/// Only the variable field info is restored here; parent, index, definition and segment
		/// stay unset until PostLoadUpdate runs.
		/// </summary>
		protected FieldBase(SerializationInfo info, StreamingContext context) : base(null, 0)
		{
			// Older serialized data has no "varfld" entry, so the missing value is tolerated and
			// m_varFldInfo stays null.
			try {m_varFldInfo = (VariableFieldImplInfo) info.GetValue("varfld", typeof(VariableFieldImplInfo));}
			catch (SerializationException)
			{
				//Ignore this for backward compatibility with 3.5.0.55xxx
			}
		}
		[SecurityPermission(SecurityAction.Demand, SerializationFormatter=true)]
		public virtual void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			// Null is not written, which keeps the stream readable by the constructor above in
			// both cases.
			if(m_varFldInfo != null)
			{
				info.AddValue("varfld", m_varFldInfo);
			}
		}
		#endregion

		WeakReference m_data;

		protected FieldBaseData FieldData
		{
			get
			{
				// The cache is held only weakly, so path and instance values may be collected at
				// any time and are rebuilt on demand; callers must not rely on them persisting
				// between calls.
				FieldBaseData d = (m_data != null) ? (FieldBaseData) m_data.Target : null;
				if (d == null)
				{
					d = new FieldBaseData();
					m_data = new WeakReference(d);
				}
				return d;
			}
		}

		protected internal virtual InstValues InstanceValues
		{
			get
			{
				FieldBaseData dat = FieldData;
				if (dat.instValues == null)
				{
					dat.instValues = new InstValues(this);
				}
				return dat.instValues;
			}
		}

		internal FieldDefn FieldDefn { get {return m_fieldDefn;}}

		internal int SegmentDescendantIndex {get {return this.segmentDescendantIndex;}}

		public override sealed int SegmentNumber {get {return segment.SegmentNumber;}}

		public override sealed int SegmentNumberInMessage {get {return segment.SegmentNumberInMessage;}}

		internal virtual VariableFieldImplInfo VariableFieldInfo
		{
			get
			{
				// Explicit field info wins; a variable-typed field with none inherits it from an
				// enclosing repeating field.
				if (m_varFldInfo != null)
				{
					return m_varFldInfo;
				}
				if (FieldDefn.DataType.Variable == m_fieldDefn.dataType)
				{
					return ParentRepeatFieldVariableFieldInfo;
				}
				return null;
			}
		}

		private VariableFieldImplInfo ParentRepeatFieldVariableFieldInfo
		{
			get
			{
				if (ElementNodeType.Repeating == parentElement.NodeType)
				{
					// The cast assumes a repeating parent is itself a field.
					return ((FieldBase) parentElement).VariableFieldInfo;
				}
				return null;
			}
		}


		/// <summary>
		/// method used to update the registered variable field path - see FieldImpl::GetPath which
		/// passes its string buffer - the buffer is populated with the field path
		/// </summary>
		/// <param name="sPath">string buffer which will be populated with the path</param>
		protected internal abstract bool GetFieldPathInternal(StringBuilder sPath) ;

		protected internal int MinLength
		{
			get
			{
				if (m_fieldDefn.hasInstances)
				{
					InstValues dat = InstanceValues;
					// The flag marks a cached instance value; without a message item nothing is
					// cached and the definition's limit is returned, so it is looked up again once
					// the message item is set.
					if ((dat.m_flags & FieldInstancesControl.DataFlags.MinLength) == 0)
					{
						if (segment.MessageItem != null)
						{
							dat.iMinLength = segment.MessageItem.instances.getMinLength(dat.m_lstIndexes, 0);
							dat.m_flags |= FieldInstancesControl.DataFlags.MinLength;
						}
						else
						{
							return m_fieldDefn.MinLength;
						}
					}
					return dat.iMinLength;
				}
				return m_fieldDefn.MinLength;
			}
		}

		protected internal int MaxLength
		{
			get
			{
				if (m_fieldDefn.hasInstances)
				{
					InstValues dat = InstanceValues;
					if ((dat.m_flags & FieldInstancesControl.DataFlags.MaxLength) == 0)
					{
						if (segment.MessageItem != null)
						{
							dat.iMaxLength = segment.MessageItem.instances.getMaxLength(dat.m_lstIndexes, 0);
							dat.m_flags |= FieldInstancesControl.DataFlags.MaxLength;
						}
						else
						{
							return m_fieldDefn.MaxLength;
						}
					}
					return dat.iMaxLength;
				}
				return m_fieldDefn.MaxLength;
			}
		}

		internal bool Required
		{
			get
			{
				if (FieldDefn.hasInstances)
				{
					InstValues dat = InstanceValues;
					if ((dat.m_flags & FieldInstancesControl.DataFlags.Required) == 0)
					{
						if (segment.MessageItem != null)
						{
							dat.required = segment.MessageItem.instances.isRequired(dat.m_lstIndexes, 0);
							dat.m_flags |= FieldInstancesControl.DataFlags.Required;
						}
						else
						{
							return FieldDefn.Required;
						}
					}
					return dat.required;
				}
				return FieldDefn.Required;
			}
		}

		/// <summary>
		/// calculate if field is hidden - can be called in NewField/NewInstanceField processing
		/// </summary>
		protected internal bool Hidden
		{
			get
			{
				// Hidden is never cached, so it is recomputed on every call and reflects the
				// current message item.
				if (FieldDefn.hasInstances && segment.MessageItem != null)
				{
					return segment.MessageItem.instances.isHidden(InstanceValues.m_lstIndexes, 0);
				}
				return FieldDefn.Hidden;
			}
		}

		internal virtual String DefaultValue {get {return m_fieldDefn.DefaultValue;}}

		public override String Path
		{
			get
			{
				FieldBaseData dat = FieldData;
				if (dat.path == null)
				{
					StringBuilder sPath = new StringBuilder();
					// A path is cached only when GetFieldPathInternal reports success; otherwise
					// the partial text is returned and rebuilt next time.
					if (GetFieldPathInternal(sPath))
					{
						dat.path = sPath.ToString();
					}
					else
					{
						return sPath.ToString();
					}
				}
				return dat.path;
			}
		}

		public SegmentElement Segment {get {return segment;}}

		public IntList FieldIndexes {get {return InstanceValues.m_lstIndexes;}}

		/// <summary>
		/// initialise the pointer to the owning segment element from the initial parent element pointer -
		/// the initial parent must be the current element otherwise the segment pointer is incorrectly allocated
		/// the function also establishes the respective index in the segment by walk descendant indices back to the segment
		/// </summary>
		void InitSegment()
		{
			// The walk stops at the owning segment; segmentDescendantIndex ends as the index of
			// the segment's direct child that contains this field, or the field's own index when
			// its parent is the segment.
			InternalElement e = parentElement;
			segmentDescendantIndex = index;
			while (!(e is SegmentImplBase))
			{
				segmentDescendantIndex = e.index;
				e = e.parentElement;
			}
			segment = (SegmentImplBase) e;
		}
		/// <summary>
		/// used internally on message load - because of serialization ordering there is no guaranteed correct state for the
		/// object at construction time - the post load call is used to complete the construction in a synchronous manner
		/// </summary>
		/// <param name="warehouse">dependant message warehouse for variable field length resolution</param>
		/// <param name="fieldDefn">the field definition for the field</param>
		/// <param name="parent">the element's parent (usually the parent segment element)</param>
		/// <param name="index">the element's index among its siblings</param>
		internal virtual void PostLoadUpdate(MessageWarehouseDefn warehouse, FieldDefn fieldDefn, InternalElement parent, int index)
		{
			// Parent and index must be set before InitSegment, which walks parentElement to locate
			// the segment.
			parentElement = parent;
			this.index = index;
			m_fieldDefn = fieldDefn;
			InitSegment();
			if (m_varFldInfo != null)
			{
				m_varFldInfo.PostLoadUpdate(fieldDefn, warehouse);
			}
		}

		protected internal abstract void ClearChildPaths() ;//Called by ClearPath

		internal override sealed void ClearPath()
		{
			// The weak target is read directly rather than through FieldData so clearing does not
			// allocate an empty cache.
			FieldBaseData dat = m_data != null ? (FieldBaseData) m_data.Target : null;
			if (dat != null)
			{
				dat.path = null;
			}
			// Child paths embed this field's path, so they are cleared together.
			ClearChildPaths();
		}

		protected internal SeparatorList CreateTempSeparators(MessageDefn messageDefn)
		{
			SeparatorList retVal = new SeparatorList(Separators);
			// The copied separators are prepared for parsing and then advanced past the segments
			// preceding this one, so parsing starts in the right state for this field.
			retVal.ParseInit(true, true);

			//If a specific message validation is being requested, get the message's associated msgset (if different to the actual msgset)
			if (messageDefn != null)
			{
				SetPreceedingSegmentsAsProcessed(retVal, messageDefn.messageSet, segment.SegmentDefn, segmentDescendantIndex);
			}
			else
			{
				SetPreceedingSegmentsAsProcessed(retVal, segment.SegmentDefn.MessageSet, segment.SegmentDefn, segmentDescendantIndex);
			}
			return retVal;
		}

		/// <summary>
		/// Fields contain no segments, groups or messages, so every counting call is rejected.
		/// </summary>
		internal sealed override int GetSpecifiedElementCount(String spec, InternalElement.CountingTypes elemType, bool bInput)
		{
			throw new InvalidOperationException("Cannot count fields");
		}
		internal sealed override int GetSegmentCount(bool bInput)
		{
			throw new InvalidOperationException("Cannot count fields");
		}
		internal sealed override int GetGroupCount(bool bInput)
		{
			throw new InvalidOperationException("Cannot count fields");
		}
		internal sealed override int GetMessageCount(bool bInput)
		{
			throw new InvalidOperationException("Cannot count fields");
		}


		/// <summary>
		/// Gets the message type tag from a MessageDefn for this field.
		/// </summary>
		/// <returns>The unescaped MessageType</returns>
		protected String GetMessageTypeFieldTag(MessageDefn messageDefn)
		{
			if (messageDefn == null)
			{
				return null;
			}

			int index = MessageTypeFieldIndex();
			// A tag is returned only when this field is a message type field, the definition has a
			// tag at that position, and that tag is not a wildcard.
			bool foundOne = (index != -1) && (index < messageDefn.tags.Count) && (!messageDefn.isTagWild[index]);
			if (!foundOne)
			{
				return null;
			}
			return (String) messageDefn.tags[index];
		}
		protected String GetMessageTypeFieldActualTag(MessageDefn messageDefn, SeparatorList separators)
		{
			// The tag is stored with default separators and is rewritten to the message's actual
			// ones.
			return separators.ConvertDefaultToActual(GetMessageTypeFieldTag(messageDefn));
		}

		protected bool IsTypeField()
		{
			return MessageTypeFieldIndex() != -1;
		}

		protected int MessageTypeFieldIndex()
		{
			// The result is the position of the first message type field whose path matches this
			// field, or -1 when none match; that position indexes MessageDefn.tags.
			for (int i = 0; i < FieldDefn.msgset.messageTypeFields.Length; i++)
			{
				if (FieldDefn.msgset.messageTypeFields[i].OnPath(this))
				{
					return i;
				}
			}
			return -1;
		}
	}
}
