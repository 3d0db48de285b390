/*
 * Holds a message as a flat, ordered list of segments with no group layer, built either by parsing
 * text or under a MessageSetImpl parent. Parsing runs through ParseStream, which pulls segments
 * from the warehouse's GetNextSegment and attaches each with AttachSegment; SetEncodedValue clears
 * the message and drives that loop over a string. Encoding goes the other way:
 * GetEncodedValueInternal clears the separator list's flat wire buffer, ParseOutput has each
 * segment write into it, and Flatwire is read back. ParseInit and ParseComplete on the shared
 * SeparatorList bracket each output, parse and validation pass.
 */
using System;
using System.Collections;
using System.Text;
using Dravonix.Utils;
using Dravonix.Symphonia3.Parser;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.MessageComponents.Generic
{
	sealed class GenericMessageImpl : InternalElement, IInternalMessage, IElementContainer
	{
		internal override bool UserModified
		{
			get{ return userModified; }
			set{ userModified = value;}
		}

		/// <summary>
		/// InternalElement Member
		/// </summary>
		internal override bool ErrorsModified
		{
			get { return errorsModified; }
			set { errorsModified = value; }
		}

		/// <summary>
		/// InternalElement Member
		/// </summary>
		internal override SeparatorList Separators
		{
			get { return m_separators; }
			// The same SeparatorList object is handed to every current segment so they share its
			// state; AttachSegment does not do this for segments added later.
			set
			{
				m_separators = value;
				foreach(SegmentElement seg in segments) seg.Separators = value;
			}
		}
		/// <summary>
		/// IElementContainer Member
		/// </summary>
		public override int Count { get { return segments.Count; } }
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override bool IsPresent { get { return !IsEmpty; } }
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override bool IsEmpty
		{
			get
			{
				foreach(SegmentElement seg in segments)
				{
					if(!seg.IsEmpty) return false;
				}
				return true;
			}
		}
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override bool IsNull { get { return false; } }
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override ElementNodeType NodeType { get { return ElementNodeType.Composite; } }
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override string Name
		{
			// Built only while the cached name is null: each message-type field's ItemPath is
			// resolved from this message, optionally walked down by FieldIndexes, and its text is
			// appended, a primitive's Value or a composite's encoded value. A field that fails
			// with InvalidOperationException or ArgumentException adds nothing. For example,
			// fields resolving to "AB" and "12" give "AB12"; if nothing resolves, the name becomes
			// "<Unknown Message>".
			get
			{
				if(meta.Name == null)
				{
					if(MessageSetDefn.messageTypeFields.Length > 0)
					{
						// Starting from an empty string lets each field concatenate onto it and
						// lets the Length test in the inner catch run on a non-null name.
						meta.SetName("");
						for(int j=0;j<MessageSetDefn.messageTypeFields.Length;j++)
						{
							try
							{
								IMessageElement element = GetElementAt(MessageSetDefn.messageTypeFields[j].ItemPath);
								if(MessageSetDefn.messageTypeFields[j].UsingIndexes)
								{
									IntList list = MessageSetDefn.messageTypeFields[j].FieldIndexes;
									for(var k=0;k<list.Count;k++)
									{
										try
										{
											element = element.GetElementAt(list[k]);
										}
										catch(InvalidOperationException ex)
										{
											// A failure at the first index, or after an earlier
											// field produced text, goes to the outer catch and
											// drops this field; a deeper failure while the name is
											// still empty stops the walk and keeps the element
											// reached so far.
											if((k==0) || (meta.Name.Length>0)) throw ex;
											else break;
										}
									}
								}
								meta.SetName(meta.Name + (element.NodeType == ElementNodeType.Primitive ? element.Value : element.GetEncodedValue()));
							}
							catch(InvalidOperationException){}
							catch(ArgumentException){}
						}
					}
					if((meta.Name == null) || (meta.Name.Length == 0)) meta.SetName("<Unknown Message>");
				}
				return meta.Name;
			}
		}
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override string GetEncodedValue()
		{
			return GetEncodedValueInternal(false);
		}

		/// <summary>
		/// InternalElement Member
		/// </summary>
		internal override string RawValue
		{
			get { return GetEncodedValueInternal(true); }
		}

		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override void SetBinaryValue(byte[] binValue)
		{
			throw new InvalidOperationException("setValue(byte[]) can only be called on primitive binary fields");
		}
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override byte[] GetBinaryValue()
		{
			throw new InvalidOperationException("getBinaryValue() can only be called on primitive binary fields");
		}
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override IMetaData MetaData
		{
			get
			{
                // Reading Name fills the name when it is null or empty, and the child count is
                // reset from the live segment list on each call.
                if (meta.Name == null
                    || meta.Name.Length == 0) _ = Name;
				meta.SetNumChildren(segments.Count);
				return meta;
			}
		}
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override int SegmentNumber
		{
			get { throw new InvalidOperationException("getSegmentNumber() can only be called on components within a segment"); }
		}
		/// <summary>
		/// IMessageElement Member
		/// </summary>
		public override int SegmentNumberInMessage
		{
			get { throw new InvalidOperationException("getSegmentNumberInMessage() can only be called on components within a segment"); }
		}
		/// <summary>
		/// IMessage Member
		/// </summary>
		public override int UnknownSegmentCount
		{
			get { return 0; }
		}
		/// <summary>
		/// InternalElement Member
		/// </summary>
		internal override int GetSegmentCount(bool bInput)
		{
			return segments.Count;
		}
		/// <summary>
		/// IMessage Member
		/// </summary>
		internal override int GetGroupCount(bool bInput)
		{
			return 0;
		}
		/// <summary>
		/// IMessage Member
		/// </summary>
		internal override int GetMessageCount(bool bInput)
		{
			return 1;
		}
		/// <summary>
		/// InternalElement Member
		/// </summary>
		internal override MessageSetDefn MessageSetDefn { get { return msgSetDefn; } }

		public InternalElement[] Children
		{
			get { return (InternalElement[])segments.ToArray(typeof(InternalElement)); }
		}

		private bool	errorsModified = true;
		
		private bool				userModified;
		private ArrayList			segments;
		private MessageWarehouseDefn mWarehouse;
		private InputErrorCollection inputErrors;
		private MetaData			meta;
		private MessageSetDefn		msgSetDefn;
		private string				m_path;
		private SeparatorList		m_separators;

		//constructor for parsing input
		internal GenericMessageImpl(MessageWarehouseDefn pWarehouse,SeparatorList pSeparators):base(null,0)
		{
			m_separators = pSeparators;
			segments = new ArrayList();
			inputErrors = new InputErrorCollection();
			mWarehouse = pWarehouse;
			// With no parent message set to take it from, the first message set of the warehouse
			// supplies MessageSetDefn for naming, output and counting.
			msgSetDefn = mWarehouse.messageSets[0];

			InitMetaData();
		}

		//constructor for output
		internal GenericMessageImpl(MessageWarehouseDefn pWarehouse,SeparatorList pSeparators,InternalElement pParent,int nIndex):base(pParent,nIndex)
		{
			m_separators = pSeparators;
			segments = new ArrayList();
			inputErrors = new InputErrorCollection();
			mWarehouse = pWarehouse;

			if(pParent is MessageSetImpl)
			{
				msgSetDefn = ((MessageSetImpl)pParent).messageSetDefn;
			}
			else
			{
				throw new ArgumentException("Internal error");
			}

			InitMetaData();
		}

		private void InitMetaData()
		{
			// Describes the message as one optional, non-repeating node of type Message with no
			// data type or length limits; NumChildren starts at zero and is refreshed by MetaData.
			meta = new MetaData();

			meta.SetChoiceGroup(false);
			meta.SetDataType(DataType.Invalid);
			meta.SetHidden(false);
			meta.SetMaxLength(0);
			meta.SetMaxRepeat(1);
			meta.SetMinLength(0);
			meta.SetMinRepeat(0);
			meta.SetNumChildren(0);
			meta.SetMetaElement(null);
			meta.SetRequired(false);
			meta.SetType(MetaType.Message);
		}

		//member functions
		//IInternalMessage member
		internal bool ParseStream(MessageWarehouseDefn.PrivateThreadData td,
												IParserStream stream,
												ErrorPosition errorPosition)
		{
			bool bRetItem = true;
			while(!stream.IsEOF)
			{
				// Position is saved before each read so a segment that belongs to the next message
				// can be pushed back.
				ParserPosition pos = stream.Position;
				int index = td.lastset;
				QueueEntry newEntry = mWarehouse.GetNextSegment(td,stream,null,null,null,false,errorPosition);

				if(newEntry.segment == null)
				{
					// No segment was recognised, but wire text was read or a message set was
					// identified, so this is an unknown segment: it is skipped and the loop
					// continues.
					if(((newEntry.wire!=null)&&(newEntry.wire.Length>0)) || (-1 != newEntry.messageSet))
					{
						ErrorSeverity eSeverity = Separators.GetValidErrSettingErrType(ErrorCode.UnknownSegmentError);
						if((ErrorSeverity.Error == eSeverity) || ((ErrorSeverity.Warning == eSeverity) && (bRetItem)))
						{
							inputErrors.AddError(this,
								new ValidationError( (segments.Count>0) ? ((InternalElement)segments[segments.Count-1]).Path : ("Segment [" + newEntry.count + "] " + newEntry.wire),
													    "Unknown segment, ignored",ErrorCode.UnknownSegmentError,newEntry.count,"",eSeverity,"",-1));
						}
					}
					else
					{
						// Nothing was read at all, so parsing ends here with false, before the
						// thread's errors are copied.
						return false;
					}
				}
				else if((parentElement == null) || 
					((((-1 == index) || (index == newEntry.messageSet))) && !newEntry.startsegment))
				{
					AttachSegment(newEntry.segment);
				}
				else
				{
					// Rewinding leaves the stream at this segment so the next message's parse
					// begins with it.
					stream.Position = pos;
					newEntry.segment = null;
					break;
				}
			}

			foreach(InputError err in td.inputErrors)
			{
				inputErrors.AddError(err);
			}
			return true;
		}
		
		internal void AttachSegment(SegmentElement pSegment)
		{
			// Parent and index are set before the add, so the index equals the segment's position
			// in the list; only SegmentImplBase segments get their stored input errors refreshed.
			pSegment.parentElement = this;
			pSegment.index = segments.Count;
			segments.Add(pSegment);
			if(pSegment is SegmentImplBase) inputErrors.RefreshSegment((SegmentImplBase)pSegment);
		}
		
		//IMessageElement member
		public override IMessageElement AppendElement(string messageType)
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}
		
		//IMessageElement member
		public override IMessageElement AppendElement()
		{
			throw new InvalidOperationException("appendElement() can only be called on repeating items");
		}
		
		//IMessageElement member
		public override void RemoveAllElements()
		{
			segments.Clear();
		}
		
		//IMessageElement member
		public override void RemoveElementAt(int index)
		{
			if(index < 0) throw new ArgumentOutOfRangeException("index",index,"Specified index " + index + " is less than zero");
			if(index >= segments.Count) throw new ArgumentOutOfRangeException("index",index,"Specified index " + index + " is too high");

			segments.RemoveAt(index);
		}
		//IMessageElement member
		public override IMessageElement GetElementAt(int index)
		{
			if(index < 0) throw new ArgumentOutOfRangeException("index",index,"Specified index " + index + " is less than zero");
			if(index >= segments.Count) throw new ArgumentOutOfRangeException("index",index,"Specified index " + index + " is too high");

			return (IMessageElement)segments[index];
		}
		//IMessageElement member
		public override IMessageElement GetElementAt(string path)
		{
			// Paths starting with '[' pick a segment by decimal index and pass any text after ']'
			// to it unchanged, so "[2].F" asks segment 2 for ".F"; other paths split at the first
			// '.', '/' or '['.
			if((path == null) || (path.Length == 0)) throw new ArgumentException("Specified path is null or empty");

			int endIndex;
			if((path.Length > 0) && path.StartsWith("["))
			{
				endIndex = path.IndexOf(']');
				if(endIndex != -1)
				{
					string isIndex = path.Substring(1,endIndex-1);
					if(-1 == StringUtils.FindFirstNotOf(isIndex,"0123456789",0))
					{
						int nChildIndex = int.Parse(isIndex);
						if(endIndex < path.Length-1)
						{
							string remain = path.Substring(endIndex+1);
							return GetElementAt(nChildIndex).GetElementAt(remain);
						}
						return GetElementAt(nChildIndex);
					}
					throw new ArgumentException("Specified index " + isIndex + " is invalid");
				}
				throw new ArgumentException("Specified index " + path + " is missing closing square bracket");
			}

			string				strChild;
			string				strRemain="";
			// The child name ends at '.', '/' or '['. For '[', the bracket is kept so the child
			// sees an index path, for example "SEG[2]" gives "SEG" and "[2]".
			int					nIndex = StringUtils.FindFirstOf(path,"./[");
			if(-1 == nIndex)
			{
				strChild = path;
			}
			else
			{
				strChild = path.Substring(0,nIndex);
				if(path[nIndex] != '[') nIndex++;//skip '.' or '/' to get remaining path
				strRemain = path.Substring(nIndex);
			}
				
			// A head equal to strParent, ignoring case, resolves against the parent instead, with
			// any remainder looked up there.
			if((parentElement != null) && strChild.ToUpper().Equals(strParent.ToUpper()))
			{
				if(strRemain.Length>0) return parentElement.GetElementAt(strRemain);//got a path ending in '/' ?
				return parentElement;
			}

			// Names compare case-insensitively and the first match wins, so with two segments
			// named "SEG", "SEG" returns the earlier one.
			for(int i=0;i<segments.Count;i++)
			{
				IMessageElement child = GetElementAt(i);
				if(strChild.ToUpper().Equals(child.Name.ToUpper()))
				{
					if(strRemain.Length==0) return child;

					return child.GetElementAt(strRemain);
				}
			}

			throw new ArgumentException("Child " + strChild + " not found in unknown message " + Name);
		}
		//IMessageElement member
		public override Object Clone()
		{
			// The copy comes from the parsing constructor, so it has no parent, takes the
			// warehouse's first message set and starts with no input errors or cached path; the
			// metadata object is shared, so name and child count settings on one show on the
			// other.
			GenericMessageImpl		g = new GenericMessageImpl(mWarehouse,new SeparatorList(Separators));

			//just copy the immutable components
			g.meta = meta;

			// With no segments the clone keeps the empty list its constructor made; otherwise each
			// segment is cloned with the new message as parent.
			if(segments.Count > 0)
			{
				g.segments = new ArrayList(segments.Count);
				foreach(SegmentElement seg in segments)
				{
					SegmentElement segClone = (SegmentElement)seg.Clone(g);
					g.segments.Add(segClone);
				}
			}

			return g;
		}
		//IMessageElement member
		public override void SetEmpty()
		{
			RemoveAllElements();
		}
		//IMessageElement member
		public override void SetNull(){}
		//IMessageElement member
		public override string SetEncodedValue(string pmString)
		{
			// If the first read recognises no segment, nothing is attached and the whole input is
			// returned; otherwise ParseStream reads on and whatever text it leaves unread is
			// returned.
			SetEmpty();
			MessageWarehouseDefn.PrivateThreadData td=mWarehouse.ParseInit(m_separators);
			bool bRetItem=true;

			m_separators.ParseInit(bRetItem);

			ErrorPosition epos = new ErrorPosition(new SegmentSequencesMap());
			
			string s=pmString;
			StringParserStream sps=new StringParserStream(s);
			QueueEntry qe=mWarehouse.GetNextSegment(td,sps,null,null,null,false,epos);
			if(qe.segment!=null)
			{
				AttachSegment(qe.segment);
				ParseStream(td,sps,epos);
				s=sps.GetToEOF();
			}

			m_separators.ParseComplete();
			return s;
		}

		internal string GetEncodedValueInternal(bool bUseRawValues)
		{
			// The flat wire buffer is cleared first so text from an earlier encode does not prefix
			// this one; RawValue passes true to output raw values.
			m_separators.ClearFlatwire();
			int nSegCount = 0;	//message/group/generic messages do not increment the seg count
			ParseOutput(m_separators,bUseRawValues,ref nSegCount);
			return m_separators.Flatwire;
		}

		//IElementContainer member
		public override IList GetElementCollection(string path)
		{
			// An empty path falls to the name branch and then fails in GetElementAt with
			// ArgumentException.
			if(path == null) throw new ArgumentException("Specified path is null");

			IList list = new ElementCollection();
			int		endIndex;
			{
				if((path.Length > 0) && path.StartsWith("["))
				{
					endIndex = path.IndexOf(']');
					if(endIndex != -1)
					{
						string isIndex = path.Substring(1,endIndex-1);
						//handle wildcard
						if(isIndex.Equals("*"))
						{
							// With text after "[*]", each segment's collection for that remainder
							// is added; "[*]" alone hands the segment list object itself to a
							// single Add call.
							if(endIndex < path.Length-1)
							{
								string remain = path.Substring(endIndex+1);
								foreach(SegmentElement seg in segments)
								{
									list.Add(seg.GetElementCollection(remain));
								}
							}
							else
							{
								list.Add(segments);
							}
						}
						else if(-1 == StringUtils.FindFirstNotOf(isIndex,"0123456789",0))
						{
							int nIndex = int.Parse(isIndex);
							if(endIndex < path.Length-1)
							{
								string remain = path.Substring(endIndex+1);
								list.Add(this.GetElementAt(nIndex).GetElementCollection(remain));
							}
							else
							{
								list.Add(this.GetElementAt(nIndex));
							}
						}
						else throw new ArgumentException("Specified index " + isIndex + " is invalid");
					}
					else throw new ArgumentException("Specified index " + path + " is missing a closing square bracket");
				}
				else
				{
					string				strChild;
					string				strRemain="";
					int					nIndex = StringUtils.FindFirstOf(path,"./[");
					if(-1 == nIndex)
					{
						strChild = path;
					}
					else
					{
						strChild = path.Substring(0,nIndex);
						if(path[nIndex] != '[') nIndex++;//skip the dot to get remaining path
						strRemain = path.Substring(nIndex);
					}

					if("*".Equals(strChild))
					{
						for(int i=0;i<segments.Count;i++)
						{
							if(strRemain.Length == 0) list.Add((InternalElement)segments[i]);
							else list.Add(((InternalElement)segments[i]).GetElementCollection(strRemain));
						}
					}
					else
					{
						IMessageElement child = GetElementAt(strChild);
						if(strRemain.Length == 0) list.Add(child);
						else list.Add(child.GetElementCollection(strRemain));
					}
				}
			}

			return list;
		}
		//IElementContainer member
		public override string GetUserData(string key)
		{
			throw new InvalidOperationException("Userdata invalid on generic messages");
		}
		//IMessage member
		public override IMessageElement GetUnknownSegment(int nIndex)
		{
			if(nIndex < 0) throw new ArgumentOutOfRangeException("index",index,"Specified index " + nIndex + " is less than zero");
			throw new ArgumentOutOfRangeException("index",index,"Specified index " + nIndex + " is too high");
		}

		//InternalElement member
		internal override bool ParseStream(IParserStream stream,InputErrorCollection inputErrors,
            ParseResult res,
			ErrorPosition errorPosition)
		{
			return false;
		}
		//InternalElement member
		internal override bool ParseOutput(SeparatorList seps, bool bUseRawValues, ref int nSegCount)
		{
			m_separators.ParseInit(true);	// we never intend to remove false data
			// When the first segment is a GenericSegmentImpl, every segment named in the message
			// set definition is marked processed before any output is written.
			if((segments.Count>0) && (segments[0] is GenericSegmentImpl))
			{
				for(int i=0;i<MessageSetDefn.segments.Length;i++)
				{
					m_separators.SetSegmentAsProcessed(MessageSetDefn.segments[i].Name);
				}
			}
			bool bRet=false;
			// Writes with this message's own separator list, not the seps argument, and returns
			// true if any segment's ParseOutput returned true.
			foreach(SegmentElement seg in segments)
			{
				bRet|=seg.ParseOutput(m_separators,bUseRawValues,ref nSegCount);
			}
			m_separators.ParseComplete();

			return bRet;
		}
		//InternalElement member
		internal override int GetSpecifiedElementCount(string spec,CountingTypes type,bool bInput)
		{
			string				element;
			string				substr = "";
			int					findpos = StringUtils.FindFirstOf(spec,"./[");
			if(-1 == findpos)
			{
				element = spec;
			}
			else
			{
				element = spec.Substring(0,findpos);
				if(spec[findpos] != '[') findpos++;//skip the dot to get remaining path
				substr = spec.Substring(findpos);
			}
			
			if(0 == element.Length)
			{
				// An empty head counts at this level and ignores any remainder: Specific 1,
				// Segment the number of segments, Group 0, Message 1; for example, spec "" with
				// Segment and three segments gives 3.
				switch(type)
				{
					case CountingTypes.Specific:
						return 1;
					case CountingTypes.Segment:
						return GetSegmentCount(bInput);
					case CountingTypes.Group:
						return GetGroupCount(bInput);
					case CountingTypes.Message:
						return GetMessageCount(bInput);
				}
			}
			else
			{
				string			upperChild = element.ToUpper();
				// The first segment whose name matches, ignoring case, counts the remainder, so
				// "SEG.F" asks SEG about "F"; no match falls through to ArgumentException.
				foreach(SegmentElement seg in segments)
				{
					if(upperChild.Equals(seg.Name.ToUpper()))
					{
						return seg.GetSpecifiedElementCount(substr,type,bInput);
					}
				}
			}
			throw new ArgumentException("Bad path in count item");
		}
		//InternalElement member
		internal override InternalElement Clone(InternalElement parent)
		{
			InternalElement clone = (InternalElement)Clone();
			clone.parentElement = parent;
			return clone;
		}
		//InternalElement member
		internal override void DoValidate(SeparatorList separators,ArrayList errs,bool reportWarnings,ErrorPosition errPos, bool bInput)
		{
			ValidationError clone;
			// First pass: stored input errors whose configured severity is Error, or Warning when
			// reportWarnings is set, are reported, with severities taken from this message's
			// separator list.
			foreach(DictionaryEntry item in inputErrors)
			{
				InternalElement el = (InternalElement)item.Key;
				ArrayList list = (ArrayList)item.Value;
				int			count = list.Count;
				for(int i=0;i<count;i++)
				{
					ValidationError err = (ValidationError)list[i];
					ErrorSeverity sev = m_separators.GetValidErrSettingErrType(err.ErrorNumber);
					if((ErrorSeverity.Error==sev) ||
						((ErrorSeverity.Warning==sev)&&(reportWarnings)))
					{
						// Errors stored on another element are copied with its path prefixed:
						// element "A" and error "B" give "A/B", an empty error path gives "A", an
						// empty element path keeps "B"; errors on this message are added as they
						// are.
						if(!ReferenceEquals(el,this))
						{
							clone = new ValidationError(err);
							string mypath = el.Path;
							if((mypath.Length>0) && (err.Path.Length>0))
							{
								clone.SetPath(mypath + '/' + err.Path);
							}
							else if(mypath.Length>0)
							{
								clone.SetPath(mypath);
							}
							errs.Add(clone);
						}
						else
						{
							errs.Add(err);
						}
					}
				}
			}

			// Second pass: each segment validates itself in order inside one
			// ParseInit/ParseComplete bracket on the shared separator list.
			m_separators.ParseInit(true);
			foreach(SegmentElement seg in segments)
			{
				seg.DoValidate(m_separators, errs, reportWarnings, errPos, bInput);
			}
			m_separators.ParseComplete();
		}
		//InternalElement member
		internal override ArrayList ValidateInternal(bool reportWarnings)
		{
			ArrayList errorsReported = new ArrayList();
			DoValidate(m_separators,errorsReported,reportWarnings,new ErrorPosition(new SegmentSequencesMap()),!UserModified);
			return errorsReported;
		}
		//InternalElement member
		internal override bool IsChildRepeating(int child)
		{
			return false;
		}
		//InternalElement member
		internal override StringBuilder GetPath(StringBuilder path)
		{
			// A standalone message adds nothing to the path; under a parent it is the parent's
			// path plus "[index]", e.g. "[7]", "[42]" or "[150]", and the whole builder text is
			// cached in m_path for later calls.
			if(parentElement == null) return path;

			if(null == m_path)
			{
				parentElement.GetPath(path);
				path.Append('[');
				if(index<10) {path.Append((char)('0'+index));	}
				else if(index<100)
				{
					path.Append((char)('0'+index/10));
					path.Append((char)('0'+index%10));
				}
				else
				{
					path.Append(index);
				}
				
				path.Append(']');
				m_path = path.ToString();
			}
			else
			{
				path.Append(m_path);
			}
			return path;
		}

		internal override void RemoveInputErrors(InputErrorCollection inputErrors)
		{
			inputErrors.RemoveErrors(this);
			foreach(SegmentElement seg in segments)
			{
				seg.RemoveInputErrors(inputErrors);
			}
		}

		internal override void ClearPath()
		{
			// Clears the cached path here and in every segment so paths rebuild after a parent or
			// index change.
			m_path = null;
			foreach(SegmentElement seg in segments)
			{
				seg.ClearPath();
			}
		}
		
		/// <summary>
		/// Marks segment names as processed in the given separator list: all names from the message
		/// set definition when the first segment is generic, then each earlier segment in order,
		/// stopping at the given segment or once no unprocessed separators remain.
		/// </summary>
		internal void SetPreceedingSegmentsAsProcessedInGenericMessage(SegmentElement segment, SeparatorList separators)
		{
			if((segments.Count>0) && (segments[0] is GenericSegmentImpl))
			{
				for(int i=0;i<MessageSetDefn.segments.Length;i++)
				{
					separators.SetSegmentAsProcessed(MessageSetDefn.segments[i].Name);
				}
			}
			
			for(int i=0;(i<segments.Count)&&(separators.IsAnyUnprocessedSeparators);i++)
			{
				SegmentElement seg = (SegmentElement)segments[i];
				if(ReferenceEquals(seg,segment)) break;
				separators.SetSegmentAsProcessed(seg.Name);
			}
		}
	}
}
