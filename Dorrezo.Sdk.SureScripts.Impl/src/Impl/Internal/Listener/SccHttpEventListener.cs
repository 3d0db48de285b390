/*
 * Receives HTTP event notifications on a local endpoint, loads the message each one refers to,
 * passes it to subscribers of IncomingEvent, and then sends an acknowledgement through the
 * messaging web service. HandleRequest answers each request first. It accepts only the path
 * event/v1/message and records the request under the current thread. ProcessEvent then looks the
 * request up by thread, reads messageId from the query string and calls HandleMessage.
 * FireIncomingEvent also leads into HandleMessage, so polled messages and notified messages go
 * through the same load, notify and acknowledge path.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Threading;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Data.Internal;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;
using Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal.Listener
{
    /// <summary>
    /// SCC event listener based on HTTP(S) protocol.
    /// </summary>
    internal class SccHttpEventListener : HttpEventListener, ISccEventListener
    {
	//  Private member variables;

	private ILscContext                         _Context;
	private Messaging					        _Messaging;
	/// <summary>
	/// Links each accepted request to the thread that handled it, so ProcessEvent can find the
	/// request without a parameter. All access is done under a lock on the dictionary itself,
	/// because every serving thread shares it.
	/// </summary>
	private Dictionary<Thread, HttpRequest>     _HttpRequests = new Dictionary<Thread, HttpRequest>();

	// Public member events

	public event EventHandler< SccEventListenerEventArgs >       IncomingEvent;

	public SccHttpEventListener(IPAddress address, int port, ILscContext context, Messaging messaging)
	    : base(address, port)
	{
	    _Context = context;
	    _Messaging = messaging;
	}

	protected override void ProcessEvent( object stateInfo )
	{
	    base.ProcessEvent( stateInfo );

	    HttpRequest httpRequest = null;
	    // The request is found only if ProcessEvent runs on the same thread that HandleRequest
	    // registered it on. Otherwise httpRequest stays null and the event is ignored.
	    lock(_HttpRequests)
	    if(_HttpRequests.ContainsKey( Thread.CurrentThread ))
	    {
		httpRequest = _HttpRequests[ Thread.CurrentThread ];
	    }

	    if(httpRequest != null)
	    {
		// Example: the query "?messageId=42&retry=1" loses its leading '?' and splits into
		// "messageId=42" and "retry=1".
		string	queryStr = (httpRequest.Uri.Query != null ) ? httpRequest.Uri.Query : string.Empty;
		if(!string.IsNullOrEmpty( queryStr ) && queryStr.StartsWith( "?" ))
		    queryStr = queryStr.Remove( 0, 1 );

		string[] nameValuePairs = queryStr.Split( '&' );
		if(nameValuePairs.Length > 0)
		{
		    string		messageId = string.Empty;
		    int			retry = 0;
		    DateTime	timeStamp = DateTime.Now;
		    

		    foreach( string nameValuePair in nameValuePairs )
		    {
			string[] values = nameValuePair.Split( '=' );
			// A pair without exactly one '=' is skipped. So a value that contains '=', or an empty
			// query (which splits into one empty pair), leaves messageId empty.
			if(values.Length == 2)
			{
			    // Names match case-insensitively, with surrounding spaces ignored: " MessageID "
			    // becomes "messageid".
			    switch( values[0].ToLower( CultureInfo.InvariantCulture ).Trim() )
			    {
				case "messageid":
				    messageId = values[1].Trim();
				    break;

				case "retry":
				    string	retryStr = values[1].Trim();
				    Int32.TryParse( retryStr, out retry );
				    break;

				case "ts":
				    string	timeStampStr = values[1].Trim();
				    DateTime.TryParse( timeStampStr, out timeStamp );
				    break;
			    }
			}
		    }

	    
		    Log.Debug("Request parsed. Message id {0}", messageId);
            
		    // An empty messageId also reaches HandleMessage. GetMessage then returns null and only
		    // a warning is logged.
		    HandleMessage( messageId );
		}
	    }
	}
	
	/// <summary>
	/// Raises IncomingEvent for the loaded message and then acknowledges it, unless the message is
	/// a Receipt. The acknowledgement carries whatever receipt the handlers left in
	/// ReturnedReceipt.
	/// </summary>
	private void HandleMessage(string messageId)
	{
	    // Try to get message from database
	    object	message = GetMessage( messageId );
	    if(message != null)
	    {
		SccEventListenerEventArgs	e = new SccEventListenerEventArgs( message );

		try
		{
		    Log.Debug( LogMessages.NotifyRegisteredServices + " " 
			     + LogMessages.MessageId       + " " + messageId   + " "
			     + LogMessages.MessageType   + " " + message.GetType()
			      );
		    OnIncomingEvent( e );
		}
		catch(Exception exception)
		{
		    // A failing handler is logged and rethrown, so no acknowledgement is sent for that
		    // message. The finally block still logs completion.
		    Log.Warn( LogMessages.ErrorNotification, exception );
		    throw;
		}
		finally
		{
		    Log.Debug( LogMessages.NotifiedRegisteredServices + " " 
			     + LogMessages.MessageId       + " " + messageId   + " "
			     + LogMessages.MessageType   + " " + message.GetType()
			      );
		}

		// In general the receipt message (routing confirmation) is not to be acknowledged
		if(!(message is Receipt))
		{
		    Log.Debug( LogMessages.SendAcknowledge + " " 
			     + LogMessages.MessageId       + " " + messageId   + " "
			     + LogMessages.MessageType   + " " + message.GetType()
			      );
		    SendAcknowledge( messageId, e.ReturnedReceipt );
		}
	    }
	    else
	    {
		Log.Warn(LogMessages.GotNoMmessage   + " " 
			+ LogMessages.MessageId       + " " + messageId);
	    }
	}

	/// <summary>
	/// The previous entry for this thread must be removed first, because Dictionary.Add throws on a
	/// key that is already present and ProcessEvent reads the entry without removing it.
	/// </summary>
	protected override HttpResponse HandleRequest( HttpRequest httpRequest )
	{
	    HttpResponse	httpResponse = base.HandleRequest( httpRequest );

	    // Remove request from request list
	    lock(_HttpRequests)
	    if(_HttpRequests.ContainsKey( Thread.CurrentThread ))
	    {
		_HttpRequests.Remove( Thread.CurrentThread );
	    }

	    string	path = httpRequest.Uri.LocalPath.TrimStart( '/' );

	    // The comparison is exact and case-sensitive once leading slashes are stripped.
	    // "/event/v1/message" is accepted, but "/Event/v1/message" or "event/v1/message/" gets 404
	    // and is never registered or processed.
	    if(!path.Equals("event/v1/message"))
	    {
		httpResponse.StatusCode = HttpStatusCode.NotFound;
	    }
	    else
	    {
		// Register request
		lock(_HttpRequests)
		_HttpRequests.Add( Thread.CurrentThread, httpRequest );

		httpResponse.StatusCode = HttpStatusCode.Accepted;
	    }
	    // Both headers get the same instant. The server header adds this assembly's version to
	    // whatever value the base response set.
	    httpResponse.Expires = httpResponse.Date = DateTime.Now;
	    httpResponse.Server = httpResponse.Server + " SureScripts/" + GetType().Assembly.GetName().Version.ToString();

	    return httpResponse;
	}

	/// <summary>
	/// Returns null without querying anything when messageId is null or empty.
	/// </summary>
	private object GetMessage( string messageId )
	{
	    object	message = null;

	    // Check message id
	    if(!string.IsNullOrEmpty( messageId ))
	    {
		// Try to get message from database
		Log.Debug( LogMessages.TryGetMessage + " " 
			 + LogMessages.MessageId   + " " + messageId);
		message = _Messaging.GetMessage( messageId );
	    }

	    return message;
	}

	private void SendAcknowledge( string messageId, Receipt receipt )
	{
	    // Without a receipt, nothing is sent. Failures while building or sending the request are
	    // only logged, so a failed acknowledgement never propagates to HandleMessage.
	    if(receipt != null)
	    {
		WseSscCommandStrategy       wseSscCommandStrategy = WseSscCommandStrategy.GetInstance( ContextScope.Session, _Context );
		MessagingService	MsgClient = wseSscCommandStrategy.CreateWebClient< MessagingService >();
		try
		{
		    Acknowledge		ackRequest = new Acknowledge();

		    ackRequest.messageId      = messageId;
		    // This is the token that SscInfrastructureService.InvokeConnect stored when it opened
		    // the session. The value is null if nothing is stored under this key.
		    ackRequest.sessionToken   = _Context.Get( ContextScope.Session, "scc.session.token" ) as string;
		    ackRequest.description    = receipt.Description;

		    // Pending and Acknowledged both map to success; a status not listed leaves acknowledgeStatus
		    // at its default.
		    switch(receipt.Status)
		    {
			case MessageStatus.Pending:
			    ackRequest.acknowledgeStatus = AcknowledgeStatus.success;
			    break;

			case MessageStatus.Error:
			    ackRequest.acknowledgeStatus = AcknowledgeStatus.error;
			    break;

			case MessageStatus.Acknowledged:
			    ackRequest.acknowledgeStatus = AcknowledgeStatus.success;
			    break;

			case MessageStatus.Rejected:
			    ackRequest.acknowledgeStatus = AcknowledgeStatus.reject;
			    break;
		    }

		    MsgClient.Acknowledge( ackRequest );

		    Log.Debug( LogMessages.AcknowledgeSend + " " 
			     + LogMessages.MessageId       + " " + messageId   + "");
		}
		catch(Exception ex)
		{
		    Log.Warn(ex);
		}
	    }
	}
	
	/// <summary>
	/// Called on incomming SCC notification 
	/// </summary>
	/// <param name="e">Event arguments</param>
	protected virtual void OnIncomingEvent( SccEventListenerEventArgs e )
	{
	    // Handlers run synchronously on the calling thread, so an exception from any of them
	    // propagates to HandleMessage.
	    if(IncomingEvent != null)
	    {
		IncomingEvent( this, e );
	    }
	}

	/// <summary>
	/// Entry point for messages found by polling rather than by an HTTP notification. These
	/// messages take the same load, notify and acknowledge path.
	/// </summary>
	public void FireIncomingEvent(string messageId, DateTime timeStamp)
	{
	    HandleMessage( messageId );
	}
    }
}
