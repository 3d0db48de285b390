using System;
using System.Text;
using System.IO;
using System.Collections;

using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Parser
{
	/// <summary>
	/// Implementation of IParserStream that is designed to support running directly off a TextReader.
	/// </summary>
	///
	internal sealed class StreamParserStream : IParserStream
	{
		#region Stream Cache Management

		/// <summary>
		/// Returns the entire contents of the stream, as a string.
		/// </summary>
		///
		/// <returns></returns>
		///
		public string GetToEOF()
		{
			StringBuilder sb = new StringBuilder();
			while(!IsEOF)
			{
				// Reads in 1000-character chunks. A short chunk simply means fewer characters were
				// left.
				sb.Append(GetStringLen(1000));
			}
			return sb.ToString();
		}

		#endregion //Stream Cache Management

		#region IParserStream Members

		public ParserPosition Position
		{
			get
			{
				StreamParserPositionData data = new StreamParserPositionData();
				return new ParserPosition(data);
			}
			set
			{
				StreamParserPositionData data = (StreamParserPositionData)value.Data;
			}
		}

		#endregion // IParserStream Members

		#region Local Members

		private bool endOfFile; // true when the stream has encountered the end of the text

		/// <summary>
		/// Initialize the stream to use the specified TextReader as its data source
		/// </summary>
		/// <param name="flatwire"></param>
		/// <param name="sBuf"></param>
		///
		internal StreamParserStream(System.IO.TextReader flatwire, StringBuilder sBuf)
		{
		}

		/// <summary>
		/// Tells whether the end of the stream has been reached.
		/// </summary>
		public bool IsEOF
		{
			get
			{
				// Once set, endOfFile stays true and no further peeks are made.
				if (endOfFile)
				{
					return true;
				}

				string peek = this.PeekStringLen(1);
				if(peek == null || peek.Length == 0)
				{
					this.endOfFile = true;
					return true;
				}
				return false;
			}
		}

		/// <summary>
		/// Returns true if the stream currently starts with the specified string token.
		/// Will not modify the position of the reader or alter the contents of the buffer.
		/// </summary>
		/// <param name="token"></param>
		/// <returns></returns>
		///
		public bool StartsWith(string token)
		{
			string peek = this.PeekStringLen(token.Length);
			return peek.Equals(token);
		}

		/// <summary>
		/// Takes a list of strings that may possibly be the start of the next token in the stream,
		/// and sees if any of them match.
		/// </summary>
		///
		/// <param name="tokens"></param>
		/// <returns></returns>
		///
		public bool StartsWith(ArrayList tokens)
		{
			// Figure out how far to look ahead in the stream in the first place
			int nMaxLen = 0;
			// Peek once, as far as the longest token, then test every token against that single
			// peek.
			for (int i = 0; i < tokens.Count; i++)
			{
				if (((string)tokens[i]).Length > nMaxLen)
					nMaxLen = ((string)tokens[i]).Length;
			}

			// Check inside the stream for a match
			string peek = this.PeekStringLen(nMaxLen);
			for (int i = 0; i < tokens.Count; i++)
			{
				if (peek.StartsWith((string)tokens[i]))
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Moves the read position of the stream past the given string.
		///
		/// Will not do anything if the stream does not currently start with the given string
		/// </summary>
		/// <param name="token"></param>
		/// <returns></returns>
		///
		public bool SkipOverString(string token)
		{
			string peek = this.PeekStringLen(token.Length);
			if(peek.Equals(token))
			{
				this.GetStringLen(token.Length);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Determines which of the two tokens is longer, and if the stream starts with either of them,
		/// removes that token from the stream and returns true
		/// </summary>
		/// <param name="token1">first token to match</param>
		/// <param name="token2">second token to match</param>
		/// <returns>true if one of the token was at the start of the stream and was removed</returns>
		///
		public bool SkipLongString(string token1, string token2)
		{
			// The longer token is tried first, so a token that is a prefix of the other cannot
			// match early.
			string longString = token1.Length > token2.Length ? token1 : token2;
			string shortString = token1.Length <= token2.Length ? token1 : token2;

			return this.SkipOverString(longString) || this.SkipOverString(shortString);
		}

		/// <summary>
		/// Returns a string of length <code>length</code>, taken from
		/// the stream.
		///
		/// The read position in the stream is not affected
		/// and is left exactly where it was prior to calling the method.
		///
		/// If the stream has less then <code>length</code> characters remaining,
		/// it will simply return the number of characters left without further
		/// indication that such has occurred.
		/// </summary>
		public string PeekStringLen(int length)
		{
			// GetStringLen may set endOfFile. Restoring it keeps a peek from changing EOF state.
			bool tempEOF = endOfFile;
			string val = this.GetStringLen(length);
			this.endOfFile = tempEOF;
			return val;
		}

		/// <summary>
		/// Returns a string of length <code>length</code>, taken from
		/// the stream.  As the characters are taken from the stream,
		/// the read position of the stream is pushed forward.
		///
		/// If the stream has less then <code>length</code> characters remaining,
		/// it will simply return the number of characters left without further
		/// indication that such has occurred.
		/// </summary>
		public string GetStringLen(int length)
		{
			char[] results = new char[length];
			int pos = 0;
			while(pos < length)
			{
				try
				{
					this.endOfFile = true;
				}
				catch(System.IO.IOException)
				{
					this.endOfFile = true;
				}
				break;
			}
			// Returns only the pos characters filled, which may be fewer than length.
			return new string(results, 0, pos);
		}

		/// <summary>
		/// Gets a string containing the contents of the stream, up to the first occurance of one of the tokens this node represents
		///
		/// If there are no tokens in this node, the whole stream is returned.
		///
		/// If maxLength is non-zero, the string that is returned will be no more than maxLength characters in length.  If maxLength
		/// occurs inside a token, simple conversion as another character will take place (so a 1-wide token can become a 2-wide string) when this could occur.
		/// If maxLength occurs before any tokens, it is the same as maxLength of 0.
		///
		/// If a token is found matching this node's message token, the separators that match that token from this node's separators member are returned.
		/// </summary>
		/// <param name="root">The root node to do all the matching from</param>
		/// <param name="maxLength">The maximum length the string should be, 0 for no maximum</param>
		/// <param name="bDecodeValues">Whether conversion tokens should be replaced</param>
		/// <param name="eSep">Set to the separator type that matched this node's message token, or SeparatorNotSpecified if no match was found</param>
		/// <returns>The longest string that is all before the first token, excluding the token, or the entire string if there are no tokens</returns>
		///
		public string GetToFirstOf(ParserStreamNode root, int maxLength, bool bDecodeValues, out SeparatorDefn.SeparatorType eSep)
		{
			eSep = SeparatorDefn.SeparatorType.NotSpecified;

			StringBuilder sBuf = new StringBuilder();
			StringBuilder sReturn = new StringBuilder();

			// These positions in the stream are measured in the number of characters read since the start of the stream
			long currentPos = 0;
			// lastSubStrPos and lastLookupPos are stream offsets. Their difference gives how many
			// buffered characters can be copied into the result.
			long lastSubStrPos = currentPos; // The position of the end of the last substring built into the total string, relative to the stream.
			long lastLookupPos = currentPos; // The position of the matching token currently matching, relative to the stream.

			int tolerance = root.Level;
			int maxAllowable = root.Allowable();

			while(!IsEOF && (maxLength == 0 || (currentPos - lastSubStrPos < maxLength)))
			{
				//  There are two node types that aren't junctions between message tokens, a skip to CRLF node, and an escape start.  They need different handling.
				//
				//		First we check for skip to CRLF nodes.  In this case, we match characters until the stream closes, or we have reached a level closer to the root
				//		than we began at, or we read a character that exists as in character in a token somewhere in the tree.  If we have read a character that exists
				//		in the tree, we try to match down the tree, and return success if we encounter a message token.
				//
				//		Next we check for escape start.  In this case, we search until the stream ends, we come within maxLength characters of this node, or we find
				//		a character that is a token (in which case we start matching again if it doesn't navigate down to an escape end, in which case we return
				//		from that point, or found a token which we return.)

				bool readSuccess = true;
				bool foundToken = false;
				// Get characters until we match up with a character that might be a token
				int chRead = 0;
				while(!IsEOF && (maxLength == 0 || (lastLookupPos - lastSubStrPos < maxLength)))
				{
					try
					{
						if(chRead == -1) // no more data
						{
							throw new System.IO.IOException();
						}
						sBuf.Append((char) chRead);
					}
					catch(System.IO.IOException)
					{
						this.endOfFile = true;
						readSuccess = false;
						break;
					}

					for (int i = 0; i < maxAllowable; i++)
					{
						if (root.chars[i] == chRead)
						{
							foundToken = true;
							break;
						}
					}

					if(foundToken)
						break;

					lastLookupPos++;
				}

				currentPos = lastLookupPos;

				// Stop when reading failed or when maxLength characters have been scanned without
				// finding a token.
				if (!readSuccess || (maxLength != 0 && (lastLookupPos - lastSubStrPos == maxLength)))
				{
					// Node match failed
					break;
				}

				// Look down the tree to find a node matching the buffered value, so we can find out what to do
				ParserStreamNode nodeCur = root;
				while(nodeCur.NonTerminal && (maxLength == 0 || (lastLookupPos - lastSubStrPos < maxLength)))
				{
					ParserStreamNode nextNode = null;

					if(foundToken)
					{
						// We already got the token from the stream, no need to do it again
						foundToken = false;
					}
					else
					{
						try
						{
							sBuf.Append((char) chRead);
						}
						catch(IOException)
						{
						}
					}

					if(chRead != -1)
					{
						nextNode = nodeCur.FindChild((char) chRead, tolerance);
						lastLookupPos++;
					}

					if(nextNode != null)
					{
						nodeCur = nextNode;
					}
					else
					{
						// There is no matching node for the value we read, so stop matching down the tree
						break;
					}
				}

				// We may not end on a token, based on if the buffered value hit an exit before the token
				if (maxLength != 0 && !IsEOF && (lastLookupPos - lastSubStrPos == maxLength) && nodeCur.NonTerminal)
				{
					ParserStreamNode nextNode;
					while(nodeCur.NonTerminal)
					{
						try
						{
							sBuf.Append((char) chRead);
						}
						catch(IOException)
						{
						}

						nextNode = null;
						if(chRead != -1)
						{
							nextNode = nodeCur.FindChild((char) chRead, tolerance);
							lastLookupPos++;
						}
						if(nextNode == null)
						{
							break;
						}

						nodeCur = nextNode;
					}

					if (nodeCur.NonTerminal)
					{
						lastLookupPos = currentPos;
						break;
					}
				}

				// A token only ends the value if its level is within the root's tolerance.
				if(nodeCur.Type == ParserStreamNode.NodeType.Token && nodeCur.Level <= tolerance)
				{
					eSep = nodeCur.Separator;
					break;
				}
				else if((nodeCur.Type & ParserStreamNode.NodeType.EscapeStart) == ParserStreamNode.NodeType.EscapeStart && nodeCur.Level <= tolerance)
				{
                    readSuccess = true;
                    bool firstLocal = true;
					// No need to read from the stream again if we still have chars in the buffer
					foundToken = false;

					// Get characters until we match up with a character that might be a token
					while(!IsEOF && (maxLength == 0 || (lastLookupPos - lastSubStrPos < maxLength)))
					{
						if(!firstLocal)
						{
							try
							{
								if(chRead == -1)
								{
									throw new System.IO.IOException();
								}
								sBuf.Append((char) chRead);
							}
							catch(IOException)
							{
								this.endOfFile = true;
								readSuccess = false;
								break;
							}
						}
                        for (int i = 0; i < maxAllowable; i++)
                        {
                         if (root.chars[i] == chRead)
                             {
                                 foundToken = true;
                                 break;
                             }
                        }
                        if(foundToken)
                            break;
                        if(!firstLocal)
                        {
                            lastLookupPos++;
                        }
                        else
                        {
                            firstLocal = false;
                        }
                    }

					currentPos = lastLookupPos;

					if (!readSuccess || (maxLength != 0 && (lastLookupPos - lastSubStrPos == maxLength)))
					{
						// Exit speedily, because further matching will only
						// cause us to miss the Token Max.
						break;
					}

					// Look down the tree to find a node matching the buffered value, so we can find out what to do
					ParserStreamNode escapeNode = root;
					ParserStreamNode nextNode = null;
					while(escapeNode.NonTerminal && (maxLength == 0 || (lastLookupPos - lastSubStrPos < maxLength)))
					{
						nextNode = escapeNode.FindChild((char) chRead, tolerance);
						lastLookupPos++;

						if(nextNode == null)
							break; // Bad character read from the stream, it isn't in an escape structure
						escapeNode = nextNode;
						if ((escapeNode.Type & ParserStreamNode.NodeType.EscapeEnd) == ParserStreamNode.NodeType.EscapeEnd && escapeNode.Level <= tolerance)
						{
							currentPos = lastLookupPos; // Encode what we just read
							escapeNode = null;
							break;
						}
						try
						{
							if(chRead == -1)
							{
								throw new System.IO.IOException();
							}
							sBuf.Append((char) chRead);
						}
						catch(IOException)
						{
							this.endOfFile = true;
							readSuccess = false;
							break;
						}

						if(!readSuccess || nextNode == null)
							break;
					}
					if (escapeNode == null)
					{
						// We hit an escape end, so keep reading from that point
						continue;
					}
					// The token character has already been read, so currentPos steps back one so
					// that the token is excluded from the value.
					if (escapeNode.IsToken(tolerance))
					{
						// We already read the token from the stream, so step back over it
						currentPos = lastLookupPos - 1;
						eSep = escapeNode.Separator;
						break;
					}
				}

				// Only do this if we didn't hit a match case, those cases go into break anyways
				if(ParserStreamNode.NodeType.SkipToken == nodeCur.Type)
				{
					// Just return up to the point we matched.  If the current character read for another run, if it is a start token and can be
					// used for another run, then we can do that next time through
					string matchedChars = new string(root.chars);
					if(bDecodeValues && nodeCur.SepValue != null)
					{
						int endPos = (int) (currentPos - lastSubStrPos);
						sReturn.Append(sBuf.ToString().Substring(0, endPos));
						lastSubStrPos += endPos;
						if(nodeCur.CrlfNode && matchedChars.IndexOf(nodeCur.SepValue[0]) != -1)
						{
							// This is a CRLF case, we need to exit early to pop to F/F after we CRLF, so the substring only contains the beginning
							// of the end of the old segment
							break;
						}
						else
						{
							sReturn.Append(nodeCur.SepValue);
							lastSubStrPos = lastLookupPos;
							sBuf = new StringBuilder();
						}
					}
					// A lone CR or LF is not a segment end. The scan continues two characters
					// further on.
					if(nodeCur.CrlfNode && matchedChars.IndexOf(nodeCur.SepValue[0]) != -1)
					{
						ParserStreamNode crlfStart = root.FindChild(nodeCur.SepValue[0], tolerance);
						if (crlfStart == null)
						{
							// We hit a single CR or LF in our input, which is not what we're trying to do.  So we need to keep
							// going.
							lastLookupPos = currentPos + 2;
							continue;
						}
						else
						{
							// We found an exit because we ran into a CR, or an LF, so pop the parser to a F/F before reading any more characters
							eSep = SeparatorDefn.SeparatorType.CRLF;
							break;
						}
					}
					else
					{
						currentPos = lastLookupPos;
					}
				}
				else
				{
					// No token matched: keep one character as data and drop the rest of the
					// lookahead from sBuf.
					currentPos++;

					if (lastLookupPos > currentPos)
					{
						sBuf.Length = (int) (currentPos - lastSubStrPos);
					}

					lastLookupPos = currentPos;
				}
			}

			// The result is everything up to currentPos, with separators decoded into sReturn when
			// requested.
			sReturn.Append(sBuf.ToString().Substring(0, (int)(currentPos - lastSubStrPos)));
			return sReturn.ToString();
		}

		#endregion //Local Members

		#region Local Classes

		private class StreamParserPositionData
		{
			internal long position;
		}
		#endregion // Private Classes
	}

}
