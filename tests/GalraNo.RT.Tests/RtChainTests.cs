using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.RT.ComClient;
using GalraNo.RT.ErrorManager;
using Maint = GalraNo.RT.MaintenanceObject;
using GalraNo.RT.TransactionsObject;
using Xunit;
using Client = GalraNo.RT.Client;

namespace GalraNo.RT.Tests
{
    // The tests share the hub's port, so they run one after another.
    [CollectionDefinition("hub", DisableParallelization = true)]
    public class HubCollection { }

    [Collection("hub")]
    public class TransactionsObjectTests
    {
        [Fact]
        public void EligibilityRequest270_RendersItsXml()
        {
            EligibilityRequest req = new EligibilityRequest();
            req.BHT.ReferenceIdentification = "REF1";
            req.Loop_2000A.Item(1).Loop_2100A.NM1.Name = "ACME HEALTH";
            req.Loop_2000A.Item(1).Loop_2100A.NM1.IdentificationCode = "60054";

            string xml = req.XML;

            Assert.StartsWith("<ELIGIBILITY_REQUEST>", xml);
            Assert.Contains("<REFERENCE_IDENTIFICATION>REF1</REFERENCE_IDENTIFICATION>", xml);
            Assert.Contains("<INFORMATION_SOURCE_LEVEL><HL>", xml);
            Assert.Contains("<LOOP_2100A><INFORMATION_SOURCE_NAME><NM1>", xml);
            Assert.Contains("<NAME>ACME HEALTH</NAME>", xml);
            Assert.Contains("<IDENTIFICATION_CODE>60054</IDENTIFICATION_CODE>", xml);
            Assert.EndsWith("</ELIGIBILITY_REQUEST>", xml);
        }

        [Fact]
        public void EligibilityResponse271_XmlReadsBackIntoTransaction()
        {
            Transaction tx = Hub.EligibilityAnswer("ACME HEALTH", "ISA*00*~");

            string xml = SerializationUtility.ToXml(tx);
            Transaction back = (Transaction)SerializationUtility.FromXml(ref xml, typeof(Transaction));

            Assert.Equal(TransactionType.Eligibility_Response, back.TransactionType);
            EligibilityResponse resp = back.Clearinghouses.FindById("0").EligibilityResponseBatches[0][0];
            Assert.Equal("ACME HEALTH", resp.Loop_2000A[0].Loop_2100A.NM1.Name);
            Assert.Equal("ISA*00*~", resp.X12);
        }

        [Fact]
        public void EligibilityResponse_XmlParsesWithItsFunctionalAcknowledgment()
        {
            EligibilityResponse resp = new EligibilityResponse();
            resp.FunctionalAcknowledgment.X12 = "ISA*00*~";

            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.LoadXml(resp.XML);

            Assert.Equal("ISA*00*~", doc.SelectSingleNode("/ELIGIBILITY_RESPONSE/FUNCTIONAL_ACKNOWLEDGMENT/X12").InnerText);
        }

        [Fact]
        public void ViewReferralRequestBatch_XmlHoldsItsRequests()
        {
            ViewReferralRequestBatch batch = new ViewReferralRequestBatch();
            batch.Append();

            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.LoadXml(batch.XML);

            Assert.NotNull(doc.SelectSingleNode("/VIEW_REFERRAL_REQUEST_BATCH/VIEW_REFERRAL_REQUEST"));
        }

        [Fact]
        public void RaceOrEthnicityComposite_XmlNamesTheRaceCode()
        {
            C056 race = new C056();
            race.RaceOrEthnicityCode = "2106-3";

            Assert.Equal("<RACE_OR_ETHNICITY_CODE>2106-3</RACE_OR_ETHNICITY_CODE>", race.XML);
        }

        [Fact]
        public void ImplementationAcknowledgment_XmlKeepsRawX12WithMarkupCharactersAndNames999()
        {
            const string x12 = "ISA*00*~NM1*PR*2*SMITH & SONS <WEST>~";
            ImplementationAcknowledgment ack = new ImplementationAcknowledgment();
            ack.X12 = x12;

            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.LoadXml(ack.XML);
            Assert.Equal(x12, doc.DocumentElement["X12"].InnerText);
            Assert.Equal("999", doc.SelectSingleNode("//TRANSACTION_SET_IDENTIFIER_CODE").InnerText);
        }

