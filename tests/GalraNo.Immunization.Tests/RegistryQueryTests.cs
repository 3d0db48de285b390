using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Web;
using Dravonix.Symphonia3;
using GalraNo.Data;
using Galrano.Rosetta.ImmunizationService;
using Galrano.Rosetta.ImmunizationService.Classes;
using GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta;
using GalraNo.Interfaces.ImmServiceAdmin.ConfigData;
using Xunit;

namespace GalraNo.Immunization.Tests
{
    /// <summary>053: ImmunizationManager.QueryPatient, the VXQ query of a state registry.</summary>
    [Collection("Immunization database")]
    public class RegistryQueryTests
    {
        private static RegistryPerson Patient()
        {
            RegistryPerson person = new RegistryPerson(Guid.Empty, string.Empty);
            person.LastName = "Rivera";
            person.FirstName = "Ana";
            person.BirthDate = new DateTime(2019, 4, 2);
            return person;
        }

        private static QueryResponse Query(RegistryPerson person)
        {
            return LocalDatabase.InConfigFolder(() =>
                new ImmunizationManager().QueryPatient(person, LocalDatabase.RegistryId, LocalDatabase.RegistryName, "00001", "0001", Guid.Empty, 1));
        }

        // The query is built with the HL7 engine (165), whose licence check refuses to start without an installed
        // licence: the query reads the registry's agent settings and then stops there, before anything is sent.
        [Fact]
        public void QueryPatient_ForAConfiguredRegistry_StopsAtTheHl7EngineLicence()
        {
            LocalDatabase.ResetRegistries();
            LocalDatabase.InConfigFolder(() =>
            {
                Configuration.LoadAllAgentSettings(1);
                RegistrySettingsHolder agent = new RegistrySettingsHolder(LocalDatabase.RegistryId.ToString());
                agent.RegistryName = LocalDatabase.RegistryName;
                agent.AgentTransportType = Configuration.TransportType.HTTP;
                agent.UrlForRegistryLogin = "http://127.0.0.1:9/";
                return Configuration.SaveRegistrySettings(1, new List<RegistrySettingsHolder> { agent });
            });

            InvalidKeyException e = Assert.Throws<InvalidKeyException>(() => Query(Patient()));
            Assert.Contains("license", e.Message);
        }

