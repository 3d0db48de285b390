/*
 * Test helpers that create person records with fixed demographic values, and read, insert or
 * delete rows tied to a person, provider or lab order through direct SQL. Every method opens its
 * own database client from CreateDBHelpersDatabaseClient inside a using block and disposes it
 * before returning, so calls share no connection. Persons are built through PersonCollection and
 * committed, and the PersonID read back afterwards is what the later lab-result, encounter, image
 * and cross-reference queries take as input. The cross-reference helpers check for an existing
 * external id before inserting, and the delete helpers remove rows by the same keys.
 */
namespace GalraNo.Interfaces.UnitTest
{
    using GalraNo.Core.Security;
    using GalraNo.Data;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using NUnit.Framework;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;
    using GalraNo.Core;
    using GalraNo.Interfaces.Installation;
    using GalraNo.Interfaces.DataModel.InterfaceMgmt;

    public partial class DBHelpers
    {
        /// <summary>
        /// Finds a person by the given first name together with the last name held in
        /// Helpers.LastName, and returns the person_id value converted with GetSysGuid. If several
        /// persons share that name pair, the database decides which row supplies the value.
        /// </summary>
        public static Guid getPersonID(string FirstName)
        {
            Guid personID;
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                personID = dbCLient.ExecuteSmartValue(@"Select person_id from person where last_name= @machineName and first_name=@firstName", new SmartParam("@firstName", FirstName), new SmartParam("@machineName", Helpers.LastName)).GetSysGuid();
            }
            return personID;
        }

