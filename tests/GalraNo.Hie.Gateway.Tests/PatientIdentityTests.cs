using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.PatientServices.Core.BusinessLayer;
using GalraNo.Hie.PatientServices.Core.Mappers.Hl7;
using GalraNo.Hie.PatientServices.Core.Mappers.Model;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>202: a patient add (HL7 v3 PRPA_IN201301UV02) written from a request and read back by the receiving side.</summary>
    public class PatientIdentityTests
    {
        private static readonly AssigningAuthorityBo Domain = new AssigningAuthorityBo(null, "1.2.840.113619.6.197", "ISO");

        private static CreateOrUpdatePatientRequestBo AddRequest(Patient patient)
        {
            return new CreateOrUpdatePatientRequestBo
            {
                MessageId = "2.25.130001",
                SendingSystemId = new AssigningAuthorityBo("1.2.840.113619.6.197.10"),
                ReceivingSystemId = new AssigningAuthorityBo("1.2.840.113619.6.197.20"),
                PatientIds = new List<DomainPatientIdBo> { new DomainPatientIdBo("P1300", Domain) },
                Patient = patient
            };
        }

        private static Patient Ann()
        {
            var patient = new Patient
            {
                Name = new PersonName("Ann", "Lee"),
                Birthday = new DateTime(1970, 5, 1),
                Gender = new Gender("F")
            };
            patient.PatientIdentities.Add(new PatientIdentity
            {
                ExternalId = "P1300",
                IdentitySource = new IdentitySource { Oid = Domain.Oid, Type = "ISO", PixManagerDomainInd = true, Active = true }
            });
            patient.Phones.Add(new Phone { Number = "555-0130", PhoneType = new PhoneType("HP") });
            return patient;
        }

        [Fact]
        public void PatientAddIsReadBackWithItsIdsAndDemographics()
        {
            PrpaIn201301Uv02Request message = new PrpaIn201301Uv02RequestMapper().Map(AddRequest(Ann()));

            Assert.Equal("2.16.840.1.113883.1.6", message.PRPA_IN201301UV02.interactionId.root);
            CreateOrUpdatePatientRequestBo read = new CreateUpdatePatientRequestBoMapper().Map(message.PRPA_IN201301UV02);

            Assert.Equal("2.25.130001", read.MessageId);
            Assert.Equal("1.2.840.113619.6.197.10", read.SendingSystemId.Oid);
            Assert.Equal("1.2.840.113619.6.197.20", read.ReceivingSystemId.Oid);
            DomainPatientIdBo id = read.PatientIds.Single();
            Assert.Equal("P1300", id.PatientId);
            Assert.Equal(Domain.Oid, id.AssigningAuthority.Oid);
            Assert.Equal("Lee", read.Patient.Name.Last);
            Assert.Equal("Ann", read.Patient.Name.First);
            Assert.Equal(new DateTime(1970, 5, 1), read.Patient.Birthday);
            Assert.Equal("F", read.Patient.Gender.CodeName.Code);
            Phone phone = read.Patient.Phones.Single();
            Assert.Equal("555-0130", phone.Number);
            Assert.Equal("HP", phone.PhoneType.CodeName.Code);

            var validator = new RequestValidator(new NullLogWriterWrapper());
            Assert.True(validator.IsValidCreatePatientRequest(read), string.Join("; ", validator.Errors));
        }

        [Fact]
        public void PatientAddWithoutACustodianDomainIsRefused()
        {
            CreateOrUpdatePatientRequestBo request = AddRequest(Ann());
            request.PatientIds = new List<DomainPatientIdBo> { new DomainPatientIdBo("P1300", new AssigningAuthorityBo()) };

            Exception refused = Assert.Throws<Exception>(() => new PrpaIn201301Uv02RequestMapper().Map(request));
            Assert.Equal("Unknown custodian", refused.Message);
        }

        [Fact]
        public void PatientAddAndReviseCarryTheirOwnInteractionIds()
        {
            Assert.Equal("PRPA_IN201301UV02", new PrpaIn201301Uv02RequestMapper().Map(AddRequest(Ann())).PRPA_IN201301UV02.interactionId.extension);
            Assert.Equal("PRPA_IN201302UV02", new PrpaIn201302Uv02RequestMapper().Map(AddRequest(Ann())).PRPA_IN201302UV02.interactionId.extension);
        }

        [Fact]
        public void PatientReviseWithoutAPixManagerIdentityIsBuiltWithoutACustodianId()
        {
            Patient patient = Ann();
            patient.PatientIdentities.Single().IdentitySource.PixManagerDomainInd = false;

            PrpaIn201302Uv02Request message = new PrpaIn201302Uv02RequestMapper().Map(AddRequest(patient));

            var registration = message.PRPA_IN201302UV02.controlActProcess.subject[0].registrationEvent;
            Assert.Equal("P1300", registration.subject1.patient.id.Single().extension);
            Assert.Null(registration.custodian.assignedEntity.id.Single().root);
        }

        [Fact]
        public void PatientAddWithAnUntypedAddressIsReadBackWithIt()
        {
            Patient patient = Ann();
            patient.Addresses.Add(new Address { StreetAddress1 = "2 Oak St", City = "Springfield" });

            PrpaIn201301Uv02Request message = new PrpaIn201301Uv02RequestMapper().Map(AddRequest(patient));

            Address address = new CreateUpdatePatientRequestBoMapper().Map(message.PRPA_IN201301UV02).Patient.Addresses.Single();
            Assert.Equal("2 Oak St", address.StreetAddress1);
            Assert.Equal("Springfield", address.City);
            Assert.Null(address.AddressType);
        }

        [Fact]
        public void TelecomWithoutAValueIsAPhoneWithoutANumber()
        {
            Phone phone = new PhoneMapper().Map(new TEL { use = new[] { "HP" } });

            Assert.Equal("HP", phone.PhoneType.CodeName.Code);
            Assert.Null(phone.Number);
        }

        [Fact]
        public void RequestWithoutNamesOrSendingSystemFailsValidationWithEachReason()
        {
            CreateOrUpdatePatientRequestBo request = AddRequest(new Patient { Name = new PersonName() });
            request.SendingSystemId = new AssigningAuthorityBo();

            var validator = new RequestValidator(new NullLogWriterWrapper());
            Assert.False(validator.IsValidCreatePatientRequest(request));
            Assert.Contains("Sending system id is required.", validator.Errors);
            Assert.Contains("Person last name is required.", validator.Errors);
            Assert.Contains("Person first name is required.", validator.Errors);
        }
    }
}
