using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Windows.Forms;

using GalraNo.Controls;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Shared.UserSecurity;
using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
	/// <summary>
	/// Represents a user with a schedule.
	/// </summary>
	class ScheduledUser
	{
		protected string id;
		protected string name;
		protected bool isOutOfOffice;
		protected bool isScheduled;
		protected DelegateCollection delegates;
		protected List<DayOfWeek> recurringDays;
		protected List<DateRange> scheduledDates;

		public ScheduledUser(string id, string name)
		{
			this.id = id;
			this.name = name;
			this.isOutOfOffice = false;
			this.isScheduled = false;
			this.delegates = null;
			this.recurringDays = null;
			this.scheduledDates = null;
		}

		/// <summary>
		/// Gets the id.
		/// </summary>
		public string Id
		{
			get { return id; }
		}

		/// <summary>
		/// Gets the name.
		/// </summary>
		public string Name
		{
			get { return name; }
		}

		/// <summary>
		/// Gets or sets whether the user is out of office.
		/// </summary>
		public bool IsOutOfOffice
		{
			get { return isOutOfOffice; }
			set { isOutOfOffice = value; }
		}

		/// <summary>
		/// Gets or sets whether the user has a schedule setup.
		/// </summary>
		public bool IsScheduled
		{
			get { return isScheduled; }
			set { isScheduled = value; }
		}

		/// <summary>
		/// Gets or sets the delegates.
		/// </summary>
		internal DelegateCollection Delegates
		{
			get { return delegates; }
			set { delegates = value; }
		}

		/// <summary>
		/// Gets or sets the days of the week when the user is recurringly out of office.
		/// </summary>
		public List<DayOfWeek> RecurringDays
		{
			get { return recurringDays; }
			set { recurringDays = value; }
		}

		/// <summary>
		/// Gets the date ranges when the user is out of office.
		/// </summary>
		internal List<DateRange> ScheduledDates
		{
			get { return scheduledDates; }
			set { scheduledDates = value; }
		}

		/// <summary>
		/// Gets the delegate with the given key.
		/// </summary>
		/// <param name="key">The delegate key.</param>
		/// <returns>The delegate with the given key, or <c>null</c> if not found.</returns>
		public Delegate FindDelegate(string key)
		{
			Delegate d = null;
			if (delegates != null)
				delegates.TryGetValue(key, out d);
			return d;
		}

		/// <summary>
		/// Loads the indicator in the specified column into the specified recurring days list.
		/// </summary>
		/// <param name="recurringDays">The recurring days list.</param>
		/// <param name="dataReader">The data reader.</param>
		/// <param name="nIndex">The data reader column index.</param>
		/// <param name="day">The day of the week.</param>
		internal static void CheckAddRecurringDay(List<DayOfWeek> recurringDays, SmartDataReader dataReader, int nIndex, DayOfWeek day)
		{
			if (dataReader[nIndex].GetIndicator())
				recurringDays.Add(day);
		}

		/// <summary>
		/// Loads the date range in the specified start and end strings into the specified date ranges list.
		/// </summary>
		/// <param name="scheduledDates">The date ranges list.</param>
		/// <param name="start">The start string.</param>
		/// <param name="end">The end string.</param>
		internal static void CheckAddDateRange(List<DateRange> scheduledDates, string start, string end)
		{
			// A range is added only when both its start and its end are present. A pair with just
			// one side set is dropped.
			if (String.IsNullOrEmpty(start) || String.IsNullOrEmpty(end))
				return;

			DateRange dr = new DateRange(start, end);
			scheduledDates.Add(dr);
		}

		/// <summary>
		/// Gets the data in the specified column as a string.
		/// </summary>
		/// <param name="dataReader">The data reader.</param>
		/// <param name="nIndex">The data reader column index.</param>
		internal static string GetDateTimeString(SmartDataReader dataReader, int nIndex)
		{
			// A null column becomes an empty string, and CheckAddDateRange then skips that pair.
			// GetScheduledString relies on this exact format for its midnight checks.
			return dataReader[nIndex].IsNull ? String.Empty : dataReader[nIndex].GetDateTime().ToString("ddd MM/dd/yyyy hh:mm tt");
		}

		/// <summary>
		/// Gets a string describing the users schedule.
		/// </summary>
		/// <param name="isScheduled">A flag indicating whether the user has a schedule configured.</param>
		/// <param name="recurringDays">The user's recurring days out of the office.</param>
		/// <param name="scheduledDates">The user's date ranges out of the office.</param>
		/// <returns>A string describing the users schedule.</returns>
		internal static string GetScheduledString(bool isScheduled, List<DayOfWeek> recurringDays, List<DateRange> scheduledDates)
		{
			// If the user has no out of office schedule, say so
			if (!isScheduled || recurringDays == null || scheduledDates == null || (recurringDays.Count == 0 && scheduledDates.Count == 0))
				return "No schedule is currently setup.";

			// Otherwise build the string
			StringBuilder sb = new StringBuilder();

			if (recurringDays.Count > 0)
				sb.Append("Out every ");

			for (int i = 0; i < recurringDays.Count; ++i)
			{
				sb.Append(recurringDays[i]);
				// Two items are joined as "A and B". Three or more are joined as "A, B, and C",
				// with the serial comma before the last item.
				if (recurringDays.Count == 2 && i == 0)
					sb.Append(" and ");
				else if (i == recurringDays.Count - 2)
					sb.Append(", and ");
				else if (i != recurringDays.Count - 1)
					sb.Append(", ");
			}

			if (recurringDays.Count > 0)
			{
				sb.Append(".");
				// Two spaces separate the recurring-day sentence from the date-range sentence.
				if (scheduledDates.Count > 0)
					sb.Append("  ");
			}
			if (scheduledDates.Count > 0)
				sb.Append("Out ");

			string strStartMidnight = "12:00 AM";
			string strEndMidnight = "11:59 PM";

			for (int i = 0; i < scheduledDates.Count; ++i)
			{
				DateRange dr = scheduledDates[i];

				//  Check if the dates both end at midnight, and only include enough detail to show dates.
				//  If the dates are equal we only show singular date.
				//  If the dates do not cover a single day we include the extra times in the range.
				bool b12AM = dr.start.EndsWith(strStartMidnight) && dr.end.EndsWith(strEndMidnight);
				// These strings come from GetDateTimeString in "ddd MM/dd/yyyy hh:mm tt". Changing
				// that format means this parse and the suffix checks above must change too.
				DateTime startDt = DateTime.ParseExact(dr.start, "ddd MM/dd/yyyy hh:mm tt", CultureInfo.CurrentCulture);
				DateTime endDt = DateTime.ParseExact(dr.end, "ddd MM/dd/yyyy hh:mm tt", CultureInfo.CurrentCulture);

				if (b12AM && (startDt.Day == endDt.Day && startDt.Month == endDt.Month && startDt.Year == endDt.Year))
				{
					// Drops the trailing " 12:00 AM" (the time text plus the space before it),
					// leaving "ddd MM/dd/yyyy". For example "Mon 03/04/2024 12:00 AM" becomes "Mon
					// 03/04/2024". This depends on the exact format written by GetDateTimeString.
					sb.Append(dr.start.Substring(0, dr.start.Length - strStartMidnight.Length - 1));
				}
				else
				{
					if (b12AM)
						sb.Append(dr.start.Substring(0, dr.start.Length - strStartMidnight.Length - 1));
					else
						sb.Append(dr.start);
					sb.Append(" - ");
					if (b12AM)
						sb.Append(dr.end.Substring(0, dr.end.Length - strEndMidnight.Length - 1));
					else
						sb.Append(dr.end);
				}

				// This uses the same joining rule as the recurring days, so three ranges read "X,
				// Y, and Z".
				if (scheduledDates.Count == 2 && i == 0)
					sb.Append(" and ");
				else if (i == scheduledDates.Count - 2)
					sb.Append(", and ");
				else if (i != scheduledDates.Count - 1)
					sb.Append(", ");
			}

			if (scheduledDates.Count > 0)
				sb.Append(".");

			return sb.ToString();
		}
	} // class ScheduledUser

	#region class: Provider
	//-------------------------------------------------------------------------
	/// <summary>
	/// This class represents a single provider
	/// </summary>
	class Provider : ScheduledUser, ICloneable
	{
		bool isPAQEnabled;
		int selfUserId;		// User Id of the provider from the user_provider_xref table when the relationship
							//	field is the relationship of the user to self
							// -1 indicates that the provider is not linked as self to any user
		bool isValid;		// If the provider is linked as self to more than one user
							//	this makes the provider invalid since there is no way to tell what user
							//	the Work Flow Manager should be running as: when launched from the Nodes module
							//	the WFM should be as the current user in the Nodes module; when launched from
							//	the menu the WFM should surely not run as any user
							//	To avoid this conflict of running as a user or as all users there have to be one
							//	and only one user linked to the provider as self

		List<int> linkedUsers;	// List of users linked to the provider, required to get the delegates from 
								//	the User Provider_xref table


		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="id">The provider id.</param>
		/// <param name="name">The provider name.</param>
		/// <param name="isPAQEnabled">Whether the provider is PAQ enabled.</param>
		public Provider( string id, string name, bool isPAQEnabled ) : base( id, name )
		{
			this.isPAQEnabled = isPAQEnabled;
			this.selfUserId = -1;
			this.isValid = true;
			this.linkedUsers = new List<int>();
		}

		/// <summary>
		/// Gets whether this provider is PAQ Enabled.
		/// </summary>
		public bool IsPAQEnabled
		{
			get { return isPAQEnabled; }
		}

		/// <summary>
		/// Gets or sets the user id of the user that is linked as self to this provider.
		/// </summary>
		public int SelfUserId
		{
			get { return selfUserId; }
			set { selfUserId = value; }
		}

		/// <summary>
		/// Gets or sets whether this provider is currently valid.
		/// </summary>
		public bool IsValid
		{
			get { return isValid; }
			set { isValid = value; }
		}

		/// <summary>
		/// Gets a list of the user ids that are linked to this provider.
		/// </summary>
		public List<int> LinkedUsers
		{
			get { return linkedUsers; }
		}

		/// <summary>
		/// Gets whether this provider is linked as self to a user.
		/// </summary>
		public bool IsLinkedAsSelf
		{
			get { return selfUserId >= 0; }
		}

		/// <summary>
		/// Returns the name of this provider.
		/// </summary>
		/// <returns>The name of this provider.</returns>
		public override string ToString()
		{
			return this.Name;
		}

		public override bool Equals( object obj )
		{
			if (obj == null)
				return false;

			if (GetType() != obj.GetType())
				return false;

			// This calls the Provider overload, so equality depends only on the id.
			return Equals((Provider)obj);
		}
		public bool Equals( Provider prov )
		{
			if (prov == null)
				return false;

			return (id == prov.id);
		}
		public override int GetHashCode()
		{
			// The constant hash is consistent with Equals, which compares only id. Every Provider
			// lands in the same hash bucket.
			return 0;
		}

		public object Clone()
		{
			Provider pClone = new Provider( id, name, isPAQEnabled );
			pClone.isOutOfOffice = isOutOfOffice;
			pClone.IsScheduled = isScheduled;
			pClone.selfUserId = selfUserId;
			pClone.isValid = isValid;

			// The clone gets its own copy of the linked user list, so changes to it do not affect
			// this instance.
			pClone.linkedUsers.Clear();
			pClone.linkedUsers.AddRange( linkedUsers );

			// A null collection stays null in the clone, so callers can still tell that delegates
			// were never loaded.
			if (delegates != null)
				pClone.delegates = (DelegateCollection)delegates.Clone();

			if (recurringDays != null)
			{
				pClone.recurringDays = new List<DayOfWeek>();
				pClone.recurringDays.AddRange(recurringDays);
			}

			// The list is copied, but the DateRange items are copied by assignment only.
			if (scheduledDates != null)
			{
				pClone.scheduledDates = new List<DateRange>();
				pClone.scheduledDates.AddRange(scheduledDates);
			}

			return pClone;
		}

		/// <summary>
		/// Loads the list of delegates for this provider.
		/// </summary>
		/// <param name="practiceId">Practice ID to load the delegates from.</param>
		public bool LoadDelegates( string practiceId, string selfRelationshipId )
		{
			if (practiceId == null || selfRelationshipId == null)
				return false;

			DatabaseClient dbClient = null;

			try
			{
				// The collection is reused when it exists and cleared first, so reloading never
				// mixes in old rows.
				if (delegates == null)
					delegates = new DelegateCollection();
				else
					delegates.Clear();

				// Provider delegates take their name from the provider linked to that user as
				// self. User delegates take it from user_mstr. UNION ALL keeps both sets, and the
				// column order must match the reads below.
				string strSQL =
					"SELECT d.delegate_user_id, d.delegate_provider_ind, p.last_name, p.first_name, p.middle_name, p.degree, " +
					"p.delete_ind, d.display_paq_ind, d.display_workflow_ind, d.paq_use_always_ind, d.workflow_use_always_ind, " +
					"d.documents_ind, d.images_ind, d.notes_ind, d.ics_ind, d.labs_ind, d.reports_ind, d.hie_documents_ind, d.tasks_ind " +
					"FROM workflow_prov_delegates d " +
					"LEFT OUTER JOIN user_provider_xref x ON x.user_id = d.delegate_user_id AND x.practice_id = d.practice_id " +
						"AND x.relationship_id = @selfRelationshipId " +
					"LEFT OUTER JOIN provider_mstr p ON p.provider_id = x.provider_id " +
					"WHERE d.practice_id = @practice_id1 AND d.provider_id = @provider_id1 AND d.delegate_provider_ind = 'Y' " +
					"UNION ALL " +
					"SELECT d.delegate_user_id, d.delegate_provider_ind, u.last_name, u.first_name, u.mi, '', " +
					"u.delete_ind, d.display_paq_ind, d.display_workflow_ind, d.paq_use_always_ind, d.workflow_use_always_ind, " +
					"d.documents_ind, d.images_ind, d.notes_ind, d.ics_ind, d.labs_ind, d.reports_ind, d.hie_documents_ind, d.tasks_ind " +
					"FROM workflow_prov_delegates d " +
					"LEFT OUTER JOIN user_mstr u ON u.user_id = d.delegate_user_id " +
					"WHERE d.practice_id = @practice_id2 AND d.provider_id = @provider_id2 AND d.delegate_provider_ind = 'N' " ;

				dbClient = new DatabaseClient( InstanceMgr.ProcessInstance );
				using (SmartDataReader dataReader = new SmartDataReader(
					strSQL,
					dbClient,
					new SmartParam( "@selfRelationshipId", selfRelationshipId ),
					new SmartParam( "@practice_id1", practiceId ),
					new SmartParam( "@provider_id1", id ),
					new SmartParam( "@practice_id2", practiceId ),
					new SmartParam( "@provider_id2", id ) ))
				{
					while (dataReader.Read())
					{
						int nUserId = dataReader[0].GetInt32();
						bool bIsProvider = dataReader[1].GetIndicator();
						string strLastName = dataReader[2].GetString();
						string strFirstName = dataReader[3].GetString();
						string strMidName = dataReader[4].GetString();
						string strDegree = dataReader[5].GetString();

						string strName = Misc.BuildProviderName( strLastName, strFirstName, strMidName, strDegree );
						// A delegate is marked invalid when its delete flag is 'Y' or when no name
						// could be built, for example when the outer join found no matching row.
						bool bInvalid = (dataReader[6].GetString().ToUpper() == "Y") || string.IsNullOrEmpty(strName);
						if (bInvalid && string.IsNullOrEmpty(strName))
							strName = bIsProvider ? "Invalid Provider" : "Invalid User";

						Delegate d = new Delegate( nUserId, strName, bIsProvider );
						d.IsValid = !bInvalid;

						d.DisplayPAQ = dataReader[7].GetIndicator();
						d.DisplayWorkFlow = dataReader[8].GetIndicator();

						d.UseAlwaysPAQ = dataReader[9].GetIndicator();
						d.UseAlwaysWorkFlow = dataReader[10].GetIndicator();

						d.CanSignoffDocuments = dataReader[11].GetIndicator();
						d.CanSignoffImages = dataReader[12].GetIndicator();
						d.CanSignoffNotes = dataReader[13].GetIndicator();
						d.CanSignoffICS = dataReader[14].GetIndicator();
						d.CanSignoffLabs = dataReader[15].GetIndicator();
						d.CanSignoffReports = dataReader[16].GetIndicator();
						d.CanSignoffHIE = dataReader[17].GetIndicator();
						d.CanCompleteTasks = dataReader[18].GetIndicator();

						// Add throws if a key repeats. The catch block then reports the error and
						// returns false, leaving only part of the collection loaded.
						delegates.Add( d.Key, d );
					}
				}
			}
			catch (Exception e)
			{
				AdministratorForm.DisplayError( "Error while loading delegates for the current provider:\n" + e.Message );
				return false;
			}
			finally
			{
				if (dbClient != null)
					dbClient.Dispose();
			}

			return true;
		}

		public void SaveProvider(string practiceId, string userId)
		{
			string sql =
				"UPDATE provider_practice_mstr SET out_of_office_ind = @out_of_office_ind, scheduled_ind = @scheduled_ind, " +
				"modified_by = @modified_by, modify_timestamp = @modify_timestamp " +
				"WHERE practice_id = @practice_id AND provider_id = @provider_id";

			using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				dbClient.ExecuteNonQuery(sql,
					new SmartParam("@out_of_office_ind", isOutOfOffice ? 'Y' : 'N'),
					new SmartParam("@scheduled_ind", isScheduled ? 'Y' : 'N'),
					new SmartParam("@modified_by", userId),
					new SmartParam("@modify_timestamp", DateTime.Now),
					new SmartParam("@practice_id", practiceId),
					new SmartParam("@provider_id", id));
			}
		}

		/// <summary>
		/// Update the delegates currently in the database using the current collection
		/// </summary>
		public void SaveDelegates(string practiceId, string userId)
		{
			DatabaseClient dbClient = null;

			try
			{
				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				// The delete and every insert run in one transaction, so a failure rolls back to
				// the previous delegate set instead of leaving it half-written.
				dbClient.BeginSmartTransaction();

				// Saving replaces everything: all stored delegates for this provider are removed
				// and the current collection is written back in full.
				string strSQL = "DELETE FROM workflow_prov_delegates WHERE practice_id = @practice_id AND provider_id = @provider_id";

				dbClient.ExecuteNonQuery(strSQL,
					new SmartParam("@practice_id", practiceId),
					new SmartParam("@provider_id", id));

				// The delegate collection must already be loaded. If it is null, this loop throws
				// and the transaction is rolled back.
				foreach (Delegate d in delegates.Values)
				{
					SaveProviderDelegate(dbClient, d, id, practiceId, userId);
				}

				dbClient.CommitSmartTransaction();
			}
			catch (Exception)
			{
				dbClient.RollbackSmartTransaction();
				throw;
			}
			finally
			{
				if (dbClient != null)
					dbClient.Dispose();
			}
		}

		/// <summary>
		/// Add the given delegate to the database for the current provider.
		/// </summary>
		private void SaveProviderDelegate(DatabaseClient sqlDB, Delegate dg, string providerId, string practiceId, string userId)
		{
			string strSQL =
				  "INSERT INTO workflow_prov_delegates (practice_id, provider_id, delegate_user_id, delegate_provider_ind, "
				+ "display_paq_ind, display_workflow_ind, paq_use_always_ind, workflow_use_always_ind, "
				+ "documents_ind, images_ind, notes_ind, ics_ind, labs_ind, reports_ind, hie_documents_ind, tasks_ind, created_by, modified_by) "
				+ "VALUES (@practice_id, @provider_id, @delegate_user_id, @delegate_provider_ind, "
				+ "@display_paq_ind, @display_workflow_ind, @paq_use_always_ind, @workflow_use_always_ind, "
				+ "@documents_ind, @images_ind, @notes_ind, @ics_ind, @labs_ind, @reports_ind, @hie_documents_ind, @tasks_ind, @created_by, @modified_by)";

			sqlDB.ExecuteNonQuery(strSQL,
				new SmartParam("@practice_id", practiceId),
				new SmartParam("@provider_id", providerId),
				new SmartParam("@delegate_user_id", dg.Id),
				new SmartParam("@delegate_provider_ind", dg.IsProvider ? 'Y' : 'N'),
				new SmartParam("@display_paq_ind", dg.DisplayPAQ ? 'Y' : 'N'),
				new SmartParam("@display_workflow_ind", dg.DisplayWorkFlow ? 'Y' : 'N'),
				new SmartParam("@paq_use_always_ind", dg.UseAlwaysPAQ ? 'Y' : 'N'),
				new SmartParam("@workflow_use_always_ind", dg.UseAlwaysWorkFlow ? 'Y' : 'N'),
				new SmartParam("@documents_ind", dg.CanSignoffDocuments ? 'Y' : 'N'),
				new SmartParam("@images_ind", dg.CanSignoffImages ? 'Y' : 'N'),
				new SmartParam("@notes_ind", dg.CanSignoffNotes ? 'Y' : 'N'),
				new SmartParam("@ics_ind", dg.CanSignoffICS ? 'Y' : 'N'),
				new SmartParam("@labs_ind", dg.CanSignoffLabs ? 'Y' : 'N'),
				new SmartParam("@reports_ind", dg.CanSignoffReports ? 'Y' : 'N'),
				new SmartParam("@hie_documents_ind", dg.CanSignoffHIE ? 'Y' : 'N'),
				new SmartParam("@tasks_ind", dg.CanCompleteTasks ? 'Y' : 'N'),
				new SmartParam("@created_by", userId),
				new SmartParam("@modified_by", userId));
		}

		/// <summary>
		/// Loads the out of office schedule for the specified provider.
		/// </summary>
		/// <param name="practiceId">The practice id.</param>
		/// <param name="providerId">The provider id.</param>
		/// <param name="recurringDays">List to fill with the provider's recurring days off.</param>
		/// <param name="scheduledDates">List to fill with the provider's date ranges off.</param>
		internal static bool LoadSchedule(string practiceId, string providerId, List<DayOfWeek> recurringDays, List<DateRange> scheduledDates)
		{
			if (practiceId == null )
				return false;

			DatabaseClient dbClient = null;

			try
			{
				// Clear the lists.
				recurringDays.Clear();
				scheduledDates.Clear();

				// Query for the schedule data. If a record is not found, the provider is not scheduled to be out.
				string strSQL=
					"SELECT recur_sunday, recur_monday, recur_tuesday, recur_wednesday, recur_thursday, recur_friday, recur_saturday, " +
						"start_date1, end_date1, start_date2, end_date2, start_date3, end_date3, start_date4, end_date4, start_date5, end_date5 " +
					"FROM sched_prov_out_of_office " +
					"WHERE practice_id = @practice_id AND provider_id = @provider_id ";

				dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);
				using (SmartDataReader dr = new SmartDataReader(
					strSQL,
					dbClient,
					new SmartParam("@practice_id", practiceId),
					new SmartParam("@provider_id", providerId)))
				{
					if (dr.Read())
					{
						// Columns 0 to 6 hold the Sunday to Saturday flags. Days are added in that
						// order, so the schedule text always lists them Sunday first.
						CheckAddRecurringDay(recurringDays, dr, 0, DayOfWeek.Sunday);
						CheckAddRecurringDay(recurringDays, dr, 1, DayOfWeek.Monday);
						CheckAddRecurringDay(recurringDays, dr, 2, DayOfWeek.Tuesday);
						CheckAddRecurringDay(recurringDays, dr, 3, DayOfWeek.Wednesday);
						CheckAddRecurringDay(recurringDays, dr, 4, DayOfWeek.Thursday);
						CheckAddRecurringDay(recurringDays, dr, 5, DayOfWeek.Friday);
						CheckAddRecurringDay(recurringDays, dr, 6, DayOfWeek.Saturday);

						// Up to five start/end column pairs are read, from 7/8 through 15/16.
						CheckAddDateRange(scheduledDates, GetDateTimeString(dr, 7), GetDateTimeString(dr, 8));
						CheckAddDateRange(scheduledDates, GetDateTimeString(dr, 9), GetDateTimeString(dr, 10));
						CheckAddDateRange(scheduledDates, GetDateTimeString(dr, 11), GetDateTimeString(dr, 12));
						CheckAddDateRange(scheduledDates, GetDateTimeString(dr, 13), GetDateTimeString(dr, 14));
						CheckAddDateRange(scheduledDates, GetDateTimeString(dr, 15), GetDateTimeString(dr, 16));
					}
				}
			}
			catch (Exception e)
			{
				AdministratorForm.DisplayError(String.Format("Error while loading out of office schedule for the current provider:\n" + e.Message));
				return false;
			}
			finally
			{
				if (dbClient != null)
					dbClient.Dispose();
			}

			return true;
		}
	}	// class Provider
	#endregion

	#region ProviderCollection
	//-------------------------------------------------------------------------
	/// <summary>
	/// This collection is a holder of Providers.
	/// </summary>
	class ProviderCollection : Dictionary< string, Provider >, ICloneable
	{
		public object Clone()
		{
			ProviderCollection pcClone = new ProviderCollection();
			foreach (KeyValuePair< string, Provider > kvp in this)
			{
				Provider prClone = (Provider)kvp.Value.Clone();
				pcClone.Add( kvp.Key, prClone );
			}

			return pcClone;
		}

		/// <summary>
		/// Loads the list of providers in the system for the current practice
		/// and filling up the user_id collection of the provider
		/// </summary>
		/// <param name="practiceId">Practice ID to load the providers from.</param>
		public bool LoadProviders(string practiceId, string selfRelationshipId, bool isProviderLicenseUnlimited)
		{

			DatabaseClient dbClient = null;
				
			try
			{
				Clear();

				string strSQL =
					"SELECT DISTINCT pp.provider_id, x.user_id, pm.last_name, pm.first_name, pm.middle_name, " +
					"pm.degree, pp.enable_paq_ind, pp.out_of_office_ind, pp.scheduled_ind, x.relationship_id " +
					"FROM provider_practice_mstr pp " +
					"INNER JOIN provider_mstr pm ON pp.provider_id = pm.provider_id " +
					"LEFT OUTER JOIN user_provider_xref x ON x.provider_id = pp.provider_id AND x.practice_id = pp.practice_id " +
					"LEFT OUTER JOIN user_mstr u ON x.user_id = u.user_id ";
				// Without an unlimited license, only providers listed in license_detail under one
				// of these limit ids are returned.
				if (!isProviderLicenseUnlimited)
				{
					strSQL += 
					"INNER JOIN license_detail l ON l.limit_value = pp.provider_id ";
				}
				strSQL += 
					"WHERE pp.practice_id = @practice_id AND pp.attending_ind = 'Y' AND pp.delete_ind = 'N' AND pm.delete_ind = 'N' AND (u.delete_ind = 'N' OR u.delete_ind IS NULL) ";
				if (!isProviderLicenseUnlimited)
				{
					strSQL += 
						"AND (l.limit_id = 'EMRPROV' OR l.limit_id = 'EMRMLPROV' OR l.limit_id = 'EMRPTPROV') ";
				}
					strSQL += 
					"ORDER BY pm.last_name, pm.first_name, pm.middle_name";

				dbClient = new DatabaseClient( InstanceMgr.ProcessInstance );
				using (SmartDataReader dr = new SmartDataReader(
					strSQL,
					dbClient,
					new SmartParam( "@practice_id", practiceId )))
				{
					// Each row pairs a provider with one linked user, so a provider can appear on
					// several rows. The first row creates the Provider, and later rows only add
					// users to it.
					while (dr.Read())
					{
						string strProvId = dr[0].GetGuid();
						bool bIsLinkedToUser = !dr[1].IsNull;
						int nUserId = bIsLinkedToUser ? dr[1].GetInt32() : -1;
						string strUserLastName = dr[2].GetString();
						string strUserFirstName = dr[3].GetString();
						string strUserMidName = dr[4].GetString();
						string strUserDegree = dr[5].GetString();
						string strIsPAQEnabled = dr[6].GetString().ToUpper();
						bool bIsPAQEnabled = (strIsPAQEnabled == "Y");

						bool bOutOfOffice = dr[7].GetIndicator();

						bool bHasSchedule = dr[8].GetIndicator();

						string strName = Misc.BuildProviderName( strUserLastName, strUserFirstName, strUserMidName, strUserDegree );
				
						// Checking if the relationship id is 'self' relationship
						bool bIsUserSelf = selfRelationshipId == dr[9].GetGuid();

						Provider prov = null;

						// A provider already added while its row had no linked user goes to the
						// else branch. Add would then throw on the duplicate key, and the catch
						// clears the whole collection.
						if (bIsLinkedToUser && TryGetValue(strProvId, out prov))
						{
							// Register the user as linked to the existent provider
							prov.LinkedUsers.Add( nUserId );

							// Check if the user is linked to the provider as self
							if (bIsUserSelf)
							{
								// A second self-linked user marks the provider invalid. SelfUserId
								// keeps the first user found.
								if (prov.IsLinkedAsSelf)
									// Provider is already linked as self to some other user
									// Use this to flag the provider
									prov.IsValid = false;
								else
									prov.SelfUserId = nUserId;
							}
						}
						else
						{
							// Create a new provider
							prov = new Provider( strProvId, strName, bIsPAQEnabled );
							prov.IsOutOfOffice = bOutOfOffice;
							prov.IsScheduled = bHasSchedule;
							if (bIsUserSelf)
								prov.SelfUserId = nUserId;

							// Add the provider
							Add( strProvId, prov );
							
							// Register the user as linked to the provider
							if (bIsLinkedToUser)
								prov.LinkedUsers.Add( nUserId );
						}
					}

					// Sort the LinkedUsers list of all providers
					foreach (Provider prov in Values)
					{
						// Sorting is required because FindProviderLinkedToUser uses BinarySearch
						// on this list.
						prov.LinkedUsers.Sort();
					}
				}
			}
			catch (Exception e)
			{
				// Clear again on failure, so callers never see a partly loaded collection.
				Clear();
				AdministratorForm.DisplayError(  "Error while loading providers:\n" + e.Message );
				return false;
			}
			finally
			{
				if (dbClient != null)
					dbClient.Dispose();
			}
				
			return true;
		}

		/// <summary>
		/// Search thru all providers for the one that has the user id given in their LinkedUsers list
		/// </summary>
		/// <param name="userId">User Id of the user to whom the provider that will be searched should be linked to</param>
		/// <returns>
		/// <c>null</c> if no provider is found to be linked to the user or the provider found to be linked to the user 
		///	with the <c>userId</c> received
		/// </returns>
		public Provider FindProviderLinkedToUser( int userId )
		{
			// Search all the providers
			foreach (KeyValuePair< string, Provider > kvp in this)
			{
				// BinarySearch only gives correct results because LoadProviders sorts each list.
				// Any code that adds users to a list must keep it sorted.
				int nIndex = kvp.Value.LinkedUsers.BinarySearch( userId );
				if (nIndex >= 0)
					return kvp.Value;
			}

			return null;
		}
	}	// class ProviderCollection
	#endregion
}	// namespace
