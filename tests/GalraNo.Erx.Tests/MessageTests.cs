using System;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using Xunit;

namespace GalraNo.Erx.Tests
{
    /// <summary>The message library: SCRIPT messages written and read back as the queue processors do.</summary>
    public class MessageTests
    {
        private static RxRefillRequest Refill()
        {
            var r = new RxRefillRequest();
            r.Header.To = "mailto:1234567890123.spi@surescripts.com";
            r.Header.From = "mailto:7654321.ncpdp@surescripts.com";
            r.Header.MessageID = "6A1F0C22B3D44E3F9A0B1C2D3E4F5061";
            r.Header.PrescriberOrderNumber = "3F2504E0-4F89-11D3-9A0C-0305E82C3301";
            r.Header.SentTime = new DateTime(2026, 1, 5, 9, 30, 0);
            r.Pharmacy.PharmacyIDs.Add(new Identification("7654321", enumSureScriptsIDType.NCPDPID));
            r.Prescriber.PrescriberIDs.Add(new Identification("1234567890123", enumSureScriptsIDType.SPI));
            r.Prescriber.Name.LastName = "Welby";
            r.Patient.Name.LastName = "Tester";
            r.Patient.Name.FirstName = "Ann";
            r.Patient.DateOfBirth = new DateTime(1980, 1, 1);
            r.Patient.Gender = enumGender._F;
            r.Patient.PatientIds.Add(new Identification("123-45-6789", enumSureScriptsIDType.DLN));
            r.MedicationPrescribed.DrugDescription = "Amoxicillin 500 MG Oral Capsule";
            r.MedicationPrescribed.DrugCoded.ProductCode = "00093310905";
            r.MedicationPrescribed.Quantity.Value = "30";
            r.MedicationPrescribed.Directions = "1 capsule three times a day";
            r.MedicationPrescribed.Refills.RefillType = enumSureScriptRefillType.PRN;
            r.MedicationPrescribed.WrittenDate = new DateTime(2025, 12, 1);
            r.MedicationDispensed.DrugDescription = "Amoxicillin 500 MG";
            r.MedicationDispensed.LastFillDate = new DateTime(2025, 12, 2);
            r.MedicationDispensed.SubstitutionAllowed = true;
            return r;
        }

        [Fact]
        public void RefillRequestWrittenInASchemaIsReadBackWithItsPartiesAndMedications()
        {
            string xml = new RxRefillRequestWriter(enumMessageSchema.newrx011).WriteXML(Refill());

            Assert.Equal(enumMessageSchema.newrx011, Utility.GetSchemaFileName(xml));
            Assert.Equal(enumMessageType.RefillRequest, new MessageIdentifier(xml).GetMessageType());
            RxRefillRequest back = new RxRefillRequestReader(enumMessageSchema.newrx011).GetRxRefillRequestReader(xml);
            Assert.Equal("1234567890123", Utility.GetIDFromEMail(back.Header.To));
            Assert.Equal("7654321", Utility.GetID(back.Pharmacy.PharmacyIDs, enumSureScriptsIDType.NCPDPID));
            Assert.Equal("1234567890123", Utility.GetID(back.Prescriber.PrescriberIDs, enumSureScriptsIDType.SPI));
            Assert.Equal("Tester", back.Patient.Name.LastName);
            Assert.Equal(new DateTime(1980, 1, 1), back.Patient.DateOfBirth);
            Assert.Equal("F", back.Patient.Gender.ToString().Substring(1));
            Assert.Equal("00093310905", back.MedicationPrescribed.DrugCoded.ProductCode);
            Assert.Equal(enumSureScriptRefillType.PRN, back.MedicationPrescribed.Refills.RefillType);
            Assert.Equal(new DateTime(2025, 12, 2), back.MedicationDispensed.LastFillDate);
            Assert.True(back.MedicationDispensed.SubstitutionAllowed);
            Assert.Equal(Utility.DefaultDate(), back.MedicationDispensed.WrittenDate);
            Assert.Equal("3F2504E0-4F89-11D3-9A0C-0305E82C3301", Utility.ToGuid(back.Header.PrescriberOrderNumber));
        }

        [Fact]
        public void ErrorAndVerifyMessagesAreTheirOwnKindsAndAnUnknownBodyIsUnrecognized()
        {
            var error = new CommunicationMessage { MessageType = enumMessageType.RxError, Code = "900", DescriptionCode = "007" };
            error.Header.RelatesToMessageID = "ABC";
            string xml = new CommunicationMessageWriter(enumMessageSchema.newrx010).WriteXML(error);
            CommunicationMessage back = new CommunicationMessageReader(enumMessageSchema.newrx010).GetCommunicationMessage(xml);

            Assert.Equal(enumMessageType.RxError, new MessageIdentifier(xml).GetMessageType());
            Assert.Equal("900", back.Code);
            Assert.Equal("007", back.DescriptionCode);
            Assert.Equal("ABC", back.Header.RelatesToMessageID);
            Assert.Equal("Unable to identify based on information submitted", Utility.GetErrorDescription(back.DescriptionCode));

            string verify = new CommunicationMessageWriter(enumMessageSchema.newrx010).WriteXML(new CommunicationMessage { MessageType = enumMessageType.RxVerification, Code = "010" });
            Assert.Equal(enumMessageType.Verified, new MessageIdentifier(verify).GetMessageType());

            Assert.Equal(enumMessageType.unrecognized, new MessageIdentifier("<Message version=\"010\"><Header/><Body><Nothing/></Body></Message>").GetMessageType());
            Assert.Equal(enumMessageSchema.Unknown, Utility.GetSchemaFileName("<Message version=\"999\"/>"));
        }

        [Fact]
        public void DatesFollowTheSchemaAndTheDefaultDateIsLeftEmpty()
        {
            var d = new DateTime(1980, 1, 31);
            Assert.Equal("19800131", Utility.FormatDate(d, enumMessageSchema.newrx010));
            Assert.Equal("1980-01-31", Utility.FormatDate(d, enumMessageSchema.newrx011));
            Assert.Equal(string.Empty, Utility.FormatDate(Utility.DefaultDate(), enumMessageSchema.newrx011));
        }

        [Fact]
        public void FaxSplitsIntoItsNumberAndItsExtraDigits()
        {
            Assert.Equal("6165551234", Utility.SubString("616555123499", 0, 10));
            Assert.Equal("99", Utility.SubString("616555123499", 10));
            Assert.Equal(string.Empty, Utility.SubString("6165551234", 10));
        }

        [Fact]
        public void AGuidIsRecognisedInEitherFormAndOtherTextIsNot()
        {
            Guid g = Guid.Empty;
            Assert.True(Utility.IsGuid(Utility.ToSSGuid(new Guid("3F2504E0-4F89-11D3-9A0C-0305E82C3301")), ref g));
            Assert.Equal(new Guid("3F2504E0-4F89-11D3-9A0C-0305E82C3301"), g);
            Assert.False(Utility.IsGuid("RX-42", ref g));
            Assert.Equal("RX-42", Utility.ToGuid("RX-42"));
        }
    }
}