        [Fact]
        public void ReferralServiceLevel_XmlParsesWithSecondReferenceAndMarkupInText()
        {
            // A 4010 new referral gives the 2010F loop no wrapper name of its own.
            LOOP_278_2000F loop = new LOOP_278_2000F(new NewReferralRequest(), X12Item.rtX12Version.VERSION_4010);
            loop.REF2.ReferenceIdentifier = "AUTH-2";
            loop.MSG.FreeFormMessageText = "PT <5 YRS & ALLERGIC";
            loop.Loop_2010F.Item(1).NM1.Name = "SMITH & SONS CLINIC";

            System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
            doc.LoadXml(loop.XML);

            Assert.Equal("AUTH-2", doc.SelectSingleNode("/SERVICE_LEVEL/REF2/REFERENCE_IDENTIFICATION/REFERENCE_IDENTIFIER").InnerText);
            Assert.Equal("PT <5 YRS & ALLERGIC", doc.SelectSingleNode("//FREE_FORM_MESSAGE_TEXT").InnerText);
            Assert.Equal("SMITH & SONS CLINIC", doc.SelectSingleNode("//LOOP_2010F/NM1/INDIVIDUAL_OR_ORGANIZATION_NAME/NAME").InnerText);
        }
    }

    [Collection("hub")]
    public class ErrorManagerTests
    {
        [Fact]
        public void ErrorList_TravelsAsBase64()
        {
            ModifyErrorObject mod = new ModifyErrorObject();
            IEnumerable<ErrorObject> errors = new List<ErrorObject>();
            // Longer than one 9999-byte chunk of the encoder.
            errors = mod.AddError(errors, 0, new string('x', 12000));
            // AddError hands back a lazy sequence, which is encoded as it is.
            errors = mod.AddError(errors, 0, "second");

            string encoded = mod.EncodeErrorObject(errors);
            List<ErrorObject> decoded = mod.DeserializeErrorObject(mod.DecodeErrorObject(encoded)).ToList();

            Assert.Equal(2, decoded.Count);
            Assert.Equal(12000, decoded[0].ErrorDescription.Length);
            Assert.Equal("second", decoded[1].ErrorDescription);
        }

        [Fact]
        public void Error_DescribesItsCode()
        {
            Error err = new Error();
            Assert.Equal("No known error has occurred", err.Description);
            err.LastError = RTError.Response_Not_Available;
            Assert.Equal(42, err.Number);
            Assert.Equal("Requested response is not available at this time", err.Description);
        }
    }

    [Collection("hub")]
    public class ComClientTests
    {
        [Fact]
        public void SubmitRequest_SendsTransactionAndReadsTheHubsAnswer()
        {
            using (RtsHub hub = new RtsHub(Hub.Answer))
            {
                Outbox outbox = new Outbox();
                Transaction tx = Hub.EligibilityQuestion("ACME HEALTH");
                string xml = null;
                int err = 0;

                Transaction resp = (Transaction)outbox.SubmitRequest("db1", tx, ref xml, ref err);

                Assert.Equal(0, err);
                Assert.Equal(TransactionType.Eligibility_Response, resp.TransactionType);
                Assert.Equal("ACME HEALTH", resp.Clearinghouses.FindById("0").EligibilityResponseBatches[0][0].Loop_2000A[0].Loop_2100A.NM1.Name);
            }
        }

        [Fact]
        public void SubmitRequest_ErrAnswerGivesNumberAndBatchId()
        {
            using (RtsHub hub = new RtsHub((m, a) => "Err:44/BATCH-7"))
            {
                Transaction tx = Hub.EligibilityQuestion("ACME HEALTH");
                string xml = null;
                int err = 0;

                Transaction resp = (Transaction)new Outbox().SubmitRequest("db1", tx, ref xml, ref err);

                Assert.Equal(44, err);
                Assert.Equal("BATCH-7", resp.Clearinghouses[0].EligibilityResponseBatches[0].TransactionGUID);
            }
        }

