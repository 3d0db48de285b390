using System;
using System.IO;
using System.Linq;
using System.Text;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing;
using Xunit;

namespace GalraNo.Hie.Parsing.Tests
{
    public class UniversalParserTests
    {
        private const string Header =
            "<ClinicalDocument xmlns=\"urn:hl7-org:v3\" xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\">" +
            "<typeId root=\"2.16.840.1.113883.1.3\" extension=\"POCD_HD000040\"/>";

        private const string Author =
            "<id root=\"2.16.840.1.113883.19.5\" extension=\"DOC-1\"/>" +
            "<code code=\"34133-9\" codeSystem=\"2.16.840.1.113883.6.1\" displayName=\"Summary of episode note\"/>" +
            "<title>Continuity of Care Document</title>" +
            "<effectiveTime value=\"20240105093000\"/>" +
            "<author><time value=\"20240105\"/><assignedAuthor><id root=\"2.16.840.1.113883.4.6\" extension=\"1234567890\"/>" +
            "<assignedPerson><name><given>Jane</given><family>Doe</family></name></assignedPerson></assignedAuthor></author>";

        /// <summary>
        /// One allergy act holding a drug allergy observation; negated marks the observation as
        /// asserting that the allergy is absent.
        /// </summary>
        private static string AllergyEntry(string actExtension, string drugCode, string drugName, bool negated)
        {
            return "<entry><act classCode=\"ACT\" moodCode=\"EVN\">" +
                   "<id root=\"2.16.840.1.113883.19.5.2\" extension=\"" + actExtension + "\"/>" +
                   "<code nullFlavor=\"NA\"/>" +
                   "<entryRelationship typeCode=\"SUBJ\"><observation classCode=\"OBS\" moodCode=\"EVN\"" +
                   (negated ? " negationInd=\"true\"" : "") + ">" +
                   "<code code=\"416098002\" codeSystem=\"2.16.840.1.113883.6.96\" displayName=\"Drug allergy\"/>" +
                   "<effectiveTime><low value=\"20200301\"/></effectiveTime>" +
                   "<participant typeCode=\"CSM\"><participantRole classCode=\"MANU\"><playingEntity classCode=\"MMAT\">" +
                   "<code code=\"" + drugCode + "\" codeSystem=\"2.16.840.1.113883.6.88\" codeSystemName=\"RxNorm\" displayName=\"" + drugName + "\"/>" +
                   "</playingEntity></participantRole></participant>" +
                   "</observation></entryRelationship></act></entry>";
        }

        private static Stream ToStream(string xml)
        {
            return new MemoryStream(Encoding.UTF8.GetBytes(xml));
        }

        [Fact]
        public void CcdDocument_IsParsedIntoTheDocumentAndItsAllergies()
        {
            string xml = Header +
                         "<templateId root=\"2.16.840.1.113883.10.20.1\"/>" + Author +
                         "<component><structuredBody><component><section>" +
                         "<templateId root=\"2.16.840.1.113883.10.20.1.2\"/>" +
                         "<code code=\"48765-2\" codeSystem=\"2.16.840.1.113883.6.1\"/>" +
                         "<title>Allergies</title><text>Penicillin G; Codeine (denied)</text>" +
                         AllergyEntry("A-1", "7980", "Penicillin G", false) +
                         AllergyEntry("A-2", "2670", "Codeine", true) +
                         "</section></component></structuredBody></component></ClinicalDocument>";

            var items = new UniversalParser(ToStream(xml)).GetImportables();

            var header = items.OfType<DocumentHeader>().Single();
            Assert.Equal("2.16.840.1.113883.19.5^DOC-1", header.ExternalId);
            Assert.Equal("Continuity of Care Document", header.Name);
            Assert.Equal(new DateTime(2024, 1, 5, 9, 30, 0), header.EffectiveTime);

            // The negated observation (Codeine) says the patient has no such allergy: it is dropped.
            var allergy = items.OfType<Allergy>().Single();
            Assert.Equal("Penicillin G", allergy.Name);
            Assert.Equal("2.16.840.1.113883.19.5.2^A-1", allergy.ExternalId);
            Assert.False(allergy.IsIntolerance);
            Assert.Equal(new DateTime(2020, 3, 1), allergy.DateStarted);
            var code = allergy.CodedValues.Single();
            Assert.Equal("7980", code.Code);
            Assert.Equal("2.16.840.1.113883.6.88", code.CodeSystem);
            Assert.Equal("RxNorm", code.CodeSystemName);
            // No source on the entry or the section: the document's author is the source.
            Assert.Equal("Jane Doe", allergy.InformationSource.Name.ToString());
            Assert.Equal("2.16.840.1.113883.4.6^1234567890", allergy.InformationSource.Id);
        }

        [Fact]
        public void DocumentSavedAsUtf16_IsParsed()
        {
            string xml = "<?xml version=\"1.0\" encoding=\"UTF-16\"?>" + Header +
                         "<templateId root=\"2.16.840.1.113883.10.20.1\"/>" + Author +
                         "<component><structuredBody><component><section>" +
                         "<templateId root=\"2.16.840.1.113883.10.20.1.2\"/><title>Allergies</title>" +
                         AllergyEntry("A-1", "7980", "Pénicilline G", false) +
                         "</section></component></structuredBody></component></ClinicalDocument>";
            var stream = new MemoryStream(Encoding.Unicode.GetPreamble().Concat(Encoding.Unicode.GetBytes(xml)).ToArray());

            var items = new UniversalParser(stream).GetImportables();

            Assert.Equal("Pénicilline G", items.OfType<Allergy>().Single().Name);
        }

        [Fact]
        public void DocumentOfAnUnsupportedKind_IsRefused()
        {
            // A C-CDA document of a kind the parser does not import.
            string xml = Header +
                         "<templateId root=\"2.16.840.1.113883.10.20.22.1.2\"/>" + Author +
                         "<component><structuredBody/></component></ClinicalDocument>";

            var ex = Assert.Throws<NotSupportedException>(() => new UniversalParser(ToStream(xml)).GetImportables());
            Assert.Contains("CCDA_R11_HH", ex.Message);
        }
    }
}
