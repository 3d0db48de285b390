/*
 * Reads parser input through a settable Position. Reads run to end of input, to the first
 * separator under a node, or for a fixed length. Tokens can be tested or skipped, and IsEOF
 * reports the end of input.
 */
using System.Collections;

namespace Dravonix.Symphonia3.Parser
{
	/// <summary>
	/// IParserStream interface
	/// </summary>
	internal interface IParserStream
	{
		string				GetToEOF();

		ParserPosition		Position
		{ get; set; }

		string				GetToFirstOf( ParserStreamNode root, int maxLength, bool bDecodeValues, out Dravonix.Symphonia3.Definition.SeparatorDefn.SeparatorType eSep );
		bool				StartsWith( ArrayList tokens );
		bool				StartsWith( string token );
		bool				SkipOverString( string token );
		bool				SkipLongString( string token1, string token2 );
		string				PeekStringLen( int length );
		string				GetStringLen( int length );

		bool				IsEOF	 { get; }
	}
}