        [Fact]
        public void SubmitRequest_RefusesAnAnswerOfAnotherType()
        {
            NotATransaction.Built = false;
            string answer = RtsHub.Encode(new NotATransaction());
            using (RtsHub hub = new RtsHub((m, a) => answer))
            {
                Transaction tx = Hub.EligibilityQuestion("ACME HEALTH");
                string xml = null;
                int err = 0;

                Transaction resp = (Transaction)new Outbox().SubmitRequest("db1", tx, ref xml, ref err);

                Assert.False(NotATransaction.Built);
                Assert.Same(tx, resp);
                Assert.Equal((int)RTError.TransactionDeserializationFailure, err);
            }
        }

        [Fact]
        public void LoadMaintenanceInfo_ReadsTheHubsAnswer()
        {
            Maint.Maintenance sent = new Maint.Maintenance();
            sent.BillingAccounts.Add(new Maint.BillingAccount { Id = "BA1" });
            Maint.Clearinghouse ch = new Maint.Clearinghouse { Id = "CH1", Batch = true };
            ch.Payers.Add(new Maint.Payer { Id = "P1" });
            sent.MasterClearinghouses.Add(new Maint.MasterClearinghouse { Id = "M1" });
            sent.MasterClearinghouses[0].Clearinghouses.Add(ch);
            using (RtsHub hub = new RtsHub((m, a) => RtsHub.Encode(sent)))
            {
                int err = 0;

                Maint.Maintenance got = new Outbox().LoadMaintenanceInfo("db1", ref err);

                Assert.Equal("BA1", got.BillingAccounts[0].Id);
                Assert.Equal("P1", got.MasterClearinghouses[0].Clearinghouses[0].Payers[0].Id);
            }
        }

        [Fact]
        public void SubmitRequestNew_ErrorListFromHubIsThrown()
        {
            ModifyErrorObject mod = new ModifyErrorObject();
            string errors = mod.EncodeErrorObject(new List<ErrorObject> { new ErrorObject { ErrorNumber = 23, ErrorDescription = "Transaction Type Not Supported" } });
            using (RtsHub hub = new RtsHub((m, a) => errors))
            {
                string xml = null;
                int err = 0;

                CustomException ex = Assert.Throws<CustomException>(() => new Outbox().SubmitRequestNew("db1", Hub.EligibilityQuestion("X"), ref xml, ref err));

                Assert.Contains("Transaction Type Not Supported", ex.Message);
                Assert.Equal(23, err);
            }
        }

        [Fact]
        public void RetrieveBatchResponse_EmptyAnswersGiveAnError()
        {
            using (RtsHub hub = new RtsHub((m, a) => ""))
            {
                int err = 0;

                new Outbox().RetrieveBatchResponse("db1", "B1", 0, new Transaction(), ref err);

                Assert.Equal((int)RTError.TxSendEmptyStringFailure, err);
            }
        }

        [Fact]
        public void GetBatchStatus_PendingAndUnreachableHub()
        {
            int err = 0;
            using (RtsHub hub = new RtsHub((m, a) => "-2"))
            {
                Assert.Equal(-2, new Outbox().GetBatchStatus("db1", "B1", ref err));
                Assert.Equal((int)RTError.Response_Not_Available, err);
            }
            // No hub: the request fails, reported as an RTC internal error (8), which callers retry.
            new Outbox().GetBatchStatus("db1", "B1", ref err);
            Assert.Equal(8, err);
        }
    }

    [Collection("hub")]
    public class ClientTests
    {
        [Fact]
        public void Eligibility_SubmitFillsTheResponseBatch()
        {
            using (RtsHub hub = new RtsHub(Hub.Answer))
            {
                Client.Transaction client = new Client.Transaction();
                Client.EligibilityRequest req = new Client.EligibilityRequest();
                req.Transaction.Loop_2000A.Item(1).Loop_2100A.NM1.Name = "ACME HEALTH";
                int err = 0;
                Assert.True(client.EligibilityRequestBatch.Add(req, "60054", ref err));

                bool ok = client.SubmitRequest(Client.rtTransactionType.Eligibility, false, "0001", "db1", "user1", "User One", ref err);

                Assert.True(ok, "error " + err);
                Assert.Equal(new[] { "SubmitRequest" }, hub.Calls);
                Assert.Equal(1, client.EligibilityResponseBatch.Count);
                Assert.Equal("ACME HEALTH", client.EligibilityResponseBatch.Item(1).Transaction.Loop_2000A[0].Loop_2100A.NM1.Name);
                Assert.Equal("ISA*ANSWER~", client.X12);
            }
        }

