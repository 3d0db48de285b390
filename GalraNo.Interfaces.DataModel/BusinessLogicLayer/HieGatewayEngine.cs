using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Interfaces.Common;

// The interface engine's processors the HIE gateway's code finder hands its questions to (code cross references,
// consent, HIE documents and on-demand registrations). Their rules live in the engine (its code tables, master
// lists, consent policies and document registry), which no part of this suite holds: each stops with an error
// that names what is missing, rather than answering.
namespace GalraNo.Interfaces.BusinessLogicLayer
{
    internal static class EngineNotHeld
    {
        internal static NotSupportedException Error(string what)
        {
            return new NotSupportedException(what + ": the interface engine's processor is not part of this suite.");
        }
    }

    /// <summary>Maps the suite's codes to the coding systems the agent's options name.</summary>
    public partial class CrossReferenceManager
    {
        private readonly AgentInfo agentInfo;

        public CrossReferenceManager(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        public CodingSystemCode FindCodingSystemCode(NGValue code, Common.CrossReferenceManager.CrossReferenceType crossReferenceType, bool useCodeSet)
        {
            throw EngineNotHeld.Error(string.Format("Cross reference of '{0}' ({1})", code, crossReferenceType));
        }
    }

    /// <summary>A person's HIE consent as the engine enforces it.</summary>
    public class HieConsentManager
    {
        private readonly AgentInfo agentInfo;

        public HieConsentManager(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        public bool HasConsent(string enterpriseId, string practiceId, Guid personId, int externalSystemId, ConsentType consentType)
        {
            throw EngineNotHeld.Error(string.Format("Consent check ({0}) for person {1}", consentType, personId));
        }

        public bool PersonHasPracticeConsentEnforcedLocally(List<string> practices, Guid personId, int externalSystemId, ConsentType consentType)
        {
            throw EngineNotHeld.Error(string.Format("Local consent check ({0}) for person {1}", consentType, personId));
        }
    }

    /// <summary>The on-demand document registrations an export agent made.</summary>
    public class OnDemandRegistrationCollector
    {
        private readonly AgentInfo agentInfo;

        public OnDemandRegistrationCollector(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        public bool RegistrationExists(string documentId, out OnDemandRegistration registration)
        {
            throw EngineNotHeld.Error(string.Format("On-demand registration look-up of document '{0}'", documentId));
        }
    }

    /// <summary>The content of a registered HIE document.</summary>
    public class HieDocumentProcessor
    {
        private readonly AgentInfo agentInfo;

        public HieDocumentProcessor(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        public void GetDocumentContent(string enterpriseId, string practiceId, Guid personId, string registrationUuid,
            ref byte[] contents, ref string externalDocumentId, ref string externalDocumentUuid)
        {
            throw EngineNotHeld.Error(string.Format("Content of registered document '{0}'", registrationUuid));
        }
    }
}

namespace GalraNo.Interfaces.DTL
{
    /// <summary>The engine's CDA export: here only the question whether a document was already sent to the HIE.</summary>
    public class CDAExport
    {
        private readonly AgentInfo agentInfo;

        public CDAExport(AgentInfo agentInfo, GalraNo.Interfaces.TransportLayer.ITransportProvider transportProvider)
        {
            this.agentInfo = agentInfo;
        }

        public bool HieDocumentExists(string enterpriseId, string practiceId, Guid personId, byte[] contents)
        {
            throw GalraNo.Interfaces.BusinessLogicLayer.EngineNotHeld.Error(string.Format("HIE document look-up for person {0}", personId));
        }
    }
}
