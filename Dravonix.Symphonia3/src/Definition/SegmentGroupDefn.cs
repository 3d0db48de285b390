/*
 * Holds one segment group of a message definition, read from a binary definition stream, and turns
 * its items into a finite-state matcher. Load reads the group and then each item.
 * InitializeMetaViewer afterwards pairs the items with a meta viewer by position. BuildFSM and
 * BuildRecoveryFSM pick a builder by checking choiceGroup first, then unorderedGroup, and
 * otherwise build a sequential group. The builders recurse into nested groups through each item's
 * segmentGroup, sharing the caller's FSM list, a running position counter and a grppos path stack
 * that each nested call pushes and pops. Every outgoing transition of a terminal is added through
 * AddNode.
 */
using System;
using System.Collections;
using Dravonix.Utils;
using Dravonix.Symphonia3.MetaElements;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Describes one group: its items in definition order, plus flags that decide whether they are
	/// matched in sequence, as alternatives or in any order.
	/// </summary>
	internal sealed class SegmentGroupDefn
	{
		
		internal string name;
		/// <summary>
		/// When true the items are alternatives; both dispatchers test this before unorderedGroup,
		/// so it wins if both are set.
		/// </summary>
		internal bool choiceGroup;
		/// <summary>
		/// Filled by Load; index i here is also the last entry of each terminal's location and the
		/// index matched against the meta viewer's MessageItems.
		/// </summary>
		internal MessageItemDefn[] items;
		internal IMVSegmentGroup m_pMetaViewer;
		/// <summary>
		/// Stays null unless the stream is version 850 or later and its hidden-group flag is true.
		/// </summary>
		internal SHiddenGroups m_hiddenGroups;
		/// <summary>
		/// Read only from version 849 streams onward; older streams leave it false.
		/// </summary>
		internal bool unorderedGroup;

		internal SegmentGroupDefn()
		{
			choiceGroup = false;
			unorderedGroup = false;
		}


		/// <summary>
		/// Reads fields in a fixed stream order: name, choice flag, then the unordered flag and a
		/// spare boolean from version 849, then the item count and items, then the hidden-group
		/// block from version 850. Reading in any other order would misalign everything after it.
		/// parent and mapItems are handed unchanged to each item's own Load.
		/// </summary>
		internal void Load(MessageSetDefn msgset,
			MessageItemDefn parent, 
			DefinitionStream stream,
			int version,
			Hashtable mapItems)
		{
			name = stream.ReadString();
			choiceGroup = stream.ReadBoolean();
			
			if(version >= 849)
			{
				unorderedGroup = stream.ReadBoolean();
				if(unorderedGroup)
					stream.ReadBoolean();//just so we can keep reading the file it is useless to the engine at this point
			}
			int numItems;
			numItems = stream.ReadInt();
			// A count of zero gives an empty array, and each builder below then adds no terminals.
			items= new MessageItemDefn[numItems];

			for(int i = 0; i < numItems; i++)
			{
				items[i] = new MessageItemDefn();
				items[i].Load(msgset, parent, stream, version, mapItems);
			}

			if(version >= 850)
			{
				//read optional flag
				bool bHasHiddenGroup = stream.ReadBoolean();
				//if flag is true then read the rest
				if(bHasHiddenGroup)
				{
					m_hiddenGroups = new SHiddenGroups(numItems);
					//read number of hidden
					int tempNum = stream.ReadInt();
				

					m_hiddenGroups.nNumHiddenGroups = tempNum;

					// Each entry is an index followed by a value, stored at that index of
					// arrChildren, so entries may come in any order and a repeated index
					// overwrites the earlier value.
					for (int i = 0; i < m_hiddenGroups.nNumHiddenGroups; ++i)
					{
						//read index then read value
						int nIndex = stream.ReadInt();
						m_hiddenGroups.arrChildren[nIndex] = stream.ReadInt();
					}//for

				
					// The total follows the entries and is read as its own int, not computed from
					// them.
					m_hiddenGroups.nTotalChildren = stream.ReadInt();

				}//if(bHasHiddenGroup )
			}

		} //Load

		/// <summary>
		/// Pairs items with the viewer's MessageItems by position and recurses only where the names
		/// match; a mismatched position is skipped, not searched for elsewhere. MessageItems must
		/// have at least items.Length entries.
		/// </summary>
		internal void InitializeMetaViewer(IMVSegmentGroup pMeta)
		{
			if(pMeta == null)
				throw new ArgumentException();

			m_pMetaViewer = pMeta;

			for(int i = 0; i < items.Length; i++)
			{
				if(this.items[i].name == m_pMetaViewer.MessageItems[i].Name)
					this.items[i].InitializeMetaViewer(m_pMetaViewer.MessageItems[i]);
			}
		}

		/// <summary>
		/// Entry point for the normal matcher. On entry termlist holds the terminals that can
		/// precede the group, and initlist receives the group's entry terminals. The returned list
		/// holds the terminals the next item may follow.
		/// </summary>
		internal FSMTerminalList BuildFSM(FSMTerminalList FSM, 
			FSMTerminalList initlist,
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{
			if(choiceGroup)
				return BuildChoiceFSM(FSM, initlist, termlist, ref position, grppos);
			else if(unorderedGroup)
				return BuildUnorderedFSM(FSM, initlist, termlist, ref position, grppos);
			else
				return BuildGroupFSM(FSM, initlist, termlist, ref position, grppos);
		}
		
		/// <summary>
		/// Builds items in sequence, keeping termlist as the set the next item can follow. A
		/// required item clears that set, since nothing before it may be skipped past it, and it
		/// stops later items from being entry points. Example with A optional, B required, C
		/// optional and termlist {P}: A is linked from P, giving {P,A}. B is linked from P and A,
		/// and termlist then becomes {B}. C is linked from B only, giving {B,C}. initlist ends as
		/// {A,B}.
		/// </summary>
		private FSMTerminalList BuildGroupFSM(FSMTerminalList FSM, 
			FSMTerminalList initlist,
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{
			int i, j, k;
			FSMTerminal term;
			FSMIterator titer, titer2, siter;
			FSMTerminalList sterms, sterms2;
			bool req_found = false;

			for(i = 0; i < items.Length; i++)
			{
				switch (items[i].type)
				{
				case MessageItemType.Segment:
					term = new FSMTerminal();
					// position is shared through ref across all nested calls, so terminals are
					// numbered in creation order through the whole tree.
					term.position = position;
					for (j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					// location is the grppos path plus this index; with grppos holding 0,1 the
					// item at index 2 gets 0,1,2.
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						AddNode(titer.val, items[i].name, term);
						titer.inc();
					}

					// Any maxRepeats other than 1 adds a self-loop so the segment may repeat; only
					// the fact that it can repeat is encoded, not the count.
					if(items[i].maxRepeats != 1)
					{
						AddNode(term, items[i].name, term);
					}

					if (!req_found) initlist.Insert(term);

					if (items[i].required)
					{
						termlist.Clear();
						req_found = true;
					}
					termlist.Insert(term);
					break;

				case MessageItemType.Group:
					// The index is pushed before recursing and popped right after, so nested
					// terminals carry this group in their location and grppos is back as it was
					// for the next item.
					grppos.AddTail(i);
					// sterms collects the nested group's entry terminals. sterms2 starts as a copy
					// of termlist, so the nested builder can clear or extend it without touching
					// termlist.
					sterms = new FSMTerminalList();
					sterms2 = new FSMTerminalList();

					siter = new FSMIterator(termlist);
					while(!siter.End)
					{
						sterms2.Insert(siter.val);
						siter.inc();
					}

					sterms2=  items[i].segmentGroup.BuildFSM(FSM, sterms, sterms2, ref position, grppos);
					grppos.RemoveTail();

					// Add myself the allowed next nodes to the enders of this group
					if(items[i].maxRepeats != 1 && !items[i].segmentGroup.unorderedGroup)
					{ 
						// Each exit gets an edge to each entry of the nested group so the group
						// can start again; nested unordered groups are excluded because their own
						// builder already adds these links.
						siter = new FSMIterator(sterms2);
						while (!siter.End)
						{
							titer = new FSMIterator(sterms);
							while (!titer.End)
							{
								// MessageSet terminals are skipped because their entry edges are
								// keyed on the first item of the set's first message, not on
								// item.name.
								if(titer.val.item.type !=
									MessageItemType.MessageSet)							
									AddNode(siter.val, titer.val.item.name, titer.val);
								titer.inc();
							}
							siter.inc();
						}
					}

					if (!req_found)
					{
						for(k = 0; k < sterms.Count; k++)
							initlist.Insert(sterms[k]);
					}
					// Only a required group clears termlist; otherwise the predecessors stay
					// beside the group's exits, so the whole group can be skipped.
					if (items[i].required)
					{
						termlist.Clear();
						req_found = true;
					}

					for(k = 0; k < sterms2.Count; k++)
						termlist.Insert(sterms2[k]);

					break;
				case MessageItemType.MessageSet:
					
					term = new FSMTerminal();
					term.position = position;
					term.location = new IntList();
					for (j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer2 = new FSMIterator(termlist);
					while (!titer2.End)
					{
						// A message set is entered on the name of the first item of its first
						// message, so both messages and items must be non-empty here.
						AddNode(titer2.val, items[i].messageSet.messages[0].items[0].name, term); 
						titer2.inc();
					}

					if(items[i].maxRepeats != 1)
					{
						AddNode(term, items[i].messageSet.messages[0].items[0].name, term);
					}

					if (!req_found) initlist.Insert(term);
					if(items[i].required)
					{
						termlist.Clear();
						req_found = true;
					}
					termlist.Insert(term);

					break;
				}
			}
			// Returns the caller's termlist itself, mutated, rather than a new list.
			return termlist;
		}


		/// <summary>
		/// Each alternative is linked only from the incoming termlist, never from another
		/// alternative. Every alternative's entry terminals go into initlist whatever the required
		/// flags say. The returned templist holds every alternative's exits, so the next item may
		/// follow any of them, while termlist is only read.
		/// </summary>
		private FSMTerminalList BuildChoiceFSM(FSMTerminalList FSM, 
			FSMTerminalList initlist,
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{			
			FSMTerminal term;
			FSMIterator titer;
			FSMTerminalList templist = new FSMTerminalList();
			
			for(int i = 0; i < items.Length; i++)
			{
				switch(items[i].type)
				{
				case MessageItemType.Segment:
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						// The edge is keyed on segment.Name here, where the sequential builder
						// uses the item name; AddNode cuts either one at ':'.
						AddNode(titer.val, items[i].segment.Name, term);
						titer.inc();
					}
					
					if(items[i].maxRepeats != 1)
					{
						AddNode(term, items[i].segment.Name, term);
					}

					initlist.Insert(term);
					templist.Insert(term);
					break;

				case MessageItemType.Group:
					grppos.AddTail(i);
					FSMTerminalList sterms = new FSMTerminalList();
					FSMTerminalList sterms2 = new FSMTerminalList();
					sterms2.Append(termlist);

					// Passes a copy of termlist, so every alternative's first terminals link from the
					// group's predecessors.
					sterms2 = items[i].segmentGroup.BuildFSM(FSM, sterms, sterms2, ref position, grppos);
					
					grppos.RemoveTail();

					if(items[i].maxRepeats != 1 && !items[i].segmentGroup.unorderedGroup)
					{
						FSMIterator titer1 = new FSMIterator(sterms2);
						while(!titer1.End)
						{
							titer = new FSMIterator(sterms);
							while(!titer.End)
							{
								if(titer.val.item.type != MessageItemType.MessageSet)
									AddNode(titer1.val, titer.val.item.name, titer.val);

								titer.inc();
							}

							
							titer1.inc();
						}
					}
					initlist.Append(sterms);
					templist.Append(sterms2);

					break;
				case MessageItemType.MessageSet:
					term = new FSMTerminal();
					term.position = position;
					term.location = new IntList();
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					FSMIterator titer2 = new FSMIterator(termlist);
					while (!titer2.End)
					{
						AddNode(titer2.val, items[i].messageSet.messages[0].items[0].name, term);
						titer2.inc();
					}

					if(items[i].maxRepeats != 1)
					{
						AddNode(term, items[i].messageSet.messages[0].items[0].name, term);
					}

					initlist.Insert(term);
					templist.Insert(term);

					break;
				}
			}
			return templist;
		}

		/// <summary>
		/// Builds every item as if it could come first, then links each exit to each entry so items
		/// may follow one another in any order. Only Segment and Group items are handled; a
		/// MessageSet item adds no terminal. Nested callers pass initlist in empty, so the final
		/// pass covers only this group's own entries.
		/// </summary>
		private FSMTerminalList BuildUnorderedFSM(FSMTerminalList FSM, 
			FSMTerminalList initlist,
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{			
			
			FSMTerminalList templist = new FSMTerminalList();
			
			for(int i = 0; i < items.Length; i++)
			{
				FSMTerminal term;
				FSMIterator titer;
				switch(items[i].type)
				{
				case MessageItemType.Segment:
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						AddNode(titer.val, items[i].segment.Name, term);
						titer.inc();
					}
					
					if(items[i].maxRepeats != 1)
					{
						AddNode(term, items[i].segment.Name, term);
					}

					initlist.Insert(term);
					templist.Insert(term);
					break;

				case MessageItemType.Group:
					grppos.AddTail(i);
					FSMTerminalList sterms = new FSMTerminalList();
					FSMTerminalList sterms2 = new FSMTerminalList();
					sterms2.Append(termlist);
					sterms2 = items[i].segmentGroup.BuildFSM(FSM, sterms, sterms2, ref position, grppos);
					
					grppos.RemoveTail();

					if(items[i].maxRepeats != 1 && !items[i].segmentGroup.unorderedGroup)
					{
						FSMIterator titer1 = new FSMIterator(sterms2);
						while(!titer1.End)
						{
							titer = new FSMIterator(sterms);
							while(!titer.End)
							{
								if(titer.val.item.type != MessageItemType.MessageSet)
									AddNode(titer1.val, titer.val.item.name, titer.val);

								titer.inc();
							}

							
							titer1.inc();
						}
					}
					initlist.Append(sterms);
					templist.Append(sterms2);

					break;
					
				}
			}
			//its unordered so everything links to everything
			FSMIterator titer0 = new FSMIterator(templist);
			// With two segments X and Y, templist and initlist are both {X,Y}, giving edges X to
			// X, X to Y, Y to X and Y to Y, on top of any self-loops already added for repeats.
			while(!titer0.End)
			{
				FSMIterator titer = new FSMIterator(initlist);
				while(!titer.End)
				{
					if(titer.val.item.type != MessageItemType.MessageSet)
						AddNode(titer0.val, titer.val.item.name, titer.val);

					titer.inc();
				}

				
				titer0.inc();
			}
			return templist;
		}


		/// <summary>
		/// Builds a looser matcher with no entry lists, no required checks and no segment
		/// self-loops. Items are linked from every terminal that came before them, so any run of
		/// items may be missing. termlist holds the terminals that may precede the group.
		/// </summary>
		internal FSMTerminalList BuildRecoveryFSM(FSMTerminalList FSM,
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{
			if(choiceGroup)
				return BuildRecoveryChoiceFSM(FSM, termlist, ref position, grppos);
			else if(unorderedGroup)
				return BuildRecoveryUnorderedFSM(FSM, termlist, ref position, grppos);
			else
				return BuildRecoveryGroupFSM(FSM, termlist, ref position, grppos);
		}

		/// <summary>
		/// termlist grows with every terminal built, so each new item is linked from the
		/// predecessors and from all earlier items. With termlist {P} and segments A, B, C: A is
		/// linked from P, B from P and A, and C from P, A and B. The caller's own list is returned
		/// as {P,A,B,C}.
		/// </summary>
		private FSMTerminalList BuildRecoveryGroupFSM(FSMTerminalList FSM,
													  FSMTerminalList termlist,
													  ref int position,
													  IntList grppos)
		{
			

			for(int i = 0; i < items.Length; i++)
			{
				FSMTerminal term;
				FSMIterator titer;
				switch (items[i].type)
				{
				case MessageItemType.Segment:
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						AddNode(titer.val, items[i].name, term);
						titer.inc();
					}

					termlist.Insert(term);
					break;

				case MessageItemType.Group:
					grppos.AddTail(i);
					FSMTerminalList sterms = new FSMTerminalList();
					// The nested group starts from an empty list, so its terminals get no edges
					// from outside; the loop below adds edges from every terminal in termlist to
					// every nested terminal, not only to its entries.
					sterms = items[i].segmentGroup.BuildRecoveryFSM(FSM, sterms, ref position, grppos);
					grppos.RemoveTail();

					//link the term and internal terminals
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						FSMIterator iter2 = new FSMIterator(sterms);
						while(!iter2.End)
						{
							if(iter2.val.item.type != MessageItemType.MessageSet)
								AddNode(iter.val, iter2.val.item.name, iter2.val);

							iter2.inc();
						}
						
						iter.inc();
					}

					//if recursable
					if(items[i].maxRepeats != 1 && !items[i].segmentGroup.unorderedGroup)
					{
						// A repeating ordered group gets edges from each of its terminals to each
						// of them, itself included.
						FSMIterator iter1 = new FSMIterator(sterms);
						while(!iter1.End)
						{
							FSMIterator iter2 = new FSMIterator(sterms);
							while(!iter2.End)
							{
								if(iter2.val.item.type != MessageItemType.MessageSet)
									AddNode(iter1.val, iter2.val.item.name, iter2.val);

								iter2.inc();
							}
							
							iter1.inc();
						}
					}

					termlist.Append(sterms);
					break;
				case MessageItemType.MessageSet:
					
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					iter = new FSMIterator(termlist);
					while (!iter.End)
					{
						AddNode(iter.val, items[i].messageSet.messages[0].items[0].name, term); 
						iter.inc();
					}
					termlist.Insert(term);

					break;
				}
			}
			return termlist;
		}


		/// <summary>
		/// Each alternative is linked from the incoming termlist only. templist returns every
		/// alternative's terminals without the predecessors, and termlist is left unchanged.
		/// </summary>
		private FSMTerminalList BuildRecoveryChoiceFSM(FSMTerminalList FSM, 
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{			
			FSMTerminal term;
			FSMIterator titer;
			FSMTerminalList templist = new FSMTerminalList();
			
			for(int i = 0; i < items.Length; i++)
			{
				switch(items[i].type)
				{
				case MessageItemType.Segment:
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						AddNode(titer.val, items[i].segment.Name, term);
						titer.inc();
					}
					
					templist.Insert(term);
					break;

				case MessageItemType.Group:
					grppos.AddTail(i);
					FSMTerminalList sterms = new FSMTerminalList();

					sterms = items[i].segmentGroup.BuildRecoveryFSM(FSM, sterms, ref position, grppos);

					grppos.RemoveTail();

					//link the term and internal terminals
					FSMIterator iter = new FSMIterator(termlist);
					while(!iter.End)
					{
						FSMIterator iter2 = new FSMIterator(sterms);
						while(!iter2.End)
						{
							if(iter2.val.item.type != MessageItemType.MessageSet)
								AddNode(iter.val, iter2.val.item.name, iter2.val);

							iter2.inc();
						}
						
						iter.inc();
					}

					if(items[i].maxRepeats != 1 && !items[i].segmentGroup.unorderedGroup)
					{
						FSMIterator titer1 = new FSMIterator(sterms);
						while(!titer1.End)
						{
							titer = new FSMIterator(sterms);
							while(!titer.End)
							{
								if(titer.val.item.type != MessageItemType.MessageSet)
									AddNode(titer1.val, titer.val.item.name, titer.val);

								titer.inc();
							}

							
							titer1.inc();
						}
					}
					templist.Append(sterms);

					break;
				case MessageItemType.MessageSet:
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						AddNode(titer.val, items[i].messageSet.messages[0].items[0].name, term); 
						titer.inc();
					}

					templist.Insert(term);

					break;
				}
			}
			return templist;
		}

		/// <summary>
		/// Unlike BuildUnorderedFSM there is no initlist, so the final pass uses templist on both
		/// sides. MessageSet items add no terminal, and segments get no repeat loop of their own,
		/// since the all-to-all pass supplies one.
		/// </summary>
		private FSMTerminalList BuildRecoveryUnorderedFSM(FSMTerminalList FSM, 
			FSMTerminalList termlist,
			ref int position,
			IntList grppos)
		{			
			// Items are linked from the predecessors; afterwards every item is linked to the
			// group's own items.
			FSMTerminalList templist = new FSMTerminalList();

			for(int i = 0; i < items.Length; i++)
			{
				FSMTerminal term;
				FSMIterator titer;
				switch(items[i].type)
				{
				case MessageItemType.Segment:
					term = new FSMTerminal();
					term.position = position;
					for (int j = 0; j < grppos.Count; j++)
						term.location.AddTail(grppos[j]);
					term.location.AddTail(i);
					term.item = items[i];
					position++;
					FSM.Insert(term);
					titer = new FSMIterator(termlist);
					while (!titer.End)
					{
						AddNode(titer.val, items[i].segment.Name, term);
						titer.inc();
					}

					templist.Insert(term);
					break;

				case MessageItemType.Group:
					grppos.AddTail(i);
					FSMTerminalList sterms = new FSMTerminalList();

					sterms = items[i].segmentGroup.BuildRecoveryFSM(FSM, sterms, ref position, grppos);

					grppos.RemoveTail();

					//link the term and internal terminals
					FSMIterator iter = new FSMIterator(termlist);
						while(!iter.End)
					{
						FSMIterator iter2 = new FSMIterator(sterms);
						while(!iter2.End)
						{
							if(iter2.val.item.type != MessageItemType.MessageSet)
								AddNode(iter.val, iter2.val.item.name, iter2.val);

							iter2.inc();
						}

						iter.inc();
					}
					//if recursable
					if(items[i].maxRepeats != 1 && !items[i].segmentGroup.unorderedGroup)
					{
						FSMIterator iter1 = new FSMIterator(sterms);
						while(!iter1.End)
						{
							FSMIterator iter2 = new FSMIterator(sterms);
							while(!iter2.End)
							{
								if(iter2.val.item.type != MessageItemType.MessageSet)
									AddNode(iter1.val, iter2.val.item.name, iter2.val);

								iter2.inc();
							}
							
							iter1.inc();
						}

					}
					templist.Append(sterms);
					break;
					
				}
			}
			//its unordered so everything links to everything

			FSMIterator titer0 = new FSMIterator(templist);
			// Three segment terminals give nine edges here, three of them self-loops.
			while(!titer0.End)
			{
				// This iterates templist, the group's own terminals.
				FSMIterator titer = new FSMIterator(templist);
				while(!titer.End)
				{
					if(titer.val.item.type != MessageItemType.MessageSet)
						AddNode(titer0.val, titer.val.item.name, titer.val);

					titer.inc();
				}

				
				titer0.inc();
			}
			return templist;
		}

		//Adds a transition on the name (up to any ':') from term to destterm
		private void AddNode(FSMTerminal term, string name,	FSMTerminal destterm)
		{	
			// Only the text before the first ':' is kept, so "AB:1" and "AB:2" give the same
			// transition name "AB".
			string namex = name;
			
			if(name.IndexOf(':') != -1)
				namex = namex.Substring(0, name.IndexOf(':'));   

			FSMNode node = new FSMNode(namex, destterm);			
			// Every new node starts at int.MaxValue; nothing in this class lowers it.
			node.minimum_distance = int.MaxValue;
			
			// Nodes are not checked for duplicates, so linking the same pair twice with one name
			// gives two nodes.
			term.nodes.Insert(node);
		}
	} //class SegmentGroupDefn
}
