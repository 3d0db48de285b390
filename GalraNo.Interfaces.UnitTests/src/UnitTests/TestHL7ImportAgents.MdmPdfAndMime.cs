/*
 * NUnit tests that feed HL7 MDM^T02 messages to an existing document-import agent, where each OBX
 * carries an encapsulated (ED) MIME body. Each test follows the same order: initialize the agent,
 * assign the message, create a matching patient and encounter, change a document setting, run the
 * agent, restore that setting, and then assert on the agent's metrics. The first test also checks
 * the stored document descriptions. The agent and message are held in shared fields of this
 * partial class, which derives from the import/export test base.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Proxy;
using GalraNo.Interfaces.UnitTest;
using GalraNo.EMR.Controls;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {

        /// <summary>
        /// Imports a single-part MIME body that holds a base64 PDF. It checks that both runs
        /// succeed and that the document's descriptions come from the TXA file name.
        /// </summary>
        [Test]
        public void Run_MDMT02_PDF() {
            // Each test re-initializes the agent, so option changes and metrics from another test
            // are not carried into this one.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // The header's version field is 2.3. The OBX value type is ED, and its fifth field is
            // a whole MIME document with lines joined by the HL7 \.br\ line-break escape. The
            // Content-Type here is a bare "multipart" with one attachment part. The last TXA field
            // holds the name asserted below, "CT PELVIS WITH CONTRAST_LongName.pdf".
            message =
@"MSH|^~\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3
PID|1|4|4||<LastName>^Run_MDMT02_ED^B^||<DOB>|||||||||||||||||||||||
PV1|1|||||||||||||||||||||||||||||||||||||||||||
TXA|1|PDF||20110912115500||||||||20720511||||CT PELVIS WITH CONTRAST_LongName.pdf
OBX|1|ED|||^multipart^^^Message-ID: 5e46d9ce-0c6a-412f-87da-a09c0205090d\.br\Date: Wed, 29 Jun 2011 15:14:14 GMT\.br\Mime-Version: 1.0\.br\Content-Type: multipart;\.br\	boundary=""part_b7f547e7_2747_4b5c_abde_ab10541be475""\.br\\.br\--part_b7f547e7_2747_4b5c_abde_ab10541be475\.br\Content-Transfer-Encoding: base64\.br\Content-Type: application/pdf;\.br\	name=""5e46d9ce-0c6a-412f-87da-a09c0205090d.pdf""\.br\Content-Disposition: attachment;\.br\	filename=""5e46d9ce-0c6a-412f-87da-a09c0205090d.pdf""\.br\\.br\JVBERi0xLjQKJeLjz9MKNCAwIG9iaiA8PC9MZW5ndGggMTY3OS9GaWx0ZXIvRmxhdGVEZWNvZGU+\.br\PnN0cmVhbQp4nI1YXW/iShJ951eUtLvSjEQ67Ta2MW8OIQn3DiQDzsy92uxDx26gr4ybsU0+7mr/\.br\+1a5QwIkM7YiJQa7qk5VnTrVzo/OWdzhEIQC4rQzijtfOz86nHE38OCxI+A3vPlXx+Ew6fz7PxzS\.br\jutD4Pmw7niBvcrqK9dnvIfX7sGlvb/qfO/k6Id+iiUFPL1wwMHHHIgXHae+gV+EPgtDCFyP7ON1\.br\59O30TS+nUUwvI7mMYwn0eV4evk5/otw1l4EOPzIi3AFc1wIHIdhCuSl59MToy+jm6vr6Qhm5wzm\.br\t+N4hLaiyZnPmQMB58w7QNQdRhC6nLtN9vhN3we/HzLXrR3EKlOblckV3H3qc+/us9/rnQToCk7h\.br\Qj4dfNtzg33/znv/vR4THvjCYaHFF82iy+tpF6JZfHU7a7B2+wHrOfvm8e3Z2bwLv40uLmajP7sw\.br\YeesHQTuMK9f+5jMpgPgnPddJxD9lhB4wFzbrb7jwHdW9+tyFt1cYb/a+fBCjyERycc/olagvb7D\.br\nKC2OL8+GyABe6EjhNfO2PeZF9bGc/U0gElLlHtm0TSO4Ca6/bLjk8/bhfaEBS0rBWYBc1U86ERh\.br\1f1T4ZwKjiWUFTjeQDgtUb14vCFmDnYk9IR34juOaAfKrT2Rl9GTXA+gwSrwmHNgdffp23B89xkm\.br\OPDT0fB3+A7R9By+X7cLLzzWtyM2vJ7GMxSMlqm7DvMt+3H+DnIX3rE+iIPAAnoBZz1L+9Ef0WQ8\.br\jeLxNdL/LYdxfGXTwIvr2xh24GA8PR8PXx6P7nNTrGWmq2colcrB5E2BvYBxS6NCJSqvYJtVhSzN\.br\Nk+hrLbpM5yAepDZljjyqKsVYgKZL7VZFnLNCMfwy+0cw8+R+AwmJlUFPpsRggdVkD4F/KTP/3X3\.br\uQlLz2V2inJZFOZR50vQJeSmUinoHKqVglSXlcyg0MtVBYlZr00OiSxMpVOQRaWKZ2Ksrkq414tt\.br\kchKm7wL6qlSeUoOtxt0VZna2aYwTxrL1YTL5cy13LJx0YEqcoQhsUjkuv5wAEOrErVnpUoFC11H\.br\LvFGHfJe3mNxtnmywjJiZo8rbBSmssH7KVhoTYhw54XiV11jIHA7YW6ZKsBgH/AKEWb6Hj+/pP+L\.br\IqJtZlMtCrXcZrIgSlWmCRd3dwuuri/WYbOi2BgFi74tdm3cVR5WMluQ9LzhGaKEreUzFGpTYPkw\.br\t7XO62clPlSYMsGUEGoCtoAlawDlhpwUgkC5DL6oRQWpQZ8SXWNhKnVPAF/IUz6XlVp3QZaQqjIp\.br\sF4p3KvMPBLVJzfRbDynSUOF5P1TPBtAU3TfZa6d7Hg0vJqOv96OBsQMJI4kFERQeMR4WK0FTi/G\.br\21Y6038TWyu9VidmcbKw3ahWhdkuV3W1jukGxAOct7QJUC+k0xEBMvmBp72JqbkLqaykhWbKinqW\.br\qLIkfCVhm4xvoFLJKtc/tsoaYMOQiFTYfZFoAoTnPLtuaZxqqzowjUuhHrR6VCkDl0OSEFPG32oy\.br\IdurGptMiR9lnXpzN3jI+nZwLkg4p5dz24xfCQpqUFnXnzTtZaSQx6X+W2H9pC1ihryyRXjP+gZQ\.br\As+rPTs1B5PwUzQyK80bpNcR7aKU6GTVbnqaMPVdxu3Q7MaMksOWYPz1Bxrv85OANB7etPslmRaS\.br\TbuqCZAfMt/S5GMxNxhA56evynIk1cf6Ns6ROam26+GjhFouLeH5TBxvrXK7xIrR2pLVHrhDoft4\.br\cTy3XBtNsHqC9e2Uf7Rf4Kdr47XJhcpQCh4U2CPF6/KgIV2gHiL/l4S+PmesTdG0s4QImSWUJQQx\.br\N98rBx5iat8j/EvnDLNFnVZYBY0HDwp4kuk19gvLm6kS21bWoe3M0fS9cKt7sJ6bQOEidZxXVn24\.br\x0FuNkrWW/O+PiYfFeQd2BJ/lfQgVUgvdEKCuEcOQt2EiwsWWJ2qJQU7Qe1akd7ZZJtWmK3LR7x7\.br\Z0D6ZtbqcSWrBlgOvX9apdoYU2R2cvd1ByuUbhXVCp3rhUxQFGdHTNpnjy7fCASvxKCS1uTA2w+0\.br\c5qOaA6+BYSWXbt2INvluy4sTEKURf0wpd4R6PB8Hx679gXzrPCMkJ7oMNVyifZ0BEGZNQW5xblI\.br\aDsiLwfYvcB3BS7ZpjcOykQwW9A5wsT5PHsewO9ygyeOhy7MK1SjHCbn9RuZsG9k3BngabSFa9x1\.br\3Dn2/c//Uj1UIf7XwgW+CfviZx7cVw/0r56vnf8DzNYOHgplbmRzdHJlYW0KZW5kb2JqCjEgMCBv\.br\Ymo8PC9QYXJlbnQgNSAwIFIvQ29udGVudHMgNCAwIFIvVHlwZS9QYWdlL1Jlc291cmNlczw8L1By\.br\b2NTZXQgWy9QREYgL1RleHQgL0ltYWdlQiAvSW1hZ2VDIC9JbWFnZUldL0ZvbnQ8PC9GMSAyIDAg\.br\Ui9GMiAzIDAgUj4+Pj4vTWVkaWFCb3hbMCAwIDYxMiA3OTJdPj4KZW5kb2JqCjIgMCBvYmo8PC9C\.br\YXNlRm9udC9UaW1lcy1Cb2xkL1R5cGUvRm9udC9FbmNvZGluZy9XaW5BbnNpRW5jb2RpbmcvU3Vi\.br\dHlwZS9UeXBlMT4+CmVuZG9iagozIDAgb2JqPDwvQmFzZUZvbnQvVGltZXMtUm9tYW4vVHlwZS9G\.br\b250L0VuY29kaW5nL1dpbkFuc2lFbmNvZGluZy9TdWJ0eXBlL1R5cGUxPj4KZW5kb2JqCjUgMCBv\.br\Ymo8PC9UeXBlL1BhZ2VzL0NvdW50IDEvS2lkc1sxIDAgUl0+PgplbmRvYmoKNiAwIG9iajw8L1R5\.br\cGUvQ2F0YWxvZy9QYWdlcyA1IDAgUj4+CmVuZG9iago3IDAgb2JqPDwvUHJvZHVjZXIoaVRleHQg\.br\Mi4wLjggXChieSBsb3dhZ2llLmNvbVwpKS9Nb2REYXRlKEQ6MjAxMTA2MjIwMDE2NDItMDcnMDAn\.br\KS9DcmVhdGlvbkRhdGUoRDoyMDExMDYyMjAwMTY0Mi0wNycwMCcpPj4KZW5kb2JqCnhyZWYKMCA4\.br\CjAwMDAwMDAwMDAgNjU1MzUgZiAKMDAwMDAwMTc2MiAwMDAwMCBuIAowMDAwMDAxOTI3IDAwMDAw\.br\IG4gCjAwMDAwMDIwMTUgMDAwMDAgbiAKMDAwMDAwMDAxNSAwMDAwMCBuIAowMDAwMDAyMTA0IDAw\.br\MDAwIG4gCjAwMDAwMDIxNTQgMDAwMDAgbiAKMDAwMDAwMjE5OCAwMDAwMCBuIAp0cmFpbGVyCjw8\.br\L1Jvb3QgNiAwIFIvSUQgWzxhODMyYzg1OGY0OTdmZmMyZmNlNzliMTQyZjA2NmJmND48MThmMjhi\.br\N2Y1ZjJmYjkzOWIxZTIwOTA0YWYyMTdkZjk+XS9JbmZvIDcgMCBSL1NpemUgOD4+CnN0YXJ0eHJl\.br\ZgoyMzI5CiUlRU9GCg==\.br\--part_b7f547e7_2747_4b5c_abde_ab10541be475--\.br\
";



        // The first name "Run_MDMT02_ED" matches the second component of PID-5, so the agent can
        // find this patient. The encounter is created so the document has a visit to attach to.
        System.Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02_ED", false);
            DBHelpers.AddEncounter(agentInfo, patientId);
            // The returned value is the setting before "1" was written. It is kept so the same
            // call can put it back after the runs.
            string origContentField = DBHelpers.SaveDocumentAsBlob("1");
            // These options are keyed by string and set to the base class's NGValue_* constants
            // before any run. Setting them afterwards would leave them unapplied to the messages
            // this test checks.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            agentInfo.Options["Archive_Document"] = NGValue_Yes;
            agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
            agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
            agentInfo.Options["Link_Document_To_Order"] = NGValue_No;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            // The agent is called with no arguments, so its input comes from the agentInfo and
            // message fields assigned above.
            RunAgent();  //once for ED
            RunAgent();  //once for txa content
            // The setting is restored before any assertion, so a failed assertion does not leave
            // the changed value behind for later tests.
            DBHelpers.SaveDocumentAsBlob(origContentField);
            // Two successes are expected, one per run. Together with a holding-tank count of zero,
            // this shows neither pass sent the message aside.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            
            // Row 0 is the only row read, so the check relies on this fresh patient having exactly
            // the one imported document first.
            SmartDataTable imgDoc = DBHelpers.GetPatientImageDocumentAndBinaryDescriptionsByPersonId(patientId);
            // The image description is the TXA file name with " 1" appended, giving "CT PELVIS
            // WITH CONTRAST_LongName.pdf 1".
            Assert.IsTrue(imgDoc[0]["image_desc"].ToString() == "CT PELVIS WITH CONTRAST_LongName.pdf 1");
            // The binary description is the same file name with its ".pdf" extension dropped: "CT
            // PELVIS WITH CONTRAST_LongName.pdf" becomes "CT PELVIS WITH CONTRAST_LongName".
            Assert.IsTrue(imgDoc[0]["binarydescription"].ToString() == "CT PELVIS WITH CONTRAST_LongName");   
        }


        /// <summary>
        /// Imports a multipart/mixed body that has a plain-text part ahead of a base64 attachment.
        /// It checks that one run succeeds without using the holding tank.
        /// </summary>
        [Test]
        public void Run_MDMT02_ED_MultiPartMime() {
            // This uses the same agent as the PDF test, but it gets none of that test's extra
            // options apart from the patient-match flag set below.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // The header's version field is 2.2, and PV1 supplies a location and a provider. The
            // MIME body declares multipart/mixed with a quoted boundary and has two parts: a 7bit
            // text/plain part, then an application/msword part whose attachment name ends in .rtf.
            // The closing boundary has the extra "--" suffix. The OBX field is followed by empty
            // fields up to the end of the segment.
            message =
@"MSH|^~\&|STATCONN|J|HIS||20071205153258||MDM^T02|20071205152735DOEJA|P|2.2|
PID|1|4|4||<LastName>^Run_MDMT02_ED^B^||<DOB>|||||||||||||||||||||||
PV1|1||MainOffice||||<Provider>||||||||||||||||||||||||||||||||||||||||||||
TXA||||200805281223||||||||4527444E-692A-4D34-84FA-96F533BD06DB||||UnitTests
OBX|0001|ED|||^multipart^^^MIME-Version: 1.0\.br\Content-Type: multipart/mixed; boundary=""----com.itranscription.www----d79009486d902d491cc6c632bab069db""\.br\\.br\\.br\------com.itranscription.www----d79009486d902d491cc6c632bab069db\.br\Content-Type: text/plain; charset=UTF-8\.br\Content-Transfer-Encoding: 7bit\.br\\.br\This is the text portion of the MIME/multipart object.  The word document follows.\.br\\.br\------com.itranscription.www----d79009486d902d491cc6c632bab069db\.br\Content-Type: application/msword; name=""9DHD.Duck.Daffy.08092006.LET.0.rtf""\.br\Content-Transfer-Encoding: base64\.br\Content-Disposition: attachment; filename=""9DHD.Duck.Daffy.08092006.LET.0.rtf""\.br\X-Attachment-Id: f_f1hf1vfa1\.br\\.br\e1xydGYxXGFuc2lcYW5zaWNwZzEyNTJcZGVmZjAKe1xmb250dGJsCntcZjBcZm5pbFxmY2hhcnNldDBcZnBycTBcZnR0cnVldHlwZSBBcmlhbDt9CntcZjFcZm5pbFxmY2hhcnNldDBcZnBycTBcZnR0cnVldHlwZSBCaXRzdHJlYW0gQ2hhcnRlcjt9CntcZjJcZm5pbFxmY2hhcnNldDBcZnBycTBcZnR0cnVldHlwZSBCb29rbWFuO30Ke1xmM1xmbmlsXGZjaGFyc2V0MFxmcHJxMFxmdHRydWV0eXBlIENvdXJpZXI7fQp7XGY0XGZuaWxcZmNoYXJzZXQwXGZwcnEwXGZ0dHJ1ZXR5cGUgQ291cmllciBOZXc7fQp7XGY1XGZuaWxcZmNoYXJzZXQwXGZwcnEwXGZ0dHJ1ZXR5cGUgQ2VudHVyeSBTY2hvb2xib29rO30Ke1xmNlxmbmlsXGZjaGFyc2V0MFxmcHJxMFxmdHRydWV0eXBlIERpbmdiYXRzO30Ke1xmN1xmbmlsXGZjaGFyc2V0MFxmcHJxMFxmdHRydWV0eXBlIEdvdGg7fQp7XGY4XGZuaWxcZmNoYXJzZXQwXGZwcnEwXGZ0dHJ1ZXR5cGUgTmltYnVzIFNhbnM7fQp7XGY5XGZuaWxcZmNoYXJzZXQwXGZwcnEwXGZ0dHJ1ZXR5cGUgUGFsbGFkaW87fQp7XGYxMFxmbmlsXGZjaGFyc2V0MFxmcHJxMFxmdHRydWV0eXBlIFN0YW5kYXJkIFN5bWJvbDt9CntcZjExXGZuaWxcZmNoYXJzZXQwXGZwcnEwXGZ0dHJ1ZXR5cGUgU3ltYm9sO30Ke1xmMTJcZm5pbFxmY2hhcnNldDBcZnBycTBcZnR0cnVldHlwZSBUaW1lcyBOZXcgUm9tYW47fQp7XGYxM1xmbmlsXGZjaGFyc2V0MFxmcHJxMFxmdHRydWV0eXBlIFRpbWVzIE5ldyBSb21hbjt9Cn0Ke1xjb2xvcnRibApccmVkMFxncmVlbjBcYmx1ZTA7ClxyZWQwXGdyZWVuMFxibHVlMjU1OwpccmVkMFxncmVlbjI1NVxibHVlMjU1OwpccmVkMFxncmVlbjI1NVxibHVlMDsKXHJlZDI1NVxncmVlbjBcYmx1ZTI1NTsKXHJlZDI1NVxncmVlbjBcYmx1ZTA7ClxyZWQyNTVcZ3JlZW4yNTVcYmx1ZTA7ClxyZWQyNTVcZ3JlZW4yNTVcYmx1ZTI1NTsKXHJlZDBcZ3JlZW4wXGJsdWUxMjg7ClxyZWQwXGdyZWVuMTI4XGJsdWUxMjg7ClxyZWQwXGdyZWVuMTI4XGJsdWUwOwpccmVkMTI4XGdyZWVuMFxibHVlMTI4OwpccmVkMTI4XGdyZWVuMFxibHVlMDsKXHJlZDEyOFxncmVlbjEyOFxibHVlMDsKXHJlZDEyOFxncmVlbjEyOFxibHVlMTI4OwpccmVkMTkyXGdyZWVuMTkyXGJsdWUxOTI7Cn0KXGtlcm5pbmcwXGNmMFx2aWV3a2luZDFccGFwZXJ3MTIyNDBccGFwZXJoMTU4NDBcbWFyZ2wxNDQwXG1hcmdyMTQ0MFx3aWRvd2N0bApcc2VjdGRcc2Jrbm9uZVxjb2xzeDM2MApccGFyZHtcY2YwXGYxM1xmczI0XGIgQ09OU1VMVEFUSU9OL0gmUH0KXHBhcmR7XGNmMFxmMTNcZnMyNFxiIERBVEV9e1xjZjBcZjEzXGZzMjQgOiAgQXVndXN0IDMsIDIwMDYKXHBhcmR7XGNmMFxmMTNcZnMyNCB9ClxwYXJke1xjZjBcZjEzXGZzMjRcYiBSRUZFUlJJTkcgUEhZU0lDSUFOfXtcY2YwXGYxM1xmczI0IDogIE1pY2tleSBNb3VzZSwgTS5ELgpccGFyZHtcY2YwXGYxM1xmczI0IH0KXHBhcmR7XGNmMFxmMTNcZnMyNFxiIFJFQVNPTiBGT1IgVklTSVR9e1xjZjBcZjEzXGZzMjQgOiAgQnJpZ2h0IHJlZCBibG9vZCBwZXIgcmVjdHVtLgpccGFyZHtcY2YwXGYxM1xmczI0IH0KXHBhcmR7XGNmMFxmMTNcZnMyNFxiIEhJU1RPUlkgT0YgUFJFU0VOVCBJTExORVNTfXtcY2YwXGYxM1xmczI0IDogIFRoZSBwYXRpZW50IGlzIGEgcGxlYXNhbnQgNTAteWVhci1vbGQgZ2VudGxlbWFuIHdobyBpcyByZWZlcnJlZCBmb3IgYnJpZ2h0IHJlZCBibG9vZCBwZXIgcmVjdHVtLiAgSGUgZmVlbHMgdGhhdCBoZSBoYXMgYSBidXN0ZWQgdmVpbiBpbiBoaXMgcmVjdHVtIGFuZCBoZSBoYXMgcmVjdGFsIHByb2JsZW1zIGZvciB5ZWFycy4gIEhpcyBsYXN0IGNvbG9ub3Njb3B5IHdhcyBhcHByb3hpbWF0ZWx5IDE1IHllYXJzIGFnbyBhdCBFbWFudWVsIEhvc3BpdGFsLiAgSGlzIHJlY3RhbCBibGVlZGluZyBpcyBwYWlubGVzcyBhbmQgaGUgZGVuaWVzIGFueSBwcm9sYXBzaW5nIHRpc3N1ZS4gIEhlIGRvZXMsIGhvd2V2ZXIsIGhhdmUgZGlmZmljdWx0eS4gIEhlIGZlZWxzIHRoYXQgaGUgaXMgY29uc3RpcGF0ZWQgYW5kIGhhcyBkaWZmaWN1bHQgdGltZSBlbXB0eWluZyBoaXMgcmVjdHVtLiAgSGUgdXNlcyBzZXZlcmFsIHN1cHBvc2l0b3JpZXMgZWFjaCBkYXkgYW5kIGlzIHRoZW4gYWJsZSB0byBoYXZlIGEgYm93ZWwgbW92ZW1lbnQgd2l0aG91dCBhbnkgc3RyYWluaW5nLiAgSWYgaGUgZG9lcyBub3QgdXNlIHN1cHBvc2l0b3JpZXMsIGhlIGhhcyBzaWduaWZpY2FudCBzdHJhaW5pbmcgYW5kIGhhcyBhIDMtNCBkYXkgbGFwc2UgYmV0d2VlbiBib3dlbCBtb3ZlbWVudHMuICBIZSBub3RpY2VzIHRoYXQgaGUgZG9lcyBoYXZlIHNvbWUgcGFpbmxlc3MgcmVjdGFsIGJsZWVkaW5nIGludG8gaGlzIHVuZGVyY2xvdGhlcyBhcyB3ZWxsIGFzIHdpdGggYm93ZWwgbW92ZW1lbnRzLiAgSGUgYWxzbyBzdGF0ZXMgdGhhdCBoaXMgc3RvbWFjaCBibG93cyB1cCB3aGVuIGhlIGVhdHMgZm9vZCBhbmQgaGUgZmVlbHMgc29tZSBwcmVzc3VyZS4gIFRoaXMgcHJlc3N1cmUgaXMgcmVsaWV2ZWQgd2l0aCBkZWZlY2F0aW9uLiAgSGUgaGFzIHRyaWVkIENvbGFjZSBiZWZvcmUsIHdoaWNoIGdpdmVzIGhpbSBjcmFtcHMsIGZpYmVyIGRpZCBub3Qgd29yaywgYW5kIG1pbGsgb2YgbWFnbmVzaWEgc2VlbXMgdG8gd29yc2VuIGhpcyBibGVlZGluZy4gIEhpcyBhYmRvbWluYWwgcGFpbiBpcyBjb25zdGFudCB3aXRoIHNvbWUgaW50ZXJtaXR0ZW50IGNyYW1weSBuYXR1cmVzIHRvIGl0Lgo=\.br\\.br\------com.itranscription.www----d79009486d902d491cc6c632bab069db--\.br\\.br\|||||||||||||";



        // The patient is set up the same way as in the PDF test, with the same first name as PID-5
        // and one encounter. That lets both messages resolve to a freshly added patient.
        System.Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02_ED", false);
            DBHelpers.AddEncounter(agentInfo, patientId);
            // The original setting is saved here and written back after the run, the same pattern
            // as the PDF test.
            string origContentField = DBHelpers.SaveDocumentAsBlob("1");
            // Only the patient-match option is changed here. All other agent options keep whatever
            // values the initialized agent already has.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // There is a single run here, unlike the PDF test, so the expected success count below
            // is one.
            RunAgent();
            // Putting the setting back before asserting keeps it from leaking into other tests
            // even when an assertion here fails.
            DBHelpers.SaveDocumentAsBlob(origContentField);
            // One success with an empty holding tank shows the text part did not stop the
            // attachment from being imported. This test does not check document rows.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

    }
}