        /// <summary>
        /// QueryPatient once its Symphonia's factory has passed the licence check: the factory as the check leaves it,
        /// the definition loaded from the part's resources as Symphonia loads it, then QueryPatient's own steps.
        /// </summary>
        private static QueryResponse QueryBehindTheLicence(RegistryPerson person)
        {
            return LocalDatabase.InConfigFolder(() =>
            {
                MessageFactory factory = (MessageFactory)FormatterServices.GetUninitializedObject(typeof(MessageFactory));
                FieldInfo warehouse = typeof(MessageFactory).GetField("m_warehouse", BindingFlags.Instance | BindingFlags.NonPublic);
                warehouse.SetValue(factory, Activator.CreateInstance(warehouse.FieldType, true));
                Assembly part = typeof(Symphonia).Assembly;
                foreach (string resource in part.GetManifestResourceNames())
                    if (resource.EndsWith("HL7v25_Eg.pcf"))
                        factory.LoadDefinition(part.GetManifestResourceStream(resource));
                factory.SetOption("http://www.symphonia3.com/edi/replaceCRLFWithSegmentSeparator", true);
                Symphonia symphonia = new Symphonia();
                typeof(Symphonia).GetField("symphoniaFactory", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(symphonia, factory);

                ImmunizationManager.registrySettings = (RegistrySettingsHolder)Configuration.LoadSpecificAgentSettings(1, LocalDatabase.RegistryId);
                ImmunizationManager.registrySettings.InterfaceUserID = "1";
                ImmunizationManager manager = new ImmunizationManager();
                string query = (string)Call(manager, "BuildVXQMessage", person, symphonia);
                string answer = (string)Call(manager, "SendMessage", query, LocalDatabase.RegistryId, Guid.Empty);
                return (QueryResponse)Call(manager, "ProcessResponseMessage", answer, symphonia, person.GalraNoID, "00001", "0001", 1);
            });
        }

        private static object Call(object target, string method, params object[] args)
        {
            try
            {
                return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(target, args);
            }
            catch (TargetInvocationException e)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }

        // Behind the licence: the VXQ^V01 built from the definition the part embeds is posted to the registry, whose
        // VXR^V03 is read back: the registry's id for the patient is kept and its vaccine imported for the patient.
        [Fact]
        public void QueryPatient_BehindTheLicence_ImportsTheVaccinesTheRegistryAnswers()
        {
            string url = "http://127.0.0.1:" + LocalDatabase.FreePort() + "/";
            RegistryPerson person = Patient();
            person.GalraNoID = Guid.NewGuid();
            LocalDatabase.ResetRegistries();
            LocalDatabase.InConfigFolder(() =>
            {
                Configuration.LoadAllAgentSettings(1);
                RegistrySettingsHolder agent = new RegistrySettingsHolder(LocalDatabase.RegistryId.ToString());
                agent.RegistryName = LocalDatabase.RegistryName;
                agent.AgentTransportType = Configuration.TransportType.HTTP;
                agent.UrlForRegistryLogin = url;
                agent.PatientIDTypeOption = "SR";
                return Configuration.SaveRegistrySettings(1, new List<RegistrySettingsHolder> { agent });
            });
            string posted = null;
            using (HttpListener registry = new HttpListener())
            {
                registry.Prefixes.Add(url);
                registry.Start();
                Thread answering = new Thread(() =>
                {
                    HttpListenerContext call = registry.GetContext();
                    using (StreamReader body = new StreamReader(call.Request.InputStream))
                        posted = HttpUtility.ParseQueryString(body.ReadToEnd())["MESSAGEDATA"];
                    byte[] reply = System.Text.Encoding.ASCII.GetBytes(
                        "MSH|^~\\&|REGISTRY|STATE|GALRANO|CLINIC|20260102120000||VXR^V03|R-1|P|2.5\r" +
                        "MSA|AA|Q-1\r" +
                        "QRD|20260102120000|R|I|Q-1|||1^RD|Rivera^Ana|VXI^Vaccine Information^HL70048|^SIIS|T\r" +
                        "PID|1||REG-77^^^STATE^SR||Rivera^Ana||20190402|F\r" +
                        "PV1||R||||||||||||||||||V02^20190101\r" +
                        "ORC|RE||197023\r" +
                        "RXA|0|1|20190601|20190601|08^Hep B^CVX|0.5|mL||||||||LOT-8|20201231|MSD^Merck^MVX||||CP|A\r" +
                        "RXR|IM^Intramuscular^HL70162|LA^Left Arm^HL70163\r");
                    call.Response.OutputStream.Write(reply, 0, reply.Length);
                    call.Response.Close();
                });
                answering.Start();
                try
                {
                    QueryResponse response = QueryBehindTheLicence(person);

                    Assert.True(answering.Join(10000));
                    Assert.StartsWith("MSH|^~\\&|", posted);
                    Assert.Contains("|VXQ^V01|", posted);
                    Assert.Contains("\rQRD|", posted);
                    Assert.Contains("|^Rivera^Ana|VXI^Vaccine Information^HL70048|", posted);
                    Assert.Contains("\rQRF|", posted);
                    Assert.Equal(ImmunizationManager.ResponseType.Vaccines, response.QueryStatus);
                    ImportedVaccineRosettaExtension vaccine = Assert.Single(response.Vaccines);
                    Assert.Equal("08", vaccine.CVXCode);
                    Assert.Equal("V02", vaccine.VFCCode);
                    Assert.Equal(new DateTime(2019, 1, 1), vaccine.VFCDate);
                    using (DatabaseClient db = LocalDatabase.Open())
                    {
                        Assert.Equal("REG-77", db.ExecuteSmartValue("SELECT external_id FROM person_external_xref WHERE person_id = @p AND external_system_id = @r",
                            new SmartParam("@p", person.GalraNoID), new SmartParam("@r", LocalDatabase.RegistryId)).GetString());
                        Assert.Equal("LOT-8", db.ExecuteSmartValue("SELECT substance_lot_nbr FROM imported_immunizations WHERE person_id = @p AND cvx_code = '08'",
                            new SmartParam("@p", person.GalraNoID)).GetString());
                    }
                }
                finally
                {
                    using (DatabaseClient db = LocalDatabase.Open())
                    {
                        db.ExecuteNonQuery("DELETE FROM imported_immunizations WHERE person_id = @p", new SmartParam("@p", person.GalraNoID));
                        db.ExecuteNonQuery("DELETE FROM person_external_xref WHERE person_id = @p", new SmartParam("@p", person.GalraNoID));
                    }
                }
            }
        }

        [Fact]
        public void QueryPatient_ForARegistryWithoutAgent_IsRefused()
        {
            LocalDatabase.ResetRegistries();

            ArgumentException e = Assert.Throws<ArgumentException>(() => Query(Patient()));
            Assert.Contains("Configuration Information not found for selected registry " + LocalDatabase.RegistryName, e.Message);
        }

        [Fact]
        public void QueryPatient_WithoutSearchCriteria_IsRefused()
        {
            Assert.Throws<ArgumentNullException>(() => Query(null));
            Assert.Throws<ArgumentException>(() => Query(new RegistryPerson()));
        }
    }
}
