using System;

namespace Dravonix.Symphonia3.Parser
{
	/// <summary>
	/// Parser nodes help determine when a stream character is a special character
	/// or an unknown character and whether an escape character should be included
	/// in the stream. Every character in the stream passes through the
	/// RootNode to determine what it is.
	/// This class is internal to the Parser so that parser users cannot create
	/// a ParserStreamNode.
	/// </summary>
	internal sealed class ParserStreamNode
	{
		// Large and small ValueNodes
		public const int MINVALUE = -1;
		/// <summary>
		/// Tree of characters: each path from the root spells a separator, escape or other special
		/// sequence, and the node at the end of a path records what that sequence is.
		/// </summary>
		public const int MAXVALUE = 3;
		// Special characters and Unknown characters
		internal enum NodeType : int
		{
			NonTerminal = 0,
			Token,
			SkipToken,
			/// <summary>
			/// Escape bits are flags above the plain types, so a node can be an escape marker and a
			/// token at once.
			/// </summary>
			EscapeStart = 0x10000,
			EscapeEnd = 0x20000
		};

		#region Private Members
		private bool nonTerminal;		// Indicates generic node
		private ParserStreamNode.NodeType type;		// Indicates the type of node used only if non generic
		private int level;				// Current Level of node
		private char ch;				// Character to match
		private ParserStreamNode[] children;	// array of sub nodes for terminal nodes
		private int numChildren;		// Number of children
		private int nonTerminalLevel;	// Level of non terminal node
		private string sepValue;
		private bool crlfNode;
		private Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType m_eSep;
		#endregion // Private Members

		#region Internal Properties

		internal string SepValue
		{get{return sepValue;} }

		internal ParserStreamNode.NodeType Type
		{
			get
			{
				return type;
			} // get
		} // Type

		internal int Level
		{
			get
			{
				return level;
			} // get
			set
			{
				level = value;
			}
		} // Level

		internal bool NonTerminal
		{
			get
			{
				return nonTerminal;
			} // get
		} // NonTerminal

		internal Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType Separator
		{
			get
			{
				return m_eSep;
			}
		}


		internal bool CrlfNode 
		{
			get
			{
				return crlfNode;
			}
			set
			{
				crlfNode = value;
			}
		}

		#endregion // Internal Properties

		internal ParserStreamNode(char ch, int maxChildren, int level)
		{
			this.ch = ch;
			this.type = ParserStreamNode.NodeType.NonTerminal;
			this.level = level;
			this.nonTerminalLevel = level;
			this.numChildren = 0;
			this.nonTerminal = false;

			this.children = new ParserStreamNode[maxChildren];
			this.crlfNode = false;

            // Fixed at 20; AllowableInternal writes one entry per allowed child, so a node with
            // more than 20 allowed children overruns it.
            this.chars = new char[20];
		} // ParserStreamNode

		private void CreateChildArray()
		{
			// Doubles capacity, e.g. 4 slots become 8, keeping existing children in order.
			ParserStreamNode[] newArray = new ParserStreamNode[children.Length * 2];
			Array.Copy(children, 0, newArray, 0, children.Length);
			children = newArray;
		}
		/// <summary>
		/// Increase the level of the node (if already assigned)
		/// </summary>
		internal void StepIn()
		{
			level++;
			bUpdateAllowable = true;
		} // StepIn

		/// <summary>
		/// Decrease the level node (if already assigned)
		/// </summary>
		internal void StepOut()
		{
			level--;
			bUpdateAllowable = true;
		} // StepOut

		/// <summary>
		/// Adds a child node at the given level
		/// </summary>
		/// <param name="str">String to process complete with escape character</param>
		/// <param name="nodeType">Type of child node to add</param>
		internal void AddChild(Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType eSep, string str, 
			                   int level, ParserStreamNode.NodeType nodeType, string sep)
		{
            // Adding a child can change which characters are allowed, so the cached Allowable
            // result is marked stale.
            this.bUpdateAllowable = true;
			_addChild(eSep, str, 0, nodeType, level, sep);
		} // AddChild

		/// <summary>
		/// Adds a child node at the current level
		/// </summary>
		/// <param name="str">String to process complete with escape character</param>
		/// <param name="nodeType">Type of child node to add</param>
		internal void AddChild(Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType eSep,  
			                   string str, ParserStreamNode.NodeType nodeType, string sep)
		{
            this.bUpdateAllowable = true;
			_addChild(eSep, str, 0, nodeType, level, sep);
		} // AddChild

