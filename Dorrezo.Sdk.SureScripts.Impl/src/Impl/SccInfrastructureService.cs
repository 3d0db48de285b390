/*
 * Opens and closes the client's session with the remote connector, and runs the local HTTP
 * listener that receives the connector's event notifications. Connect and Disconnect in the
 * abstract class wrap the subclass's InvokeConnect and InvokeDisconnect between BeforeInvoke and
 * AfterInvoke, and route exceptions through HandleException. InvokeConnect starts or reuses the
 * listener and sends the application and SDK details, with the listener's address, in an
 * OpenSession call. It stores the returned token under scc.session.token in the session context
 * and returns the connector service. The listener is kept in the session context under
 * ssc.eventlistener, where SscConnector finds it when synchronizing.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Reflection;

using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Impl.Internal.Listener;
using Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2;

namespace Dorrezo.Sdk.SureScripts.Impl
{
    public abstract class AbstractSscInfrastructureService : SscModuleService, IInfrastructureService
    {
	/// <summary>
	/// An SdkException only gets the module name set and is rethrown. Any other exception goes to
	/// HandleException. A null result swallows the exception and Connect returns null. The same
	/// exception returned is rethrown with its stack intact, and a different one is thrown in its
	/// place.
	/// </summary>
	public IConnector Connect()
	{
	    IConnector	connector = null;
	    try
	    {
		BeforeInvoke();

		connector = InvokeConnect();
	    }
	    catch(SdkException ex)
	    {
		SetModuleName( ex );
		throw;
	    }
	    catch(System.Exception ex)
	    {
		Exception		currentException;
		if(null != (currentException = HandleException( ex )))
		{
		    SetModuleName( currentException as SdkException );

		    if(currentException == ex)
			throw;

		    throw currentException;
		}
	    }
	    finally
	    {
		// Runs on success and on every exception path, so each BeforeInvoke is paired with one
		// AfterInvoke.
		AfterInvoke();
	    }

	    return connector;
	}

	/// <summary>
	/// Routes exceptions the same way as Connect, around InvokeDisconnect.
	/// </summary>
	public void Disconnect()
	{
	    try
	    {
		BeforeInvoke();

		InvokeDisconnect();
	    }
	    catch(SdkException ex)
	    {
		SetModuleName( ex );
		throw;
	    }
	    catch(System.Exception ex)
	    {
		Exception		currentException;
		if(null != (currentException = HandleException( ex )))
		{
		    SetModuleName( currentException as SdkException );

		    if(currentException == ex)
			throw;

		    throw currentException;
		}
	    }
	    finally
	    {
		AfterInvoke();
	    }
	}

	protected abstract IConnector InvokeConnect();

	protected abstract void InvokeDisconnect();
    }

    public class SscInfrastructureService : AbstractSscInfrastructureService
    {
	//  Private members

	private SscConnector		    _SscConnector = null;
	/// <summary>
	/// Set by InvokeConnect. StopEventListener clears it here and in the session context, so the
	/// next connect creates a new listener.
	/// </summary>
	private HttpEventListener	    _EventListener = null;

	protected override IConnector InvokeConnect()
	{
	    try	
	    {
		// Once a connector exists, later calls return it without opening another session.
		// InvokeDisconnect clears it.
		if(_SscConnector == null)
		{
		    // start eventing server
		    _EventListener = StartEventListener();

		    RegistrationService			ClientRegistration = Messaging.WseCommandStrategy.CreateWebClient< RegistrationService >();
		    OpenSession			    OpenSessionRequest = new OpenSession();
		    ApplicationInfo		    clientInfo = new ApplicationInfo();

		    // Retrieve and check application informations
		    clientInfo.name   = ConfigurationService.GetProperty( "sdk.application.name" );
		    clientInfo.vendor = ConfigurationService.GetProperty( "sdk.application.vendor" );
		    clientInfo.version = ConfigurationService.GetProperty( "sdk.application.version" );

		    clientInfo.sdk = new SdkInfo();
		    clientInfo.sdk.edition = "NET";
		    clientInfo.sdk.version = GetType().Assembly.GetName().Version.ToString();
		    clientInfo.sdk.component = GetSDKComponents();

		    // This check runs after the listener has started. The exception it throws reaches the
		    // outer catch, which stops the listener again.
		    if(string.IsNullOrEmpty( clientInfo.name ) || string.IsNullOrEmpty( clientInfo.vendor ) || string.IsNullOrEmpty( clientInfo.version ))
		    {
			throw new BackendException("Application informations (Name, Version, Vendor) have to be set in configuration.", Internal.ErrorCodes.ApplicationInformationMissed);
		    }

		    // Fill Open Session request
		    OpenSessionRequest.application = clientInfo;

		    // No address is sent when the listener listens on all interfaces. The port is cast to
		    // ushort, which covers the TCP port range of 0 to 65535.
		    OpenSessionRequest.ipAddress = (_EventListener.IPAddress.Equals(IPAddress.Any)) ? null : _EventListener.IPAddress.ToString();
		    OpenSessionRequest.port = (ushort) _EventListener.Port;

		    InfrastructureServiceQualifier	qualifier = Context.ServiceQualifier as InfrastructureServiceQualifier;
		    // Without a configured workplace id, the local host name is used, and it is also
		    // reported in the connector info.
		    if(string.IsNullOrEmpty( qualifier.WorkplaceId ))
			OpenSessionRequest.workplaceId = System.Net.Dns.GetHostName();
		    else
			OpenSessionRequest.workplaceId = qualifier.WorkplaceId;

		    // Now open the session
		    OpenSessionResponse OpenSessionResult = null;
		    try
		    {
			OpenSessionResult = ClientRegistration.OpenSession( OpenSessionRequest );
		    }
		    catch(Exception ex)
		    {
			string		errorMessage = "Error during open session.";
			throw new BackendException( errorMessage, ex, Internal.ErrorCodes.OpenSessionFailure	);
		    }

		    // Only the two denial results stop the connect; any other value continues.
		    switch(OpenSessionResult.acceptSession)
		    {
			case SessionAcceptResult.ApplicationDenied:
			    throw new BackendException( "Application is denied to open a session.", Internal.ErrorCodes.ApplicationDenied );
			case SessionAcceptResult.ApplicationVersionDenied:
			    throw new BackendException( "Application version is denied to open a session.", Internal.ErrorCodes.ApplicationVersionDenied );
		    }

		    // The listener reads this token when acknowledging, and SscConnector reads it for
		    // repository updates.
		    Context.Set( ContextScope.Session, "scc.session.token", OpenSessionResult.sessionToken );

		    GetInformationResponse getInformationResponse = null;
		    // Connector details are optional. A failure is logged, and the info is built with
		    // version and manufacturer left unset.
		    try
		    {
			ConnectorInformationService connectorInfoService = Messaging.WseCommandStrategy.CreateWebClient<ConnectorInformationService>();

			GetInformation getInformation = new GetInformation();
			getInformationResponse = connectorInfoService.GetInformation( getInformation );
		    }
		    catch(System.Exception ex)
		    {
			RuntimeService._Log.Warn( ex );
		    }

		    
		    Internal.ConnectorInitializer	ConnectionInfo = new Internal.ConnectorInitializer();
		    ConnectionInfo.ConnectorUrl = qualifier.ConnectorUrl.ToString();
		    ConnectionInfo.WorkplaceId = OpenSessionRequest.workplaceId;

		    if(getInformationResponse != null && getInformationResponse.model != null && getInformationResponse.model.software != null)
		    {
			ConnectionInfo.Version = getInformationResponse.model.software.modelversion;
			ConnectionInfo.Manufacturer = getInformationResponse.model.software.manufacturer;
		    }


		    _SscConnector = Context.GetService( new ConnectorQualifier() ) as SscConnector;
		    _SscConnector.Info = new ConnectorInfo( ConnectionInfo );

		    string		message = " Connected to " + qualifier.ConnectorUrl + ".";
		    message += " Remote address is " + OpenSessionResult.ipAddress + ".";
		    message += " Session token received.";
		    if(!string.IsNullOrEmpty(ConnectionInfo.Manufacturer))
			message += " Connector manufacturer is '" + ConnectionInfo.Manufacturer + "'.";
		    if(!string.IsNullOrEmpty(ConnectionInfo.Version))
			message += " Connector version is '" + ConnectionInfo.Version + "'.";
		    RuntimeService._Log.Info( message );

		    // update repository (only if requested)
		    string strReposUpdate = ConfigurationService.GetProperty( "surescripts.sdk.repository.update" );
		    // Runs only when the property is exactly "auto" (case-sensitive). A failed update is
		    // logged and does not fail the connect.
		    if( (!string.IsNullOrEmpty(strReposUpdate)) && (strReposUpdate.Equals( "auto" )) )
		    {
			try
			{
			    _SscConnector.UpdateRepository();
			}
			catch(System.Exception ex)
			{
			    RuntimeService._Log.Warn( ex );
			}
		    }
		}
	    }
	    catch
	    {
		// release on error.
		StopEventListener();

		throw;
	    }

	    return _SscConnector;
	}


	/// <summary>
	/// Stops the listener before closing the session, then drops the connector so the next Connect
	/// opens a fresh session. If CloseSession throws, the listener is already stopped but
	/// _SscConnector is kept.
	/// </summary>
	protected override void InvokeDisconnect()
	{
	    StopEventListener();

	    CloseSession closeSessionRequest = new CloseSession();
	    closeSessionRequest.sessionToken = SessionToken;

	    RegistrationService ClientRegistration = Messaging.WseCommandStrategy.CreateWebClient<RegistrationService>();
	    ClientRegistration.CloseSession( closeSessionRequest );

	    _SscConnector = null;
	}

	
	private void  StopEventListener()
	{
	    // release
	    if(_EventListener != null)
	    {
		_EventListener.Stop();
		// The listener object is also cleared from the session context under "ssc.eventlistener",
		// so StartEventListener creates a new one.
		Context.Set( ContextScope.Session, "ssc.eventlistener", null );
		_EventListener = null;
	    }
	}

	/// <summary>
	/// Reuses a listener already stored in the session context. Otherwise the IP comes from the
	/// qualifier, then from surescripts.eventing.ip. A missing or unparsable value leaves the IP
	/// null.
	/// </summary>
	private SccHttpEventListener StartEventListener()
	{
	    SccHttpEventListener	eventListener = Context.Get(ContextScope.Session, "ssc.eventlistener") as SccHttpEventListener;
	    if(eventListener == null)
	    {
		InfrastructureServiceQualifier	qualifier = Context.ServiceQualifier as InfrastructureServiceQualifier;

		IPAddress	localIP = null;
		if(!string.IsNullOrEmpty( qualifier.LocalIP ))
		{
		    IPAddress.TryParse( qualifier.LocalIP, out localIP );
		}
		if(localIP == null)
		{
		    // get ip from configuration
		    string strIPAddress = ConfigurationService.GetProperty( "surescripts.eventing.ip" );
		    if (!String.IsNullOrEmpty(strIPAddress))
		    {
			IPAddress.TryParse( strIPAddress, out localIP );
		    }
		}

		// A negative LocalPort means the port is not set. Example: LocalPort -1 with
		// surescripts.eventing.port "8080" gives 8080. A missing or non-numeric value such as
		// "abc" gives 0.
		int		localPort = qualifier.LocalPort;
		if(localPort < 0)
		{
		    // get port from configuration
		    string strHttpPort = ConfigurationService.GetProperty( "surescripts.eventing.port" );
		    if( String.IsNullOrEmpty(strHttpPort) || !Int32.TryParse( strHttpPort, out localPort ) )
		    {
			localPort = 0;
		    }
		}
		eventListener = new SccHttpEventListener(localIP, localPort, Context, Messaging);
		try
		{
		    eventListener.Start();
		}
		catch(SocketException ex)
		{
		    string	message = "Error binding to ";
		    if( (localIP == null) || localIP.Equals( IPAddress.Any ) )
			message += "IPAddress.Any";
		    else
			message += localIP.ToString();
		    message += ":" + localPort;

		    // Example message for an unset IP and port 0: "Error binding to IPAddress.Any:0".
		    throw new InternalException( message, ex, Internal.ErrorCodes.EventServerBindingFailure );
		}
		// The listener is stored only after Start succeeds, so a failed bind leaves nothing in the
		// context.
		Context.Set(ContextScope.Session, "ssc.eventlistener", eventListener);
	    }
	    return eventListener;
	}

	/// <summary>
	/// Lists loaded assemblies whose full name starts with the SDK's namespace prefix, skipping
	/// dynamic ones built with Reflection.Emit. The assembly's full name, not its short name, is
	/// sent as the component name.
	/// </summary>
	private static SdkComponent[] GetSDKComponents()
	{
	    List<SdkComponent>		components = new List<SdkComponent>();

	    // Collect all Dorrezo.Sdk.* components
	    foreach(Assembly assy in AppDomain.CurrentDomain.GetAssemblies())
	    {
		if(assy.FullName.StartsWith( "Dorrezo.Sdk." ) && !(assy.ManifestModule is System.Reflection.Emit.ModuleBuilder))
		{
		    SdkComponent	component = new SdkComponent();
		    component.name = assy.FullName;
		    component.version = assy.GetName().Version.ToString();
		    components.Add( component );
		}
	    }

	    return components.ToArray();
	}

	/// <summary>
	/// Initializes the service. 
	/// </summary>
	/// <param name="context">
	/// The context the service is bound to
	/// </param>
	public override void Init(ILscContext context)
	{
	    base.Init(context);

	    // Log module information
	    RuntimeService._Log.Debug("SDK Module " + GetType().Assembly.FullName);
	}
    }
}
