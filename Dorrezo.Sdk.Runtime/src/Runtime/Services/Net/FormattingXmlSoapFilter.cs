using System.Xml;
using System.Text;
using System.IO;

using Microsoft.Web.Services3;

namespace Dorrezo.Sdk.Runtime.Services.Net
{
	/// <summary>
	/// This filter loads, formats, and stores the XML content resulting from the SOAP envelope.
	/// This payload is then displayed when debugging is enabled and <see cref="System.Diagnostics.Debug"/>
	/// is called.
	/// <para>
	/// Do not put this filter in production environments.
	/// </para>
	/// </summary>
	public class FormattingXmlSoapFilter : SoapFilter
	{
		/// <summary>
		/// Process an outbound SoapEnvelope.
		/// </summary>
		/// <param name="envelope"></param>
		/// <returns></returns>
		public override SoapFilterResult ProcessMessage(SoapEnvelope envelope)
		{
			if (envelope == null)
			{
				return SoapFilterResult.Continue;
			}

			// The stream and writer are not disposed; the writer is flushed, and the stream is
			// closed only through the reader below.
			MemoryStream memoryStream = new MemoryStream();
			XmlTextWriter destinationWriter = new XmlTextWriter(memoryStream, envelope.Encoding);
			destinationWriter.Namespaces = true;
			destinationWriter.Formatting = Formatting.Indented;

			// Write the envelope out (but not the <soap:Envelope> element itself)
			envelope.WriteContentTo(destinationWriter);
			
			// write the buffer to the stream
			destinationWriter.Flush();

			// Rewind after writing, or ReadToEnd returns nothing and the envelope is emptied.
			memoryStream.Seek(0, SeekOrigin.Begin);

			using (StreamReader bufferReader = new StreamReader(memoryStream, envelope.Encoding))
			{
				// Replacing the inner XML with the indented text changes what is sent, not only
				// what is shown.
				envelope.InnerXml = bufferReader.ReadToEnd();
			}

			return SoapFilterResult.Continue;
		}
	}
}
