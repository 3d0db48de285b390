/*
 * Static test helpers that seed a database with the master records the interface tests rely on,
 * such as cases, providers, diagnosis and procedure codes, locations, modifiers, zip codes,
 * employers and payers, and that build immunization orders with vaccines. Most Add methods find a
 * record by a fixed key, create one when none is found, overwrite it with fixed test values, add
 * it to its collection only when that collection is empty, then commit it. Building a vaccine also
 * reads vaccine information sheet rows and inserts a diagnosis row through direct SQL. The
 * database-touching methods each open their own client from CreateDBHelpersDatabaseClient and
 * dispose it before returning. Several helpers read library ids from the options of practice
 * "0001", so those options must exist.
 */
using System;
using GalraNo.Data;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Compendium;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

using GalraNo.EMR.Lab.BLL.Orders;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTest
{
	public partial class DBHelpers
	{
		/// <summary>
		/// Sets fixed header values on the order and appends three vaccines (CVX 30, 28 and 35) to
		/// its detail. The first two are always "Completed". The third is "Completed" only when
		/// sendAll is true and otherwise has an empty status, which lets tests cover an order with
		/// one unfinished vaccine.
		/// </summary>
		private static void PopulateImmunizationOrderWithMultipleVaccines(ref ImmunizationOrder immOrder, AgentInfo agentInfo, ImmOrderManager immOrderManager, bool sendAll)
		{
			immOrder.OrderingProvider = "Jordan P. Sample MD MD";
			immOrder.OrderingProviderID = ProviderId;
			immOrder.TestLocation = "Main Office";
			immOrder.RegistryID = 7777;
			immOrder.GalraNoStatus = "Completed";

			var immOrderDetail = immOrder.OrderDetail;
			immOrderDetail.OrderComment = "Order Level comment";

			immOrderDetail.VerbalInd = false;

			// Initialize all vaccines to Completed.
			// The last vaccine gets no status
			// depending on the SendAll flag.
			string completionStatus = "Completed";

			// No date is passed, so the defaults give an administration date of 2009-09-25.
			OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, /*inCVXCode*/ 30,
							"hepatitis B immune globulin", "90371", VaccineSource.Administered,
							completionStatus, false);
			immOrderDetail.Vaccines.Add(vaccine);
			// The explicit date matches the defaults; addVis is true, so this vaccine alone gets a
			// VIS history entry when the VIS table has a row for CVX 28.
			vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, /*inCVXCode*/ 28, "diphtheria and tetanus toxoids, adsorbed for pediatric use", "90702", VaccineSource.Administered,
							completionStatus, false, 2009, 9, 25, true);
			immOrderDetail.Vaccines.Add(vaccine);

			// From here the status is empty when sendAll is false, and only the third vaccine is
			// affected.
			if (!sendAll)
				completionStatus = string.Empty;

			vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, /*inCVXCode*/ 35, "tetanus toxoid, adsorbed", "90703", VaccineSource.Administered, 
								 completionStatus, false);
			immOrderDetail.Vaccines.Add(vaccine);
		}

		/// <summary>
		/// Create a new vaccine for the immunization.
		/// </summary>
		/// <returns>newly created vaccine.</returns>
		private static OrderedVaccine CreaNewVaccineForImmunizationOrder(ImmunizationOrder immOrder, 
							AgentInfo agentInfo, 
							bool inVFCIndicator, 
							int inCVXCode, 
							string vaccineName,
							string inCPTCode,
							VaccineSource completionReason,
							string completionStatus,
							bool enteredInErrorIndicator,
							int? year = 2009,
							int? month = 9,
							int? day = 25,
							bool addVis = false)
		{
			// This Vaccine is only a template: it seeds NewVaccine, and its CVX code and name
			// drive the VIS lookup.
			Vaccine tempVac = new Vaccine
			{
				VFCIndicator = inVFCIndicator,
				IsLotActive = true,
				CVXCode = inCVXCode,
				Name = vaccineName
			};

			// The ordered vaccine's OrderNumber and VaccineID are used below to key the diagnosis
			// row inserted for it.
			OrderedVaccine orderedVaccine = immOrder.NewVaccine(tempVac);
			orderedVaccine.AdminBy = agentInfo.UserID;
			orderedVaccine.VaccineSequence = "1";
			// The date is stored as three nullable parts; with the defaults this gives day 25,
			// month 9, year 2009.
			orderedVaccine.AdminDay = day;
			orderedVaccine.AdminMonth = month;
			orderedVaccine.AdminYear = year;

			orderedVaccine.CPT4Code = inCPTCode;
			orderedVaccine.Dose = .5m;
			orderedVaccine.UnitCode = "ml";
			orderedVaccine.Units = "milliliter";
			// This value does not last: the assignment further down replaces it with
			// completionReason, so the caller's reason is what the vaccine keeps.
			orderedVaccine.VaccineSource = VaccineSource.Administered;
			orderedVaccine.Comment = string.Format("{0} vaccine comment", vaccineName);
			orderedVaccine.Strength = "A1";

			// added lot, manufacturer, expiration date
			orderedVaccine.PrimaryLotNumber = "Lot79";
			// The invariant culture makes "9/25/2011" parse as month/day on any machine; under a
			// day-first culture it would fail.
			orderedVaccine.ExpirationDate = DateTime.Parse("9/25/2011 10:00:00 AM", System.Globalization.CultureInfo.InvariantCulture);
			orderedVaccine.Manufacturer.Number = 1;
			orderedVaccine.Manufacturer.MVXCode = "M666";
			orderedVaccine.Manufacturer.Name = "Merck";

			// Callers pass "Completed" or an empty string here, and the empty status is what
			// separates the unfinished vaccine in an order.
			orderedVaccine.Status = completionStatus;

			// adding additional data for round trip tests
			orderedVaccine.RouteCode = "IM";
			orderedVaccine.Route = "Intramuscular";
			orderedVaccine.SiteCode = "LT";
			orderedVaccine.Site = "Left Thigh";
			orderedVaccine.VFCCode = "V01";
			orderedVaccine.VFCDate = DateTime.Parse("9/25/2011 10:00:00 AM", System.Globalization.CultureInfo.InvariantCulture);
			orderedVaccine.FundingSourceCode = "PHC70";

			// this one is used for testing that "Reason" field for 
			// declined, refused vaccines new to Version 3 are
			// sent and saved on the database.
			orderedVaccine.VaccineSource = completionReason;
			orderedVaccine.ErrorInd = enteredInErrorIndicator;

			// A VIS entry is added only when addVis is set and the lookup finds a row; a null
			// result leaves VISHistory unchanged.
			if (addVis)
			{
				VaccineVISGiven vis = createVaccineVIS(tempVac);

				if (vis != null)
				{
					orderedVaccine.VISHistory.Add(vis);
				}
			}

			// populate with the diagnosis from the agent info.
			AddDiagnosisToOrder(agentInfo, orderedVaccine.OrderNumber, orderedVaccine.VaccineID);

			// By this point a lab_order_diag row has already been written for this vaccine, so
			// every call inserts one row even if the caller drops the vaccine.
			return orderedVaccine;
		}

		/// <summary>
		/// Looks up VIS data by the vaccine's CVX code and wraps the first match as a given VIS.
		/// The language name is always "English" whatever language_id holds, and VisGiveDate is the
		/// current time, so the value differs on every run.
		/// </summary>
		private static VaccineVISGiven createVaccineVIS(Vaccine vaccine)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				using (var dt = new SmartDataTable("SELECT * FROM imm_vaccine_vis WHERE cvx_code = @cvxCode", dbClient, new SmartParam("@cvxCode", vaccine.CVXCode)))
				{

					// With several matching rows only the first is used, and the query has no
					// ORDER BY, so which row comes first is left to the database.
					if (dt.Count > 0)
					{
						SmartRow row = dt[0];
						VaccineVIS vis = new VaccineVIS(
							row["vaccine_vis_id"].GetSysGuidSafe(),
							vaccine.CVXCode,
							vaccine.Name,
							row["vis_desc"].GetString(),
							row["language_id"].GetSysGuidSafe(),
							"English",
							row["vis_path"].GetString(),
							row["vaccine_type"].GetInt32Safe(),
							row["vis_publish_date"].GetDateTime());

						return new VaccineVISGiven(vis)
						{
							VisGiveDate = DateTime.Now,
						};
					}

					// Returning null tells the caller that no VIS row exists for this CVX code.
					return null;
				}
			}
		}
		/// <summary>
		/// Adds a diagnosis to the order using the practice option that
		/// contains the diagnosis library id.
		/// </summary>
		private static void AddDiagnosisToOrder(AgentInfo agentInfo, Guid orderNumber, Guid testId)
		{
			// Requires practice "0001" to have a diagnosis_code_lib_id option; it is the same
			// library that AddDiagnosis uses.
			Guid diagLibId = agentInfo.PracticeOptions["0001"]["diagnosis_code_lib_id"].GetSysGuid();

			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				// NewID() and GetDate() are SQL Server functions that generate the row key and
				// timestamps on the server. The diagnosis code is fixed at '001.t', the code
				// AddDiagnosis creates, and the vaccine id goes into order_test_id.
				dbClient.ExecuteNonQuery("INSERT INTO lab_order_diag(unique_diag_num, order_num, order_test_id, diagnosis_code_lib_id, diagnosis_code_id, created_by, create_timestamp, modified_by, modify_timestamp) " +
										 "VALUES (NewID(), @orderID, @testID, @libID, '001.t', @created_by, GetDate(), @modified_by, GetDate())",
					new SmartParam("@orderID", orderNumber),
					new SmartParam("@testID", testId),
					new SmartParam("@libID", diagLibId),
					new SmartParam("@created_by", agentInfo.UserID),
					new SmartParam("@modified_by", agentInfo.UserID));
			}
		}

		/// <summary>
		/// Marks the order's imm_nor rows as deleted by setting delete_ind to 'Y' rather than
		/// removing them.
		/// </summary>
		public static void MarkImmunizationOrderDeleted(Guid orderNum)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				dbClient.ExecuteNonQuery("UPDATE imm_nor SET delete_ind = 'Y' WHERE order_num = @orderNum",
					new SmartParam("@orderNum", orderNum));
			}
		}


		/// <summary>
		/// Always builds a new case without a lookup, so repeated calls add more cases with the
		/// same CaseNum 90210. The person is also the guarantor, with GuarType "P", and the CaseID
		/// is read after Commit.
		/// </summary>
		public static Guid AddCase(AgentInfo agentInfo, Guid personID)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				CaseCollection cases = new CaseCollection(agentInfo);
				Case aCase = cases.New();
				aCase.EnterpriseID = "00001";
				aCase.PracticeID = "0001";
				aCase.PersonID = personID;
				aCase.PtProtocol = "Test";
				aCase.OccurCode = "123";
				aCase.OccurState = "PA";
				aCase.ReferringProvID = ProviderId;
				aCase.OnsetDate = "20071003";
				aCase.OnsetTime = "12";
				aCase.CaseNum = 90210;
				aCase.CaseDesc = "Case Export Test";
				aCase.Notes = "notes";
				aCase.PrivateInd = "N";
				aCase.GuarID = personID;
				aCase.GuarType = "P";
				aCase.ModifiedBy = 0;
				aCase.CreatedBy = 0;
				cases.AddToCollection(aCase);
				cases.Commit(dbClient);

				return aCase.CaseID;
			}
		}

		/// <summary>
		/// Does not create a provider: it updates the one FindProvider returns for ProviderId,
		/// including a subgrouping id looked up by the name "Cardiology", then commits the change.
		/// </summary>
		public static Guid AddProvider(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				ProviderCollection providers = new ProviderCollection(agentInfo);
				Provider provider = providers.FindProvider(ProviderId);
				provider.ProviderID = ProviderId;
				provider.MiddleName = "Test";
				provider.SpecialtyCode1 = "01";
				provider.SpecialtyCode2 = "02";
				provider.ModifiedBy = 1;
				provider.CreatedBy = 1;
				provider.DefaultTaxID = "888899445";
				provider.OtherLicID = "987654321";
				provider.ProviderSubgrouping2Id = GetSubGroupingId("Cardiology");
				providers.Commit(dbClient);

				return provider.ProviderID;
			}
		}

		/// <summary>
		/// Same update as AddProvider but for SecondProviderId, without tax id, license id or
		/// subgrouping.
		/// </summary>
		public static Guid AddSecondProvider(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				ProviderCollection providers = new ProviderCollection(agentInfo);
				Provider provider = providers.FindProvider(SecondProviderId);
				provider.ProviderID = SecondProviderId;
				provider.MiddleName = "Test";
				provider.SpecialtyCode1 = "01";
				provider.SpecialtyCode2 = "02";
				provider.ModifiedBy = 1;
				provider.CreatedBy = 1;
				providers.Commit(dbClient);

				return provider.ProviderID;
			}
		}

		/// <summary>
		/// Finds or creates diagnosis "001.t" in the practice's diagnosis library, the code that
		/// AddDiagnosisToOrder inserts for each vaccine.
		/// </summary>
		public static string AddDiagnosis(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				DiagnosisCodeCollection diagCodes = new DiagnosisCodeCollection(agentInfo);
				DiagnosisCode diagCode = diagCodes.FindDiagnosisCode(agentInfo.PracticeOptions["0001"]["diagnosis_code_lib_id"].GetSysGuid(), "001.t");
				if (diagCode == null)
				{
					diagCode = diagCodes.New();
				}

				diagCode.DiagnosisCodeLibID = agentInfo.PracticeOptions["0001"]["diagnosis_code_lib_id"].GetSysGuid();
				diagCode.DiagnosisCodeID = "001.t";
				diagCode.Icd9CodeID = "001";
				diagCode.Description = "test";
				diagCode.ModifiedBy = 1;
				diagCode.CreatedBy = 1;

				// Whether to add depends on the collection count, so a record that the lookup
				// already loaded into the collection is not added twice.
				if (diagCodes.Count == 0)
				{
					diagCodes.AddToCollection(diagCode);
				}

				diagCodes.Commit(dbClient);

				return diagCode.DiagnosisCodeID;
			}
		}

		/// <summary>
		/// The service item is keyed by library id, id "0001X" and an effective range from 19500101
		/// to 20990101, given as yyyyMMdd strings; the same values are then assigned so a new item
		/// matches the lookup.
		/// </summary>
		public static string AddProcedureCode(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				ServiceItemCollection serviceItems = new ServiceItemCollection(agentInfo);
				ServiceItem serviceItem = serviceItems.FindServiceItem(agentInfo.PracticeOptions["0001"]["service_item_lib_id"].GetSysGuid(), "0001X", "19500101", "20990101");
				if (serviceItem == null)
				{
					serviceItem = serviceItems.New();
				}
				serviceItem.ServiceItemLibID = agentInfo.PracticeOptions["0001"]["service_item_lib_id"].GetSysGuid();
				serviceItem.ServiceItemID = "0001X";
				serviceItem.EffDate = "19500101";
				serviceItem.ExpDate = "20990101";
				serviceItem.Description = "test";
				serviceItem.Cpt4Code = "0001X";
				serviceItem.CurrentPrice = "100";
				serviceItem.ModifiedBy = 1;
				serviceItem.CreatedBy = 1;

				if (serviceItems.Count == 0)
				{
					serviceItems.AddToCollection(serviceItem);
				}

				serviceItems.Commit(dbClient);

				return serviceItem.ServiceItemID;
			}
		}

		/// <summary>
		/// The location is found through GetLocationID by its name, so the name assigned below must
		/// stay "Interfaces UnitTests" for later calls to find it.
		/// </summary>
		public static string AddLocation(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				LocationCollection locations = new LocationCollection(agentInfo);
				Location location = locations.FindLocation(GetLocationID("Interfaces UnitTests"));
				if (location == null)
				{
					location = locations.New();

				}
				location.LocationName = "Interfaces UnitTests";
				location.Address1 = "100 Sample Road";
				location.City = "Horsham";
				location.ModifiedBy = 1;
				location.CreatedBy = 1;

				if (locations.Count == 0)
				{
					locations.AddToCollection(location);
				}

				locations.Commit(dbClient);

				// The location id is returned as a string, not as a Guid.
				return location.LocationID.ToString();
			}
		}

		/// <summary>
		/// Finds or creates modifier "0T" and returns its id.
		/// </summary>
		public static string AddModifier(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				ModifierCollection modifiers = new ModifierCollection(agentInfo);
				Modifier modifier = modifiers.FindModifier("0T");
				if (modifier == null)
				{
					modifier = modifiers.New();

				}
				modifier.ModifierID = "0T";
				modifier.Description = "Test";
				modifier.ModifiedBy = 1;
				modifier.CreatedBy = 1;

				if (modifiers.Count == 0)
				{
					modifiers.AddToCollection(modifier);
				}

				modifiers.Commit(dbClient);

				return modifier.ModifierID;
			}
		}

		public static string AddZipCode(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				ZipCodeCollection zips = new ZipCodeCollection(agentInfo);
				// The zip value "19044" is used for the lookup and is also assigned, so a newly
				// created row carries it.
				ZipCode zip = zips.FindZipCode("19044");
				if (zip == null)
				{
					zip = zips.New();
				}
				zip.Zip = "19044";
				zip.City = "Horsham";
				zip.ModifiedBy = 1;
				zip.CreatedBy = 1;

				if (zips.Count == 0)
				{
					zips.AddToCollection(zip);
				}

				zips.Commit(dbClient);

				return zip.Zip;
			}
		}

		/// <summary>
		/// The employer is found by name, so later calls reuse the same row as long as the assigned
		/// Name stays unchanged.
		/// </summary>
		public static string AddEmployer(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				EmployerCollection employers = new EmployerCollection(agentInfo);
				Employer employer = employers.FindEmployer("Interfaces UnitTests");
				if (employer == null)
				{
					employer = employers.New();

				}
				employer.Name = "Interfaces UnitTests";
				employer.AddressLine1 = "123 Main Street";
				employer.City = "Horsham";
				employer.Zip = "19454";
				employer.Phone = "2155551234";
				employer.EmailAddress = "Unittest@tests.com";
				employer.ModifiedBy = 1;
				employer.CreatedBy = 1;

				if (employers.Count == 0)
				{
					employers.AddToCollection(employer);
				}

				employers.Commit(dbClient);

				return employer.EmployerID.ToString();
			}
		}

		/// <summary>
		/// GetPayerID returning Guid.Empty means no payer has this name, so a new payer gets a
		/// fresh Guid; otherwise the existing payer is loaded and overwritten.
		/// </summary>
		public static string AddPayer(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				PayerCollection payers = new PayerCollection(agentInfo);
				Guid payerId = GetPayerID("UnitTests Payer");
				Payer payer = null;
				if (payerId == Guid.Empty)
				{
					payer = payers.New();
					payer.PayerID = Guid.NewGuid();
				}
				else
				{
					payer = payers.FindPayer(payerId);
				}

				payer.PayerName = "UnitTests Payer";
				payer.AddressLine1 = "123 Main Street";
				payer.City = "Horsham";
				payer.Zip = "19454";
				payer.ContactPhone = "2155551234";
				payer.ModifiedBy = 1;
				payer.CreatedBy = 1;

				if (payers.Count == 0)
				{
					payers.AddToCollection(payer);
				}

				payers.Commit(dbClient);

				return payer.PayerID.ToString();
			}
		}

		/// <summary>
		/// Same find-or-create as AddPayer, with claim type "MB" and the financial class id of the
		/// "Medicare" entry in the fin_class master list. Unlike AddPayer it returns a Guid.
		/// </summary>
		public static Guid AddPayerMedicare(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				PayerCollection payers = new PayerCollection(agentInfo);
				Guid payerId = GetPayerID("UnitTests Medicare");
				Payer payer = null;
				if (payerId == Guid.Empty)
				{
					payer = payers.New();
					payer.PayerID = Guid.NewGuid();
				}
				else
				{
					payer = payers.FindPayer(payerId);
				}

				payer.PayerName = "UnitTests Medicare";
				payer.ClaimType = "MB";
				payer.AddressLine1 = "123 Medicare Street";
				payer.City = "Horsham";
				payer.Zip = "19040";
				payer.ContactPhone = "2155551234";
				Guid fincid = GetMstrListsID("fin_class", "Medicare");
				payer.FinancialClass = fincid.ToString();
				payer.ModifiedBy = 1;
				payer.CreatedBy = 1;

				if (payers.Count == 0)
				{
					payers.AddToCollection(payer);
				}

				payers.Commit(dbClient);

				return payer.PayerID;
			}
		}

		/// <summary>
		/// Mirror of AddPayerMedicare for "UnitTests Medicaid", with claim type "MC" and the
		/// "Medicaid" financial class.
		/// </summary>
		public static Guid AddPayerMedicaid(AgentInfo agentInfo)
		{
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				PayerCollection payers = new PayerCollection(agentInfo);
				Guid payerId = GetPayerID("UnitTests Medicaid");
				Payer payer = null;
				if (payerId == Guid.Empty)
				{
					payer = payers.New();
					payer.PayerID = Guid.NewGuid();
				}
				else
				{
					payer = payers.FindPayer(payerId);
				}

				payer.PayerName = "UnitTests Medicaid";
				payer.ClaimType = "MC";
				payer.AddressLine1 = "123 Medicaid Street";
				payer.City = "Horsham";
				payer.Zip = "19040";
				payer.ContactPhone = "2155551234";
				Guid fincid = GetMstrListsID("fin_class", "Medicaid");
				payer.FinancialClass = fincid.ToString();
				payer.ModifiedBy = 1;
				payer.CreatedBy = 1;

				if (payers.Count == 0)
				{
					payers.AddToCollection(payer);
				}

				payers.Commit(dbClient);

				return payer.PayerID;
			}
		}

		/// <summary>
		/// Links the person to the default "UnitTests Payer", which AddPayer creates.
		/// </summary>
		public static Guid AddPersonPayer(AgentInfo agentInfo, Guid personID)
		{
			return AddPersonPayer(agentInfo, personID, "UnitTests Payer");
		}

		/// <summary>
		/// The payer id is looked up by name before the client is opened, so the named payer should
		/// already exist, for example through AddPayer or its Medicare or Medicaid variant. Each
		/// call creates a new policy, active from 20070101 to 20771231.
		/// </summary>
		public static Guid AddPersonPayer(AgentInfo agentInfo, Guid personID, string payerName)
		{
			Guid payerID = GetPayerID(payerName);

			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				PersonPayerCollection personPayers = new PersonPayerCollection(agentInfo);
				PersonPayer personPayer = personPayers.New();
				personPayer.PracticeID = "0001";
				personPayer.PersonID = personID;
				personPayer.PolicyNbr = "3521";
				personPayer.PayerID = payerID;
				personPayer.PolicyEffDate = "20070101";
				personPayer.PolicyExpDate = "20771231";
				personPayer.NotifyInd = "Y";
				personPayer.VerifyInd = "Y";
				personPayer.PrecertInd = "Y";
				personPayer.MedicalCovInd = "Y";
				personPayer.DentalCovInd = "Y";
				personPayer.DeductibleAmt = 10;
				personPayer.CopayAmt = .1;
				personPayer.ActiveInd = "Y";
				personPayers.AddToCollection(personPayer);

				// Requires agentInfo.ActivePerson to be a Person; the cast gives null otherwise
				// and the next line would throw.
				Person person = agentInfo.ActivePerson as Person;
				person.PersonPayerCollection = personPayers;
				personPayers.Commit(dbClient);

				return personPayer.PersonPayerID;
			}
		}

		/// <summary>
		/// Returns the trimmed person_nbr for the person id and expects a matching row to exist.
		/// </summary>
		public static string FindPersonNumber(Guid personID)
		{
			string personNumber = string.Empty;
			using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
			{
				var dt = new SmartDataTable("SELECT person_nbr FROM person WHERE person_id = @personID", dbClient, new SmartParam("@personID", personID));

				try
				{
					SmartRow row = dt[0];
					personNumber = row["person_nbr"].GetString();
				}
				finally
				{
					// The finally block disposes the table even when reading the first row throws.
					if (dt != null)
					{
						dt.Dispose();
					}
				}
			}

			// The number is trimmed before return, so callers get it without surrounding
			// whitespace.
			personNumber = personNumber.Trim();
			return personNumber;
		}
	}
}
