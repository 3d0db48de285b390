/*
 * Implements the connector operations for the current session. It hands out pharmacy, prescriber
 * and directory services from the context, polls the available messages and routes them through
 * the event listener, and updates the local repository from the remote update service. The remote
 * calls use web clients from Messaging.WseCommandStrategy together with the session token placed
 * in the context when the session was opened.
 */
using System;
using System.Security.Cryptography;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Impl.Internal.Listener;
using Dorrezo.Sdk.SureScripts.Valnenix.Stubs.V2;

namespace Dorrezo.Sdk.SureScripts.Impl
{
    public class SscConnector : AbstractSscConnector
    {
	protected override IPharmacyService InvokeNewPharmacyService()
	{
	    return Context.GetService( new PharmacyServiceQualifier() ) as IPharmacyService;
	}

	protected override IDirectoryService InvokeNewDirectoryService()
	{
	    // Same as an own directory service with no own identifier.
	    return InvokeNewOwnDirectoryService( null );
	}

	/// <summary>
	/// Uses the listener that StartEventListener stored under ssc.eventlistener. Messages whose
	/// delivery status is w or f are passed by id to FireIncomingEvent, which loads, raises and
	/// acknowledges each one as it would for an HTTP notification. Other statuses are skipped, and
	/// a null response does nothing.
	/// </summary>
	protected override void InvokeSynchronize()
	{
	    ISccEventListener	eventListener = Context.Get(ContextScope.Session, "ssc.eventlistener") as ISccEventListener;

	    GetAvailableMessages getAvailableReq = new GetAvailableMessages();
	    // Omits the message type from the request.
	    getAvailableReq.messageTypeSpecified = false;
	    getAvailableReq.sessionToken = SessionToken;

	    MessagingService MsgClient = Messaging.WseCommandStrategy.CreateWebClient<MessagingService>();
	    MessageInfo[] getAvailableResp = MsgClient.GetAvailableMessages( getAvailableReq );

	    if (getAvailableResp != null)
	    {
		for (int i = 0; i < getAvailableResp.Length; i++)
		{
		    if (getAvailableResp[i].messageDeliveryStatus == MessageDeliveryStatus.w)
		    {
			eventListener.FireIncomingEvent(getAvailableResp[i].messageId, getAvailableResp[i].sentTime);
		    }
		    else if (getAvailableResp[i].messageDeliveryStatus == MessageDeliveryStatus.f)
		    {
			eventListener.FireIncomingEvent(getAvailableResp[i].messageId, getAvailableResp[i].sentTime);
		    }

		}
	    }
	}

	protected override IPrescriberService InvokeNewPrescriberService()
	{
	    return Context.GetService( new PrescriberServiceQualifier() ) as IPrescriberService;
	}

	/// <summary>
	/// A failure fetching the version list propagates directly. Vocabulary and meta info are then
	/// updated in two separate passes. Each pass fetches only the first listed package of its type
	/// and applies it only when it contains data. A failure in one pass is held so the other pass
	/// still runs. If both fail, the meta info exception replaces the vocabulary one, and the held
	/// exception is thrown after both passes.
	/// </summary>
	protected override void InvokeUpdateRepository()
	{
	    BackendException		finalException = null;

	    // get update service
	    SdkUpdateService			updateClient = Messaging.WseCommandStrategy.CreateWebClient<SdkUpdateService>();

	    GetUpdatePackage			updPackageRequest = null;
	    GetUpdatePackageResponse	updPackageResponse = null;
	    byte[]						updPackageData = null;

	    IRepositoryService			repository = Context.GetService( new RepositoryServiceQualifier() ) as IRepositoryService;

	    GetUpdatePackageVersions	updPackageVersionReq = new GetUpdatePackageVersions();
	    updPackageVersionReq.sessionToken = Context.Get( ContextScope.Session, "scc.session.token" ) as string;
	    UpdatePackageVersion[]		updatePackageVersions = updateClient.GetUpdatePackageVersions( updPackageVersionReq );

	    // try to update vocabulary data
	    try
	    {
		// iterate through the available update packages
		for( int i = 0; i < updatePackageVersions.Length; i++ )
		{
		    if( updatePackageVersions[i].updatePackageType == UpdatePackageType.Vocabulary )
		    {
			updPackageRequest = new GetUpdatePackage();
			// Each request carries the session token stored by
			// SscInfrastructureService.InvokeConnect.
			updPackageRequest.sessionToken = Context.Get( ContextScope.Session, "scc.session.token" ) as string;
			updPackageRequest.updatePackageType = UpdatePackageType.Vocabulary;

			updPackageResponse = updateClient.GetUpdatePackage( updPackageRequest );
			updPackageData = updPackageResponse.updatePackageData;

			if(updPackageData != null)
			{
			    repository.Update( RepositoryType.Vocabulary, "ssc", updPackageData, DateTime.Now );
			}
			break;
		    }
		}
	    }
	    catch(System.Exception ex)
	    {
		finalException = new BackendException( Internal.SR.Exception_UpdateRepositoryFailure, ex, Internal.ErrorCodes.UpdateRepositoryFailed );
	    }

	    // try to update schema data (meta info)
	    try
	    {
		// iterate through the available update packages
		for( int i = 0; i < updatePackageVersions.Length; i++ )
		{
		    if( updatePackageVersions[i].updatePackageType == UpdatePackageType.MetaInfo )
		    {
			updPackageRequest = new GetUpdatePackage();
			updPackageRequest.sessionToken = Context.Get( ContextScope.Session, "scc.session.token" ) as string;
			updPackageRequest.updatePackageType = UpdatePackageType.MetaInfo;

			updPackageResponse = updateClient.GetUpdatePackage( updPackageRequest );
			updPackageData = updPackageResponse.updatePackageData;

			if(updPackageData != null)
			{
			    repository.Update( RepositoryType.MetaData, "ssc", updPackageData, DateTime.Now );
			}
			break;
		    }
		}
	    }
	    catch(System.Exception ex)
	    {
		finalException = new BackendException( Dorrezo.Sdk.SureScripts.Impl.Internal.SR.Exception_UpdateRepositoryFailure, ex, Dorrezo.Sdk.SureScripts.Impl.Internal.ErrorCodes.UpdateRepositoryFailed );
	    }
	    
	    // Null when both passes succeeded or when no package of either type was listed.
	    if(finalException != null)
	    {
		throw finalException;
	    }
	}
	/// <summary>
	/// The identifier, which may be null, is passed through the qualifier to the context's service
	/// lookup.
	/// </summary>
	protected override IDirectoryService InvokeNewOwnDirectoryService(ProviderIdentifier ownIdentifier)
	{
	    DirectoryServiceQualifier	qualifier = new DirectoryServiceQualifier();
	    qualifier.OwnIdentifier = ownIdentifier;
            
	    return Context.GetService( qualifier ) as IDirectoryService;
	}
    }
}
