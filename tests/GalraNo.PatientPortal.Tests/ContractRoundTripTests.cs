using System.IO;
using System.Runtime.Serialization;
using System.Xml;
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.Medication;
using GalraNo.PatientPortal.Contract.PHR;
using Xunit;

namespace GalraNo.PatientPortal.Tests
{
    public class ContractRoundTripTests
    {
        // A portal of a newer version sends a data point with a member this contract does not know:
        // an extensible contract keeps it and hands it on when it is sent again.
        [Fact]
        public void UnknownMemberFromNewerSenderSurvivesRoundTrip()
        {
            const string ns = "http://www.galrano.com/PatientPortal";
            string newer =
                "<CcdDataPoint xmlns=\"" + ns + "\" xmlns:a=\"http://schemas.microsoft.com/2003/10/Serialization/Arrays\">" +
                "<ColumnName>Result</ColumnName>" +
                "<ColumnValues><a:string>4.5</a:string></ColumnValues>" +
                "<DataPoint>HbA1c</DataPoint>" +
                "<Units>%</Units>" +
                "</CcdDataPoint>";
            var serializer = new DataContractSerializer(typeof(CcdDataPoint));

            CcdDataPoint point;
            using (var reader = XmlReader.Create(new StringReader(newer)))
                point = (CcdDataPoint)serializer.ReadObject(reader);

            Assert.Equal("HbA1c", point.DataPoint);
            Assert.Equal("4.5", Assert.Single(point.ColumnValues));

            var written = new StringWriter();
            using (var writer = XmlWriter.Create(written))
                serializer.WriteObject(writer, point);

            Assert.Contains("<Units>%</Units>", written.ToString());
        }

        // The medication details a practice sends to the portal carry the persons of the account, whose medications
        // may be renewed.
        [Fact]
        public void MedicationDetailsReachTheReceiverWithTheirPersons()
        {
            var serializer = new DataContractSerializer(typeof(PracticeMedicationDetails));
            var sent = new PracticeMedicationDetails { MedPerson = new[] { new Person { PersonId = System.Guid.NewGuid(), PersonName = "Ann Lee" } } };

            var stream = new MemoryStream();
            serializer.WriteObject(stream, sent);
            stream.Position = 0;
            var received = (PracticeMedicationDetails)serializer.ReadObject(stream);

            Assert.NotNull(received.MedPerson);
            Assert.Equal("Ann Lee", Assert.Single(received.MedPerson).PersonName);
        }
    }
}