        [Fact]
        public void SubmitRequest_RefusesBadCallsBeforeTheHub()
        {
            using (RtsHub hub = new RtsHub(Hub.Answer))
            {
                Client.Transaction client = new Client.Transaction();
                client.EligibilityRequestBatch.Batch = true;
                int err = 0;
                client.EligibilityRequestBatch.Add(new Client.EligibilityRequest(), "P", ref err);
                client.EligibilityRequestBatch.Add(new Client.EligibilityRequest(), "P", ref err);

                // Two requests may not go as one real-time (non-batch) request.
                Assert.False(client.SubmitRequest(Client.rtTransactionType.Eligibility, false, "0001", "db1", "user1", "U", ref err));
                Assert.Equal((int)RTError.Max_Number_Elements_Allowed_Reached, err);

                err = 0;
                Assert.False(client.SubmitRequest(Client.rtTransactionType.Eligibility, true, "0001", "", "user1", "U", ref err));
                Assert.Equal((int)RTError.Database_ID_Missing_or_Invalid, err);

                Assert.Empty(hub.Calls);
            }
        }

        [Fact]
        public void SingleRequestBatch_RefusesASecondItem()
        {
            Client.Transaction client = new Client.Transaction();
            int err = 0;
            Assert.True(client.EligibilityRequestBatch.Add(new Client.EligibilityRequest(), "P", ref err));
            Assert.False(client.EligibilityRequestBatch.Add(new Client.EligibilityRequest(), "P", ref err));
            Assert.Equal(22, err);
        }
    }

    /// <summary>A serializable type that no RTS answer holds; notes when it is built.</summary>
    [Serializable]
    internal sealed class NotATransaction
    {
        public static bool Built;

        [System.Runtime.Serialization.OnDeserialized]
        private void OnDeserialized(System.Runtime.Serialization.StreamingContext context)
        {
            Built = true;
        }
    }

    /// <summary>What the hub answers in these tests, made from what it receives.</summary>
    internal static class Hub
    {
        public static Transaction EligibilityQuestion(string payerName)
        {
            Transaction tx = new Transaction();
            tx.TransactionType = TransactionType.Eligibility;
            Clearinghouse ch = new Clearinghouse();
            ch.Id = "0";
            tx.Clearinghouses.Add(ch);
            ch.EligibilityRequestBatches.Append();
            ch.EligibilityRequestBatches[0].Append();
            ch.EligibilityRequestBatches[0][0].Loop_2000A.Item(1).Loop_2100A.NM1.Name = payerName;
            return tx;
        }

        public static Transaction EligibilityAnswer(string payerName, string x12)
        {
            Transaction tx = new Transaction();
            tx.TransactionType = TransactionType.Eligibility_Response;
            Clearinghouse ch = new Clearinghouse();
            ch.Id = "0";
            tx.Clearinghouses.Add(ch);
            ch.EligibilityResponseBatches.Append();
            EligibilityResponseBatch batch = ch.EligibilityResponseBatches[0];
            batch.TransactionGUID = Guid.NewGuid().ToString();
            batch.X12 = x12;
            batch.Append();
            batch[0].Loop_2000A.Item(1).Loop_2100A.NM1.Name = payerName;
            batch[0].X12 = x12;
            return tx;
        }

        /// <summary>SubmitRequest: a 271 for the payer named in the 270 it was sent.</summary>
        public static string Answer(string method, Dictionary<string, string> args)
        {
            if (method != "SubmitRequest" && method != "SubmitRequestNew")
                return "Err:" + (int)RTError.WebService_Error;
            Transaction question = (Transaction)RtsHub.Decode(args["encodedTransaction"]);
            string payer = question.Clearinghouses.FindById("0").EligibilityRequestBatches[0][0].Loop_2000A[0].Loop_2100A.NM1.Name;
            return RtsHub.Encode(EligibilityAnswer(payer, "ISA*ANSWER~"));
        }
    }
}
