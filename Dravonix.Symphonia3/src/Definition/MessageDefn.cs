/*
 * Loads a message definition from a stream: its name, match tags, items, match rules, optional
 * hidden groups, stored state-machine tables and user data. Wildcard tags are then normalised. The
 * state machines are lists of FSMTerminal states linked by FSMNode edges labelled with segment,
 * group or item names. When the stream holds no tables, Load adds the definition to the caller's
 * list, and GenerateFSM must build them later. GenerateFSM builds a strict machine and a
 * permissive recovery machine. It then walks the strict machine to set each recovery edge's
 * minimum_distance.
 */
using System;
using System.IO;
using System.Text;
using System.Collections;

using MetaElements = Dravonix.Symphonia3.MetaElements;
using MessageComponents = Dravonix.Symphonia3.MessageComponents;
using Static = Dravonix.Symphonia3.Static;
using Utils = Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Defines a message in Symphonia 3
	/// </summary>
	sealed internal class MessageDefn
	{
		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		internal MessageDefn()
		{
			tags       = new ArrayList();
			isTagWild  = null;
			hasWildTag = false;
			items      = null;
			matches    = null;
			m_lastPosition = 0;
			mapUserData = null;
		}

		#endregion

		#region Construction

		/// <summary>
		/// Load the message from the given stream
		/// </summary>
		/// <param name="msgset">Message set that this message definition belongs to</param>
		/// <param name="stream">Stream object to load from</param>
		/// <param name="version">Definition version</param>
		/// <param name="lstMessagesToGenerateFSM">List of all message definitions that need to have their FSM built from scratch using all items plus segment items list inside that have to look ahead.</param>
		internal void Load(MessageSetDefn msgset, DefinitionStream stream, int version, ArrayList lstMessagesToGenerateFSM)
		{
			messageSet = msgset;

			name = stream.ReadString();

			// Streams of version 513 or later carry a tag string; older streams use the message
			// name as the only tag.
			if (version >= 513)
			{
				// Tag
				string tags = stream.ReadString();

				if (tags.Length == 0) 
				{
					// An empty tag falls back to the name in streams up to version 816, and to an
					// empty tag after that.
					if(version <= 816)
						this.tags.Add(name);
					else
						this.tags.Add("");
				}
				else if (1 == msgset.messageTypeFields.Length)
				{
					this.tags.Add(tags);
				}
				else
				{
					// With several message-type fields, the tag string is split on a space plus
					// every one-character value among the first 22 separators. Longer separators
					// are not used as delimiters.
					StringBuilder delim = new StringBuilder();
					delim.EnsureCapacity(20);
					delim.Append(' ');
					for (int i = 0; i < 22; i++)
					{
						// We only handle one-character delimiters here
						if (msgset.separators[i].Value.Length == 1)
							delim.Append(msgset.separators[i].Value);
					}

					Dravonix.Utils.StringUtils.SplitString(tags, delim.ToString(),
						this.tags, msgset.messageTypeFields.Length);
				}

			}
			else this.tags.Add(name);

			// Passed to every item's Load. Later, the integer stored with each saved terminal is
			// looked up here, with 0 meaning no item.
			Hashtable htGroupTypes = new Hashtable();

			// Message items
			int nItems = stream.ReadInt();
			items = new MessageItemDefn[nItems];
			for (int i=0; i < nItems; i++)
			{
				items[i] = new MessageItemDefn();
				items[i].Load(msgset, null, stream, version, htGroupTypes);
			}

			// Matches
			int nMatches = stream.ReadInt();
			matches = new MatchDefn[nMatches];
			for (int i=0; i<nMatches; i++)
			{
				matches[i] = new MatchDefn();
				matches[i].Load(stream, version);
			}

			// This is here to handle the situation where there is no tag
			if (matches.Length != 0 && 
				msgset.messageTypeFields.Length == 1 && 
				this.tags.Count == 1 && ((string)this.tags[0]).Length == 0)
			{
				// Assume that the single message type field has a literal match
				for (int i = 0; i < matches.Length; i++)
				{
					if (matches[i].FieldPath.ToUpper().Equals(
						msgset.messageTypeFields[0].ItemPath.ToUpper()))
					{
						this.tags.Clear();
						this.tags.Add(matches[i].Value);
						break;
					}
				}
			}

			if(version >= 850)
			{
				//Hidden groups
				bool bHiddenGroups = stream.ReadBoolean();
				if(bHiddenGroups)
				{
					// Each hidden-group entry in the stream is an item index followed by the value
					// stored at that index.
					m_hiddenGroups = new SHiddenGroups(nItems);
					m_hiddenGroups.nNumHiddenGroups = stream.ReadInt();

					for(int i = 0; i < m_hiddenGroups.nNumHiddenGroups; ++i)
					{
						int index = stream.ReadInt();
						m_hiddenGroups.arrChildren[index]  = stream.ReadInt();
					}

					m_hiddenGroups.nTotalChildren = stream.ReadInt();
				}
			}

			//FSM
			FSM = new FSMTerminalList();
			RecoveryFSM = new FSMTerminalList();

			if(version >= 851)
			{
				//Check if we have saved FSM
				bool bHiddenGroups = stream.ReadBoolean();
				if(bHiddenGroups)
				{
					for(int iTN = 0; iTN < 2; ++iTN)
					{
						FSMTerminalList curTermList = iTN == 0 ? FSM : RecoveryFSM;

						int nTerminals = 0;
						//TERMINAL STATES3strict start
						nTerminals = stream.ReadInt();
						// All terminals are created before any edges are read, so an edge can
						// point to a terminal at a later position through curTermList[pos].
						for (int i = 0; i < nTerminals; i++)
						{
							FSMTerminal term = new FSMTerminal();
							curTermList.Insert(term);
						}
						for (int i = 0; i < nTerminals; i++)
						{
							FSMTerminal term = curTermList[i];
							term.position = i;

							// Add the list of Integers to the FSM terminal
							int numLocInts;
							numLocInts = stream.ReadSmallInt();
							for (int j = 0; j < numLocInts; j++)
							{
								int locInt = stream.ReadSmallInt();
								term.location.AddTail(locInt);
							}

							// Add the Item associated with this terminal
							int iItemGroup = stream.ReadInt();
							if (iItemGroup != 0)
								term.item = (MessageItemDefn)htGroupTypes[iItemGroup];
							else
								term.item = null;

							// Read in the state for this terminal
							int numNodes;
							numNodes = stream.ReadSmallInt();
							for(int j = 0; j < numNodes; j++)
							{
								FSMNode node = new FSMNode("", null);

								byte bDistance = stream.ReadByte();

								// Distance encoding: byte 127 means Int32.MaxValue, and byte 255
								// means a short follows. If that short is 0xFFFF, an int follows
								// and holds the distance. Any other byte is the distance itself.
								if(127 == bDistance)
								{
									node.minimum_distance = Int32.MaxValue;
								}
								else if(255 == bDistance)
								{
									short ds = stream.ReadShort();
									if(65535 == (ushort)ds)
									{
										node.minimum_distance = stream.ReadInt();
									}
									else
									{
										node.minimum_distance = ds;
									}
								}
								else
								{
									node.minimum_distance = bDistance;
								}

								int pos = stream.ReadSmallInt();
								node.term = curTermList[pos];
								term.nodes.Insert(node);
							}
						}

						//TERMINAL STATES3strict end
						stream.ReadInt();

						//Assign Name for the Terminal Nodes
						for ( int i = 0; i < nTerminals ; i++ )
						{
							FSMTerminal term = curTermList[i];
							for(int j = 0; j < term.nodes.Count; ++j)
							{
								FSMNode node = term.nodes[j];

								if(node.term.item != null)
								{
									switch(node.term.item.type)
									{
										case MetaElements.MessageItemType.Segment:
											node.name = node.term.item.segment.Name;
											break;
										
										case MetaElements.MessageItemType.Group:
											node.name = node.term.item.name;
											break;

										case MetaElements.MessageItemType.MessageSet :
											node.name = stream.ReadString();
											break;
									}
								}
								else
								{
									node.name = "$";
								}
							}
						}
					}
				}
				else
				{
					lstMessagesToGenerateFSM.Add(this);
				}
			}
			else
			{
				lstMessagesToGenerateFSM.Add(this);
			}

			if (version >= 855)
			{
				// Read user-defined data
				int iUserDataCount = stream.ReadSmallInt();
				// The table is created only when the count is positive, so mapUserData stays null
				// otherwise.
				if (iUserDataCount > 0)
				{
					mapUserData = new Hashtable(iUserDataCount);
					for (int i = 0; i < iUserDataCount; ++i)
					{
						int iKey = stream.ReadSmallInt();
						string sValue = stream.ReadWideString();
						mapUserData[iKey] = sValue;
					}
				}

			}

			// Runs last so that tags set by the no-tag fallback are also checked.
			UpdateWildTags();

		}

		/// <summary>
		/// Tags equal to "&lt;WILD&gt;", compared case-insensitively, are replaced by "" and
		/// flagged in isTagWild. hasWildTag records whether any tag was flagged.
		/// </summary>
		private void UpdateWildTags()
		{
			hasWildTag  = false;
			isTagWild   = new BitArray(tags.Count);

			for (int i = 0; i < tags.Count; i++) 
			{
				isTagWild[i] = ((string)tags[i]).ToUpper() == wildEscape;
				if (isTagWild[i]) 
				{
					tags[i] = "";
					hasWildTag = true;
				}
			}
		}

		/// <summary>
		/// Pairs items with meta items by index and initialises only those whose names match. The
		/// meta viewer must have at least as many items as this definition.
		/// </summary>
		internal void InitializeMetaViewer(MetaElements.IMVMessage meta)
		{
			if (meta == null)
				throw new System.ArgumentException();
			m_pMetaViewer = meta;
			for (int i = 0; i < items.Length; i++)
			{
				if (items[i].name == m_pMetaViewer.MessageItems[i].Name)
					items[i].InitializeMetaViewer(m_pMetaViewer.MessageItems[i]);
			}
		}

		/// <summary>
		/// Builds both machines from items. Position 0 is the initial terminal, and the final
		/// terminal takes the next free position after all item terminals.
		/// </summary>
		internal void GenerateFSM()
		{
			// Build FSM
			FSM = new FSMTerminalList();
			FSMTerminalList initlist = new FSMTerminalList();

			// Initial Terminal
			FSMTerminal init = new FSMTerminal();
			init.position = 0;
			init.item = null;

			FSM.Insert(init);
			initlist.Insert(init);
			int position = 1;
			FSMTerminalList list = new FSMTerminalList();
			// The list holding the initial terminal is passed as the current-state list, and the
			// fresh list collects entry terminals. The returned list holds the terminals after
			// which the message may end; each of them gets a "$" edge to the final terminal.
			initlist = BuildFSM(FSM, list, initlist, ref position);

			// Final Terminal
			FSMTerminal term = new FSMTerminal();
			term.position = position;
			++position;
			FSM.Insert(term);
			FSMNode n;
			FSMIterator it = new FSMIterator(initlist);
			while(!it.End)
			{
				n = new FSMNode("$", term);
				it.val.nodes.Insert(n);
				it.inc();
			}

			//Recovery FSM
			RecoveryFSM = new FSMTerminalList();
			FSMTerminalList rinitlist = new FSMTerminalList();

			// Initial Terminal
			FSMTerminal rinit = new FSMTerminal();
			rinit.position = 0;
			rinit.item = null;

			RecoveryFSM.Insert(rinit);
			rinitlist.Insert(rinit);
			int rposition = 1;
			rinitlist = BuildRecoveryFSM(RecoveryFSM, rinitlist, ref rposition);

			// Final Terminal
			FSMTerminal rterm = new FSMTerminal();
			rterm.position = rposition;
			++rposition;
			RecoveryFSM.Insert(rterm);
			FSMNode rn;
			FSMIterator rit = new FSMIterator(rinitlist);
			while (!rit.End)
			{
				rn = new FSMNode("$", rterm);
				rit.val.nodes.Insert(rn);
				rit.inc();
			}

			// Part 2: Compute minimum distances to each state
			FSMIterator iter = new FSMIterator(RecoveryFSM);
			while(!iter.End)
			{
				for(int j = 0; j < iter.val.nodes.Count; ++j)
				{
					int a = iter.val.position;
					int b = iter.val.nodes[j].term.position;
					iter.val.nodes[j].minimum_distance = 0;

					int count = 0;
					if(a < b)
					{
						do
						{
							int max = a;
							for(int i = 0; i < FSM[a].nodes.Count; i++)
							{
								if(FSM[a].nodes[i].term.position <= b && FSM[a].nodes[i].term.position > max)
									max = FSM[a].nodes[i].term.position;
							}
							++count;
							if(max == a)
								break;
							a = max;
						}while(a != b);
						iter.val.nodes[j].minimum_distance = count;
					}
					else if (a >= b)
					{
						do
						{
							// When b is behind a, a step that finds no position up to b moves to
							// the largest reachable position instead, so the walk can pass the end
							// and still count steps.
							int max = -1;
							for(int i = 0; i < FSM[a].nodes.Count; i++)
							{
								if ( FSM[a].nodes[i].term.position <= b && FSM[a].nodes[i].term.position > max )
									max = FSM[a].nodes[i].term.position;
							}
							if ( max == -1 )
							{
								max = a;
								for ( int i = 0; i < FSM[a].nodes.Count; i++ )
								{
									if ( FSM[a].nodes[i].term.position > max )
										max = FSM[a].nodes[i].term.position;
								}
							}
							++count;
							if(max == a)
								break;
							a = max;
						}while(a != b);
						iter.val.nodes[j].minimum_distance = count;
					}
				}
				iter.inc();
			}
		}

		/// <summary>
		/// Build the Recovery FSM for input sequence parsing with error recovery capabilities.
		/// </summary>
		/// <param name="FSM">Input FSM to update</param>
		/// <param name="termlist">Terminal List in the current state</param>
		/// <param name="position">Current terminal state position</param>
		private FSMTerminalList BuildRecoveryFSM(FSMTerminalList FSM, FSMTerminalList termlist, ref int position)
		{
			//Build the FSM
			for(int item = 0; item < this.items.Length; ++item)
			{
				if( MetaElements.MessageItemType.Segment == this.items[item].type)
				{
					FSMTerminal newTerm = new FSMTerminal();
					newTerm.position = position;
					newTerm.location.AddTail(item);
					newTerm.item = this.items[item];
					++position;

					FSM.Insert(newTerm);
					
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						AddNode(iter.val, this.items[item].segment.Name, newTerm);
						iter.inc();
					}

					termlist.Insert(newTerm);
				}

				else if(MetaElements.MessageItemType.Group == this.items[item].type)
				{
					Dravonix.Utils.IntList list = new Dravonix.Utils.IntList();
					list.AddTail(item);
					FSMTerminalList newGroupTermList = new FSMTerminalList();
				
					//For regular unordered grouping
					newGroupTermList = this.items[item].segmentGroup.BuildRecoveryFSM(FSM, newGroupTermList, ref position, list);

					//Link the New MessageItems with Message Term List.
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						FSMIterator it = new FSMIterator(newGroupTermList);
						while(!it.End)
						{
							// MessageSet-type terminals returned by a group get no incoming edge
							// from the outer terminals.
							if(MetaElements.MessageItemType.MessageSet != it.val.item.type)
							{
								AddNode(iter.val, it.val.item.name, it.val);
							}
							it.inc();
						}
						iter.inc();
					}

					//Build Cross Product if Items can repeat
					if(this.items[item].maxRepeats != 1 && !this.items[item].segmentGroup.unorderedGroup)
					{
						FSMIterator itM = new FSMIterator(newGroupTermList);
						while ( !itM.End ) 
						{
							FSMIterator it = new FSMIterator(newGroupTermList);
							while ( !it.End ) 
							{
								if ( it.val.item.type != MetaElements.MessageItemType.MessageSet ) 
								{
									AddNode(itM.val, it.val.item.name, it.val);
								}
								it.inc();
							}
							itM.inc();
						}
					}

					termlist.Append(newGroupTermList);
				}
				
				else if(MetaElements.MessageItemType.MessageSet == this.items[item].type)
				{
					FSMTerminal newMessageSetTerm = new FSMTerminal();
					newMessageSetTerm.position = position;
					newMessageSetTerm.location.AddTail(item);
					newMessageSetTerm.item = this.items[item];
					++position;

					FSM.Insert(newMessageSetTerm);

					//Link the New MessageItems with Message Term List.
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						AddNode(iter.val, this.items[item].messageSet.messages[0].items[0].name,newMessageSetTerm);
						iter.inc();
					}

					termlist.Insert(newMessageSetTerm);
				}
			}
			return termlist;
		}

		/// <summary>
		/// Build the FSM for a message definition
		/// </summary>
		/// <param name="FSM">Input FSM to update</param>
		/// <param name="initlist">Initial Terminal List</param>
		/// <param name="termlist">Terminal List in the current state</param>
		/// <param name="position">Current terminal state position</param>
		private FSMTerminalList BuildFSM(FSMTerminalList FSM, FSMTerminalList initlist, FSMTerminalList termlist, ref int position)
		{
			bool required = false;

			//Build the FSM
			for(int item = 0; item < this.items.Length; ++item)
			{
				if( MetaElements.MessageItemType.Segment == this.items[item].type)
				{
					FSMTerminal newTerm = new FSMTerminal();
					newTerm.position = position;
					newTerm.location.AddTail(item);
					newTerm.item = this.items[item];
					++position;

					FSM.Insert(newTerm);
					
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						AddNode(iter.val, this.items[item].segment.Name, newTerm);
						iter.inc();
					}

					// A repeatable segment gets a self-edge so it can occur again.
					if(this.items[item].maxRepeats != 1)
					{
						AddNode(newTerm, this.items[item].segment.Name, newTerm);
					}

					if(!required)
					{
						initlist.Insert(newTerm);
					}

					if(this.items[item].required)
					{
						termlist.Clear();
						required = true;
					}

					termlist.Insert(newTerm);
				}

				else if(MetaElements.MessageItemType.Group == this.items[item].type)
				{
					Dravonix.Utils.IntList list = new Dravonix.Utils.IntList();
					list.AddTail(item);
					FSMTerminalList newGroupInitList = new FSMTerminalList();
					FSMTerminalList newGroupTermList = new FSMTerminalList();

					// The group's terminal list is seeded with the current states, so the group's
					// own BuildFSM links its first members from them.
					for(int i = 0; i < termlist.Count; i++)
					{
						newGroupTermList.Insert(termlist[i]);
					}

				
					//For regular unordered grouping
					newGroupTermList = this.items[item].segmentGroup.BuildFSM(FSM, newGroupInitList, newGroupTermList, ref position, list);
				
					// For a repeatable ordered group, every exit terminal gets an edge to every
					// entry terminal of the group. MessageSet-type entries are skipped.
					if(this.items[item].maxRepeats != 1 && !this.items[item].segmentGroup.unorderedGroup)
					{
						FSMIterator term = new FSMIterator(newGroupTermList);

						while(!term.End)
						{
							FSMIterator inititer = new FSMIterator(newGroupInitList);

							while(!inititer.End)
							{
								if(inititer.val.item.type != MetaElements.MessageItemType.MessageSet)
								{
									FSMTerminal t = inititer.val;
									AddNode(term.val, t.item.name, t);
								}

								inititer.inc();
							}

							term.inc();
						}
					}

					if(!required)
					{
						for(int i = 0; i < newGroupInitList.Count; ++i)
						{
							initlist.Insert(newGroupInitList[i]);
						}
					}

					if(this.items[item].required)
					{
						termlist.Clear();
						required = true;
					}

					for(int i = 0; i < newGroupTermList.Count; ++i)
					{
						termlist.Insert(newGroupTermList[i]);
					}
				}
				
				else if(MetaElements.MessageItemType.MessageSet == this.items[item].type)
				{
					FSMTerminal newMessageSetTerm = new FSMTerminal();
					newMessageSetTerm.position = position;
					newMessageSetTerm.location.AddTail(item);
					newMessageSetTerm.item = this.items[item];
					++position;

					FSM.Insert(newMessageSetTerm);

					//Link the New MessageItems with Message Term List.
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						// The edge is labelled with the name of the first item of the first
						// message in the nested message set.
						AddNode(iter.val, this.items[item].messageSet.messages[0].items[0].name,newMessageSetTerm);
						iter.inc();
					}

					//Keeping ones self.
					if(this.items[item].maxRepeats != 1)
					{
						AddNode(newMessageSetTerm, this.items[item].messageSet.messages[0].items[0].name, newMessageSetTerm);
					}

					if(!required)
					{
						initlist.Insert(newMessageSetTerm);
					}

					if(this.items[item].required)
					{
						termlist.Clear();
						required = true;
					}

					termlist.Insert(newMessageSetTerm);
				}
			}
			return termlist;
		}
		#endregion

		#region Utility
	
		/// <summary>
		/// Strips out the :UNBOUNDEDphase to build FSM
		/// </summary>
		private void AddNode(FSMTerminal term, string name, FSMTerminal destterm)
		{
			// The name is cut at its first ':'; for example, "SEG:X" becomes "SEG". A name without
			// ':' is used unchanged.
			string datatypename = name;
			if ( name.IndexOf(':') != -1 )
			{
				datatypename = datatypename.Substring(0, name.IndexOf(':'));
			}

			FSMNode m = new FSMNode(datatypename, destterm);
			// New edges start at Int32.MaxValue. GenerateFSM later overwrites the recovery edges
			// with counted distances.
			m.minimum_distance = Int32.MaxValue;
			term.nodes.Insert(m);
		}
		
		#endregion

		#region Data

		public ArrayList tags;
		/// <summary>
		/// True for every wild tag in among tags.
		/// </summary>
		public BitArray isTagWild;
		/// <summary>
		/// True if isTagWild contains at least one true value.
		/// </summary>
		public bool hasWildTag;
		public string name;
		public MessageItemDefn[] items;
		public MatchDefn[] matches;
		public MessageSetDefn messageSet;
		
		/// <summary>
		/// Used for validation
		/// </summary>
		public FSMTerminalList FSM;
		/// <summary>
		/// Used for validation
		/// </summary>
		public FSMTerminalList RecoveryFSM;

		/// <summary>
		/// Meta-viewer object associated with this definition
		/// </summary>
		public MetaElements.IMVMessage m_pMetaViewer = null;

		public SHiddenGroups m_hiddenGroups = null;

		public int m_lastPosition;
		private const string wildEscape = "<WILD>";

		/// <summary>
		/// User-defined data
		/// </summary>
		public Hashtable mapUserData = null;

		#endregion
	}

	/// <summary>
	/// An edge of a state machine: name is the label it accepts, term is the state it leads to, and
	/// minimum_distance is the step count computed or loaded for it.
	/// </summary>
	sealed internal class FSMNode
	{
		internal string name;
		internal FSMTerminal term;
		internal int minimum_distance;

		internal FSMNode(string name, FSMTerminal term)
		{
			this.name = name;
			this.term = term;
			minimum_distance = 0;
		}
	}

}
