/*
 * Declares lookups that run under a settable user context: mapping a code through a
 * cross-reference type, checking a person's consent for one practice or for a list of practices,
 * and finding stored documents. RegistrationExists returns its match through an out parameter.
 * GetDocumentContent returns the bytes and two external document ids through out parameters.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Interfaces.Common.CrossReferenceManager;

namespace GalraNo.Hie.Gateway.GalraNoServices
{
    public interface IGalraNoCodeFinder
    {
        UserContextBo UserContextBo { get; set; }
        CodingSystemCode FindCode(string galraNoCode, CrossReferenceType crossReferenceType);
        bool HasConsent(string enterpriseId, string practiceId, Guid personId, ConsentType consentType);
        bool HasConsent(List<string> practices, Guid personId, ConsentType consentType);
        bool DocumentExists(string enterpriseId, string practiceId, Guid personId, byte[] contents);
        bool RegistrationExists(string documentId, out OnDemandRegistration registration);
        void GetDocumentContent(string enterpriseId, string practiceId, Guid personId, string registrationUuid, out byte[] contents, out string externalDocumentId, out string externalDocumentUuid);
    }
}
