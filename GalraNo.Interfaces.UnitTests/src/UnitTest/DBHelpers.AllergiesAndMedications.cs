/*
 * Builds fixture rows in the test database for one person and encounter: a procedure, a charge,
 * allergies with reactions, family history entries, medications and a custom dosage order. Nearly
 * every method opens its own client from CreateDBHelpersDatabaseClient, takes a row from a
 * collection's New, fills it with fixed literal values plus the caller's person and encounter IDs,
 * adds the row to the collection, commits through the client and returns the row's identifier. The
 * charge helper writes through the collection's inner data table instead, and
 * InsertCustomDosageOrder runs a parameterised SQL insert directly. Rows share the class-level
 * ProviderId and LocationId, and two methods build a text value from Helpers.LastName and the
 * caller's tagForCleanup.
 */
using System;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// contains helper functions to retrieve, add and update data in the database
	/// </summary>
	public partial class DBHelpers
	{
        /// <summary>
        /// Writes one procedure row for the given person and encounter and returns its UniqId. The
        /// optional code, "99201" by default, goes into both service item columns, while the
        /// diagnosis codes, dates and library GUIDs are fixed.
        /// </summary>
        public static Guid AddPatientProcedureForEncounter(AgentInfo agentInfo, Guid personID, Guid encounterID, string code = "99201")
		{
			// Starts empty but is overwritten right after Commit; if any step throws, the
			// exception propagates, so the empty value is not what a failed insert returns.
			Guid guidFound = Guid.Empty;
		    // The client lives only for this call and is disposed after Commit, so nothing is kept
		    // open between helper calls.
		    using ( var client = CreateDBHelpersDatabaseClient() )
            {
                var collection = new ProcedureCollection( agentInfo );
                var row = collection.New();
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;
                row.ServiceItemId = code;
                // Both columns receive the same caller-supplied code, so a reader of either column
                // sees, for example, "99201" when no code is passed.
                row.CPT4CodeId = code; //old schema
                row.Units = 1;
                row.PlaceOfService = "11";
                // The library GUIDs are fixed literals and are not derived from the code argument,
                // so passing a different code does not change them.
                row.ServiceItemLibId = new Guid("70467399-07C4-4783-A0AB-E8111B04462E");  
                row.DiagnosisCodeId1 = "7871";  
                row.DiagnosisCodeId2 = "7872"; 
                row.DiagnosisCodeLibId1 = new Guid("8D667131-BC34-4F0D-B1B2-64BA2AE72CF4");
                row.DiagnosisCodeLibId2 = new Guid("8D667131-BC34-4F0D-B1B2-64BA2AE72CF4");
                row.SuppressBillingInd = "N";
                row.ServiceItemDesc = "Office Visit";
                // Dates are yyyyMMdd strings; resolution on 20071115 is five days after the
                // 20071110 service date.
                row.DateResolved = "20071115";
                row.ServiceDate = "20071110";
                row.AcceptAssignInd = "Y";
                // Location and provider come from the class rather than from parameters, so every
                // procedure row made here shares them.
                row.LocationId = LocationId; 
                row.ProviderId = ProviderId;
                row.Tooth = "A";
                row.ModifierId1 = "LA";
                collection.AddToCollection(row);
                collection.Commit( client );
                // UniqId is read only after Commit, so the returned value is whatever the row
                // holds once committed.
                guidFound = row.UniqId;
            }
			return guidFound;
		}

        /// <summary>
        /// Writes one charge row tied to the encounter and returns nothing, so callers that need
        /// the charge must query for it by person or encounter.
        /// </summary>
        public static void AddPatientCharge(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                // The encounter ID is passed both to the collection constructor and to SourceId
                // below, so the row and its collection refer to the same encounter.
                var collection = new ChargeCollection(agentInfo, encounterID);
                var row = collection.New();
                row.EnterpriseID = "00001";
                row.PracticeId = "0001";

                row.PersonId = personID;
                // charge_id is set through the raw InnerRow with a fresh Guid, so each call
                // produces a distinct charge ID.
                row.InnerRow["charge_id"] = new SmartValue(Guid.NewGuid());
                row.SourceId = encounterID;

                row.ServiceItemId = "95060";
                row.Cpt4CodeId = "95060";
                row.Quantity = 1;
                // Quantity 1 at a unit price of 10 gives an amount of 10, and the patient amount
                // is the full 10.
                row.Amt = 10;
                row.PatAmt = 10;
                row.UnitPrice=10;

                row.PlaceOfService = "11";
                row.ServiceItemLibId = new Guid("00CB861F-B72F-47B9-8BAD-669ED330B3E2");
                row.Icd9cmCodeId = "7871";
                row.Icd9cmCodeId2 = "7872";
                row.BeginDateOfService = "20071110";
                row.ClosingDate = "20071115";
                
                row.LocationId = LocationId;
                row.Tooth = "A";
                row.Modifier1 = "LA";
                collection.AddToCollection(row);
                // The client must be assigned to the inner table before Update runs, and this
                // happens inside the using block so the write finishes before the client is
                // disposed.
                collection.InnerDT.DatabaseClient = client;
                collection.InnerDT.Update();
            }
        }

        /// <summary>
        /// Writes one allergy with five reaction rows attached and returns the allergy's UniqID. A
        /// null or empty allergyID falls back to "3521"; resolved, true by default, decides whether
        /// a resolve date is written.
        /// </summary>
        public static Guid AddPatientAllergy(AgentInfo agentInfo, Guid personID, Guid encounterID, string allergyID="", bool resolved = true)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                var collection = new AllergyCollection( agentInfo );
                var row = collection.New();
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personID;
                row.SeverityCode = 5;
                row.EncID = encounterID;
                // For example, passing "" or null yields "3521", while passing "1605" stores
                // "1605" unchanged.
                row.AllergyId = (String.IsNullOrEmpty(allergyID)) ? "3521" : allergyID;
                row.AllergyType = "Base Ingredient";
                //1 – ingredients
                //2-GPI
                //3-Allergen
                //4-Export Common Allergens
                row.AllergyTypeId = 1;
                row.RxnDesc = "red skin rashes";
                // With resolved false no ResolveDate is set, leaving the allergy open with only an
                // onset date of 20071110.
                if (resolved)
                {
                    row.ResolveDate = "20071115";
                }
                row.DateOnset = "20071110";
                row.AllergyComment = "DISINFECTANT";

                // add 5 allergy reactions
                AllergyReactionCollection arc = new AllergyReactionCollection(agentInfo);
                // Each reaction takes row.UniqID at the moment it is built, before the allergy is
                // committed, so the link uses whatever identifier the row holds after New. The
                // first reaction repeats the RxnDesc text.
                arc.AddToCollection(AddAllergyReactions(arc, row, "red skin rashes"));
                arc.AddToCollection(AddAllergyReactions(arc, row, "A"));
                arc.AddToCollection(AddAllergyReactions(arc, row, "B"));
                arc.AddToCollection(AddAllergyReactions(arc, row, "C"));
                arc.AddToCollection(AddAllergyReactions(arc, row, "D"));

                // The reaction collection is only attached to the row here and is not committed on
                // its own in this method, so it has to be in place before the allergy row is added
                // and committed.
                row.AllergyReactionCollection = arc; // This member is added for unit test perpose, 
                collection.AddToCollection(row);
                collection.Commit( client );
                return row.UniqID;
            }
        }

        /// <summary>
        /// Creates a reaction row from the given collection and links it to the allergy's UniqID,
        /// but does not add it to the collection; the caller must pass the result to
        /// AddToCollection.
        /// </summary>
        private static AllergyReaction AddAllergyReactions(AllergyReactionCollection allergyReactionCollection, Allergy allergy, string reaction)
        {
            var allergyReaction = allergyReactionCollection.New();

            allergyReaction.PatientAllergyId = allergy.UniqID;
            allergyReaction.ReactionDesc = reaction;

            return allergyReaction;
        }
        /// <summary>
        /// Writes an unresolved allergy with severity 2 and no reactions; the absence of
        /// ResolveDate is what keeps it open.
        /// </summary>
        public static Guid AddPatientAllergy2(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                var collection = new AllergyCollection( agentInfo );
                var row = collection.New();
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;
                row.AllergyId = "1605";
                row.AllergyType = "Ingredient";//1-Ingredient; 2-GPI; 3-Allergen; 5-User defined
                row.AllergyTypeId = 1;
                row.RxnDesc = "red skin rashes.";
                row.DateOnset = "20060110";
                row.AllergyComment = "ACETAMINOPHEN";
                row.SeverityCode = 2;
                collection.AddToCollection(row);
                collection.Commit( client );
                return row.UniqID;
            }
        }
        /// <summary>
        /// Writes a resolved allergy flagged as an intolerance, with no severity code and no
        /// reactions.
        /// </summary>
        public static Guid AddPatientAllergy3(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                var collection = new AllergyCollection( agentInfo );
                var row = collection.New();
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;
                row.AllergyId = "10011";
                row.AllergyType = "Ingredient";//1-Ingredient; 2-GPI; 3-Allergen; 5-User defined
                row.AllergyTypeId = 1;
                row.RxnDesc = "red skin rashes.";
                row.DateOnset = "20040920";
                row.ResolveDate = "20080324";
                row.IntoleranceInd = "Y";
                row.AllergyComment = "FIG";
                collection.AddToCollection(row);
                collection.Commit( client );
                return row.UniqID;
            }
            
        }
        /// <summary>
        /// Writes an allergen-type allergy whose type text and type ID of 3 agree, resolved with
        /// the same dates as AddPatientAllergy.
        /// </summary>
        public static Guid AddPatientAllergy4(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                var collection = new AllergyCollection( agentInfo );
                var row = collection.New();
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;
                row.AllergyId = "479";
                row.AllergyType = "Allergen";//1-Ingredient; 2-GPI; 3-Allergen; 5-User defined
                row.AllergyTypeId = 3;
                row.RxnDesc = "skin rashes.";
                row.ResolveDate = "20071115";
                row.DateOnset = "20071110";
                row.IntoleranceInd = "Y";
                collection.AddToCollection(row);
                collection.Commit( client );
                return row.UniqID;
            }
        }

        /// <summary>
        /// Writes a type 5 allergy whose AllergyId is the non-numeric string "hh", resolved between
        /// 20040920 and 20080324.
        /// </summary>
        public static Guid AddPatientAllergyType5(AgentInfo agentInfo, Guid personId, Guid encounterId)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                var collection = new AllergyCollection( agentInfo );
                var row = collection.New();
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personId;
                row.EncID = encounterId;
                row.AllergyId = "hh";
                row.AllergyType = "User Defined"; //1-Ingredient; 2-GPI; 3-Allergen; 5-User defined
                row.AllergyTypeId = 5;
                row.RxnDesc = "red skin rashes.";
                row.DateOnset = "20040920";
                row.ResolveDate = "20080324";
                collection.AddToCollection(row);
                collection.Commit( client );
                return row.UniqID;
            }
        }

        /// <summary>
        /// Writes one family history template row for the person and returns its SeqNo. Fields are
        /// set by string keys, so each key must match a column of the family_hx_dtl template. The
        /// optional code, "197763012" by default, is stored as an optional property next to a fixed
        /// description.
        /// </summary>
        public static Guid AddFamilyHistory(AgentInfo agentInfo, Guid personID, string code = "197763012")
		{
			using (var dbClient = CreateDBHelpersDatabaseClient())
			{
				TemplateCollection fhCollection = new TemplateCollection(agentInfo);
				// The template name passed to New selects which template the row belongs to; all
				// three family history helpers use the same one.
				Template fhDataRow = fhCollection.New("family_hx_dtl");
                fhDataRow.EnterpriseID = "00001";
                fhDataRow.PracticeID = "0001";
				fhDataRow.PersonID = personID;
				fhDataRow["deceased"] = 1;
				fhDataRow["dx_dtl"] = "D M Type II";
				fhDataRow["family_mbr_dtl"] = "Father";
				fhDataRow["dx_yes_no"] = "Yes";
				fhDataRow["age_dtl_2"] = "35";
				fhDataRow["causeOfDeath"] = "Y";
			    // Code and its description are set as optional properties wrapped in SmartValue
			    // rather than through the indexer used for the other fields.
			    fhDataRow.SetOptionalProperty("Code", new SmartValue(code));
                fhDataRow.SetOptionalProperty("Code_interface", new SmartValue("Diabetes mellitus type 2"));
				fhCollection.AddToCollection( fhDataRow);
				fhCollection.Commit(dbClient);
				return fhDataRow.SeqNo;
			}
		}

        /// <summary>
        /// Writes a family history entry for a negative finding: dx_yes_no and dx_no_dtl are both
        /// "No", and the deceased and age fields are not set.
        /// </summary>
        public static Guid AddFamilyHistory2(AgentInfo agentInfo, Guid personID)
		{
			using (var dbClient = CreateDBHelpersDatabaseClient())
			{
				TemplateCollection fhCollection = new TemplateCollection(agentInfo);
                Template fhDataRow = fhCollection.New("family_hx_dtl");
                fhDataRow.EnterpriseID = "00001";
                fhDataRow.PracticeID = "0001";
                fhDataRow.PersonID = personID;
				fhDataRow["dx_dtl"] = "Asthma";
				fhDataRow["family_mbr_dtl"] = "Mother";
				fhDataRow["dx_no_dtl"] = "No";
				fhDataRow["dx_yes_no"] = "No";
                fhDataRow.SetOptionalProperty("Code", new SmartValue("301485011"));
                fhDataRow.SetOptionalProperty("Code_interface", new SmartValue("Asthma"));
				fhCollection.AddToCollection( fhDataRow);
				fhCollection.Commit(dbClient);
				return fhDataRow.SeqNo;
			}
		}

        /// <summary>
        /// Writes a family member entry with dx_yes_no "Yes" but no dx_dtl text and no code
        /// properties, so the row has no diagnosis attached.
        /// </summary>
        public static Guid AddFamilyHistoryWithNoDiagnosis(AgentInfo agentInfo, Guid personId)
        {
            using (var dbClient = CreateDBHelpersDatabaseClient())
            {
                var fhCollection = new TemplateCollection(agentInfo);

                var fhDataRow = fhCollection.New("family_hx_dtl");
                fhDataRow.EnterpriseID = "00001";
                fhDataRow.PracticeID = "0001";
                fhDataRow.PersonID = personId;
                fhDataRow["family_mbr_dtl"] = "Sister";
                fhDataRow["dx_yes_no"] = "Yes";
                fhCollection.AddToCollection(fhDataRow);
                fhCollection.Commit(dbClient);
                return fhDataRow.SeqNo;
            }
        }

		/// <summary>
		/// Forwards with isActive false and no NDC, so the row gets a stop date and the default
		/// NDC.
		/// </summary>
		public static Guid AddMedication(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID)
		{
			return AddMedication(agentInfo, lastName, personID, encounterID, false, null);
		}
        /// <summary>
        /// Writes one medication row and returns its UniqId. A null ndcId falls back to
        /// "65197000101"; isActive false writes a stop date.
        /// </summary>
        public static Guid AddMedication(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID, bool isActive, string ndcId = null)
		{
			using (var client = CreateDBHelpersDatabaseClient())
			{
				var collection = new MedicationCollection( agentInfo );
				var row = collection.New();
				// The identifier is assigned here before Commit, so the returned value is this
				// locally generated Guid.
				row.UniqId = Guid.NewGuid();
				row.CreatedBy = 0;
				row.ModifiedBy = 0;
				row.EnterpriseId = "00001";
				row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;

				// Only null is replaced; an empty string is stored as given, unlike the allergy
				// helper, which also replaces empty IDs.
				row.NDCId = ndcId ?? "65197000101";
				row.ProviderId = ProviderId;
				row.StartDate = "20070620";
                // With isActive false the medication runs from 20070620 to 20070720, one month;
                // with true no stop date is written.
                if (!isActive)
                {
                    row.DateStopped = "20070720";
                }
				row.RXQuantity = "25";
				row.RXRefills = "3";
				row.GenericOKInd = "N";
				row.SelectedGenericInd = "N";
				row.DispenseAsWrittenInd = "Y";
				row.PrescribedElseInd = "N";
				row.PrintSpanishInd = "N";
				row.PrnInd = "N";
				row.PrivacyInd = "N";
				row.AutoCalcInd = "N";
                row.POEOSTRID = "8280"; //set by clinical layer (ppi_medication.cs) when passing to Dosing Component 
                row.SigDesc = "take 1 capsule (10MG)  by ORAL route  every 8 hours";
				row.RXComment = "Please take capsule after having food";
				row.Instructions = "provider instructions";
				row.DiagnosisCodeId = "7871";  
				row.DiagnosisCodeId2 = "7872"; 
				collection.AddToCollection(row);

				collection.Commit(client);
				return row.UniqId;
			}
		}

        /// <summary>
        /// Writes a medication row whose POEOSTRID and sig text come from the caller, returning its
        /// UniqId. Instructions is built from Helpers.LastName and tagForCleanup, and isActive and
        /// ndcId behave as in AddMedication.
        /// </summary>
        public static Guid AddMedicationWithPoeoStrIDandCustomDosageOrderId(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID, string sigDesc, string poeostrid, Guid customDosageOrderId, string tagForCleanup, bool isActive = false, string ndcId = null)
        {
            using (var client = CreateDBHelpersDatabaseClient())
            {
                var collection = new MedicationCollection(agentInfo);
                var row = collection.New();
                row.UniqId = Guid.NewGuid();
                row.CreatedBy = 0;
                row.ModifiedBy = 0;
                row.EnterpriseId = "00001";
                row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;

                // As in AddMedication, only a null NDC is replaced by the default.
                row.NDCId = ndcId ?? "65197000101";
                row.ProviderId = ProviderId;
                row.StartDate = "20070620";
                if (!isActive)
                {
                    row.DateStopped = "20070720";
                }
                row.RXQuantity = "6";
                row.RXRefills = "2";
                row.GenericOKInd = "N";
                row.SelectedGenericInd = "N";
                row.DispenseAsWrittenInd = "Y";
                row.PrescribedElseInd = "N";
                row.PrintSpanishInd = "N";
                row.PrnInd = "N";
                row.PrivacyInd = "N";
                row.AutoCalcInd = "N";
                
                row.POEOSTRID = poeostrid;
                row.SigDesc = sigDesc;
                
                row.RXComment = "Please take this after having food";
                // For example, a LastName of "Abc" and a tag of "run1" give "Abc_run1".
                row.Instructions = Helpers.LastName + "_" + tagForCleanup;
                row.DiagnosisCodeId = "7871";
                row.DiagnosisCodeId2 = "7872";
                collection.AddToCollection(row);
                collection.Commit(client);
                return row.UniqId;
            }
        }

        /// <summary>
        /// Inserts one custom dosage order row with raw SQL and returns its uniq_id. The caller
        /// sets the frequency, interval and duration ranges and the GCN sequence number; the other
        /// dosage fields, including every second-range column, are fixed zeros, empty strings or
        /// literal values.
        /// </summary>
        public static Guid InsertCustomDosageOrder(int frequencyLow,
            int frequencyHigh,
            int intervalLow,
            int intervalHigh,
            string intervalUnitLow,
            string intervalUnitHigh,
            double durationLow,
            double durationHigh,
            string durationUnitLow,
            string durationUnitHigh,
            string tagForCleanup,
            int gcnSeqNo=3758)
        {
            //GCN 3758 = TYLENOL 650 MG TAB

            Guid id = Guid.NewGuid();
            // A separate client is opened for the single non-query and disposed once it finishes.
            using (var dbclient = CreateDBHelpersDatabaseClient())
            {
                // Values are bound as named parameters, so the order of the SmartParam list does
                // not need to match the column list (frequency_high comes before frequency_low in
                // both). Both timestamps come from GetDate on the server, and additional_text
                // carries the Helpers.LastName plus tag value.
                dbclient.ExecuteNonQuery(@"INSERT INTO [fdb_med_dosage_order_custom]
                            ([uniq_id],[Provider_id],[location_id],[gcn_seqno],[admin_direction],[admin_direction2],[route_description_code],[route],
                            [dosage_form_amount_low],[dosage_form_amount_high],[dosage_form_amount_unit_low],[dosage_form_amount_unit_high],
                            [dosage_low],[dosage_high],[dosage_unit_low],[dosage_unit_high],[frequency_high],[frequency_low],[frequency_low2],
                            [frequency_high2],[interval_low],[interval_high],[interval_low2],[interval_high2],[interval_unit_low],[interval_unit_low2],
                            [interval_unit_high],[interval_unit_high2],[duration_low],[duration_high],[duration_unit_low],[duration_unit_high],[additional_text],
                            [created_by],[modified_by],[create_timestamp],[modify_timestamp],[special_instruction],[delete_ind])
                        VALUES
                            (@uniq_id,@provider_id,@location_id,@gcn_seqno,@admin_direction,@admin_direction2,@route_description_code,@route,@dosage_form_amount_low,
                            @dosage_form_amount_high,@dosage_form_amount_unit_low,@dosage_form_amount_unit_high,@dosage_low,@dosage_high,@dosage_unit_low,
                            @dosage_unit_high,@frequency_high,@frequency_low,@frequency_low2,@frequency_high2,@interval_low,@interval_high,@interval_low2,
                            @interval_high2,@interval_unit_low,@interval_unit_low2,@interval_unit_high,@interval_unit_high2,@duration_low,@duration_high,
                            @duration_unit_low,@duration_unit_high,@additional_text,@created_by,@modified_by,GetDate(),GetDate(),@special_instruction,@delete_ind)",
                               new SmartParam("@uniq_id", id),
                               new SmartParam("@provider_id", ProviderId),
                               new SmartParam("@location_id", LocationId),
                               new SmartParam("@gcn_seqno", gcnSeqNo),
                               new SmartParam("@admin_direction", "take"),
                               new SmartParam("@admin_direction2", "chew"),
                               new SmartParam("@route_description_code", 2),
                               new SmartParam("@route", "oral"),
                               new SmartParam("@dosage_form_amount_low", "1"),
                               new SmartParam("@dosage_form_amount_high", "0"),
                               new SmartParam("@dosage_form_amount_unit_low", "tablet"),
                               new SmartParam("@dosage_form_amount_unit_high", ""),
                               new SmartParam("@dosage_low", 1d),
                               new SmartParam("@dosage_high", 0d),
                               new SmartParam("@dosage_unit_low", "MG"),
                               new SmartParam("@dosage_unit_high", ""),
                               new SmartParam("@frequency_high", frequencyHigh),
                               new SmartParam("@frequency_low", frequencyLow),
                               new SmartParam("@frequency_low2", 0),
                               new SmartParam("@frequency_high2", 0),
                               new SmartParam("@interval_low", intervalLow),
                               new SmartParam("@interval_high", intervalHigh),
                               new SmartParam("@interval_low2", 0),
                               new SmartParam("@interval_high2", 0),
                               new SmartParam("@interval_unit_low", intervalUnitLow),
                               new SmartParam("@interval_unit_low2", ""),
                               new SmartParam("@interval_unit_high", intervalUnitHigh),
                               new SmartParam("@interval_unit_high2", ""),
                               new SmartParam("@duration_low", durationLow),
                               new SmartParam("@duration_high", durationHigh),
                               new SmartParam("@duration_unit_low", durationUnitLow),
                               new SmartParam("@duration_unit_high", durationUnitHigh),
                               new SmartParam("@additional_text", Helpers.LastName + "_" + tagForCleanup),
                               new SmartParam("@created_by", 0),
                               new SmartParam("@modified_by", 0),
                               new SmartParam("@special_instruction", ""),
                               new SmartParam("@delete_ind", "N"));
            }
            // The id is generated before the insert and returned without reading the row back, so
            // it is known even though ExecuteNonQuery returns no key.
            return id;
        }
        
		/// <summary>
		/// Writes a stopped medication with a fixed NDC, MedID and POEOSTRID and returns its
		/// UniqId. PrnReason is filled while PrnInd is "N".
		/// </summary>
		public static Guid AddMedicationForExclusion(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID)
		{
			using (var client = CreateDBHelpersDatabaseClient())
			{
				var collection = new MedicationCollection( agentInfo );
				var row = collection.New();
				row.UniqId = Guid.NewGuid();
				row.CreatedBy = 0;
				row.ModifiedBy = 0;
				row.EnterpriseId = "00001";
				row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;

                row.NDCId = "52959049505";
				row.ProviderId = ProviderId;
				row.StartDate = "20070620";
				// The stop date is written unconditionally here, so this medication always ends on
				// 20070720.
				row.DateStopped = "20070720";
				row.RXQuantity = "25";
				row.RXRefills = "3";
				row.GenericOKInd = "N";
				row.SelectedGenericInd = "N";
				row.DispenseAsWrittenInd = "Y";
				row.PrescribedElseInd = "N";
				row.PrintSpanishInd = "N";
				row.PrnInd = "N";
				row.PrivacyInd = "N";
				row.AutoCalcInd = "N";
                row.POEOSTRID = "8586";
                row.SigDesc = "take 1 tablet (50MG)  by ORAL route  every 24 hours";
				row.Instructions = "provider instructions";
				
				row.MedID = "250788"; //Clonazepam 0.5 MG Tab - Rx
				row.PrnReason = "ANXIETY";

				collection.AddToCollection(row);
				collection.Commit(client);
				return row.UniqId;
			}
		}

		/// <summary>
		/// Writes an as-needed medication with no stop date, so it stays active. RXRefills holds
		/// the non-numeric string "PR", and MedicationName is set alongside MedID.
		/// </summary>
		public static Guid AddMedication2(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID)
		{
			using (var client = CreateDBHelpersDatabaseClient())
			{
				var collection = new MedicationCollection( agentInfo );
				var row = collection.New();
				row.UniqId = Guid.NewGuid();
				row.CreatedBy = 0;
				row.ModifiedBy = 0;
				row.EnterpriseId = "00001";
				row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;

                row.NDCId = "50580049660";
				row.ProviderId = ProviderId;
				row.StartDate = "20070620";
				row.RXQuantity = "1";
				// RXRefills is a string field, so "PR" is stored as text rather than as a count.
				row.RXRefills = "PR";
				row.GenericOKInd = "N";
				row.SelectedGenericInd = "N";
				row.DispenseAsWrittenInd = "Y";
				row.PrescribedElseInd = "N";
				row.PrintSpanishInd = "N";
				row.PrnInd = "Y";
				row.PrnReason = "ANXIETY";
				row.PrivacyInd = "N";
				row.AutoCalcInd = "N";
				row.POEOSTRID = "4023"; 
				row.SigDesc = "take 1 tablet (325MG)  by ORAL route  every 4 hours";
				row.MedID = "261893"; //Acetaminophen 325 mg Tab - OTC
				row.MedicationName = "Tylenol 325 mg Tab";

				collection.AddToCollection(row);
                collection.Commit(client);
                return row.UniqId;
			}
		}

		/// <summary>
		/// Same as AddMedication2 apart from the PRN reason "Fever", POEOSTRID "4024" and
		/// ReprndcInd set to "Y".
		/// </summary>
		public static Guid AddMedication3(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID)
		{
			using (var client = CreateDBHelpersDatabaseClient())
			{
				var collection = new MedicationCollection( agentInfo );
				var row = collection.New();
				row.UniqId = Guid.NewGuid();
				row.CreatedBy = 0;
				row.ModifiedBy = 0;
				row.EnterpriseId = "00001";
				row.PracticeId = "0001";
                row.PersonId = personID;
                row.EncID = encounterID;

                row.NDCId = "50580049660";
				row.ProviderId = ProviderId;
				row.StartDate = "20070620";
				row.RXQuantity = "1";
				row.RXRefills = "PR";
				row.GenericOKInd = "N";
				row.SelectedGenericInd = "N";
				row.DispenseAsWrittenInd = "Y";
				row.PrescribedElseInd = "N";
				row.PrintSpanishInd = "N";
				row.PrnInd = "Y";
				row.PrnReason = "Fever";
				row.PrivacyInd = "N";
				row.AutoCalcInd = "N";
				row.POEOSTRID = "4024"; 
				row.SigDesc = "take 1 tablet (325MG)  by ORAL route  every 4 hours";
				row.MedID = "261893"; //Acetaminophen 325 mg Tab - OTC
				row.MedicationName = "Tylenol 325 mg Tab";
				// Apart from the PRN reason and POEOSTRID, this flag is the only field that
				// differs from AddMedication2.
				row.ReprndcInd = "Y";

				collection.AddToCollection(row);
                collection.Commit(client);
                return row.UniqId;
			}
		}
    }
}
