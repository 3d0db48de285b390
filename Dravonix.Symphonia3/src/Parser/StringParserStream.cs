using System;
using System.Diagnostics;
using System.Text;
using System.Collections;
using Dravonix.Utils;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Parser
{
    /// <summary>
    /// Represents a false (test) stream built on strings.
    /// </summary>
    internal sealed class StringParserStream : IParserStream
    {
        /// <summary>
        /// This class can be used by <see cref="ParserPosition"/> to store the current position and length this stream.
        /// </summary>
        private sealed class StringParserPositionData
        { 
            /// <summary>
            /// Both values are captured together, because position plus lenToEnd must always equal
            /// the string length.
            /// </summary>
            internal int position;
            internal int lenToEnd;
        }
        #region Implementation        
        /// <summary>
        /// The whole input is held in memory; only the position moves, and the string is never
        /// altered.
        /// </summary>
        private string flatwire;
        private int position;
        private int lenToEnd;

        #endregion

        /// <summary>
        /// When nothing has been consumed, the original string is returned without a copy.
        /// </summary>
        public string GetToEOF() { int old=position; position += lenToEnd; lenToEnd = 0; if( 0==old ) return flatwire; return flatwire.Substring(old); }


        /// <summary>
        /// Gets and Sets the complete current position for the stream back to some other state.
        /// </summary>
        public ParserPosition Position 
        { 
            get
            { 
                StringParserPositionData sppd = new StringParserPositionData();
                sppd.position = this.position; sppd.lenToEnd = this.lenToEnd;
                return new ParserPosition( sppd );
            }
            set
            {
                // A ParserPosition taken from another kind of stream fails this cast.
                StringParserPositionData sppd = (StringParserPositionData) value.Data;
                this.position = sppd.position;
                this.lenToEnd = sppd.lenToEnd;
            }
        }
    
        /// <summary>
        /// Construct the stream reader from a string
        /// </summary>
        /// <param name="value">The stream <see cref="string"/> value.</param>
        internal StringParserStream( string value )
        {
            this.flatwire = value;
            this.position = 0;
            // lenToEnd is derived from the string length, so a null value throws here.
            this.lenToEnd = flatwire.Length;
        }

        #region IParseStream implementation
        /// <summary>
        /// See if this stream starts with any of the give token values (range 1-N).  
        /// </summary>
        /// <param name="tokens">A list of tokens as <see cref="string"/>[].</param>
        /// <returns><b>true</b> if the stream starts with value in the list.</returns>
        public bool StartsWith( ArrayList tokens )
        {
            // The first matching token wins; with an empty list the result is always false.
            int num = tokens.Count;
            for( int i=0;i<num;i++ )            
                if( StringUtils.SubstringEquals( this.flatwire, (string)tokens[i], this.position) ) 
                return true;
            return false;
        }

        /// <summary>
        /// See if the stream starts with a single string token.
        /// </summary>
        /// <param name="token">The <see cref="string"/> token value</param>
        /// <returns><b>true</b> if stream starts with the token value, <b>false</b> otherwise.</returns>
        public bool StartsWith( string token )
        {
            return StringUtils.SubstringEquals( this.flatwire, token, this.position);
        }

        /// <summary>
        /// Attempt to skip over a string token.
        /// </summary>
        /// <param name="token">The token to skip.</param>
        /// <returns><b>true</b> if stream continues with the given token value.</returns>
        /// <remarks>This method moves the internal position in the stream to just past the
        /// terminator or delimiter.</remarks>
        public bool SkipOverString( string token )
        {
            if( StringUtils.SubstringEquals( this.flatwire, token, this.position) )
            {
                // position and lenToEnd move by the same amount, so their sum stays equal to the
                // string length.
                int len= token.Length;
                this.position += len;
                this.lenToEnd -= len;
                return true;
            }
            return false;
        }
        /// <summary>
        /// Attempt to skip over the longest of two string tokens first.  This is used where the probable
        /// difference in two strings is that one is longer than the other and the longest one must be
        /// detected first.  If not matching the longest, try to match the shortest string.
        /// </summary>
        /// <param name="token1">The first string token.</param>
        /// <param name="token2">The second string token.</param>
        /// <returns><b>true</b> if stream continues with the given token value.</returns>
        /// <remarks>This method moves the internal position in the stream to just past the
        /// terminator or delimiter.</remarks>
        public bool SkipLongString( string token1, string token2 )
        { 
            // If the lengths are equal, both variables refer to token2 and token1 is never tried.
            string longest = token1.Length>token2.Length ? token1 : token2;
            string shortest = token1.Length<=token2.Length ? token1 : token2;
            return SkipOverString(longest) || SkipOverString(shortest);
        }

        /// <summary>
        /// Without consuming any data, return a string of up to length characters from the stream for
        /// inspection.
        /// </summary>
        /// <param name="length">The length of characters to return.</param>
        /// <returns>The <see cref="string"/> of charactesr returned min of <paramref name="length"/> and 
        /// <see cref="IsEOF"/>.</returns>
        public string PeekStringLen(int length)
        {
            // Clamping lets a peek past the end return only what remains, for example 3 characters
            // when 3 are left and 10 are asked for.
            if( length>lenToEnd ) length = lenToEnd;
            // The length works out to just length; the stream does not move.
            return this.flatwire.Substring( this.position, (this.position+length) - this.position );
        }
        /// <summary>
        /// Return a string from the current stream position of up to length characters.
        /// </summary>
        /// <param name="length">The length of characters to return.</param>
        /// <returns>The <see cref="string"/> of charactesr returned min of <paramref name="length"/> and 
        /// <see cref="IsEOF"/>.</returns>
        public string GetStringLen(int length)
        {
            // A request of 5 with 2 left returns 2 characters and reaches EOF.
            if( length>lenToEnd ) length = lenToEnd;
            this.position += length;
            this.lenToEnd -= length;
            return this.flatwire.Substring( this.position-length, (this.position - (this.position-length)) );
        }

        /// <summary>
        /// Check if we are at the end of this stream (have protection against read beyond EOF)
        /// </summary>
        /// <returns>Returns true if all characters have been returned.</returns>
        public bool IsEOF { get { return 0==this.lenToEnd; } }  

        #endregion 

        /// <summary>
        /// Read data from the stream and returns all the data read from the current position to the first
        /// terminator occuring.  Recognizes and handles tokens, terminators, delimiters, escape sequences and
        /// multiple terminator types.
        /// </summary>
        /// <param name="root">Node parser tree root.</param>
        /// <param name="maxLength">Max length of the field or group delimited.</param>
        /// <param name="bDecodeValues">Decode inbound compression/escaped values.</param>
        /// <param name="eSep">The separator type that trigger the return of an entire field.</param>
        /// <returns>The <see cref="string"/> of characters read.</returns>
        public string GetToFirstOf( ParserStreamNode root, int maxLength, bool bDecodeValues, out SeparatorDefn.SeparatorType eSep )
        {
            // 1. Check to make sure we are not asking for something longer then what exisits.
            if( 0==maxLength || maxLength>this.lenToEnd ) maxLength=this.lenToEnd;
            // NotSpecified is returned when the data ends before any terminator is found.
            eSep = SeparatorDefn.SeparatorType.NotSpecified;
            
            // 2. Set up our StringBuilder to be alloc'd only we need it
            StringBuilder sb=null;
            // root.chars[0..numAllowable) lists the characters that can begin a separator, escape
            // or skip sequence.
            Debug.Assert( null!=root );

            // curPos marks the end of the plain data accepted so far, and readStaller scans ahead
            // through candidate separator characters.
            ParserStreamNode node; int curPos = this.position, readStaller = this.position; //  how big the buffer in characters is...
            // With position 10 and maxLength 5, the scan never reads past index 15.
            int endStringPos = this.position+maxLength; // where to stop with all buffers...
            // maxlevel limits which separators count, so separators at deeper levels are passed
            // over as data.
            int maxlevel = root.Level;
            int numAllowable = root.Allowable();

            // Each pass either ends on a terminator or moves curPos forward, which guarantees the
            // loop finishes.
            while( curPos != endStringPos )
            {
                // Look for a non-terminal character
                bool foundChar = false;
                // This skips plain characters quickly, so only characters that can begin a
                // separator reach the tree walk.
                for( ; readStaller<endStringPos; readStaller++ ) 
                {
                    char c = this.flatwire[readStaller];
                    for( int j=0;j<numAllowable;j++ ) 
                    {
                        if( root.chars[j] == c ) { foundChar = true; break; }
                    }
                    if( foundChar ) break;
                }
                curPos = readStaller;
                // No separator start remains before the limit, so everything up to the limit is
                // data.
                if( readStaller==endStringPos ) break; // Processed the last character in the buffer
                // The separator tree is walked one character at a time; a missing child means the
                // sequence is not a separator.
                node = root; 
                while( node.NonTerminal && readStaller<endStringPos )  // step through lookup table to see how to terminate
                {
                    // readStaller is advanced even on a miss, so after a break it points one past
                    // the character that did not match.
                    ParserStreamNode pNode = node.FindChild(this.flatwire[readStaller++], maxlevel);
                    if( pNode == null ) break;  // It's not a delimiter or terminator
                    else node = pNode;
                }

                // < MaxLength does not mean no data, although it might mean that.
                if( readStaller==endStringPos && maxLength!=this.lenToEnd && node.NonTerminal ) 
                {
                    // A separator may begin inside the field limit and end beyond it, so the
                    // lookahead continues up to the real end of the stream.
                    int wholeEnds = this.position+this.lenToEnd; // always the length of the buffer...
                    // Completing a separator across the field limit prevents a multi-character
                    // separator from being split.
                    while( node.NonTerminal && readStaller<wholeEnds ) // step through lookup table to see how to terminate
                    {
                        ParserStreamNode pNode = node.FindChild(this.flatwire[readStaller++], maxlevel);
                        if( pNode == null ) break;
                        else node = pNode;
                    }                    
                    // When the separator cannot be completed, the reset stops data
                    // from being consumed past the field limit.
                    if( node.NonTerminal )
                    {
                        // We were unable to find a terminator and hence are not able to make a decision about where we
                        // are ans where it might/should end.
                        readStaller=curPos;
                        // Leaving here returns the data up to curPos, without a separator.
                        break;
                    }
                }
                                    
                // Only tokens at or above the current level end the field; deeper tokens are
                // treated as data.
                if( ParserStreamNode.NodeType.Token==node.Type && node.Level<=maxlevel ) 
                {
                    eSep = node.Separator;
                    break;  // Done
                }
                else if( (node.Type & ParserStreamNode.NodeType.EscapeStart) == ParserStreamNode.NodeType.EscapeStart 
                    && node.Level <= maxlevel )
                {
                    //
                    // This implementations assumes that the rest of the node is not in scope if we are
                    // being escaped.  Hence we skip past anything that is of a node type and continue
                    // going until we find the first node level that is with the bounds of this node.
                    //
                    readStaller--;  // we back up to escape and then forward therefore no node exists.
                    // The scan is repeated to find where the escaped section closes.
                    foundChar = false;
                    for( ; readStaller<endStringPos; readStaller++ ) 
                    {
                        char c = this.flatwire[readStaller];
                        for( int j=0;j<numAllowable;j++ ) 
                        {
                            if( root.chars[j] == c ) { foundChar = true; break; }
                        }
                        if( foundChar ) break;
                    }
                    if( readStaller==endStringPos ) break; 

                    ParserStreamNode localnode = root;
                    while( localnode.NonTerminal && readStaller<endStringPos )  // step through lookup table to see how to terminate
                    {
                        ParserStreamNode pNode = localnode.FindChild( this.flatwire[readStaller++], maxlevel );
                        if( pNode == null ) break;
                        else 
                        { 
                            // Always resets if not null.
                            localnode = pNode; 

                            // See if this is the local node end
                            if( (localnode.Type & ParserStreamNode.NodeType.EscapeEnd) == ParserStreamNode.NodeType.EscapeEnd 
                                && localnode.Level <= maxlevel ) 
                            {
                                // Everything from the current position through the end of the
                                // escape is copied as it stands, escape characters included.
                                int numCharsSkipped = readStaller-this.position;

                                // This            since span contains the length of all buffered data in the stream segment
                                // terminator      since span includes all readStaller data
                                // exceptions:
                                // (1) A field may be shorter then the buffer and hence span does not include all here.
                                // (2) All data read may not have been buffered if a child looked ahead - will bedesignated
                                // as expBuf.

                                if( null==sb ) sb = new StringBuilder();
                                // The buffered part is committed at once, so the position moves
                                // past the escape and the later substring logic does not copy it
                                // twice.
                                sb.Append( flatwire, position, numCharsSkipped ); 
                                this.lenToEnd -= numCharsSkipped;  // what is left to return..
                                // curPos and position are kept equal, so readthisTime starts
                                // counting again from zero.
                                curPos = this.position = readStaller;    // what has been seen when this token ends

                                // Escape stuff and carry on
                                localnode=null; // this will be skipped!
                                // Setting localnode to null signals that the escape has closed and
                                // scanning should go on.
                                break;
                            }
                        }
                    }
                    // The outer loop resumes after the escape, with readStaller already past it.
                    if( localnode==null ) continue;  // the while(endstr!=curPos) loop - ictre must have ended on escape.
                    else if( localnode.IsToken(maxlevel) ) 
                    {  
                        // The minus one undoes the character that was read after the escape, so
                        // the token is not included in the data.
                        curPos=readStaller-1; // since would always read the next character after the last escape
                        eSep = localnode.Separator;
                        break;
                    }
                }

                // Skip tokens such as compressed values or line breaks are swallowed or replaced,
                // and do not end the field.
                if( ParserStreamNode.NodeType.SkipToken == node.Type ) 
                {
                    // This is used to test whether a line-break node's value can itself start
                    // another separator.
                    string allowableChars = new string(root.chars);

                    // must first check for rest node before we pass user data 
                    if( bDecodeValues && null!=node.SepValue )  
                    {               
                        // Data before the skip token is flushed to the builder before the
                        // replacement value is appended.
                        int num = curPos-this.position;
                        if( null==sb ) sb = new StringBuilder();
                        sb.Append( flatwire, position, num );
                        this.position += num;
                        this.lenToEnd -= num;
                                        
                        // Patch for fact that SeparatorValueNode are only available at the child level
                        if( node.CrlfNode )
                        {
                            // A CR that may begin a CRLF is handled below; leaving here skips the
                            // replacement for that case.
                            if( allowableChars.IndexOf( node.SepValue[0] ) != -1 ) 
                                break; // We are on cr|nl with child node
                        }

                        // Recover value and update...
                        sb.Append( node.SepValue );
                        // lenToEnd must be reduced by the same distance that position moves, so
                        // the two stay in step.
                        this.lenToEnd -= readStaller-this.position; // same as curPos - this.position but curPos might chage?
                        this.position = readStaller;
                    }

                    // Consider CRLF nodes these are special...
                    if( node.CrlfNode )
                    {
                        // This is only relevant when the line-break value can begin another
                        // separator.
                        if( allowableChars.IndexOf( node.SepValue[0] ) != -1 ) 
                        {
                            // See if this CR is just preceeding a LF?
                            ParserStreamNode foundIt = root.FindChild(node.SepValue[0], maxlevel);
                            // Without a following separator child, the break characters are kept
                            // as data and the scan resumes two characters on.
                            if( foundIt == null ) 
                            {
                                // It is not - ignore this break character instance but return it to the data
                                readStaller = curPos + 2;
                                // The plus two assumes a two-character break sequence.
                                continue;
                            }
                            
                            // Just pass the CRLF back - what we have been seeking all along...
                            eSep = SeparatorDefn.SeparatorType.CRLF;
                            // CRLF ends the field just like a token.
                            break;
                        }
                    }
                    
                    // Not a CR
                    curPos = readStaller;
                }
                else 
                {
                    // otherwise retry from the next character
                    readStaller = curPos = curPos+1;
                }
            }
            
            // Okay get our data out... - note if no sb we have no compress, no buffered terminal chars, crlf or escaped
            int readthisTime = curPos - this.position;
            // Without a builder, nothing was escaped or replaced, so a plain substring of the
            // source is enough.
            if( null==sb )
            { 
                if( 0!=readthisTime ) 
                {
                    string str = flatwire.Substring( this.position, readthisTime );
                    this.position += readthisTime; 
                    lenToEnd -= readthisTime; 
                    return str;
                }
                // A zero-length read leaves the stream unchanged, so callers must check eSep or
                // EOF to make progress.
                return "";
            }
            
            if( 0!=readthisTime ) 
            {
                // The tail after the last buffered part is appended so that the result covers
                // everything up to curPos.
                sb.Append( this.flatwire, this.position, readthisTime );
                this.position += readthisTime; 
                lenToEnd -= readthisTime; 
            }
            return sb.ToString();
        }
    } // class StringParserStream
}
