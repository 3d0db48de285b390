/*
 * Handles content requests for the current Rhio by checking them, then handing the work to export
 * or import agent proxies built from that Rhio's content settings, the database config and the
 * Rhio logger. Export requests are mapped to business objects through the mapper registry, queued,
 * processed, and their results wrapped with a ServiceStatus. GenerateContent can run the queue
 * work under a Windows identity obtained with LogonUser, which is undone before results are read.
 * Each agent these methods create is disposed before the call returns, including on early returns
 * and exceptions.
 */
using GalraNo.Hie.Core.Extensions;
namespace GalraNo.Hie.Gateway.GalraNoServices
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security.Principal;
    using System.Xml;
    using GalraNo.Core.Extensions;
    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Gateway.Behaviors;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
    using GalraNo.Hie.Gateway.GalraNoServices.BL;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.TransportLayer.MessageHelpers;

    /// <summary>
    /// Service to Generate content for a request
    /// </summary>
    [HieGatewayBehavior]
    public class ContentGenerationService : HieGatewayEnvDescriptor, Contracts.GalraNoServices.ServiceContracts.IContentGenerationService
    {
        /// <summary>
        /// The mapper registry
        /// </summary>
        private readonly IMapperRegistry mapperRegistry;

        /// <summary>
        /// The config section to obtain the connection string
        /// </summary>
        private readonly DbConfigSection dbConfig;

        /// <summary>
        /// On success the logon handle is written to phToken; SetLastError keeps the Win32 error
        /// code available after a false return.
        /// </summary>
        [DllImport("advapi32.dll", SetLastError = true)]
        private static extern bool LogonUser(string lpszUsername, string lpszDomain, string lpszPassword, int dwLogonType, int
            dwLogonProvider, out IntPtr phToken);

        /// <summary>
        /// Releases the token handle that LogonUser returned once impersonation has been undone.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Auto)]
        private static extern bool CloseHandle(IntPtr handle);

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentGenerationService" /> class.
        /// </summary>
        /// <param name="mapperRegistry">The mapper registry.</param>
        /// <param name="dbConfig">The database config section.</param>
        /// <param name="configurationResolver">A resolver for all the Rhio configuration information.</param>
        public ContentGenerationService(IMapperRegistry mapperRegistry, DbConfigSection dbConfig, IRhioConfigurationResolver configurationResolver)
            : base(configurationResolver)
        {
            // Export agents receive the whole dbConfig, while import agents receive only its
            // ConnectionString.
            this.mapperRegistry = mapperRegistry;
            this.dbConfig = dbConfig;            
        }

        /// <summary>
        /// Registers an on demand document.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The registration response.</returns>
        [HieGatewayRequestValidation]
        public RegisterOnDemandResponse RegisterOnDemandDocument(RegisterOnDemandRequest request)
        {
            // A missing person is reported as an ApplicationError response rather than an
            // exception, so the caller gets a readable message.
            if (request.PersonId == Guid.Empty)
            {
                return new RegisterOnDemandResponse(ServiceStatus.ApplicationError, "PersonId is a required field");
            }

            // The agent works on this mapped business object; its Purpose picks the kind of queue
            // entry that is added.
            var request1 = this.mapperRegistry.Map<RegisterOnDemandRequestBo>(request);

            // The using block disposes the agent on both the success and the failure return below.
            using (var agent = new ExportAgentProxyBase(this.dbConfig, this.RhioConfig.Content, this.RhioLogger, request1))
            {
                // The entry returned by AddQueueEntry is passed straight to ProcessQueueEntry;
                // true means the agent's registration result has been filled in.
                if (agent.ProcessQueueEntry(agent.AddQueueEntry(request1.Purpose)))
                {
                    // This mapping goes through the static AutoMapper Mapper, not the injected
                    // registry, so that type pair has to be set up in the static AutoMapper
                    // configuration.
                    var respMessage = AutoMapper.Mapper.Map<HieOnDemandDocumentRegistrationBo, HieOndemandDocumentRegistrationDto>(agent.HieOnDemandDocumentRegistration);
                    return new RegisterOnDemandResponse(ServiceStatus.Ok, respMessage);
                }

                // When processing fails, agent.Message carries the error text.
                return new RegisterOnDemandResponse(ServiceStatus.ApplicationError, agent.Message);
            }
        }

        /// <summary>
        /// Generates the content.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The generated content.</returns>
        [HieGatewayRequestValidation]
        public GenerateContentResponse GenerateContent(GenerateContentRequest request)
        {
            // The checks run in order and only the first failing one is reported.
            if (request.PersonId == Guid.Empty)
            {
                return new GenerateContentResponse(ServiceStatus.ApplicationError, "PersonId is a required field");
            }

            if (request.Parameters.IsNullOrEmpty())
            {
                return new GenerateContentResponse(ServiceStatus.ApplicationError, "Parameters is a required field");
            }

            // Without a formatting agent the request stops before any mapping or agent
            // construction takes place.
            if (this.RhioConfig.Content.FormattingAgent.IsNullOrEmpty())
            {
                return new GenerateContentResponse(ServiceStatus.ApplicationError, "Formatting agent is not configured in Hie Gateway");
            }

            var request1 = this.mapperRegistry.Map<GenerateContentRequestBo>(request);

            // These are declared outside the try so the finally block and the impersonation
            // cleanup can reach them.
            ExportAgentProxyBase agent = null;
            IntPtr token = IntPtr.Zero;
            WindowsImpersonationContext context = null;
            try
            {
                // The agent is built before impersonation begins, so its construction runs under
                // the service's own identity and only the queue work is impersonated.
                agent = new ExportAgentProxyBase(this.dbConfig, this.RhioConfig.Content, this.RhioLogger, request1);
                if (this.RhioConfig.Content.EnableImpersonation)
                {
                    // If the logon fails, the response names the user and domain, and the outer
                    // finally still disposes the agent that was already built.
                    if (!LogonUser(
                        this.RhioConfig.Content.ImpersonationUserName,
                        this.RhioConfig.Content.ImpersonationDomain,
                        this.RhioConfig.Content.ImpersonationPassword,
                        8 /*LOGON32_LOGON_NETWORK_CLEARTEXT*/,
                        0 /*LOGON32_PROVIDER_DEFAULT*/,
                        out token))
                    {
                        return new GenerateContentResponse(ServiceStatus.ApplicationError, string.Format("Unable to authenticate user '{0}' in domain '{1}'", this.RhioConfig.Content.ImpersonationUserName, this.RhioConfig.Content.ImpersonationDomain));
                    }

                    // Impersonate switches the thread to the logged-on identity until Undo is
                    // called.
                    var newId = new WindowsIdentity(token);
                    context = newId.Impersonate();
                }

                bool processed;
                // This inner finally restores the identity before results are read, and also
                // before any exception reaches the outer catch, so logging and response building
                // run as the service.
                try
                {
                    processed = agent.ProcessQueueEntry(agent.AddQueueEntry(request1.Purpose, request1.ClinicalId));
                }
                finally
                {
                    // Undo runs before CloseHandle, so the thread leaves the impersonated identity
                    // before its token is released.
                    if (this.RhioConfig.Content.EnableImpersonation)
                    {
                        if (context != null)
                        {
                            context.Undo();
                        }

                        CloseHandle(token);
                    }
                }

                // agent.Message has two meanings: the generated document when processing succeeds,
                // and the error text when it fails.
                if (processed)
                {
                    var resp = new GeneratedContentResponseDto()
                                   {
                                       Document = agent.Message,
                                       InterfaceId = agent.InterfaceId,
                                       Profile = agent.Profile
                                   };

                    return new GenerateContentResponse(ServiceStatus.Ok, resp);
                }

                return new GenerateContentResponse(ServiceStatus.ApplicationError, agent.Message);
            }
            catch (Exception ex)
            {
                // Every exception, including one from agent construction or WindowsIdentity,
                // becomes an ApplicationError carrying ex.Message, and the stack trace is written
                // only at trace level.
                this.RhioLogger.Trace("Error: {0} --- {1}".FormatString(ex.Message, ex.StackTrace));
                return new GenerateContentResponse(ServiceStatus.ApplicationError, ex.Message);
            }
            finally
            {
                if (agent != null)
                {
                    agent.Dispose();
                }
            }
        }

        /// <summary>
        /// Stores the Iem.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The Iem Response.</returns>
        [HieGatewayRequestValidation]
        public MessageResponse<ServiceStatus> StoreHieDocument(StoreIremRequest request)
        {
            // The agent name is not checked here, unlike in NotifyProvider and FindPatients;
            // returnIrem is false, so an Ok response carries an empty string.
            return this.ProcessUsingAgent(request, this.RhioConfig.Content.HieDocumentImportAgentName, false, request.InconsistentPatientInfo);
        }

       
        /// <summary>
        /// Creates the care connect alert.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The Message Response.</returns>
        /// <exception cref="System.Exception">when the alert notification agent is not configured</exception>
        [HieGatewayRequestValidation]
        public MessageResponse<ServiceStatus> NotifyProvider(StoreIremRequest request)
        {
            // This exception is thrown outside ProcessUsingAgent's catch, so it reaches the caller
            // instead of being turned into an ApplicationError response.
            if (this.RhioConfig.Content.AlertNotificationAgentName.IsNullOrEmpty())
            {
                throw new Exception("Alert Notification Agent is not configured");
            }

            return this.ProcessUsingAgent(request, this.RhioConfig.Content.AlertNotificationAgentName);
        }

        /// <summary>
        /// Search for the patients
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The Message Response.</returns>
        [HieGatewayRequestValidation]
        public MessageResponse<ServiceStatus> FindPatients(StoreIremRequest request)
        {
            if (this.RhioConfig.Content.QueryDemographicsAgentName.IsNullOrEmpty())
            {
                throw new Exception("Query Demographics Agent is not configured");
            }

            // With returnIrem set, an Ok response returns irem.InnerXml as read after Process, so
            // any changes the agent made to the document are included.
            return this.ProcessUsingAgent(request, this.RhioConfig.Content.QueryDemographicsAgentName, true);
        }

        /// <summary>
        /// Processes the using agent.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <param name="agentName">Name of the agent.</param>
        /// <param name="returnIrem">if set to <c>true</c> [return irem].</param>
        /// <param name="inconsistentPatientInfo">List of inconsistent patient information</param>
        /// <returns>The Message Response</returns>
        private MessageResponse<ServiceStatus> ProcessUsingAgent(StoreIremRequest request, string agentName, bool returnIrem = false, System.Collections.Generic.List<XdsPatient> inconsistentPatientInfo = null)
        {
            ImportAgentProxyBase agent = null;

            try
            {
                // Import agents are built from the connection string and the agent name, so the
                // same code serves every configured import agent.
                agent = new ImportAgentProxyBase(this.dbConfig.ConnectionString, agentName,this.RhioLogger);
                var irem = new EZiREM();
                // An invalid Irem XML string throws here and ends up in the catch below as an
                // ApplicationError.
                irem.LoadXml(request.Irem);

                // A true result from Process gives Ok with either the XML or an empty string;
                // false gives ApplicationError with agent.Message.
                return agent.Process(irem, request.ExternalMsg, inconsistentPatientInfo)
                           ? new MessageResponse<ServiceStatus>(ServiceStatus.Ok, returnIrem ? irem.InnerXml : string.Empty)
                           : new MessageResponse<ServiceStatus>(ServiceStatus.ApplicationError, agent.Message);
            }
            catch (Exception ex)
            {
                this.RhioLogger.Trace("Error: {0} --- {1}".FormatString(ex.Message, ex.StackTrace));
                return new MessageResponse<ServiceStatus>(ServiceStatus.ApplicationError, ex.Message);
            }
            finally
            {
                if (agent != null)
                {
                    agent.Dispose();
                }
            }
        }
    }
}
