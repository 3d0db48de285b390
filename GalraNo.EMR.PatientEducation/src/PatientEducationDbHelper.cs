using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;


using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Admin.SymbolicNoteMgr;

using System.Security.Principal;

namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// Holds no connection or other per-call state: its only instance fields are three fixed
	/// strings, and each operation builds and disposes its own DatabaseClient, so one instance can
	/// serve any number of sequential calls.
	/// </summary>
	public class PatientEducationDbHelper : IDisposable
	{
		#region Instancing
		/// <summary>
		/// Shared instance behind Instance; it stays null until Instance or CreateInstance is first
		/// used, and it goes back to null after DisposeInstance.
		/// </summary>
		private static PatientEducationDbHelper _dbHelper = null;
		/// <summary>
		/// Disposes and drops any existing shared instance before building a new one, so a caller
		/// still holding the old reference keeps an object whose Dispose has already run; that
		/// object still works because Dispose has an empty body.
		/// </summary>
		public static void CreateInstance()
		{
			DisposeInstance( );
			_dbHelper = new PatientEducationDbHelper( );
		}

		/// <summary>
		/// Clears the field whether or not an instance existed, so the next Instance access builds
		/// a fresh object.
		/// </summary>
		public static void DisposeInstance()
		{
			if ( _dbHelper != null )
			{
				_dbHelper.Dispose();
			}
			_dbHelper = null;
		}

		/// <summary>
		/// Lazily creates the shared instance on first access through CreateInstance, then returns
		/// the same object until DisposeInstance or CreateInstance replaces it.
		/// </summary>
		public static PatientEducationDbHelper Instance
		{
			get
			{
				if (_dbHelper == null)
				{
					CreateInstance();
				}
				return _dbHelper;
			}
		}
		#endregion Instancing

		#region Member Variables
		/// <summary>
		/// Preference id that EnableHealthwise writes to; GetPatientEducationHWIndicator reads the
		/// same id through its own string literal, so a change here has to be mirrored there.
		/// </summary>
		private string HealthwisePreferenceId = "808";
		/// <summary>
		/// Key for this product's rows in the version table, used both when recording an install
		/// and when reading back the installed version.
		/// </summary>
		private string ProductId = "HWPE";
		/// <summary>
		/// Written only into the description column of a newly inserted version row.
		/// </summary>
		private string ProductName = "Healthwise Patient Education";
		#endregion Member Variables

		#region Constructors

		public PatientEducationDbHelper()
		{
		}
		#endregion Constructors

		#region Implementation of IDisposable
		/// <summary>
		/// Has an empty body because the instance owns nothing to release; every method closes its
		/// own client in a finally block or using statement.
		/// </summary>
		public void Dispose ()
		{
		}
		#endregion Implementation
		/// <summary>
		/// Reads one system-level preference value (preference 801 with user_id -1) and returns its
		/// string form; any database error is rethrown wrapped with the original as inner
		/// exception.
		/// </summary>
		public string GetPatientEducationServerPath()
		{
			DatabaseClient client = null;
			try
			{
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				SmartValue sv = client.ExecuteSmartValue( "select preference_value from preference_list where preference_id='" + @"801" + "' and user_id='" + "-1" + "' " );
				return sv.ToString();
			}
			catch (Exception e)
			{
				throw new Exception("Fail to get patient education server path.", e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}

		/// <summary>
		/// Same lookup pattern as GetPatientEducationServerPath, but for the preference id that
		/// EnableHealthwise updates; the result is the string form of that row's preference_value
		/// for user_id -1.
		/// </summary>
		public string GetPatientEducationHWIndicator()
		{
			DatabaseClient client = null;
			try
			{
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				SmartValue sv = client.ExecuteSmartValue( "select preference_value from preference_list where preference_id='" + @"808" + "' and user_id='" + "-1" + "' " );
				return sv.ToString();
			}
			catch (Exception e)
			{
				throw new Exception("Fail to get patient education server path.", e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}

		
		/// <summary>
		/// Setup patient education database and tables
		/// </summary>
		public void SetupDatabase()
		{
			// Rebuilds the five patient education tables from scratch, so any documents and
			// cross-reference rows already stored are lost.
			DatabaseClient client = null;
			try
			{
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				#region Drop *Patient Education* Tables
				// Each DROP sits in its own try with an empty catch, so on a fresh database where
				// a table does not exist yet the error is discarded and setup carries on to the
				// next drop.
				try
				{
					client.ExecuteNonQuery("DROP TABLE patient_education_documents");
				}
				catch (Exception){}
				try
				{
					client.ExecuteNonQuery("DROP TABLE patient_education_cpt_codes_xref");
				}
				catch (Exception){}
				try
				{
					client.ExecuteNonQuery("DROP TABLE patient_education_icd9_codes_xref");
				}
				catch (Exception){}
				try
				{
					client.ExecuteNonQuery("DROP TABLE patient_education_search_terms");
				}
				catch (Exception){}
				try
				{
					client.ExecuteNonQuery("DROP TABLE patient_education_category");
				}
				catch (Exception){}
				#endregion Drop
				#region Create *Patient Education* Tables
				#region Create Table: *Patient Education Documents*
				// Document table: created_by and modified_by have no default, so every insert has
				// to supply them (AddDocumentToDatabase passes -1), while both datetime columns
				// default to getdate() and row_timestamp is a rowversion the server maintains on
				// every change.
				String commandText = (" CREATE TABLE patient_education_documents(" +
									  "  uniq_id\t\t\tuniqueidentifier\t\tNOT NULL," +
									  "  title\t\t\t\tnvarchar(250)\t\t\tNOT NULL," + 
									  "  corr_spanish\t\tvarchar(50)\t\t\t\tNULL," +
									  "  corr_english      varchar(50)             NULL," +
									  "  doc_type\t\t\tvarchar(100)\t\t\tNULL," +
									  "  language\t\t\tvarchar(100)\t\t\tNULL," +
									  "  source\t\t\tvarchar(100)\t\t\tNULL," +
									  "  filename\t\t\tvarchar(50)\t\t\t\tNULL," +
									  "  gender            varchar(50)             NULL," +
									  "  age               varchar(500)            NULL," +
									  "  icd9_codes        varchar(3500)           NULL," +
									  "  cpt_codes         varchar(3500)           NULL," +
									  "  categories        nvarchar(500)            NULL," +
									  "  created_by\t\tint\t\t\t\t\t\tNOT NULL," + 
									  "  modified_by\t\tint\t\t\t\t\t\tNOT NULL," +
									  "  create_timestamp\tdatetime\t\t\t\tNOT NULL DEFAULT getdate(),"  +
									  "  modify_timestamp\tdatetime\t\t\t\tNOT NULL DEFAULT getdate()," +
									  "  row_timestamp     timestamp \t\t\t\tNOT NULL " +
									  " ) ");
				client.ExecuteNonQuery(commandText);
				// Composite primary key on (uniq_id, title), placed on the GALRANO_INDEX_1
				// filegroup like every other index built here.
				commandText = "ALTER TABLE patient_education_documents ADD CONSTRAINT PK_patient_education_documents " +
							  " PRIMARY KEY NONCLUSTERED (uniq_id,title) ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);

				// Allows a given title only once per language; a second document with the same
				// title and language makes the main insert in AddDocumentToDatabase fail, which
				// surfaces as its wrapped exception.
				commandText = "CREATE UNIQUE NONCLUSTERED INDEX ak_patient_education_documents_1 ON patient_education_documents (title,language) " +
					"ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);

				// Makes filename unique across all languages, which is why GetDocument(string) and
				// the other filename lookups expect at most one row.
				commandText = "CREATE UNIQUE NONCLUSTERED INDEX ak_patient_education_documents_2 ON patient_education_documents (filename) " +
							  "ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);
				#endregion Table
				#region Create Table: *patient_education_cpt_codes_xref*
				// One row per (document, CPT code); the primary key rejects a repeated code for
				// the same document, and AddDocumentToDatabase discards that per-code error.
				commandText = (" CREATE TABLE patient_education_cpt_codes_xref(" +
							   "  document_id\t\tuniqueidentifier\t\tNOT NULL," +
							   "  cpt_code\t\tvarchar(20)\t\t\t\tNOT NULL," + 
							   "  created_by\t\t\tint\t\t\t\t\tNOT NULL," + 
							   "  modified_by\t\t\tint\t\t\t\t\tNOT NULL," +
							   "  create_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  modify_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  row_timestamp       timestamp \t\t\tNOT NULL " +
							   " ) ");
				client.ExecuteNonQuery(commandText);
				commandText = "ALTER TABLE patient_education_cpt_codes_xref ADD CONSTRAINT PK_patient_education_cpt_codes_xref " +
							  " PRIMARY KEY NONCLUSTERED (document_id,cpt_code) ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);
				#endregion Table
				#region Create Table: *patient_education_icd9_codes_xref*
				// Same layout as the CPT table but for ICD9 codes; SearchByIcd9Code and
				// GetDocumentIcd9Codes join it on document_id.
				commandText = (" CREATE TABLE patient_education_icd9_codes_xref(" +
							   "  document_id\t\tuniqueidentifier\t\tNOT NULL," +
							   "  icd9_code\t\tvarchar(20)\t\t\t\tNOT NULL," + 
							   "  created_by\t\t\tint\t\t\t\t\tNOT NULL," + 
							   "  modified_by\t\t\tint\t\t\t\t\tNOT NULL," +
							   "  create_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  modify_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  row_timestamp       timestamp \t\t\tNOT NULL " +
							   " ) ");
				client.ExecuteNonQuery(commandText);
				commandText = "ALTER TABLE patient_education_icd9_codes_xref ADD CONSTRAINT PK_patient_education_icd9_codes_xref " +
							  " PRIMARY KEY NONCLUSTERED (document_id,icd9_code) ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);
				#endregion Table
				#region Create Table: *patient_education_search_terms*
				// Stores the keywords split from a document; search_term holds at most 100
				// characters, and any row the insert rejects is skipped silently by the
				// per-keyword catch in AddDocumentToDatabase.
				commandText = (" CREATE TABLE patient_education_search_terms(" +
							   "  document_id\t\tuniqueidentifier\t\tNOT NULL," +
							   "  search_term\t\tnvarchar(100)\t\t\t\tNOT NULL," + 
							   "  created_by\t\t\tint\t\t\t\t\tNOT NULL," + 
							   "  modified_by\t\t\tint\t\t\t\t\tNOT NULL," +
							   "  create_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  modify_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  row_timestamp       timestamp \t\t\tNOT NULL " +
							   " ) ");
				client.ExecuteNonQuery(commandText);
				commandText = "ALTER TABLE patient_education_search_terms ADD CONSTRAINT PK_patient_education_search_terms " +
							  " PRIMARY KEY NONCLUSTERED (document_id,search_term) ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);
				#endregion Table
				#region Create Table: *patient_education_category*
				// One row per (document, category), joined by SearchByCategory and
				// GetDocumentCategories; the document row also keeps the original comma list in
				// its categories column.
				commandText = (" CREATE TABLE patient_education_category (" +
							   "  document_id\t\tuniqueidentifier\t\tNOT NULL," +
							   "  category\t\t    nvarchar(100)\t\t\t\tNOT NULL," + 
							   "  created_by\t\t\tint\t\t\t\t\tNOT NULL," + 
							   "  modified_by\t\t\tint\t\t\t\t\tNOT NULL," +
							   "  create_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  modify_timestamp\tdatetime\t\t\tNOT NULL DEFAULT getdate()," +
							   "  row_timestamp       timestamp \t\t\tNOT NULL " +
							   " ) ");
				client.ExecuteNonQuery(commandText);
				commandText = "ALTER TABLE patient_education_category ADD CONSTRAINT PK_patient_education_category " +
							  " PRIMARY KEY NONCLUSTERED (document_id,category) ON GALRANO_INDEX_1";
				client.ExecuteNonQuery(commandText);
				#endregion Table
				#endregion Create
			}
			catch (Exception e)
			{
				// No transaction is opened here, so a failure partway through leaves the tables
				// dropped or created up to the failing statement.
				throw new Exception("Fail to setup database",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Add the product version.  
		/// If the record already exists we need to update for "modify_timestamp".
		/// </summary>
		/// <param name="version">The product version.</param>
		public void SetInstallProductVersion(string version)
		{
			// Records an install of the given version: it tries an insert first and, on any insert
			// failure, falls back to refreshing modify_timestamp on the matching row, so
			// reinstalling a version makes that version the latest one for
			// GetInstalledProductVersion.
			DatabaseClient client = null;
			string commandText;
			try
			{
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				try
				{
					commandText = "INSERT INTO version (product_id,version,description,delete_ind,created_by,modified_by,create_timestamp,modify_timestamp) " + 
						"values (@PPRODUCT_ID,@VERISON,@DESCRIPTION,@DELETE_IND,-1,-1,getdate(),getdate())";
					client.ExecuteNonQuery(commandText,
						new SmartParam("@PPRODUCT_ID", ProductId),
						new SmartParam("@VERISON", version),
						new SmartParam("@DESCRIPTION", ProductName),
						new SmartParam("@DELETE_IND", "N"));
				}
				catch (Exception)
				{
					// Matches on version and product id; if the insert failed for a reason other
					// than an existing row, nothing matches, zero rows change and the method
					// returns without error.
					commandText = "UPDATE version SET modify_timestamp=getdate(), modified_by='-1' WHERE version=@VERSION and product_id=@PRODUCT_ID ";
					client.ExecuteNonQuery(commandText,
						new SmartParam("@VERSION", version),
						new SmartParam("@PRODUCT_ID", this.ProductId));
				}
			}
			catch (Exception e)
			{
				throw new Exception("Fail to update patient education product version.", e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		#region Get InstalledProduct version from the database
		/// <summary>
		/// Returns the version row with the newest modify_timestamp for this product, or null when
		/// none exists. For example, if 1.0 was inserted and 1.1 was inserted later, 1.1 comes back
		/// until a reinstall of 1.0 refreshes its timestamp. Errors are not wrapped here.
		/// </summary>
		public VersionInfo GetInstalledProductVersion()
		{
			VersionInfo version = null;
			string commandText;

			using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				commandText = "SELECT version,modify_timestamp FROM version WHERE product_id='" + this.ProductId + "' ORDER BY modify_timestamp DESC ";
				using(SmartDataReader reader = new SmartDataReader(commandText, client))
				{
					if(reader.Read())
					{
						// Column indexes follow the SELECT list: 0 is version and 1 is
						// modify_timestamp.
						int i = 0;
						version = new VersionInfo();
						version.Version = reader[i++].GetString();
						version.Date = reader[i++].GetDateTime();
					}
				}
			}
			return version;
		}
		#endregion Get InstalledProduct version from the database


		/// <summary>
		/// Add document to database
		/// </summary>
		public void AddDocumentToDatabase(PatientEducationDocument document)
		{
			DatabaseClient client = null;
			try
			{
				// Precondition: CptCodes, Icd9Codes, Keywords, Categories and Filename must be
				// non-null strings (empty is fine for the four lists). A null list passes the !=
				// string.Empty test and makes Split throw after the document row is already
				// written.
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				// Always assigns a new Guid, replacing any ID the caller set; the caller's object
				// carries the new ID after return, and every cross-reference row below uses it.
				document.ID = Guid.NewGuid();
				string commandText = "INSERT INTO patient_education_documents (uniq_id,title,corr_spanish,corr_english,doc_type,language,source,filename,gender,age,icd9_codes,cpt_codes,categories,created_by,modified_by,create_timestamp,modify_timestamp) " + 
					"values (@uniq_id,@title,@corr_spanish,@corr_english,@doc_type,@language,@source,@filename,@gender,@age,@ICD9,@CPT,@CATEGORY,-1,-1,getdate(),getdate())";

				// The stored filename drops everything up to the last backslash: "C:\docs\a.html"
				// becomes "a.html", and a name without a backslash is kept whole because
				// LastIndexOf returns -1 and -1 + 1 is 0. Language is stored as the enum member
				// name.
				client.ExecuteNonQuery(commandText,
					new SmartParam("@uniq_id", document.ID),
					new SmartParam("@title", document.Title),
					new SmartParam("@corr_spanish", document.CorrespondingSpanish),
					new SmartParam("@corr_english", document.CorrespondingEnglish),
					new SmartParam("@doc_type", document.DocumentType),
					new SmartParam("@language", document.LanguageType.ToString()),
					new SmartParam("@source", document.Source),
					new SmartParam("@filename", document.Filename.Substring(document.Filename.LastIndexOf('\\') + 1)),
					new SmartParam("@gender", document.Gender),
					new SmartParam("@age", document.Age),
					new SmartParam("@ICD9", document.Icd9Codes),
					new SmartParam("@CPT", document.CptCodes),
					new SmartParam("@CATEGORY", document.Categories));

				// Codes are split on both commas and spaces with empty entries removed, so "99213,
				// 99214" and "99213 99214" each yield two codes.
				if (document.CptCodes != string.Empty)
				{
					string[] cptCodes = document.CptCodes.Split(new char[]{',',' '}, StringSplitOptions.RemoveEmptyEntries);
					foreach (string cptCode in cptCodes)
					{
						// Each code insert has its own try, so a rejected code, such as a
						// duplicate hitting the primary key, is skipped while the rest of the
						// codes and the document row stay in place.
						try
						{
							commandText = "INSERT INTO patient_education_cpt_codes_xref (document_id,cpt_code,created_by,modified_by,create_timestamp,modify_timestamp) " + 
								"values (@document_id,@cpt_code,-1,-1,getdate(),getdate()) "; 
							client.ExecuteNonQuery(commandText,
								new SmartParam("@document_id", document.ID),
								new SmartParam("@cpt_code", cptCode.Trim()));
						}
						catch (Exception){}
					}
				}
				if (document.Icd9Codes != string.Empty)
				{
					string[] icd9Codes = document.Icd9Codes.Split(new char[]{',',' '}, StringSplitOptions.RemoveEmptyEntries);
					foreach (string icd9Code in icd9Codes)
					{
						try
						{
							commandText = "INSERT INTO patient_education_icd9_codes_xref (document_id,icd9_code,created_by,modified_by,create_timestamp,modify_timestamp) " + 
								"values (@document_id,@icd9_code,-1,-1,getdate(),getdate()) "; 
							client.ExecuteNonQuery(commandText,
								new SmartParam("@document_id", document.ID),
								new SmartParam("@icd9_code", icd9Code.Trim()));
						}
						catch (Exception){}
					}
				}
				// Keywords are split on commas only, so a multi-word term such as "high blood
				// pressure" stays one search term; each piece is trimmed before insert.
				if (document.Keywords != string.Empty)
				{
					string[] keywords = document.Keywords.Split(new char[]{','}, StringSplitOptions.RemoveEmptyEntries);
					foreach (string keyword in keywords)
					{
						try
						{
							commandText = "INSERT INTO patient_education_search_terms (document_id,search_term,created_by,modified_by,create_timestamp,modify_timestamp) " + 
								"values (@document_id,@search_term,-1,-1,getdate(),getdate()) "; 
							client.ExecuteNonQuery(commandText,
								new SmartParam("@document_id", document.ID),
								new SmartParam("@search_term", keyword.Trim()));
						}
						catch (Exception){}
					}
				}
				// Categories are split the same way as keywords and stored as one row each, in
				// addition to the raw comma list already written to the document row.
				if (document.Categories != string.Empty)
				{
					string[] categories = document.Categories.Split(new char[]{','}, StringSplitOptions.RemoveEmptyEntries);
					foreach (string category in categories)
					{
						try
						{
							commandText = "INSERT INTO patient_education_category (document_id,category,created_by,modified_by,create_timestamp,modify_timestamp) " + 
								"values (@document_id,@category,-1,-1,getdate(),getdate()) "; 
							client.ExecuteNonQuery(commandText,
								new SmartParam("@document_id", document.ID),
								new SmartParam("@category", category.Trim()));
						}
						catch (Exception){}
					}
				}
			}
			catch (Exception e)
			{
				throw new Exception("Fail to add document to database.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}
		
		/// <summary>
		/// Get full database name
		/// </summary>
		public string FullDatabaseName
		{
			// Opens a client only to read its connection properties and formats them as
			// "DataSourceName (database.server)".
			get
			{
				string retVal;
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
					retVal = client.DataSourceName + " (" + client.NGDatabase + "." + client.NGServerName + ")";
				return retVal;

			}
		}

		/// <summary>
		/// Get document
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument GetDocument(Guid ID)
		{
			DatabaseClient client = null;
			try
			{
				// Stays null when no row matches, so callers get null for an unknown ID.
				PatientEducationDocument documenthLink = null;
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				string queryString = "SELECT pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd " +
					"WHERE pd.uniq_id=@ID ";
				// The loop overwrites documenthLink on every row, so if several rows came back the
				// last one read would win.
				using (SmartDataReader reader = new SmartDataReader(queryString,client,new SmartParam("@ID",ID)))
				{
					while(reader.Read())
					{
						// Reader indexes follow the SELECT list, not the table layout:
						// corr_spanish is third and corr_english is eighth, so adding or moving a
						// column means changing both the query and this sequence.
						int i = 0;
						documenthLink = new PatientEducationDocument();
						documenthLink.ID = reader[i++].GetSysGuid();
						documenthLink.Title = reader[i++].GetString();
						documenthLink.CorrespondingSpanish = reader[i++].GetString();
						documenthLink.DocumentType = reader[i++].GetString();
						documenthLink.Language = reader[i++].GetString();
						documenthLink.Source = reader[i++].GetString();
						documenthLink.Filename = reader[i++].GetString();
						documenthLink.CorrespondingEnglish = reader[i++].GetString();
						// Adds a space after each comma for display: a stored "Male,Female" reads
						// back as "Male, Female". A value already stored as "a, b" becomes "a,
						// b".
						documenthLink.Gender = reader[i++].GetString().Replace(",",", ");
						documenthLink.Age = reader[i++].GetString().Replace(",",", ");
						documenthLink.Icd9Codes = reader[i++].GetString().Replace(",",", ");
						documenthLink.CptCodes = reader[i++].GetString().Replace(",",", ");
						documenthLink.Categories = reader[i++].GetString().Replace(",",", ");
					}
				}
				return documenthLink;
			}
			catch (Exception e)
			{
				throw new Exception("Fail to retrieve document by ID",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Get document
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument GetDocument(string filename)
		{
			DatabaseClient client = null;
			try
			{
				PatientEducationDocument documenthLink = null;
				// Looks up by the stored filename, which AddDocumentToDatabase saved without any
				// directory part, so callers must pass the bare name; the unique filename index
				// keeps this to at most one row, and null comes back when none matches.
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				string queryString = "SELECT pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd " +
					"WHERE pd.filename=@FILENAME ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,new SmartParam("@FILENAME",filename)))
				{
					while(reader.Read())
					{
						int i = 0;
						documenthLink = new PatientEducationDocument();
						documenthLink.ID = reader[i++].GetSysGuid();
						documenthLink.Title = reader[i++].GetString();
						documenthLink.CorrespondingSpanish = reader[i++].GetString();
						documenthLink.DocumentType = reader[i++].GetString();
						documenthLink.Language = reader[i++].GetString();
						documenthLink.Source = reader[i++].GetString();
						documenthLink.Filename = reader[i++].GetString();
						documenthLink.CorrespondingEnglish = reader[i++].GetString();
						documenthLink.Gender = reader[i++].GetString().Replace(",",", ");
						documenthLink.Age = reader[i++].GetString().Replace(",",", ");
						documenthLink.Icd9Codes = reader[i++].GetString().Replace(",",", ");
						documenthLink.CptCodes = reader[i++].GetString().Replace(",",", ");
						documenthLink.Categories = reader[i++].GetString().Replace(",",", ");
					}
				}
				return documenthLink;
			}
			catch (Exception e)
			{
				throw new Exception("Fail to retrieve document by filename.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Get all documents
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument[] GetAllDocuments(PatientEducationDocument.DocumentLanguage language)
		{
			// Returns every document in the given language, ordered by the raw categories string
			// and then title, or null rather than an empty array when there are none, so callers
			// must check for null.
			DatabaseClient client = null;
			try
			{
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				ArrayList docs = new ArrayList();
				string queryString = "SELECT pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd WHERE pd.language=@LANGUAGE ORDER BY pd.categories, pd.title ASC ";
				// Language is compared using the enum member name, the same form
				// AddDocumentToDatabase stores.
				using (SmartDataReader reader = new SmartDataReader(queryString,client,new SmartParam("@LANGUAGE",language.ToString())))
				{
					while(reader.Read())
					{
						int i = 0;
						PatientEducationDocument document = new PatientEducationDocument();
						document.ID = reader[i++].GetSysGuid();
						document.Title = reader[i++].GetString();
						document.CorrespondingSpanish = reader[i++].GetString();
						document.DocumentType = reader[i++].GetString();
						document.Language = reader[i++].GetString();
						document.Source = reader[i++].GetString();
						document.Filename = reader[i++].GetString();
						document.CorrespondingEnglish = reader[i++].GetString();
						document.Gender = reader[i++].GetString().Replace(",",", ");
						document.Age = reader[i++].GetString().Replace(",",", ");
						document.Icd9Codes = reader[i++].GetString().Replace(",",", ");
						document.CptCodes = reader[i++].GetString().Replace(",",", ");
						document.Categories = reader[i++].GetString().Replace(",",", ");
						docs.Add(document);
					}
				}
				// An empty result is reported as null, not as a zero-length array.
				if(docs.Count == 0)
					return null;
				else
					return (PatientEducationDocument[]) docs.ToArray(typeof(PatientEducationDocument));
			}
			catch (Exception e)
			{
				throw new Exception("Fail to retieve all patient education documents.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		public PatientEducationDocument[] SearchByTitle(string title, PatientEducationDocument.DocumentLanguage language, List<PatientEducationDocument.AgeGroup> ageGroups, PatientEducationDocument.PatientGender gender)
		{
			DatabaseClient client = null;
			try
			{
				// Wrapping the title in % makes this a substring match, so "asth" finds "Asthma
				// Basics". The age fragment starts with its own " AND" or is empty, while the
				// gender fragment is always a parenthesised condition, which is why only the
				// gender call is joined with an explicit " AND ".
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				ArrayList docs = new ArrayList();
				string queryString = "SELECT pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd " +
					"WHERE pd.language=@LANGUAGE AND pd.title like @TITLE " +
					this.GetAgeSQL(ageGroups) +
					" AND " + this.GetGenderSQL(gender, "pd.gender") +
					" ORDER BY  pd.categories, pd.title ASC ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
					new SmartParam("@LANGUAGE",language.ToString()),
					new SmartParam("@TITLE",  "%"  + title + "%")
					))
				{
					while(reader.Read())
					{
						int i = 0;
						PatientEducationDocument document = new PatientEducationDocument();
						document.ID = reader[i++].GetSysGuid();
						document.Title = reader[i++].GetString();
						document.CorrespondingSpanish = reader[i++].GetString();
						document.DocumentType = reader[i++].GetString();
						document.Language = reader[i++].GetString();
						document.Source = reader[i++].GetString();
						document.Filename = reader[i++].GetString();
						document.CorrespondingEnglish = reader[i++].GetString();
						document.Gender = reader[i++].GetString().Replace(",",", ");
						document.Age = reader[i++].GetString().Replace(",",", ");
						document.Icd9Codes = reader[i++].GetString().Replace(",",", ");
						document.CptCodes = reader[i++].GetString().Replace(",",", ");
						document.Categories = reader[i++].GetString().Replace(",",", ");
						docs.Add(document);
					}
				}
				if(docs.Count == 0)
					return null;
				else
					return (PatientEducationDocument[]) docs.ToArray(typeof(PatientEducationDocument));
			}
			catch (Exception e)
			{
				throw new Exception("Fail to search for title",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Search for documents by icd9 code
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument[] SearchByIcd9Code(string icd9Code, PatientEducationDocument.DocumentLanguage language, List<PatientEducationDocument.AgeGroup> ageGroups, PatientEducationDocument.PatientGender gender)
		{
			DatabaseClient client = null;
			try
			{
				// Documents are collected in a SortedList keyed by document id, one entry per
				// document however many codes match. The returned array therefore follows Guid
				// sort order; the ORDER BY only controls the order in which rows are read.
				SortedList<Guid,PatientEducationDocument> sortedDocs = new SortedList<Guid,PatientEducationDocument>();
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				// The WHERE test on icd9.icd9_code drops documents with no ICD9 rows, because a
				// NULL code never satisfies LIKE, so only documents with at least one matching
				// code are returned.
				string queryString = "SELECT icd9.icd9_code,pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd left outer join patient_education_icd9_codes_xref icd9 on icd9.document_id = pd.uniq_id " +
					"WHERE pd.language=@LANGUAGE AND icd9.icd9_code like @ICD9_CODE " +
					this.GetAgeSQL(ageGroups) +
					" AND " + this.GetGenderSQL(gender, "pd.gender") +
					" ORDER BY pd.title ,icd9.icd9_code  ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
					new SmartParam("@LANGUAGE",language.ToString()),
					new SmartParam("@ICD9_CODE",  "%"  + icd9Code + "%")
					))
				{
					while(reader.Read())
					{
						int i = 0;
						PatientEducationDocument document = null;
						// Column 0 is the matched code and column 1 the document id, so every
						// document field that follows is read one index later than in GetDocument.
						string addIcd9Code = reader[i++].GetString();
						Guid id = reader[i++].GetSysGuid();
						if (!sortedDocs.TryGetValue(id, out document))
						{
							document = new PatientEducationDocument();
							document.ID = id;
							document.Icd9Codes = addIcd9Code;
							document.Title = reader[i++].GetString();
							document.CorrespondingSpanish = reader[i++].GetString();
							document.DocumentType = reader[i++].GetString();
							document.Language = reader[i++].GetString();
							document.Source = reader[i++].GetString();
							document.Filename = reader[i++].GetString();
							document.CorrespondingEnglish = reader[i++].GetString();
							document.Gender = reader[i++].GetString().Replace(",", ", ");
							document.Age = reader[i++].GetString().Replace(",", ", ");
							document.Icd9Codes = reader[i++].GetString().Replace(",", ", ");
							document.CptCodes = reader[i++].GetString().Replace(",", ", ");
							document.Categories = reader[i++].GetString().Replace(",", ", ");
							sortedDocs.Add(document.ID,document);
						}
						else
						{
							string newData = string.Format("{0},{1}",document.Icd9Codes,addIcd9Code);
							document.Icd9Codes = newData;
						}
					}
				}
				List<PatientEducationDocument> localDocs = new List<PatientEducationDocument>(sortedDocs.Values);
				if(localDocs.Count == 0)
					return null;
				else
					return localDocs.ToArray();
			}
			catch (Exception e)
			{
				throw new Exception("Fail to search for icd9 code",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Search for documents by cpt code.
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument[] SearchByCptCode(string cptCode, PatientEducationDocument.DocumentLanguage language, List<PatientEducationDocument.AgeGroup> ageGroups, PatientEducationDocument.PatientGender gender)
		{
			DatabaseClient client = null;
			try
			{
				// Same merge-by-document-id approach as SearchByIcd9Code, using the CPT
				// cross-reference table; the returned array follows Guid order of the SortedList,
				// and null comes back when nothing matches.
				SortedList<Guid,PatientEducationDocument> sortedDocs = new SortedList<Guid, PatientEducationDocument>();
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				string queryString = "SELECT cpt.cpt_code,pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd left outer join patient_education_cpt_codes_xref cpt on cpt.document_id = pd.uniq_id " +
					"WHERE pd.language=@LANGUAGE AND cpt.cpt_code like @CPT_CODE " +
					this.GetAgeSQL(ageGroups) +
					" AND " + this.GetGenderSQL(gender, "pd.gender") +
					" ORDER BY pd.title ,cpt.cpt_code  ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
					new SmartParam("@LANGUAGE",language.ToString()),
					new SmartParam("@CPT_CODE",  "%"  + cptCode + "%")
					))
				{
					while(reader.Read())
					{
						int i = 0;
						PatientEducationDocument document = null;
						// Column 0 is the matched CPT code and column 1 the document id; the
						// remaining reads start at index 2.
						string addCptCode = reader[i++].GetString();
						Guid id = reader[i++].GetSysGuid();
						if (!sortedDocs.TryGetValue(id, out document))
						{
							document = new PatientEducationDocument();
							document.ID = id;
							document.CptCodes = addCptCode;
							document.Title = reader[i++].GetString();
							document.CorrespondingSpanish = reader[i++].GetString();
							document.DocumentType = reader[i++].GetString();
							document.Language = reader[i++].GetString();
							document.Source = reader[i++].GetString();
							document.Filename = reader[i++].GetString();
							document.CorrespondingEnglish = reader[i++].GetString();
							document.Gender = reader[i++].GetString().Replace(",",", ");
							document.Age = reader[i++].GetString().Replace(",",", ");
							document.Icd9Codes = reader[i++].GetString().Replace(",",", ");
							document.CptCodes = reader[i++].GetString().Replace(",",", ");
							document.Categories = reader[i++].GetString().Replace(",",", ");
							sortedDocs.Add(document.ID,document);
						}
						else
						{
							string newData = string.Format("{0},{1}",document.CptCodes,addCptCode);
							document.CptCodes = newData;
						}
					}
				}
				List<PatientEducationDocument> localDocs = new List<PatientEducationDocument>(sortedDocs.Values);
				if(localDocs.Count == 0)
					return null;
				else
					return localDocs.ToArray();
			}
			catch (Exception e)
			{
				throw new Exception("Fail to search for cpt code",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Search document by category
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument[] SearchByCategory(string category,PatientEducationDocument.DocumentLanguage language, List<PatientEducationDocument.AgeGroup> ageGroups, PatientEducationDocument.PatientGender gender)
		{
			DatabaseClient client = null;
			try
			{
				// Same merge-by-document-id approach using the category table; a category pattern
				// such as "diab" matches every category containing that text.
				SortedList<Guid,PatientEducationDocument> sortedDocs = new SortedList<Guid,PatientEducationDocument>();
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				string queryString = "SELECT cat.category,pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd left outer join patient_education_category cat on cat.document_id = pd.uniq_id " +
					"WHERE pd.language=@LANGUAGE AND cat.category like @CATEGORY " +
					this.GetAgeSQL(ageGroups) +
					" AND " + this.GetGenderSQL(gender, "pd.gender") +
					" ORDER BY  pd.categories, pd.title ASC ";

				using (SmartDataReader reader = new SmartDataReader(queryString,client,
					new SmartParam("@LANGUAGE",language.ToString()),
					new SmartParam("@CATEGORY",  "%"  + category + "%")
					))
				{
					while(reader.Read())
					{
						int i = 0;
						PatientEducationDocument document = null;
						// Column 0 is the matched category name and column 1 the document id.
						string docCategory = reader[i++].GetString();
						Guid id = reader[i++].GetSysGuid();
						if (!sortedDocs.TryGetValue(id, out document))
						{
							document = new PatientEducationDocument();
							document.ID = id;
							document.Categories = docCategory;
							document.Title = reader[i++].GetString();
							document.CorrespondingSpanish = reader[i++].GetString();
							document.DocumentType = reader[i++].GetString();
							document.Language = reader[i++].GetString();
							document.Source = reader[i++].GetString();
							document.Filename = reader[i++].GetString();
							document.CorrespondingEnglish = reader[i++].GetString();
							document.Gender = reader[i++].GetString().Replace(",", ", ");
							document.Age = reader[i++].GetString().Replace(",", ", ");
							document.Icd9Codes = reader[i++].GetString().Replace(",", ", ");
							document.CptCodes = reader[i++].GetString().Replace(",", ", ");
							document.Categories = reader[i++].GetString().Replace(",", ", ");
							sortedDocs.Add(document.ID, document);
						}
						else
						{
							// Categories from later rows for the same document are appended with a
							// comma and a space, the same separator the display Replace produces.
							string newData = string.Format("{0}, {1}", document.Categories, docCategory);
							document.Categories = newData;
						}
					}
				}
				List<PatientEducationDocument> localDocs = new List<PatientEducationDocument>(sortedDocs.Values);
				if(localDocs.Count == 0)
					return null;
				else
					return localDocs.ToArray();
			}
			catch (Exception e)
			{
				throw new Exception("Fail to search for category",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Search by search terms
		/// </summary>
		/// <returns></returns>
		public PatientEducationDocument[] SearchByTerm(string term,PatientEducationDocument.DocumentLanguage language, List<PatientEducationDocument.AgeGroup> ageGroups, PatientEducationDocument.PatientGender gender)
		{
			DatabaseClient client = null;
			try
			{
				// Same merge-by-document-id approach over search terms; the Keywords property of
				// each returned document starts from the first matching term, and later matches
				// for that document are appended after ", ".
				SortedList<Guid,PatientEducationDocument> sortedDocs = new SortedList<Guid,PatientEducationDocument>();
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				string queryString = "SELECT pt.search_term,pd.uniq_id,pd.title,pd.corr_spanish,pd.doc_type,pd.language,pd.source,pd.filename,pd.corr_english,pd.gender,pd.age,pd.icd9_codes,pd.cpt_codes,pd.categories " +
					"FROM patient_education_documents pd left outer join patient_education_search_terms pt ON pt.document_id = pd.uniq_id " +
					"WHERE pd.language=@LANGUAGE AND pt.search_term like @TERM " +
					this.GetAgeSQL(ageGroups) +
					" AND " + this.GetGenderSQL(gender, "pd.gender") +
					" ORDER BY pt.search_term ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
					new SmartParam("@LANGUAGE",language.ToString()),
					new SmartParam("@TERM ",  "%"  + term + "%")
					))
				{
					while(reader.Read())
					{
						int i = 0;
						PatientEducationDocument document = null;
						// Column 0 is the matched search term and column 1 the document id.
						string docTerm = reader[i++].GetString();
						Guid id = reader[i++].GetSysGuid();
						if (!sortedDocs.TryGetValue(id, out document))
						{
							document = new PatientEducationDocument();
							document.ID = id;
							document.Keywords = docTerm;
							document.Title = reader[i++].GetString();
							document.CorrespondingSpanish = reader[i++].GetString();
							document.DocumentType = reader[i++].GetString();
							document.Language = reader[i++].GetString();
							document.Source = reader[i++].GetString();
							document.Filename = reader[i++].GetString();
							document.CorrespondingEnglish = reader[i++].GetString();
							document.Gender = reader[i++].GetString().Replace(",", ", ");
							document.Age = reader[i++].GetString().Replace(",", ", ");
							document.Icd9Codes = reader[i++].GetString().Replace(",", ", ");
							document.CptCodes = reader[i++].GetString().Replace(",", ", ");
							document.Categories = reader[i++].GetString().Replace(",", ", ");
							sortedDocs.Add(document.ID, document);
						}
						else
						{
							string newData = string.Format("{0}, {1}", document.Keywords, docTerm);
							document.Keywords = newData;
						}
					}
				}
				List<PatientEducationDocument> localDocs = new List<PatientEducationDocument>(sortedDocs.Values);
				if(localDocs.Count == 0)
					return null;
				else
					return localDocs.ToArray();
			}
			catch (Exception e)
			{
				throw new Exception("Fail to search for cpt code",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// This method would return a list of all ICD9 Codes for a given document
		/// </summary>
		/// <param name="documentId">Document ID</param>
		/// <param name="language">The document language</param>
		/// <returns></returns>
		public string GetDocumentIcd9Codes(Guid documentId, PatientEducationDocument.DocumentLanguage language)
		{
			DatabaseClient client = null;
			try
			{
				// Builds a ", "-separated list of the document's ICD9 codes in code order, for
				// example rows "250.00" and "401.9" give "250.00, 401.9"; the result is an empty
				// string when the document has no codes or its language differs from the one
				// given.
				string query = string.Empty;
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string queryString = "SELECT icd9_code FROM patient_education_icd9_codes_xref " +
					"LEFT OUTER JOIN patient_education_documents pd ON pd.uniq_id = document_id " +
					"WHERE document_id=@DOCUMENT_ID AND pd.language=@LANGUAGE order by icd9_code  ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
						new SmartParam("@LANGUAGE",language.ToString()),
						new SmartParam("@DOCUMENT_ID ",  documentId)
						))
				{
					while(reader.Read())
					{
						// The first value goes in without a separator; each later value is
						// appended after ", ".
						if (query == string.Empty)
							query = string.Format("{0}", reader[0].GetString());
						else
							query = string.Format("{0}, {1}", query, reader[0].GetString());
					}
				}
				return query;
			}
			catch (Exception e)
			{
				throw new Exception("Fail to query for all document icd9 codes.",e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}
		/// <summary>
		/// This method would return a list of all CPT Codes for a given document
		/// </summary>
		/// <param name="documentId">Document ID</param>
		/// <param name="language">The document language</param>
		/// <returns></returns>
		public string GetDocumentCptCodes(Guid documentId, PatientEducationDocument.DocumentLanguage language)
		{
			DatabaseClient client = null;
			try
			{
				// Same list-building as GetDocumentIcd9Codes, over the CPT cross-reference rows,
				// ordered by code; an empty string means no codes matched.
				string query = string.Empty;
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string queryString = "SELECT cpt_code FROM patient_education_cpt_codes_xref " +
					"LEFT OUTER JOIN patient_education_documents pd ON pd.uniq_id = document_id " +
					"WHERE document_id=@DOCUMENT_ID AND pd.language=@LANGUAGE ORDER BY cpt_code  ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
						new SmartParam("@LANGUAGE",language.ToString()),
						new SmartParam("@DOCUMENT_ID ",  documentId)
						))
				{
					while(reader.Read())
					{
						if (query == string.Empty)
							query = string.Format("{0}", reader[0].GetString());
						else
							query = string.Format("{0}, {1}", query, reader[0].GetString());
					}
				}
				return query;
			}
			catch (Exception e)
			{
				throw new Exception("Fail to query for all document cpt codes.",e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}
		/// <summary>
		/// This method would return a list of all categories for a given document
		/// </summary>
		/// <param name="documentId">Document ID</param>
		/// <param name="language">The document language</param>
		/// <returns></returns>
		public string GetDocumentCategories(Guid documentId, PatientEducationDocument.DocumentLanguage language)
		{
			DatabaseClient client = null;
			try
			{
				// Same list-building as GetDocumentIcd9Codes, over the category rows, ordered by
				// category name.
				string query = string.Empty;
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string queryString = "SELECT category FROM patient_education_category " +
					"LEFT OUTER JOIN patient_education_documents pd ON pd.uniq_id = document_id " +
					"WHERE document_id=@DOCUMENT_ID AND pd.language=@LANGUAGE ORDER BY category  ";
				using (SmartDataReader reader = new SmartDataReader(queryString,client,
						new SmartParam("@LANGUAGE",language.ToString()),
						new SmartParam("@DOCUMENT_ID ",  documentId)
						))
				{
					while(reader.Read())
					{
						if (query == string.Empty)
							query = string.Format("{0}", reader[0].GetString());
						else
							query = string.Format("{0}, {1}", query, reader[0].GetString());
					}
				}
				return query;
			}
			catch (Exception e)
			{
				throw new Exception("Fail to query for all document categories.",e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}

		public PatientEducationTemplate GetPatientEducationTemplate(string templateId)
		{
			DatabaseClient client = null;
			try
			{
				// Stays null when the template has no 'Patient Education' trigger. Only the first
				// row read is used, and with no ORDER BY the database decides which trigger that
				// is when a template has several.
				PatientEducationTemplate template = null;
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string queryString = "SELECT tg.template_id, t.template_name, t.template_type, t.template_display_name, t.kbm_ind, tg.parm1, tg.parm2, tg.comments, tg.field, tg.trig_order  "+
					"FROM triggers tg LEFT OUTER JOIN templates t on t.template_id=tg.template_id WHERE tg.action='Patient Education' AND tg.template_id=@TEMPLATE_ID ";
				using(SmartDataReader reader = new SmartDataReader(queryString,client,new SmartParam("@TEMPLATE_ID",templateId)))
				{
					if(reader.Read())
					{
						int i =0;
						template = new PatientEducationTemplate();
						template.ID = reader[i++].GetString();
						template.Name = reader[i++].GetString();
						template.Type = reader[i++].GetString();
						template.DisplayName = reader[i++].GetString();
						// Only the value "Y" sets IsKbmTemplate to true; any other string gives
						// false.
						template.IsKbmTemplate = (reader[i++].GetString() == "Y" ? 1 : 0) == 1;
						template.Parm1 = reader[i++].GetString();
						template.Parm2 = reader[i++].GetString();
						template.Comments = reader[i++].GetString();
						template.Field = reader[i++].GetString();
						template.TriggerOrder = reader[i++].GetString();
					}
				}
				return template;
			}
			catch (Exception e)
			{
				throw new Exception("Fail to get patient education templates.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		public void UpdateUnderscoreInPatientEducationTriggers()
		{
			DatabaseClient client = null;
			try
			{
				// Copies the current 'Patient Education' triggers into a new table first. Its name
				// comes from the local long time string with colons turned into underscores and
				// spaces removed, so "2:05:09 PM" gives triggers_PatEd_bk2_05_09PM; a second run
				// within the same second fails on the existing table name before any update runs.
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				//Backup triggers 
				string queryString = "select * into triggers_PatEd_bk" + System.DateTime.Now.ToLongTimeString().Replace(":", "_").Replace(" ", string.Empty) +
									 " from triggers where action='Patient Education'";
				client.ExecuteNonQuery(queryString);
				// Each suffix is handled in two steps: strip the underscore, then add it back
				// before every occurrence. "Ren-us.html" and "R_en-us.html" both end as
				// "R_en-us.html", whereas adding the underscore alone would turn "R_en-us.html"
				// into "R__en-us.html". The updates run as separate statements with no transaction
				// around them.
				queryString = "update triggers set parm2=replace(parm2, '_en-us.html',  'en-us.html') where action='Patient Education';";
				client.ExecuteNonQuery(queryString);
				queryString = "update triggers set parm2=replace(parm2, 'en-us.html',  '_en-us.html') where action='Patient Education'";
				client.ExecuteNonQuery(queryString);
				// Same two-step normalisation for the "es-us.html" suffix.
				queryString = "update triggers set parm2=replace(parm2, '_es-us.html',  'es-us.html') where action='Patient Education';";
				client.ExecuteNonQuery(queryString);
				queryString = "update triggers set parm2=replace(parm2, 'es-us.html',  '_es-us.html') where action='Patient Education'";
				client.ExecuteNonQuery(queryString);
			}
			catch (Exception e)
			{
				throw new Exception("Fail to update file names in triggers.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}


		#region Getting Templates

		/// <summary>
		/// Get all templates that has been mapped to patient education documents
		/// </summary>
		/// <returns></returns>
		public PatientEducationTemplate[] GetAllPatientEducationTemplates()
		{
			DatabaseClient client = null;
			try
			{
				// All trigger rows are read into this list before any document lookup, so the
				// reader is closed before GetDocument opens clients of its own.
				ArrayList templates = new ArrayList();
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string queryString = "SELECT tg.template_id, t.template_name, t.template_type, t.template_display_name, t.kbm_ind, tg.parm1, tg.parm2, tg.comments, tg.field, tg.trig_order  "+
					"FROM triggers tg LEFT OUTER JOIN templates t on t.template_id=tg.template_id WHERE tg.action='Patient Education' ORDER BY t.template_name,tg.trig_order ";
				// Results are ordered by template name and then trigger order, so one template's
				// triggers come back together.
				using(SmartDataReader reader = new SmartDataReader(queryString,client))
				{
					while(reader.Read())
					{
						int i =0;
						PatientEducationTemplate template = new PatientEducationTemplate();
						template.ID = reader[i++].GetString();
						template.Name = reader[i++].GetString();
						template.Type = reader[i++].GetString();
						template.DisplayName = reader[i++].GetString();
						template.IsKbmTemplate = (reader[i++].GetString() == "Y" ? 1 : 0) == 1;
						template.Parm1 = reader[i++].GetString();
						template.Parm2 = reader[i++].GetString();
						template.Comments = reader[i++].GetString();
						template.Field = reader[i++].GetString();
						template.TriggerOrder = reader[i++].GetString();
						
						templates.Add(template);
					}
				}

				// Each template then costs one more lookup by filename, each on its own client.
				foreach (PatientEducationTemplate template in templates)
				{
					string filename = this.GetParm2Filename(template.Parm2);
					template.Document = this.GetDocument(filename);
					// The fallback object is always set, so it is never null: it stays empty when
					// a library document matched and is filled from Parm1/Parm2 when none did.
					template.MckessonDocument = new MckessonDocument();
					if(template.Document == null)
					{
						template.MckessonDocument =  this.DeriveMcKessonInfo(template);
					}

				}

				// An empty result is reported as null, not as a zero-length array.
				if(templates.Count == 0)
					return null;
				else
					return (PatientEducationTemplate[]) templates.ToArray(typeof(PatientEducationTemplate));
			}
			catch (Exception e)
			{
				throw new Exception("Fail to get all patient education templates.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}


		}


		/// <summary>
		/// Get all triggers that has been mapped to patient education documents.
		/// </summary>
		/// <returns></returns>
		public PatientEducationTemplate[] GetAllPatientEducationTriggers()
		{
			DatabaseClient client = null;
			try
			{
				// Unlike GetAllPatientEducationTemplates, Name is filled from the trigger's
				// trig_name, not the template name; UpdateHealthwisePatientEducationTemplate
				// matches on trig_name = Name, so objects from this method are the ones it
				// expects.
				ArrayList templates = new ArrayList();
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				// No ORDER BY and no document lookup here; only the six trigger columns are read.
				string queryString = "SELECT tg.template_id, tg.trig_name, tg.parm1, tg.parm2, tg.field, tg.trig_order  "+
					"FROM triggers tg WHERE tg.action='Patient Education' ";
				using(SmartDataReader reader = new SmartDataReader(queryString,client))
				{
					while(reader.Read())
					{
						int i =0;
						PatientEducationTemplate template = new PatientEducationTemplate();
						template.ID = reader[i++].GetString();
						template.Name = reader[i++].GetString();
						template.Parm1 = reader[i++].GetString();
						template.Parm2 = reader[i++].GetString();
						template.Field = reader[i++].GetString();
						template.TriggerOrder = reader[i++].GetString();
						templates.Add(template);
					}
				}
				if(templates.Count == 0)
					return null;
				else
					return (PatientEducationTemplate[]) templates.ToArray(typeof(PatientEducationTemplate));
			}
			catch (Exception e)
			{
				throw new Exception("Fail to get all patient education templates.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		#region HW - Update Office Triggers
		public void UpdateHealthwisePatientEducationTemplate(PatientEducationTemplate template)
		{
			DatabaseClient client = null;
			try
			{
				// Rewrites parm2 for the trigger identified by template id, field, trigger name,
				// action and trigger order; the template cache timestamp is not touched here,
				// unlike in SaveTemplateMapping.
				string queryString = "UPDATE triggers SET parm2=param_parm2 WHERE template_id=param_template_id AND field=param_field AND trig_name = param_trig_name AND action=param_action AND trig_order=param_trig_order";
				SmartParam[] sp = {
									  new SmartParam("param_parm2", template.Parm2),
									  new SmartParam("param_template_id", template.ID),
									  new SmartParam("param_field",template.Field),
									  new SmartParam("param_trig_name", template.Name),
									  new SmartParam("param_action", "Patient Education"),
									  new SmartParam("param_trig_order",template.TriggerOrder)
								  };
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				client.ExecuteNonQuery(queryString,sp);
			}
			catch (Exception e)
			{
				throw new Exception("Fail to get all patient education templates.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}
		#endregion

		/// <summary>
		/// This method would parse the parm2 string of the trigger and extract and return the filename out of it.
		/// </summary>
		/// <param name="parm2">Expected format is HWICON|H-Ref.html</param>
		/// <returns></returns>
		public string GetParm2Filename(string parm2)
		{
			try
			{
				string[] filename;
				// Returns the part after the '|' only when parm2 splits into exactly two pieces:
				// "HWICON|H-Ref.html" gives "H-Ref.html", while "a|b|c", a value without '|', null
				// and empty all give an empty string.
				if (parm2 == null || parm2 == string.Empty)
					return string.Empty;
				else
				{
					filename = parm2.Split(new char[] {'|'});
					if (filename.Length != 2)
						return string.Empty;
					else
						return filename[1].Trim();
				}
			}
			catch (Exception e)
			{
				throw new Exception("Fail to parse parm2 values.",e);
			}

		}
		/// <summary>
		/// This method would parse the PARM1 and PARM2 values to derive mckesson values.
		/// </summary>
		/// <param name="template"></param>
		/// <returns></returns>
		public MckessonDocument DeriveMcKessonInfo(PatientEducationTemplate template)
		{
			try
			{
				// Precondition: Parm1 and Parm2 must be non-null, since each is compared with
				// string.Empty and then split.
				MckessonDocument doc = new MckessonDocument();
				if (template.Parm1 != string.Empty)
				{
					// The text after the last '-' becomes Advisor, trimmed: "English - Smith"
					// gives "Smith", and a value with no '-' is kept whole.
					string[] parts = template.Parm1.Split(new char[]{'-'});
					doc.Advisor = parts[parts.Length -1].Trim();
				}
				if (template.Parm2 != string.Empty)
				{
					string[] patParts = template.Parm2.Split(new char[] {'|'});
					// Title and Filename are set only when Parm2 has exactly one '|', and unlike
					// GetParm2Filename they are not trimmed.
					if (patParts.Length == 2)
					{
						doc.Title = patParts[0];
						doc.Filename = patParts[1];
					}

				}
				return doc;
			}
			catch (Exception e)
			{
				throw new Exception("Fail for Mckesson documents.",e);
			}
		}

		/// <summary>
		/// This method would return the template id from a template name.
		/// </summary>
		/// <param name="templateName"></param>
		/// <returns></returns>
		public string GetPatientEducationTemplateIdFromName(string templateName)
		{
			DatabaseClient client = null;
			try
			{
				string templateId = string.Empty;
				// A null or empty name throws, but the throw is caught by this method's own catch,
				// so callers see the "Failed to get template ID" wrapper with this message as the
				// inner exception.
				if(string.IsNullOrEmpty(templateName))
				{
					throw new Exception("Template name is null or empty.");				
				}
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string query = "SELECT template_id FROM templates WHERE template_name=@TEMPLATE_NAME";
				using(SmartDataReader reader = new SmartDataReader(query,client,new SmartParam("@TEMPLATE_NAME",templateName)))
				{
					if(reader.Read())
					{
						templateId = reader[0].GetString();
					}
				}
				// Empty string when no template has that name; the first row read when several do.
				return templateId;
			}
			catch (Exception e)
			{
				throw new Exception("Failed to get template ID from template name.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}
		/// <summary>
		/// Patient Education Template Mapping
		/// </summary>
		/// <param name="template"></param>
		public void SaveTemplateMapping(PatientEducationTemplate template)
		{
			DatabaseClient client = null;
			try
			{
				// Parm1 and Parm2 are cleared before Document is read, so if Document is null the
				// exception leaves the caller's object with empty parms.
				template.Parm1 = string.Empty;
				template.Parm2 = string.Empty;
				// Parm1 becomes the language enum name, and Parm2 becomes "title|filename", for
				// example "Asthma|asthma.html", or an empty string when the title is empty;
				// GetParm2Filename later reads the filename back from this pair.
				template.Parm1 = template.Document.LanguageType.ToString();
				template.Parm2 = (template.Document.Title != string.Empty ? string.Format("{0}|{1}",template.Document.Title,template.Document.Filename) : string.Empty);
				client = new DatabaseClient( InstanceMgr.ProcessInstance );
				string queryString = "UPDATE triggers SET PARM1=@PE_PARM1,PARM2=@PE_PARM2,modify_timestamp=getdate(),modified_by=@M_USER "+
					"WHERE template_id=@TEMPLATE_ID AND action=@ACTION AND trig_order=@ORDER AND field=@FIELD ";
				client.ExecuteNonQuery(queryString,new SmartParam("@PE_PARM1",template.Parm1),
					new SmartParam("@PE_PARM2",template.Parm2),
					new SmartParam("@M_USER","-1"),
					new SmartParam("@TEMPLATE_ID",template.ID),
					new SmartParam("@ACTION","Patient Education"),
					new SmartParam("@ORDER",template.TriggerOrder),
					new SmartParam("@FIELD",template.Field));
				// Runs only after the update succeeds, on its own client; if it fails the trigger
				// update has already been written and the caller still gets the wrapped exception.
				ForceTemplateRecache(template.ID);
			}
			catch (Exception e)
			{
				throw new Exception("Fail to update template patient education mapping.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// Returns the sum of the counts AutoUpdateSpecificTemplateTrigger reports over all topics
		/// from KBMMappingHelper.
		/// </summary>
		public int MapKBMTopics(string filename)
		{
			int templatesUpdatedCount = 0;
			try
			{
				KBMMappingHelper helper = new KBMMappingHelper(filename);
				foreach (MappingInfo topic in helper.Topics)
				{
					// Errors are handled per topic: a failing topic is logged through
					// HandleException and skipped, and its count is simply not added.
					try
					{
						PatientEducationDocument foundDoc = this.GetDocument(topic.destFilename);

						// The name "*" skips the id lookup and marks the topic as applying to any
						// template; any other name must resolve to a template id or this topic is
						// rejected.
						if (topic.templateName != "*")
						{
							topic.templateId = GetPatientEducationTemplateIdFromName(topic.templateName);
							if (string.IsNullOrEmpty(topic.templateId))
							{
								throw new Exception("Template [" + topic.templateName + "] could not be found for auto mapping.");
							}
						}						
						templatesUpdatedCount += AutoUpdateSpecificTemplateTrigger(topic, foundDoc);						
					}
					catch (Exception e)
					{
						//Log error and continue
						HandleException(e, string.Empty);
					}
				}
				return templatesUpdatedCount;
			}
			catch (Exception e)
			{
				throw new Exception("Failed to map KBM topics to their Healthwise topics.",e);
			}
		}

		private int AutoUpdateSpecificTemplateTrigger(MappingInfo topic, PatientEducationDocument document)
		{
			// Returns the value ExecuteNonQuery reports for the one update it runs, or 0 for a
			// null topic.
			int returnResult = 0;

			DatabaseClient client = null;
			try
			{
				if (topic == null) return returnResult;
				bool isSplitTemplate = false;

				if (topic.templateName == "*")
				{
					isSplitTemplate = true;
				}

				// Validation order: a named template needs an id, every topic needs a name, and a
				// "*" topic needs a source filename (checked further down).
				if ((string.IsNullOrEmpty(topic.templateId) && !isSplitTemplate))
				{
					throw new Exception("[Name:" + topic.templateName + "] Template Id is empty");
				}
				if (string.IsNullOrEmpty(topic.templateName))
				{
					throw new Exception("[ID:" + topic.templateId + "] Template Name is empty");
				}
				// Every update writes PARM1='English' and a PARM2 pair of the destination title
				// and filename, such as "Asthma|asthma.html".
				string parm2 = string.Format("{0}|{1}", topic.destDocTitle, topic.destFilename);
				client = new DatabaseClient(InstanceMgr.ProcessInstance);

				if(string.IsNullOrEmpty(topic.srcFilename))
				{
					if(isSplitTemplate)
					{
						throw new Exception("McKesson Filename is empty and template name is not specified");					
					}

					// Without a source filename, every 'Patient Education' trigger of the named
					// template is repointed to the new document.
					List<SmartParam> smartParams = new List<SmartParam>();
					string queryString = "UPDATE triggers SET PARM1='English',PARM2=@HW_PARM2,modify_timestamp=getdate(),modified_by=@M_USER " +
						" FROM triggers tg, templates t WHERE tg.action='Patient Education'" +
						" AND tg.template_id=@TEMPLATE_ID AND t.template_name=@TEMPLATE_NAME";
					smartParams.Add(new SmartParam("@HW_PARM2", parm2));
					smartParams.Add(new SmartParam("@M_USER", "-1"));
					smartParams.Add(new SmartParam("@TEMPLATE_ID", topic.templateId));
					smartParams.Add(new SmartParam("@TEMPLATE_NAME", topic.templateName));
					returnResult += client.ExecuteNonQuery(queryString, smartParams.ToArray());
				}
				else
				{	
					List<SmartParam> smartParams = new List<SmartParam>();
					// With a source filename, a trigger is chosen when parm2 ends with that
					// filename: for parm2 "Old Title|old.htm" and source "old.htm", RIGHT(parm2,
					// 7) is "old.htm" and it matches. The value is bound under two names, one for
					// each place it appears in the SQL.
					string queryString = "UPDATE triggers SET PARM1='English',PARM2=@HW_PARM2,modify_timestamp=getdate(),modified_by=@M_USER " +
						" FROM triggers tg, templates t WHERE " +
						" tg.action='Patient Education' AND " +
						"RIGHT(tg.parm2,LEN(@MK_FILENAME1)) = @MK_FILENAME2" ;
					smartParams.Add(new SmartParam("@HW_PARM2", parm2));
					smartParams.Add(new SmartParam("@M_USER", "-1"));
					smartParams.Add(new SmartParam("@MK_FILENAME1", topic.srcFilename));
					smartParams.Add(new SmartParam("@MK_FILENAME2", topic.srcFilename));
				
					// For a named template the match is narrowed to that template; for "*" every
					// 'Patient Education' trigger whose parm2 ends with the source filename
					// qualifies.
					if(!isSplitTemplate)
					{
						queryString += " AND tg.template_id=@TEMPLATE_ID AND t.template_name=@TEMPLATE_NAME";
						smartParams.Add(new SmartParam("@TEMPLATE_ID", topic.templateId));
						smartParams.Add(new SmartParam("@TEMPLATE_NAME", topic.templateName));
					}
					returnResult += client.ExecuteNonQuery(queryString, smartParams.ToArray());
				}
				return returnResult;
			}
			catch (Exception e)
			{
				throw new Exception("Failed to auto update template with new topics.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}

		/// <summary>
		/// This method would recache the trigger.
		/// </summary>
		/// <param name="templateId"></param>
		public void ForceTemplateRecache(string templateId)
		{
			DatabaseClient client = null;
			try
			{
				// Sets cache_timestamp to the server's current time for the one template given.
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string query = "UPDATE templates SET cache_timestamp = getdate() WHERE template_id =@TEMPLATE_ID ";
				client.ExecuteNonQuery(query,new SmartParam("@TEMPLATE_ID",templateId));

			}
			catch (Exception e)
			{
				throw new Exception("Failed to force template re-caching a single template.",e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}
		/// <summary>
		/// This method would recache the trigger.
		/// </summary>
		public void ForceTemplateRecache()
		{
			DatabaseClient client = null;
			try
			{
				// Touches cache_timestamp on every template that has at least one 'Patient
				// Education' trigger, so it can be called after a bulk change such as
				// UpdateUnderscoreInPatientEducationTriggers or MapKBMTopics.
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				string query = "UPDATE templates SET cache_timestamp = getdate() WHERE template_id in ( SELECT distinct template_id FROM triggers WHERE action = 'Patient Education' )";
				client.ExecuteNonQuery(query);

			}
			catch (Exception e)
			{
				throw new Exception("Failed to force template re-caching.",e);
			}
			finally
			{
				if (client != null)
					client.Dispose();
			}
		}


		public void EnableHealthwise()
		{
			DatabaseClient client = null;
			try
			{
				// Writes '0' to every preference_list row with this preference id, for any
				// user_id, whereas the reading methods look only at the user_id -1 row.
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				client.ExecuteNonQuery("UPDATE preference_list SET preference_value='0' WHERE preference_id='" + this.HealthwisePreferenceId + "' ");
			}
			catch (Exception e)
			{
				throw new Exception("Failed to enable Healthwise Patient Education setting.",e);
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}
		#endregion Mapping Helper
		#region DB Info
		/// <summary>
		/// Each of these three properties opens and disposes a new client on every read, only to
		/// return one of its connection properties.
		/// </summary>
		public string ServerName
		{
			get
			{
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
					return client.NGServerName;
			}
		}

		public string DatabaseName
		{
			get
			{
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
					return client.NGDatabase;
			}
		}

		public string DataSourceName
		{
			get
			{
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
					return client.DataSourceName;
			}
		}
		#endregion DB Info

		#region Error Handling
		/// <summary>
		/// Logs the exception and then each inner exception in turn, with one more "==&gt;\t" per
		/// level, so an outer message is logged bare, its inner one after "==&gt;\t", and the next
		/// after "==&gt;\t==&gt;\t"; an error raised while logging is caught and discarded.
		/// </summary>
		public void HandleException(System.Exception e, string preText)
		{
			try
			{
				System.Exception innerException = e; 
				string preSymbol = string.Empty;
				ArrayList eventList = new ArrayList();

				while (innerException != null)
				{
					Logger.Error(preSymbol + "Exception:  " + innerException.Message);
					innerException = innerException.InnerException;
					preSymbol +=  "==>\t";
				}
			}
			catch (System.Exception errorHandlingException)
			{
				errorHandlingException.ToString();
			}
		}
		#endregion Error Handling


		#region Search Helper Methods

		public string GetGenderSQL(PatientEducationDocument.PatientGender gender, string columnName)
		{
			// Always returns a parenthesised condition so callers can join it with " AND ". Both
			// gives "(1=1)", which is always true. Female uses a substring match. Male matches
			// only values that start with "Male" or contain ",Male", because a plain %Male%
			// pattern would also match "Female".
			string searchString = "(";
			if (gender == PatientEducationDocument.PatientGender.Both)
			{
				searchString += "1=1";
			}
			else if (gender == PatientEducationDocument.PatientGender.Female)
			{
				searchString += columnName + " LIKE '%Female%'";
			}
			else if (gender == PatientEducationDocument.PatientGender.Male)
			{
				searchString += columnName + " LIKE 'Male%' OR " + columnName + " LIKE '%,Male%'";
			}

			searchString += ")";
			return searchString;
		}

		public string GetAgeSQL(List<PatientEducationDocument.AgeGroup> ageGroups)
		{
			// Returns an empty string, so no age filter applies, when the list is empty, contains
			// the first entry of PatientEducationDocument.AgeGroups, or holds at least
			// AgeGroups.Count - 1 groups; otherwise it returns " AND (" plus one LIKE test per
			// group, joined with OR.
			string searchString = string.Empty;
			if (!ageGroups.Contains(PatientEducationDocument.AgeGroups[0]) && ageGroups.Count < PatientEducationDocument.AgeGroups.Count-1 && ageGroups.Count > 0)
			{
				
				searchString += " AND (";
				foreach (PatientEducationDocument.AgeGroup ageGroup in ageGroups)
				{
					string localAgeGroups = ageGroup.Name;
					// When "to" appears after the first character, only the text from "to" onward
					// is matched: "12 to 18" becomes "to 18". Names without "to" are matched
					// whole.
					int toIndex = ageGroup.Name.IndexOf("to");

					if (toIndex > 0)
					{
						localAgeGroups = ageGroup.Name.Substring(toIndex, (ageGroup.Name.Length - toIndex));
					}

					// Single quotes are doubled so that a quote in a group name stays inside the
					// SQL string literal.
					searchString = searchString + " age like '%" + localAgeGroups.Replace("'", "''") + "%' OR ";

				}
				// Removes the final "OR " of the last test, so one group "12 to 18" gives " AND (
				// age like '%to 18%' ) ".
				searchString = searchString.Substring(0, searchString.Length - 3);
				searchString += ") ";
			}
			return searchString;

		}


		/// <summary>
		/// This method would return the date of birth for a given person ID.
		/// </summary>
		/// <param name="personID"></param>
		/// <returns></returns>
		public string GetPatientDOB(string personID)
		{
			Guid tempGuid;
			// A personID that does not parse as a Guid returns an empty string without querying.
			if (!Guid.TryParse(personID, out tempGuid))
				return string.Empty;

			string dobString = string.Empty;
			string query = "select date_of_birth from person where person_id=@person_id";
			using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				using (SmartDataReader reader = new SmartDataReader(query, client, new SmartParam("@person_id", personID)))
				{
					// The last row read wins, and an empty string comes back when no person
					// matches.
					while (reader.Read())
					{
						dobString = reader["date_of_birth"].ToString();
					}
				}
			}
			return dobString;
		}

		/// <summary>
		/// This method returns the initial patient document
		/// which was used in the note for the first time.
		/// Return "" if the document is used for the first time.
		/// </summary>
		/// <param name="encounterID"></param>
		/// <param name="documentDesc"></param>
		/// <returns></returns>
		public string GetPatientDocumentID(string encounterID, string documentDesc)
		{
			// Returns the document_id of the last matching row for this encounter and description,
			// or "" when none exists. Both arguments must be non-null, since ToString is called on
			// them.
			string docID = "";
			string query ="select document_id from patient_education where enc_id=@enc_id and document_desc=@doc_desc";
			SmartParam[] p = new SmartParam[2];
			p[0] = new SmartParam("@enc_id",encounterID.ToString());
			p[1] = new SmartParam("@doc_desc",documentDesc.ToString());
			using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				using (SmartDataReader reader = new SmartDataReader(query, client, p))
				{
					while (reader.Read())
					{
						docID = reader["document_id"].ToString();
					}
				}
			}
			return docID;
		}
		public string GetDocumentIdFromFileName(string fileName)
		{
			try
			{
				// Returns the uniq_id of the library document with this exact stored filename as a
				// string, or "" when none exists.
				string docID = "";
				string query = "select uniq_id from patient_education_documents where filename = @fileName";
				SmartParam[] p = new SmartParam[1];
				p[0] = new SmartParam("@fileName", fileName);
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					using (SmartDataReader reader = new SmartDataReader(query, client, p))
					{
						while (reader.Read())
						{
							docID = reader["uniq_id"].ToString();
						}
					}
				}
				return docID;
			}
			catch (Exception e)
			{	
				throw e;
			}
		}

		public string GetDocumentIdFromPatientDocument(Guid guid)
		{
			try
			{
				// Follows a patient education record's pat_educ_doc_uniq_id back to the library
				// document and returns its uniq_id as a string, or "" when no record matches.
				string docID = "";
				string query = @"SELECT uniq_id from patient_education_documents ped
								INNER JOIN patient_education pe on pe.pat_educ_doc_uniq_id = ped.uniq_id
								WHERE pe.document_id=@documentid";
				SmartParam[] p = new SmartParam[1];
				p[0] = new SmartParam("@documentid", guid.ToString());
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					using (SmartDataReader reader = new SmartDataReader(query, client, p))
					{
						while (reader.Read())
						{
							docID = reader["uniq_id"].ToString();
						}
					}
				}
				return docID;
			}
			catch (Exception e)
			{	
				throw e;
			}
		}
		public PatientEducationDocument GetDocumentFromPatientDocument(Guid guid)
		{
			DatabaseClient client = null;
			try
			{
				// A new document object is returned even when no row matches, so callers get a
				// non-null object with an unset ID; only ID, Filename and Language are ever
				// filled.
				PatientEducationDocument doc = new PatientEducationDocument();
				string query = @"SELECT uniq_id,  filename, language from patient_education_documents ped
								INNER JOIN patient_education pe on pe.pat_educ_doc_uniq_id = ped.uniq_id
								WHERE pe.document_id=@documentid";
				SmartParam[] p = new SmartParam[1];
				p[0] = new SmartParam("@documentid", guid.ToString());
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader reader = new SmartDataReader(query, client, p))
				{
					while (reader.Read())
					{
						// uniq_id is parsed back into a Guid from its string form; a string that
						// is not a Guid throws, and the catch passes that exception on to the
						// caller.
						doc.ID = new Guid(reader["uniq_id"].ToString());
						doc.Filename = reader["filename"].ToString();
						doc.Language = reader["language"].ToString();
					}
				}
				return doc;
			}
			catch (Exception e)
			{	
				throw e;
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}
		public PatientEducationDocument GetDocumentFromPatientDocument(string fileName)
		{
			DatabaseClient client = null;
			try
			{
				// Same result shape as the Guid overload, but looked up directly by the stored
				// filename without the patient education join.
				PatientEducationDocument doc = new PatientEducationDocument();
				string query = @"SELECT uniq_id,  filename, language from patient_education_documents ped
								
								WHERE ped.filename=@filename";
				SmartParam[] p = new SmartParam[1];
				p[0] = new SmartParam("@filename", fileName);
				client = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader reader = new SmartDataReader(query, client, p))
				{
					while (reader.Read())
					{
						doc.ID = new Guid(reader["uniq_id"].ToString());
						doc.Filename = reader["filename"].ToString();
						doc.Language = reader["language"].ToString();
					}
				}
				return doc;
			}
			catch (Exception e)
			{	
				throw e;
			}
			finally
			{
				if (client != null)
				{
					client.Dispose();
				}
			}
		}
		/// <summary>
		/// This function checks to see if the Patient Document exists in the Encounter
		/// </summary>
		/// <param name="encounterID"></param>
		/// <param name="uniq_doc_id"></param>
		/// <returns></returns>
		public bool DoesPatientDocExistsInEncounter(string encounterID, string uniq_doc_id)
		{
			try
			{
				// Empty strings return false before any query runs.
				if(uniq_doc_id == string.Empty || encounterID == string.Empty)
				{
					return false;
				}
				string docID = "";
				string query ="select document_id from patient_education where enc_id=@enc_id and pat_educ_doc_uniq_id=@pat_educ_doc_uniq_id";
				SmartParam[] p = new SmartParam[2];
				p[0] = new SmartParam("@enc_id",encounterID);
				p[1] = new SmartParam("@pat_educ_doc_uniq_id",uniq_doc_id);
				using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					using (SmartDataReader reader = new SmartDataReader(query, client, p))
					{
						while (reader.Read())
						{
							docID = reader["document_id"].ToString();
						}
					}
				}
				// True when at least one patient education row for this encounter refers to the
				// given library document id.
				return docID != string.Empty;
			}
			catch (Exception e)
			{	
				throw e;
			}
		}
		#endregion Search Helper Methods


	}
}
