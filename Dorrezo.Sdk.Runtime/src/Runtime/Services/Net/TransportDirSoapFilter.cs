/*
 * Logs each SOAP envelope at trace level and, when the operation state holds a directory under the
 * path key, also saves the envelope there as an XML file. The transaction id kept in the same
 * operation state lets the request and response filters of one operation write files with a shared
 * prefix. Any exception is swallowed and Continue is always returned, so dumping never stops the
 * message.
 */
using System;
using System.Text;
using System.IO;
using Microsoft.Web.Services3;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using System.Globalization;

namespace Dorrezo.Sdk.Runtime.Services.Net
{
    public class TransportDirSoapFilter : SoapFilter
    {
        private static ILog _Log = LogManager.GetLog(typeof(TransportDirSoapFilter));

        private const string SoapFilterContextIdentifier = "TransportDirSoapFilter.Id";

        internal const string SoapFilterContextDirectorySetting = "TransportDirSoapFilter.Path";
        
        private TransportMessageType _Type;

        public TransportDirSoapFilter(TransportMessageType type)
        {
            _Type = type;
        }

        public override SoapFilterResult ProcessMessage(SoapEnvelope envelope)
        {
            try
            {
                string path = envelope.Context.OperationState.Get<string>(SoapFilterContextDirectorySetting);

                if (_Log.IsTraceEnabled())
                {
                    // Tracing comes before the path check, so envelopes are logged even when
                    // saving is off.
                    _Log.Trace(new BinaryLogMessage(_Type == TransportMessageType.Request ? BinaryLogMessageType.Request : BinaryLogMessageType.Response,
                        envelope.Encoding.GetBytes(envelope.OuterXml)));
                }

                if (string.IsNullOrEmpty(path))
                {
                    return SoapFilterResult.Continue;
                }

                if (!Directory.Exists(path))
                {
                    Directory.CreateDirectory(path);
                }

                string transactionId = envelope.Context.OperationState.Get<string>(SoapFilterContextIdentifier);
            
                if (string.IsNullOrEmpty(transactionId))
                {
                    //we allow new transactions to start at the response since response processing is by far
                    //the most common place to encouter an error.
                    int randNum = new Random().Next(1000) + 1000;
                    // The id is 21 timestamp digits, a random number from 1000 to 1999 and an
                    // underscore, giving file names like 202005071430001234567_1537_req.xml.
                    transactionId = DateTime.Now.ToString("yyyyMMddHHmmssfffffff", CultureInfo.InvariantCulture) + "_" + randNum.ToString(CultureInfo.InvariantCulture) + "_";
                    // Storing the id lets the filter for the other direction reuse it, so its file
                    // pairs with this one.
                    envelope.Context.OperationState.Set(transactionId, SoapFilterContextIdentifier);
                }

                string msgIdentifier = transactionId + (_Type == TransportMessageType.Request ? "req.xml" : "resp.xml");
                    
                envelope.Save(path + Path.DirectorySeparatorChar + msgIdentifier);
            }
            catch 
            {
                //Ignore. Error not important.
            }
            
            return SoapFilterResult.Continue;
        }
    }
}
