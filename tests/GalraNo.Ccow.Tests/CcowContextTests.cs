using System;
using GalraNo.Ccow;
using GalraNo.Ccow.Basic;
using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.Ccow.Tests
{
    public class CcowContextTests
    {
        // A passcode of the form the context manager takes: 128 to 256 letters, digits, '-' or '_'.
        private static readonly string Passcode = new string('7', 128);

        private static DatabaseClient Open()
        {
            lock (typeof(CcowContextTests))
            {
                if (InstanceMgr.ProcessInstance == null)
                    InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Ccow.Tests"));
                return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
            }
        }

        /// <summary>A patient of the current enterprise and practice, known by person number.</summary>
        private static string NewPerson(int personNumber)
        {
            string personId = Guid.NewGuid().ToString().ToUpper();
            using (DatabaseClient client = Open())
            {
                client.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, other_id_number) VALUES (@id, @ent, @prac, @nbr, NULL)",
                    new SmartParam("@id", personId), new SmartParam("@ent", CcowHelper.LastEnterprise),
                    new SmartParam("@prac", CcowHelper.LastPractice), new SmartParam("@nbr", personNumber));
            }
            return personId;
        }

        private static CcowHelper Joined(enumCcowHelperProduct product)
        {
            Open().Dispose();
            CcowHelper helper = new CcowHelper(product, new CcowConfiguration());
            helper.Join(Passcode);
            return helper;
        }

        [Fact]
        public void PatientSetByOneApplicationIsReadBackByAnother()
        {
            int personNumber = new Random().Next(100000, 999999);
            string personId = NewPerson(personNumber);
            CcowHelper epm = Joined(enumCcowHelperProduct.EPM);
            CcowHelper emr = Joined(enumCcowHelperProduct.EMR);
            bool emrTold = false;
            emr.CommittedContextChange += (s, e) => emrTold = true;

            Assert.Equal(enumCcowConnectionState.Idle, epm.ConnectionState);
            Assert.Equal(enumCcowSetContextResult.Commit, epm.Patient.SetContextByPersonId(personId));

            Assert.True(emrTold);
            Assert.Equal(personNumber.ToString(), emr.Patient.IdValue);
            Assert.Equal(personId, emr.Patient.PersonId);
            Assert.Equal(personId, epm.Patient.PersonId);
        }

        [Fact]
        public void SuspendedApplicationCannotSetTheContext()
        {
            CcowHelper epm = Joined(enumCcowHelperProduct.EPM);
            epm.Suspend();

            Assert.Equal(enumCcowConnectionState.Suspended, epm.ConnectionState);
            CcowException e = Assert.Throws<CcowException>(() => epm.Patient.SetContext("12345"));
            Assert.Contains("not participating", e.Message);
        }

        [Fact]
        public void UnknownPersonIsNotSentToTheContext()
        {
            CcowHelper epm = Joined(enumCcowHelperProduct.EPM);

            CcowException e = Assert.Throws<CcowException>(() => epm.Patient.SetContextByPersonId(Guid.NewGuid().ToString()));
            Assert.Contains("Could not find person id", e.Message);
        }

        [Fact]
        public void OptionsOfANewInstallationAreSavedAndReadBack()
        {
            Open().Dispose();
            CcowConfiguration options = new CcowConfiguration();
            options.LoadOptionsFromDatabase();
            string emrLabel = options.EmrLabel;
            try
            {
                options.EmrLabel = "CLINIC EMR";
                options.SaveOptionsToDatabase(1);

                CcowConfiguration read = new CcowConfiguration();
                read.LoadOptionsFromDatabase();
                Assert.Equal("CLINIC EMR", read.EmrLabel);
                Assert.Equal("user.user_name", read.CcowUserIdSource);
                Assert.Equal("person.person_nbr", read.PatientIdField);
            }
            finally
            {
                options.EmrLabel = emrLabel;
                options.SaveOptionsToDatabase(1);
            }
        }

        [Fact]
        public void OptionsAreSavedWhenTheUserIdSourceWasNeverSet()
        {
            using (DatabaseClient client = Open())
                client.ExecuteNonQuery("UPDATE sys_info SET ccow_user_id_source = NULL");
            CcowConfiguration options = new CcowConfiguration();
            options.LoadOptionsFromDatabase();
            string emrLabel = options.EmrLabel;
            try
            {
                Assert.Null(options.CcowUserIdSource);
                options.EmrLabel = "UNSET SOURCE EMR";
                options.SaveOptionsToDatabase(1);

                CcowConfiguration read = new CcowConfiguration();
                read.LoadOptionsFromDatabase();
                Assert.Equal("UNSET SOURCE EMR", read.EmrLabel);
                Assert.Null(read.CcowUserIdSource);
            }
            finally
            {
                using (DatabaseClient client = Open())
                    client.ExecuteNonQuery("UPDATE sys_info SET ccow_user_id_source = @source", new SmartParam("@source", "user.user_name"));
                options.EmrLabel = emrLabel;
                options.SaveOptionsToDatabase(1);
            }
        }

        [Fact]
        public void JoinRefusesAMalformedPasscodeAndJoinsNothingWithCcowOff()
        {
            CcowHelper helper = new CcowHelper(enumCcowHelperProduct.EPM, new CcowConfiguration());
            Assert.Throws<CcowException>(() => helper.Join("short"));
            Assert.Equal(enumCcowConnectionState.Broken, helper.ConnectionState);

            CcowConfiguration off = new CcowConfiguration();
            off.UseCcow = false;
            CcowHelper unused = new CcowHelper(enumCcowHelperProduct.EPM, off);
            unused.Join(Passcode);
            Assert.Equal(enumCcowConnectionState.None, unused.ConnectionState);
            Assert.Null(unused.Patient.IdValue);
        }
    }
}