		/// <summary>
		/// Adds a child node at the current level
		/// </summary>
		/// <param name="str">String to process complete with escape character</param>
		/// <param name="pos">Position within string</param>
		/// <param name="nodeType">Type of child node to add</param>
		private void _addChild(Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType eSep,  
			                   string str, int pos, ParserStreamNode.NodeType nodeType, 
			                   int level, string sep)
		{
			// Any node that receives a child is marked as having children, which lets
			// FindChild(ch, level) return it at any level.
			this.nonTerminal = true;
			char childCh = str[pos];
			ParserStreamNode childNode = FindChild(childCh);
			// If node is not found, create it	
			if (childNode == null)
			{
				if(this.numChildren >= this.children.Length)
					CreateChildArray();

				childNode = this.children[this.numChildren++] = new ParserStreamNode(childCh, 
					4, level); 
			}
			// if the node is already there, 
			else
			{
				// A shared prefix node keeps the lowest level of all sequences passing through it,
				// so it is offered as soon as any of them is.
				if(level < childNode.nonTerminalLevel)
				{
					childNode.nonTerminalLevel = level;
				}
			} // FindChild

			if (pos + 1 < str.Length)
			{				
				childNode.bUpdateAllowable = true;
				childNode._addChild(eSep, str, pos + 1, nodeType, level, sep);		
			}
			else
			{
				childNode.level = level;
				
				if (childNode.type == ParserStreamNode.NodeType.NonTerminal) 
				{
					childNode.type = nodeType;
				}
				else
				{
					// When the end node already has escape bits, the new type is added to them;
					// otherwise the old plain type is replaced and only escape bits are kept.
					if ((childNode.type & (ParserStreamNode.NodeType.EscapeStart | 
						ParserStreamNode.NodeType.EscapeEnd)) != 0)
					{
						childNode.type = childNode.type | nodeType;
					}
					else
					{
						childNode.type = childNode.type & 
							                 (ParserStreamNode.NodeType.EscapeStart | 
							                  ParserStreamNode.NodeType.EscapeEnd);

						childNode.type = childNode.type | nodeType;
					} // EscapeStart..End
				} 

				childNode.m_eSep = eSep;
				
				// For a skip token, the separator text is stored once; a repeat of the same text
				// leaves it unchanged.
				if ((nodeType & ParserStreamNode.NodeType.SkipToken) == ParserStreamNode.NodeType.SkipToken && sep!=null)
				{
					if (childNode.sepValue !=null && childNode.sepValue.Equals(sep))
						return;
					else
						childNode.sepValue =sep;
				}//if
			} // NonTerminal
		} // _AddChild

		/// <summary>
		/// Finds a child node in this terminal node
		/// </summary>
		/// <param name="ch">Character to find</param>
		/// <returns>Returns null if character or node is not found</returns>
		internal ParserStreamNode FindChild(char ch)
		{
			// Scans the whole array, including unused null slots past numChildren.
			for (int ctr = 0; ctr < this.children.Length; ctr++)
			{
				if (this.children[ctr] != null)
				{
				if (this.children[ctr].ch == ch)
				{
					return this.children[ctr];
				} // if ch found
				}
			} 
			return null;
		} // FindChild

		/// <summary>
		/// Finds a child node up to a specified level
		/// </summary>
		/// <param name="ch">Character to find</param>
		/// <param name="level">Inclusive level</param>
		/// <returns>Returns null if the character or node is not found</returns>
		internal ParserStreamNode FindChild(char ch, int level)
		{
			for (int ctr = 0; ctr < this.numChildren; ctr++)
			{
				if (this.children[ctr].ch == ch)
				{
					// if the level is less than or equal to the
					// search level then return the matched node
					if ((this.children[ctr].level <= level) ||
						this.children[ctr].nonTerminal)
					{
						return this.children[ctr];
					} // level check
				}
			}
			return null;
		} // FindChild

		/// <summary>
		/// Determines if the node detected is a token and such
		/// </summary>
		/// <param name="level">Level of detection</param>
		/// <returns>Returns true if token and within Level</returns>
		internal bool IsToken(int level)
		{
			// Only a plain Token matches; a token combined with escape bits does not.
			return ((this.type == ParserStreamNode.NodeType.Token) && (this.level <= level));
		} // IsToken

		/// <summary>
		/// Holds the characters of the children allowed at this node's level,
		/// filled in by Allowable
		/// </summary>
		internal char[] chars;

		private int allowCount;
		private bool bUpdateAllowable;

		/// <summary>
		/// Returns the cached count unless a child was added or the level changed since the last
		/// call; chars holds the first allowCount entries.
		/// </summary>
		internal int Allowable()
		{
			if (bUpdateAllowable)
				return AllowableInternal();
			else
				return allowCount;
		} // Allowable

		private int AllowableInternal()
		{
			allowCount = 0;

			for (int ctr = 0; ctr < this.numChildren; ctr++)
			{
				// A child is allowed when its lowest level is at or below this node's current
				// level, which StepIn and StepOut shift.
				if (this.children[ctr].nonTerminalLevel <= this.level)
				{
					chars[allowCount++] = this.children[ctr].ch;
				}
			} // for

			bUpdateAllowable = false;
			return allowCount;
		} // Allowable internal
	} // class ParserStreamNode
}
