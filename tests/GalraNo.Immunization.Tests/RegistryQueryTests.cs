using System;
using System.Collections.Generic;
using Dravonix.Symphonia3;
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
