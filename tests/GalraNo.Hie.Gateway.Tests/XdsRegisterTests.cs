using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core;
using GalraNo.Hie.Xds.Core.Behaviors;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.ServiceLayer;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>067: a submission set (ITI-42 register) written to ebXML and read back by the registry's mappers and validation.</summary>
    public class XdsRegisterTests
    {
        private static readonly DomainPatientIdBo Patient = new DomainPatientIdBo("P1300", new AssigningAuthorityBo(null, "1.2.840.113619.6.197", "ISO"));

        private static SubmissionSetBo SubmissionSet(params FolderBo[] folders)
        {
            return new SubmissionSetBo
            {
                SubmissionSetId = "urn:uuid:" + Guid.NewGuid(),
                UniqueId = "1.3.6.1.4.1.21367.2026.3." + Guid.NewGuid().GetHashCode().ToString("x"),
                SubmissionTime = "20261201120000",
                Patient = Patient,
                Source = new DocumentSourceBo { Oid = "1.2.840.113619.6.197.2" },
                DocumentBos = new List<DocumentBo>(),
                FolderBos = folders.ToList(),
                IntendedRecipients = new List<IntendedRecipient>()
            };
        }

        // The intended recipient's person goes out and comes back in HL7 person-name order (id^family^given), and a
        // registry mapper that has read a submission with a folder reads the next submission without it.
        [Fact]
        public void ASubmissionSetIsReadBackWithItsOwnFoldersAndRecipientNames()
        {
            var withFolder = SubmissionSet(new FolderBo { FolderId = "urn:uuid:" + Guid.NewGuid(), UniqueId = "1.3.6.1.4.1.21367.2026.4.1", Name = "Referral",
                Patient = Patient, DocumentExtrinsicIds = new List<string>() });
            var plain = SubmissionSet();
            plain.IntendedRecipients.Add(new IntendedRecipient { OrganizationName = "Clinic", AssigningAuthority = new AssigningAuthorityBo("1.2.3"),
                IdNumber = "42", FamilyName = "Smith", GivenName = "John", IdDomain = new AssigningAuthorityBo(null, "1.2.4", "ISO"), EmailAddress = "j@clinic.example" });
            var writer = new SubmitObjectsRequestMapper();
            var reader = new SubmitObjectsRequestToSubmissionSetMapper();

            Assert.Single(reader.Map(writer.Map(withFolder)).FolderBos);
            SubmitObjectsRequest request = writer.Map(plain);
            SubmissionSetBo read = reader.Map(request);

            Assert.Empty(read.FolderBos);
            string recipient = request.RegistryObjectList.OfType<RegistryPackageType>().Single().Slot.Single(s => s.name == "intendedRecipient").ValueList.Value.Single();
            Assert.StartsWith("Clinic^^^^^^^^^1.2.3|42^Smith^John^", recipient);
            Assert.Equal(new[] { "Smith", "John" }, new[] { read.IntendedRecipients.Single().FamilyName, read.IntendedRecipients.Single().GivenName });
        }

        // A register request whose list holds a classification coded by scheme (no classification node) passes the
        // registry's request validation.
        [Fact]
        public void ARegisterRequestWithASchemeCodedClassificationPassesValidation()
        {
            SubmissionSetBo submissionSet = SubmissionSet();
            SubmitObjectsRequest request = new SubmitObjectsRequestMapper().Map(submissionSet);
            request.RegistryObjectList = new IdentifiableType[]
            {
                new ClassificationType { id = "cl01", classifiedObject = submissionSet.SubmissionSetId, classificationScheme = "urn:uuid:aa543740-bdda-424e-8c96-df4873be8500",
                    nodeRepresentation = "Referral", objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Classification" }
            }.Concat(request.RegistryObjectList).ToArray();

            var inspector = new XdsParameterInspector(new NullLogWriterWrapper(), "DocumentRegistry_PortType");
            var factory = new ChannelFactory<DocumentRegistry_PortType>(new BasicHttpBinding(), new EndpointAddress("http://127.0.0.1:9/XdsRegistry"));
            try
            {
                using (new OperationContextScope((IContextChannel) factory.CreateChannel()))
                {
                    inspector.BeforeCall("DocumentRegistry_RegisterDocumentSetb", new object[] { new DocumentRegistry_RegisterDocumentSetbRequest { SubmitObjectsRequest = request } });
                    Assert.Empty(OperationContext.Current.Extensions.OfType<RequestValidationProblemContainer>());
                }
            }
            finally
            {
                factory.Abort();
            }
        }
    }
}
