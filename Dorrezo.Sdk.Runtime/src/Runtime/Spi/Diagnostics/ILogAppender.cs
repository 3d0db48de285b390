/*
 * Internal interface for a sink that receives each LogMessage.
 */
using System.Xml.Serialization;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	/// <exclude/>
	interface ILogAppender
	{
		void Append(LogMessage Message);
	}
}
