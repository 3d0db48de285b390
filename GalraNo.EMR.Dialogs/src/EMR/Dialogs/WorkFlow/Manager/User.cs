/*
 * Holds one workflow user's out-of-office and scheduled flags and the delegates who may act for
 * them, and moves that data between memory and the database. LoadDelegates refills the delegates
 * collection from the database. SaveDelegates writes that collection back by deleting and
 * reinserting every row for the user, so delegates must be non-null before saving. SaveUser writes
 * only the two flag columns of the user's sched_user_out_of_office row, while the static
 * LoadSchedule reads recurring days and date ranges from that same row into lists the caller
 * supplies. Equality rests on the id alone.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
	internal class User: ScheduledUser, ICloneable
	{
		public User(string id, string name) : base(id, name)
		{
		}

		public override string ToString()
		{
			return Name;
		}

		/// <summary>
		/// Returns true only when obj has exactly the same runtime type, so a subclass instance
		/// with the same id is never equal; the id comparison itself happens in the typed overload.
		/// </summary>
		public override bool Equals(Object obj)
		{
			if (obj == null)
			{
				return false;
			}

			if (GetType() != obj.GetType())
			{
				return false;
			}

			return Equals((User)obj);
		}

		/// <summary>
		/// Two users are equal when their id strings match; name, flags, delegates and schedule are
		/// ignored.
		/// </summary>
		public bool Equals(User usr)
		{
			if (usr == null)
			{
				return false;
			}

			return (id == usr.id);
		}

		/// <summary>
		/// Every User returns the same hash code, which stays consistent with the id-based Equals
		/// because equal users always hash alike; hashed lookups then rely on Equals alone.
		/// </summary>
		public override int GetHashCode()
		{
			return 0;
		}

		/// <summary>
		/// The schedule lists get new List instances holding the same elements, so adding or
		/// removing entries in the clone leaves the original's lists unchanged; null lists and a
		/// null delegates collection stay null in the copy.
		/// </summary>
		public Object Clone()
		{
			User usr = new User(id, name);

			usr.isOutOfOffice = isOutOfOffice;
			usr.IsScheduled = isScheduled;

			if (delegates != null)
			{
				usr.delegates = (DelegateCollection)delegates.Clone();
			}

			if (recurringDays != null)
			{
				usr.recurringDays = new List<DayOfWeek>();
				usr.recurringDays.AddRange(recurringDays);
			}

			if (scheduledDates != null)
			{
				usr.scheduledDates = new List<DateRange>();
				usr.scheduledDates.AddRange(scheduledDates);
			}

			return usr;
		}

		/// <summary>
		/// Returns false without touching delegates when either argument is null; on a query error
		/// it shows a message and returns false, leaving delegates cleared or only partly filled.
		/// </summary>
		public bool LoadDelegates(string practiceId, string selfRelationshipId)
		{
			if (practiceId == null || selfRelationshipId == null)
			{
				return false;
			}

			DatabaseClient sqlDB = null;
			try
			{
				// The existing collection is reused and emptied rather than replaced, so old
				// entries never mix with reloaded ones.
				if (delegates == null)
				{
					delegates = new DelegateCollection();
				}
				else
				{
					delegates.Clear();
				}

				// Provider delegates (indicator 'Y') take their name from provider_mstr through
				// the user-provider link for selfRelationshipId, and user delegates ('N') take it
				// from user_mstr. The second branch supplies an empty degree so both halves return
				// nine matching columns, which are read by ordinal below.
				string sql = "SELECT d.delegate_user_id, d.delegate_provider_ind, p.last_name, p.first_name, p.middle_name, p.degree, p.delete_ind, d.workflow_use_always_ind, d.tasks_ind " +
								"FROM workflow_user_delegates d " +
								"LEFT OUTER JOIN user_provider_xref x ON x.user_id = d.delegate_user_id AND x.practice_id = d.practice_id AND x.relationship_id = @selfRelationshipId " +
								"LEFT OUTER JOIN provider_mstr p ON p.provider_id = x.provider_id " +
								"WHERE d.practice_id = @practice_id1 AND d.user_id = @user_id1 AND d.delegate_provider_ind = 'Y' " +
								"UNION ALL " +
								"SELECT d.delegate_user_id, d.delegate_provider_ind, u.last_name, u.first_name, u.mi, '', u.delete_ind, d.workflow_use_always_ind, d.tasks_ind " +
								"FROM workflow_user_delegates d " +
								"LEFT OUTER JOIN user_mstr u ON u.user_id = d.delegate_user_id " +
								"WHERE d.practice_id = @practice_id2 AND d.user_id = @user_id2 AND d.delegate_provider_ind = 'N' ";

				sqlDB = new DatabaseClient(InstanceMgr.ProcessInstance);

				// The practice and user ids are bound twice because each half of the UNION uses
				// its own parameter names.
				using (var reader = new SmartDataReader(sql, sqlDB,
					new SmartParam("@selfRelationshipId", selfRelationshipId),
					new SmartParam("@practice_id1", practiceId),
					new SmartParam("@user_id1", id),
					new SmartParam("@practice_id2", practiceId),
					new SmartParam("@user_id2", id)))
				{
					while (reader.Read())
					{
						int key = reader[0].GetInt32();
						bool isProvider = reader[1].GetIndicator();
						string lastName = reader[2].GetString();
						string firstName = reader[3].GetString();
						string middleName = reader[4].GetString();
						string degree = reader[5].GetString();
						string name = Misc.BuildProviderName(lastName, firstName, middleName, degree);
						// A name that BuildProviderName returns null or empty is treated the same
						// as a record flagged deleted.
						bool deleteInd = reader[6].GetString().ToUpper() == "Y" || string.IsNullOrEmpty(name);

						// Only nameless delegates get the placeholder text; a delegate flagged
						// deleted that still has a name keeps its real name.
						if (deleteInd && string.IsNullOrEmpty(name))
						{
							name = isProvider ? "Invalid Provider" : "Invalid User";
						}

						Delegate dg = new Delegate(key, name, isProvider);
						// Only the workflow-always and task settings come from the row; display
						// stays on and every PAQ and sign-off right is off, which matches the
						// columns SaveUserDelegate writes back.
						dg.DisplayWorkFlow = true;
						dg.DisplayPAQ = false;
						dg.UseAlwaysPAQ = false;
						dg.CanSignoffDocuments = false;
						dg.CanSignoffImages = false;
						dg.CanSignoffNotes = false;
						dg.CanSignoffICS = false;
						dg.CanSignoffLabs = false;
						dg.CanSignoffReports = false;
						dg.CanSignoffHIE = false;
						dg.UseAlwaysWorkFlow = reader[7].GetIndicator();
						dg.CanCompleteTasks = reader[8].GetIndicator();

						delegates.Add(dg.Key, dg);
					}
				}
			}
			catch (Exception ex)
			{
				AdministratorForm.DisplayError("Error while loading delegates for the current user:\n" + ex.Message);
				return false;
			}
			finally
			{
				if (sqlDB != null)
				{
					sqlDB.Dispose();
				}
			}

			return true;
		}

		/// <summary>
		/// The row is keyed by practiceId and this user's id, and userId only fills the audit
		/// columns. Only the two flag columns are set, so any recurring days or date ranges already
		/// on the row are kept.
		/// </summary>
		public void SaveUser(string practiceId, string userId)
		{
			string sql = "SELECT * FROM sched_user_out_of_office " +
						"WHERE practice_id = @practice_id AND user_id = @user_id ";

			List<SmartParam> parameters = new List<SmartParam>();
			parameters.Add(new SmartParam("@practice_id", practiceId));
			parameters.Add(new SmartParam("@user_id", id));
			using (var sqlDB = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable table = new SmartDataTable(sql, sqlDB, parameters.ToArray()))
			{
				SmartRow row;
				// With no row yet, a new one is built, and it is added to the table only after its
				// fields are set below.
				if (table.Count == 0)
				{
					row = table.NewRow();
				}
				else
				{
					row = table[0];
				}

				row["practice_id"] = new SmartValue(practiceId);
				row["user_id"] = new SmartValue(id);
				row["out_of_office_ind"] = new SmartValue(isOutOfOffice ? 'Y' : 'N');
				row["scheduled_ind"] = new SmartValue(isScheduled ? 'Y' : 'N');
				// Creator and create timestamp are set on every save, so updating an existing row
				// also overwrites them.
				row["created_by"] = new SmartValue(userId);
				row["modified_by"] = new SmartValue(userId);
				row["create_timestamp"] = SmartValue.GetDate();
				row["modify_timestamp"] = SmartValue.GetDate();

				if (table.Count == 0)
				{
					table.Add(row);
				}

				table.Update();
			}
		}

		/// <summary>
		/// Replaces the user's whole delegate list. All stored rows for this practice and user are
		/// deleted, then every delegate in memory is inserted. This runs in one transaction, so a
		/// failure rolls back to the previous rows and the exception is rethrown.
		/// </summary>
		public void SaveDelegates(string practiceId, string userId)
		{
			using (var sqlDB = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				try
				{
					sqlDB.BeginSmartTransaction();

					string sql = "DELETE FROM workflow_user_delegates " +
								"WHERE practice_id = @practice_id AND user_id = @user_id";

					sqlDB.ExecuteNonQuery(sql,
						new SmartParam("@practice_id", practiceId),
						new SmartParam("@user_id", id));

					foreach (Delegate dg in delegates.Values)
					{
						// This user's id is passed here, so it fills both the user_id column and
						// the audit columns of each inserted row.
						SaveUserDelegate(sqlDB, dg, practiceId, id);
					}

					sqlDB.CommitSmartTransaction();
				}
				catch (Exception)
				{
					sqlDB.RollbackSmartTransaction();
					throw;
				}
			}
		}

		/// <summary>
		/// Writes one delegate on the caller's connection and open transaction. It stores only the
		/// id, the provider flag and the always-use-workflow and tasks flags.
		/// </summary>
		private void SaveUserDelegate(DatabaseClient sqlDB, Delegate dg, string practiceId, string userId)
		{
			string sql = "INSERT INTO workflow_user_delegates (practice_id, user_id, delegate_user_id, delegate_provider_ind, workflow_use_always_ind, tasks_ind, created_by, modified_by) " +
						"VALUES (@practice_id, @user_id, @delegate_user_id, @delegate_provider_ind, @workflow_use_always_ind, @tasks_ind, @created_by, @modified_by)";

			sqlDB.ExecuteNonQuery(sql,
				new SmartParam("@practice_id", practiceId),
				new SmartParam("@user_id", userId),
				new SmartParam("@delegate_user_id", dg.Id),
				new SmartParam("@delegate_provider_ind", dg.IsProvider ? 'Y' : 'N'),
				new SmartParam("@workflow_use_always_ind", dg.UseAlwaysWorkFlow ? 'Y' : 'N'),
				new SmartParam("@tasks_ind", dg.CanCompleteTasks ? 'Y' : 'N'),
				new SmartParam("@created_by", userId),
				new SmartParam("@modified_by", userId));
		}

		/// <summary>
		/// Static, so callers can read any user's schedule into their own lists, which must be
		/// non-null. It returns false without clearing the lists when practiceId is null. When no
		/// row exists, the lists end up empty and it returns true.
		/// </summary>
		internal static bool LoadSchedule(string practiceId, string userId, List<DayOfWeek> recurringDays, List<DateRange> scheduledDates)
		{
			if (practiceId == null)
			{
				return false;
			}

			DatabaseClient sqlDB = null;
			try
			{
				recurringDays.Clear();
				scheduledDates.Clear();

				string sql = "SELECT recur_sunday, recur_monday, recur_tuesday, recur_wednesday, recur_thursday, recur_friday, recur_saturday, " +
							"start_date1, end_date1, start_date2, end_date2, start_date3, end_date3, start_date4, end_date4, start_date5, end_date5 " +
							"FROM sched_user_out_of_office " +
							"WHERE practice_id = @practice_id AND user_id = @user_id ";

				sqlDB = new DatabaseClient(InstanceMgr.ProcessInstance);

				using (SmartDataReader reader = new SmartDataReader(sql, sqlDB,
					new SmartParam("@practice_id", practiceId),
					new SmartParam("@user_id", userId)))
				{
					// Only the first row is read. Ordinals 0 to 6 are the recurrence columns
					// Sunday through Saturday, in DayOfWeek order, and 7 to 16 are five start/end
					// pairs; for example, ordinals 9 and 10 form the second range.
					if (reader.Read())
					{
						CheckAddRecurringDay(recurringDays, reader, 0, DayOfWeek.Sunday);
						CheckAddRecurringDay(recurringDays, reader, 1, DayOfWeek.Monday);
						CheckAddRecurringDay(recurringDays, reader, 2, DayOfWeek.Tuesday);
						CheckAddRecurringDay(recurringDays, reader, 3, DayOfWeek.Wednesday);
						CheckAddRecurringDay(recurringDays, reader, 4, DayOfWeek.Thursday);
						CheckAddRecurringDay(recurringDays, reader, 5, DayOfWeek.Friday);
						CheckAddRecurringDay(recurringDays, reader, 6, DayOfWeek.Saturday);
						CheckAddDateRange(scheduledDates, GetDateTimeString(reader, 7), GetDateTimeString(reader, 8));
						CheckAddDateRange(scheduledDates, GetDateTimeString(reader, 9), GetDateTimeString(reader, 10));
						CheckAddDateRange(scheduledDates, GetDateTimeString(reader, 11), GetDateTimeString(reader, 12));
						CheckAddDateRange(scheduledDates, GetDateTimeString(reader, 13), GetDateTimeString(reader, 14));
						CheckAddDateRange(scheduledDates, GetDateTimeString(reader, 15), GetDateTimeString(reader, 16));
					}
				}
			}
			catch (Exception ex)
			{
				// On failure the lists may already hold some entries from the row.
				AdministratorForm.DisplayError(string.Format("Error while loading out of office schedule for the current user:\n" + ex.Message));
				return false;
			}
			finally
			{
				if (sqlDB != null)
				{
					sqlDB.Dispose();
				}
			}

			return true;
		}
	}
}