        /// <summary>
        /// Sets enc_status on every patient_encounter row of the person found by getPersonID, so a
        /// person with several encounters gets the same status on each. The person lookup opens its
        /// own client, separate from the one that runs the update.
        /// </summary>
        public static void setEncounterStatus(string status, string FirstName)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                Guid personID = getPersonID(FirstName);
                dbCLient.ExecuteNonQuery(@"Update patient_encounter set enc_status = @encStatus where person_id= @personID", new SmartParam("@encStatus", status), new SmartParam("@personID", personID));
            }
        }
		/// <summary>
		/// Reads one custom field for a person. For "user_defined" it returns the named column from
		/// patient. For "client_defined" it reads the "&lt;column&gt;_id" value from person_ud,
		/// then maps that internal id to its external_rec_id in intrf_mstr_lists, using the column
		/// name as the code type and the fixed external system id "2210". Any other fieldType runs
		/// no query and returns an empty string.
		/// </summary>
		public static string getCustomfieldValue(Guid personId, string fieldType, string fieldColumn)
        {
            string valueString = String.Empty;
            switch(fieldType)
            {
                case "user_defined":
                                using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
                                {
                                    // A column name cannot be bound as a parameter, so it is
                                    // placed in the SQL text after QuoteColumnName brackets it;
                                    // only the person id is bound.
                                    valueString = dbCLient.ExecuteSmartValue(@"Select " + QuoteColumnName(fieldColumn) + " From patient where person_id=@personId", new SmartParam("@personId", personId)).ToString();
                                }
                break;

                case "client_defined":
                                using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
                                {
                                    // Example: fieldColumn "race" reads column [race_id] from
                                    // person_ud, and the next query then looks up intrf_mstr_lists
                                    // rows with code_type "race" and that id as internal_rec_id.
                                    Guid Id = dbCLient.ExecuteSmartValue(@"select " + QuoteColumnName(fieldColumn + "_id") + " from person_ud  where person_id =@personId", new SmartParam("@personId", personId)).GetSysGuid();
                                    valueString =  dbCLient.ExecuteSmartValue(@"select external_rec_id from intrf_mstr_lists where code_type= @fieldColumn and external_system_id=@external_system_id and internal_rec_id =@internal_rec_id", new SmartParam("@fieldColumn", fieldColumn), new SmartParam("@internal_rec_id", Id), new SmartParam("@external_system_id", "2210")).ToString();
                                }
                break;
            }
            return valueString;
        }

        /// <summary>
        /// Wraps a column name in square brackets as a delimited identifier and doubles any closing
        /// bracket inside it, so the name cannot end the identifier early. Example: "a]b" becomes
        /// "[a]]b]"; null is treated as empty and gives "[]".
        /// </summary>
        private static string QuoteColumnName(string columnName)
        {
            return "[" + (columnName ?? string.Empty).Replace("]", "]]") + "]";
        }

		/// <summary>
		/// Returns reason_code1 from the person's lab_results_obr2_p data as text; only a single
		/// value is taken from the query.
		/// </summary>
		public static string getLabResultReasonCode(Guid personId)
        {
            string reasonCode;
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                reasonCode = dbCLient.ExecuteSmartValue(@"Select reason_code1 From lab_results_obr2_p Where person_id=@personId", new SmartParam("@personId", personId)).ToString();
            }
            return reasonCode;
        }
        /// <summary>
        /// Removes every lab_results_obr2_p row of the person, which is the table that
        /// getLabResultReasonCode and GetLabResultsObr2P read.
        /// </summary>
        public static void deleteLabResultReasonCode(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                dbCLient.ExecuteNonQuery(@"DELETE from lab_results_obr2_p Where person_id=@personId", new SmartParam("@personId", personId)).ToString();
            }
        }

        /// <summary>
        /// Creates and commits a person with the given names and a fixed set of demographic,
        /// address, phone, mother's-name and lookup-id values. It then makes the person
        /// agentInfo.ActivePerson and returns the PersonID read from the person after the commit.
        /// </summary>
        public static Guid AddPerson(AgentInfo agentInfo, string lastName, string firstName)
        {
            Guid personId = Guid.Empty;
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                PersonCollection personCollection = new PersonCollection(agentInfo);

                Person person = personCollection.New();

                // The practice comes from agentInfo.Options["Practice_Id"], so the person is
                // placed in whatever practice the agent is configured for.
                person.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                person.EnterpriseID = "00001";
                person.FirstName = firstName;
                // PersonNbr is the name of the machine running the test.
                person.PersonNbr = Environment.MachineName;

                person.LastName = lastName;
                person.MiddleName = "Anne";
                person.DateOfBirth = "19500101";
                person.MaritalStatus = "M";
                person.Sex = "M";
                person.Ssn = "999999999";

                person.AddressLine1 = "123 Example Street";
                person.AddressLine2 = "Example Clinic";
                person.City = "Springfield";
                person.Zip = "12345";
                person.State = "PA";
                person.Country = "United States";
                // CountryId and AddressTypeID are resolved from the text values by GetMstrListsID,
                // so these ids follow whatever those lists hold in the test database.
                person.CountryId = GetMstrListsID("country", person.Country);
                person.AddressType = "Office";
                person.AddressTypeID = GetMstrListsID("address_type", person.AddressType);
               
                person.EmailAddress = "me@clinic.example";
                person.DayPhone = "5550100010";
                person.DayPhoneExt = "1000";
                person.DayPhoneComment = "call after 10 a.m.";
                person.HomePhone = "5550101234";
                person.SecHomePhone = "5550102222";
                person.CellPhone = "5550107890";
                person.AltPhone = "5550107011";
                person.AltPhoneExt = "2000";
                person.AltPhoneComment = "call if unable to reach on primay phone.";
                // OtherIdNumber is a non-negative pseudo-random int written as text; the generator
                // is seeded with the current tick count cast to int.
                person.OtherIdNumber = new Random((int)DateTime.Now.Ticks).Next().ToString();

                person.PrimarycareProvId = ProviderId;
                // Ethnicity, religion, language, suffix and prefix ids are fixed Guids assigned
                // directly, with no lookup.
                person.EthnicityId = new Guid("2C2703BC-68B5-4511-A7EE-BE5E0D89B3A0");
                person.ReligionId = new Guid("587C05C1-3E5A-477C-80DE-BA956765C829");
                person.LanguageId = new Guid("502637EB-949A-4808-9475-176E7DAA15E6");
                person.SuffixID = new Guid("564BCA0E-C5DA-4CAA-8D5F-53A4AA5C58EE");
                person.PrefixID = new Guid("6EB78247-EF92-473F-8395-668A4CF27898");

                person.MothersMaidenName = "MothersMaidenName";
                person.MothersLastName = "StupidBirthMothersLastName";
                person.MothersFirstName = "MothersMaidenFirstName";
                person.MothersMiddleName = "MothersMaidenMiddleName";

                // The person must be added to the collection before Commit writes the collection
                // through this method's client.
                personCollection.AddToCollection(person);
                personCollection.Commit(dbCLient);

                personId = person.PersonID;
                // Leaves the new person as agentInfo.ActivePerson;
                // AddContactPersonForSpecifiedPractice does not do this.
                agentInfo.ActivePerson = person;
            }
            return personId;
        }
        
        /// <summary>
        /// Same flow as the two-name AddPerson, but with a caller-given date of birth and a fixed
        /// PersonNbr "123456". It sets no secondary home phone, and of the mother's names only
        /// MothersMaidenName.
        /// </summary>
        public static Guid AddPersonWithDOB(AgentInfo agentInfo, string firstName, string dob)
        {
            Guid personId = Guid.Empty;
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                PersonCollection personCollection = new PersonCollection(agentInfo);

                Person person = personCollection.New();

                person.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                person.EnterpriseID = "00001";
                person.FirstName = firstName;

                // Helpers.LastName is the last name getPersonID filters on, so a person made here
                // can be found again by first name alone.
                person.LastName = Helpers.LastName;
                person.MiddleName = "Anne";
                person.DateOfBirth = dob;
                person.MaritalStatus = "M";
                person.Sex = "M";
                person.Ssn = "999999999";

                person.AddressLine1 = "123 Example Street";
                person.AddressLine2 = "Example Clinic";
                person.City = "Springfield";
                person.Zip = "12345";
                person.State = "PA";
                person.Country = "United States";
                person.CountryId = GetMstrListsID("country", person.Country);
                person.AddressType = "Office";
                person.AddressTypeID = GetMstrListsID("address_type", person.AddressType);

                person.EmailAddress = "me@clinic.example";
                person.DayPhone = "5550100010";
                person.DayPhoneExt = "1000";
                person.DayPhoneComment = "call after 10 a.m.";
                person.HomePhone = "5550101234";

                person.CellPhone = "5550107890";
                person.AltPhone = "5550107011";
                person.AltPhoneExt = "2000";
                person.AltPhoneComment = "call if unable to reach on primay phone.";
                person.OtherIdNumber = new Random((int)DateTime.Now.Ticks).Next().ToString();
                person.PersonNbr = "123456";

                person.PrimarycareProvId = ProviderId;
                person.MothersMaidenName = "smith";

                // The first name "SyndromicOnLockedEncounter" also marks the person as expired,
                // with the fixed expiry date, time and ExpiredInd "Y" below. Any other first name
                // leaves those fields unset.
                if (firstName == "SyndromicOnLockedEncounter")
                {
                    person.ExpiredDate = "1/1/2007";
                    person.Expiredtime = "10:30";
                    person.ExpiredInd = "Y";
                }
                person.EthnicityId = new Guid("2C2703BC-68B5-4511-A7EE-BE5E0D89B3A0");
                person.ReligionId = new Guid("587C05C1-3E5A-477C-80DE-BA956765C829");
                person.LanguageId = new Guid("502637EB-949A-4808-9475-176E7DAA15E6");
                person.SuffixID = new Guid("564BCA0E-C5DA-4CAA-8D5F-53A4AA5C58EE");
                person.PrefixID = new Guid("6EB78247-EF92-473F-8395-668A4CF27898");

                personCollection.AddToCollection(person);
                personCollection.Commit(dbCLient);

                personId = person.PersonID;
                agentInfo.ActivePerson = person;
            }
            return personId;
        }
         
        /// <summary>
        /// Overload of AddPerson that lets the caller set sex, street, city, state and zip as well
        /// as the names and date of birth. It sets fewer fields than the two-name overload: no day
        /// or alternate phone, and among the fixed lookup ids only ethnicity and religion, leaving
        /// language, prefix and suffix unset.
        /// </summary>
        public static Guid AddPerson(AgentInfo agentInfo, string lastName, string firstName, string dob, string gender, string address1, string state, string city, string zip)
        {
            Guid personId = Guid.Empty;
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                PersonCollection personCollection = new PersonCollection(agentInfo);

                Person person = personCollection.New();

                person.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                person.EnterpriseID = "00001";
                person.FirstName = firstName;

                person.LastName = lastName;
                person.MiddleName = "Anne";
                person.DateOfBirth = dob;
                person.MaritalStatus = "M";
                person.Sex = gender;
                person.Ssn = "999999999";

                person.AddressLine1 = address1;
                person.AddressLine2 = "Example Clinic";
                person.City = city;
                person.Zip = zip;
                person.State = state;
                person.Country = "United States";
                person.CountryId = GetMstrListsID("country", person.Country);
                person.AddressType = "Office";
                person.AddressTypeID = GetMstrListsID("address_type", person.AddressType);
               
                person.EmailAddress = "me@clinic.example";
                person.HomePhone = "5550101234";
                person.CellPhone = "5550107890";
                person.OtherIdNumber = new Random((int)DateTime.Now.Ticks).Next().ToString();

                person.PrimarycareProvId = ProviderId;
                person.MothersMaidenName = "smith";
                person.EthnicityId = new Guid("2C2703BC-68B5-4511-A7EE-BE5E0D89B3A0");
                person.ReligionId = new Guid("587C05C1-3E5A-477C-80DE-BA956765C829");
                personCollection.AddToCollection(person);
                personCollection.Commit(dbCLient);

                personId = person.PersonID;
                agentInfo.ActivePerson = person;
            }
            return personId;
        }
    
        /// <summary>
        /// Adds a contact person in the practice taken from agentInfo.Options["Practice_Id"] by
        /// passing that practice to AddContactPersonForSpecifiedPractice.
        /// </summary>
        public static Guid AddContactPerson(AgentInfo agentInfo, string lastName, string firstName)
        {
            string practiceId = agentInfo.Options["Practice_Id"].GetString();
            Guid personId = AddContactPersonForSpecifiedPractice(agentInfo, lastName, firstName, practiceId);
            return personId;
        }

        /// <summary>
        /// Creates and commits a person in the given practice. Its prefix and suffix ids come from
        /// the master-list cross reference for "Mr." and "Sr." under external system "2210". Unlike
        /// the AddPerson methods, it leaves agentInfo.ActivePerson unchanged and sets no address
        /// type.
        /// </summary>
        public static Guid AddContactPersonForSpecifiedPractice(AgentInfo agentInfo, string lastName, string firstName, string practiceId)
        {
            Guid personId = Guid.Empty;

            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                PersonCollection personCollection = new PersonCollection(agentInfo);

                Person person = personCollection.New();

                person.PracticeID = practiceId;
                person.EnterpriseID = "00001";
                person.FirstName = firstName;

                person.LastName = lastName;
                person.MiddleName = "Anne";

                // When the lookup for "Mr." or "Sr." comes back blank, addPrefixSuffix is called
                // for the matching list before the id is read again below. This order matters
                // because new Guid throws FormatException on an empty or malformed string.
                if (GetMstrListXrefInternalID("Mr.", "2210").Trim() == string.Empty)
                    addPrefixSuffix("name_prefix", "Mr", "Mr.");

                if (GetMstrListXrefInternalID("Sr.", "2210").Trim() == string.Empty)
                    addPrefixSuffix("name_suffix", "Sr", "Sr.");

                person.PrefixID = new Guid(GetMstrListXrefInternalID("Mr.", "2210"));
                person.SuffixID = new Guid(GetMstrListXrefInternalID("Sr.", "2210"));
                
                person.DateOfBirth = "19500101";
                person.MaritalStatus = "M";
                person.Sex = "M";
                person.Ssn = "999999999";

                person.AddressLine1 = "123 Example Street";
                person.AddressLine2 = "Example Clinic";
                person.City = "Springfield";
                person.Zip = "12345";
                person.State = "PA";
                person.Country = "United States";
                person.CountryId = GetMstrListsID("country", person.Country);
                
                person.EmailAddress = "me@clinic.example";
                person.DayPhone = "5550100010";
                person.DayPhoneExt = "1000";
                person.AltPhone = "5550107011";
                person.AltPhoneExt = "2000";
                person.HomePhone = "5550101234";

                person.CellPhone = "5550106789";
                person.OtherIdNumber = new Random((int)DateTime.Now.Ticks).Next().ToString();
                person.PrimarycareProvId= ProviderId;
                personCollection.AddToCollection(person);
                personCollection.Commit(dbCLient);

                personId = person.PersonID;

            }
            return personId;
        }

        #region PersonXref
        /// <summary>
        /// Links a person to an external id under the given external system by inserting into
        /// person_external_xref. The insert runs only when no row already holds this external
        /// system and external id pair, whichever person that row points to. Calling it twice, or
        /// for another person with the same pair, leaves the existing row as it is.
        /// </summary>
        public static void AddPersonXref(AgentInfo agentInfo, Guid personId, string externalId, string externalSystemId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                int xrefCount = (dbClient.ExecuteSmartValue("select count(*) from person_external_xref where external_system_id=@externalSystemID and external_id=@externalID ", new SmartParam("@externalSystemID", externalSystemId), new SmartParam("@externalID", externalId))).GetInt32Safe();
                if (xrefCount == 0)
                {
                    dbClient.ExecuteNonQuery("insert into person_external_xref (person_id, external_system_id, external_id, created_by, modified_by) values(@personID, @externalSystemID, @externalID, @createdBy, @modifiedBy)",
                                                            new SmartParam("@personID", personId),
                                                            new SmartParam("@externalSystemID", externalSystemId),
                                                            new SmartParam("@externalID", externalId),
                                                            new SmartParam("@createdBy", agentInfo.UserID),
                                                            new SmartParam("@modifiedBy", agentInfo.UserID));
                }
            }
        }
        #endregion

		#region ProviderXref
        /// <summary>
        /// Maps an external provider id to the provider found by first and last name, under
        /// agentInfo.ExternalSystemID, by inserting an intrf_provider_mstr row with a fresh
        /// uniq_id. Nothing is inserted when that external system and external id pair already
        /// exists.
        /// </summary>
        public static void AddProviderXref(AgentInfo agentInfo, string externalId, string providerFirstName, string providerLastName)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                int xrefCount = (dbClient.ExecuteSmartValue("select count(*) from intrf_provider_mstr where external_system_id=@externalSystemID and external_rec_id=@externalID ", new SmartParam("@externalSystemID", agentInfo.ExternalSystemID), new SmartParam("@externalID", externalId))).GetInt32Safe();
                if (xrefCount == 0)
                {
                    // The provider lookup runs only when a new row is needed, and its result
                    // becomes internal_rec_id.
                    Guid providerID = dbClient.ExecuteSmartValue("select provider_id from provider where last_name=@lastName and first_name=@firstName ", new SmartParam("@lastName", providerLastName), new SmartParam("@firstName", providerFirstName)).GetSysGuid();
                    dbClient.ExecuteNonQuery("insert into intrf_provider_mstr (uniq_id, external_system_id, internal_rec_id, external_rec_id, created_by, modified_by)" +
                                                              "  values(@uniq_id, @externalSystemID, @internalRecId, @externalID, @createdBy, @modifiedBy)",
                                                              new SmartParam("@uniq_id", Guid.NewGuid()),
                                                              new SmartParam("@externalSystemID", agentInfo.ExternalSystemID),
                                                              new SmartParam("@internalRecId", providerID),
                                                              new SmartParam("@externalID", externalId),
                                                              new SmartParam("@createdBy", agentInfo.UserID),
                                                              new SmartParam("@modifiedBy", agentInfo.UserID));
                }

            }
        }

        /// <summary>
        /// Removes the intrf_provider_mstr mapping for the external system and external id pair,
        /// which is the kind of row AddProviderXref inserts.
        /// </summary>
        public static void deleteProviderXref(string externalSystemId, string externalId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(@"DELETE FROM intrf_provider_mstr " +
                                          " WHERE external_rec_id=@externalID and external_system_id=@externalSystemID",
                                          new SmartParam("@externalID", externalId),
                                          new SmartParam("@externalSystemID", externalSystemId));
            }
        }

        /// <summary>
        /// Resolves the external provider id to its internal provider. It then counts the non-null
        /// provider_id values of all lab_order_copyto rows on every order that lists that provider.
        /// Example: if the provider appears on order A with three copy-to rows and on order B with
        /// two, the result is 5, including the provider's own rows.
        /// </summary>
        public static int getNumberofProvidersToNotify(string externalSystemId, string externalId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                Guid provider2Id = dbClient.ExecuteSmartValue(@"select internal_rec_id from intrf_provider_mstr where external_rec_id =@externalId and external_system_id = @externalSystemId",
                                                                      new SmartParam("@externalId", externalId),
                                                                      new SmartParam("@externalSystemId", externalSystemId)).GetSysGuid();
                int count = dbClient.ExecuteSmartValue(@"select count(provider_id) from lab_order_copyto where order_num in(select order_num from lab_order_copyto where provider_id = @provider2Id) ",
                                                                    new SmartParam("@provider2Id", provider2Id)).GetInt32Safe();
                return count;
            }
        }

        /// <summary>
        /// Returns all lab_nor rows for the encounter id, which is given and bound as a string. The
        /// table is built while the client is open, and the client is disposed when the method
        /// returns.
        /// </summary>
        public static SmartDataTable FindLabOrderByEncId(string  encId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable orderNumTable = new SmartDataTable("select * from lab_nor where enc_id = @encId ", dbClient,
                    new SmartParam("@encId", encId));
                return orderNumTable;
            }
        }

        /// <summary>
        /// Returns the patient_images rows that match both the person and the encounter.
        /// </summary>
        public static SmartDataTable GetPatientImages(Guid personId, Guid encounterId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable patientImagesity = new SmartDataTable("select * from patient_images where person_id = @person_id and enc_id = @encounterId", dbClient,
                    new SmartParam("@person_id", personId), new SmartParam("@encounterId", encounterId));
                return patientImagesity;
            }
        }

        /// <summary>
        /// Maps each of the person's image ids to its encounter id, both read with GetSysGuidSafe.
        /// Keys are image_id, so a repeated image_id keeps the encounter from the last row read.
        /// </summary>
        public static Dictionary<Guid, Guid> GetEncounterIdsFromPatientImages(Guid personId)
        {
            Dictionary<Guid, Guid> encounterIdsAndImageIds = new Dictionary<Guid, Guid>();
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable patientImagesity = new SmartDataTable("select enc_id, image_id from patient_images where person_id = @person_id", dbClient,
                    new SmartParam("@person_id", personId));
                foreach (var row in patientImagesity)
                {
                    encounterIdsAndImageIds[row["image_id"].GetSysGuidSafe()] = row["enc_id"].GetSysGuidSafe();
                }
                return encounterIdsAndImageIds;
            }
        }

        /// <summary>
        /// Collects images linked through lab result observations. Only lab_results_obx rows whose
        /// obs_id is exactly "[{Image}]" are used, and their observ_value is parsed as a Guid to
        /// become the key. Every stored value is therefore the same "[{Image}]" text, and an
        /// observ_value that is not a Guid string makes new Guid throw.
        /// </summary>
        public static Dictionary<Guid, string> GetAssociatedImageIds(Guid personId)
        {
            Dictionary<Guid, string> imagesIdsObsIdsTable = new Dictionary<Guid, string>();
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable lroData = new SmartDataTable("select obs_id, observ_value from lab_results_obx where person_id = @person_id", dbClient,
                    new SmartParam("@person_id", personId));
                foreach (var row in lroData)
                {
                    if (row["obs_id"].GetString() == "[{Image}]")
                    {
                        imagesIdsObsIdsTable[new Guid(row["observ_value"].GetString())] = row["obs_id"].GetString();

                    }
                }
                return imagesIdsObsIdsTable;
            }
        }

        /// <summary>
        /// Returns all lab_order_tests rows for an order number given as a string; GetLabOrderTests
        /// runs the same query with a Guid.
        /// </summary>
        public static SmartDataTable FindLabOrderTestByLabOrderId(string order_num)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable orderTestsTable = new SmartDataTable("select * from lab_order_tests where order_num = @orderNum ", dbClient,
                    new SmartParam("@orderNum", order_num));
                return orderTestsTable;
            }
        }

        /// <summary>
        /// Returns all lab_results_specimen rows for the order number.
        /// </summary>
        public static SmartDataTable FindLabResultsSpecimenByLabOrderId(string order_num)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable orderTestsTable = new SmartDataTable("select * from lab_results_specimen where order_num = @orderNum ", dbClient,
                    new SmartParam("@orderNum", order_num));
                return orderTestsTable;
            }
        }
        /// <summary>
        /// Returns the external_rec_id values mapped from the internal test id under the given
        /// external system in intrf_lab_order_tests_xref.
        /// </summary>
        public static SmartDataTable FindLabOrderTestXrefByLabOrderId(string testId, string externalSystemId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable orderTestXRefsTable = new SmartDataTable("select external_rec_id from intrf_lab_order_tests_xref where internal_rec_id = @testId and external_system_id=@externalSystemID", dbClient,
                    new SmartParam("@externalSystemID", externalSystemId), new SmartParam("@testId", testId));
                return orderTestXRefsTable;
            }
        }

        /// <summary>
        /// Returns the person's document descriptions from patient_documents, oldest first by
        /// create_timestamp.
        /// </summary>
        public static SmartDataTable getPatientDocumentDescriptionByPersonId(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable DocDescForPatientID = new SmartDataTable("select document_desc from patient_documents where person_Id =@personId order by create_timestamp ASC ", dbCLient, new SmartParam("@personId", personId));
                return DocDescForPatientID;
            }
        }

        /// <summary>
        /// Pairs each of the person's image descriptions with the binarydescription of the
        /// binarydataimg row whose binaryid equals the image_id, oldest image first. The join
        /// leaves out images that have no matching binary row.
        /// </summary>
        public static SmartDataTable GetPatientImageDocumentAndBinaryDescriptionsByPersonId(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable DocDescForPatientID = new SmartDataTable("select i.image_desc, b.binarydescription from patient_images i, binarydataimg b where person_Id = @personId and i.image_id = b.binaryid order by i.create_timestamp ASC ", dbCLient, new SmartParam("@personId", personId));
                return DocDescForPatientID;
            }
        }

        /// <summary>
        /// Returns rendering_provider_id of the encounter, matched on both encounter and person id
        /// and read through GetSysGuidSafe.
        /// </summary>
        public static Guid GetEncounterRenderingProviderByEncId(Guid encId, Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                Guid DocDescForPatientID = dbCLient.ExecuteSmartValue(@"select rendering_provider_id from patient_encounter where enc_id = @encId and person_Id =@personId ", new SmartParam("@encId", encId), new SmartParam("@personId", personId)).GetSysGuidSafe();
                return DocDescForPatientID;
            }
        }

        /// <summary>
        /// Returns every patient_encounter row of the person.
        /// </summary>
        public static SmartDataTable GetEncounterByPersonId(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable patientEnc = new SmartDataTable("select * from patient_encounter where person_Id =@personId", dbCLient, new SmartParam("@personId", personId));
                return patientEnc;
            }
        }

        /// <summary>
        /// Returns all lab_results_obx rows of the person; unlike GetAssociatedImageIds, it does
        /// not filter by obs_id.
        /// </summary>
        public static SmartDataTable GetLabResultsObx(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable lroData = new SmartDataTable("select * from lab_results_obx where person_id = @personId", dbCLient, new SmartParam("@personId", personId));
                return lroData;
            }
        }

        /// <summary>
        /// Returns all lab_results_obr_p rows for the person.
        /// </summary>
        public static SmartDataTable GetLabResultsObrP(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable lroData = new SmartDataTable("select * from lab_results_obr_p where person_id = @personId", dbCLient, new SmartParam("@personId", personId));
                return lroData;
            }
        }

        /// <summary>
        /// Returns all lab_results_obr2_p rows for the person, including the reason_code1 column
        /// that getLabResultReasonCode reads.
        /// </summary>
        public static SmartDataTable GetLabResultsObr2P(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable lroData = new SmartDataTable("select * from lab_results_obr2_p where person_id = @personId", dbCLient, new SmartParam("@personId", personId));
                return lroData;
            }
        }

        /// <summary>
        /// Returns all lab_nor rows of the person across encounters; FindLabOrderByEncId narrows
        /// the same table to one encounter.
        /// </summary>
        public static SmartDataTable GetLabNor(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable labNor = new SmartDataTable("select * from lab_nor where person_id = @personId", dbCLient, new SmartParam("@personId", personId));
                return labNor;
            }
        }
        /// <summary>
        /// Returns lab_order_tests rows for an order number passed as a Guid.
        /// </summary>
        public static SmartDataTable GetLabOrderTests(Guid orderNumber)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable orderTests = new SmartDataTable("select * from lab_order_tests where order_num = @orderNumber", dbCLient, new SmartParam("@orderNumber", orderNumber));
                return orderTests;
            }
        }

        /// <summary>
        /// Returns every person_external_xref row of the person, under any external system.
        /// </summary>
        public static SmartDataTable GetPersonXrefByPersonId(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable patientEnc = new SmartDataTable("select * from person_external_xref where person_Id =@personId", dbCLient, new SmartParam("@personId", personId));
                return patientEnc;
            }
        }

        /// <summary>
        /// Resolves the external provider id the same way getNumberofProvidersToNotify does. It
        /// then deletes all lab_order_copyto rows of every order that lists that provider, so it
        /// removes every row that method counts, not only the provider's own.
        /// </summary>
        public static void deleteProvidersToNotify(string externalSystemId, string externalId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                Guid providerID = dbClient.ExecuteSmartValue("select internal_rec_id from intrf_provider_mstr where external_rec_id =@externalId and external_system_id = @externalSystemId",
                                                                      new SmartParam("@externalId", externalId),
                                                                      new SmartParam("@externalSystemId", externalSystemId)).GetSysGuid();
                dbClient.ExecuteNonQuery(@"delete from lab_order_copyto where order_num in(select order_num from lab_order_copyto where provider_id = @provider2Id) ",
                                                                    new SmartParam("@provider2Id", providerID));
             }
        }

        /// <summary>
        /// Adds a person cross reference under the fixed external system id "2210" by calling the
        /// four-argument overload.
        /// </summary>
        public static void AddPersonXref(AgentInfo agentInfo
                                    , Guid personID
                                    , string externalID)
        {
            AddPersonXref(agentInfo, personID, externalID, "2210");
        }

        /// <summary>
        /// Deletes the person_external_xref row for the external id under external system "2210",
        /// the same system the three-argument AddPersonXref uses.
        /// </summary>
        public static void DeletePersonXref(AgentInfo agentInfo
                                    , string externalID)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery(@"DELETE FROM person_external_xref " +
                                            "WHERE external_id=@externalID and external_system_id=@externalSystemID",
                                            new SmartParam("@externalID", externalID),
                                            new SmartParam("@externalSystemID", "2210"));
            }
        }
        #endregion
        /// <summary>
        /// Removes the person's person_ud rows, which is the table the client_defined branch of
        /// getCustomfieldValue reads.
        /// </summary>
        public static void DeleteClientDefinedValues(Guid personId)
        {
            using (DatabaseClient dbCLient = CreateDBHelpersDatabaseClient())
            {
                dbCLient.ExecuteNonQuery(@"DELETE from person_ud  where person_id =@personId", new SmartParam("@personId", personId));
            }
        }
    }
}
