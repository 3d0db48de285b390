/*
 * Loads the active users who belong to any security group of a practice, each with its
 * out-of-office and scheduled flags, into a dictionary keyed by the user id string. Clone builds a
 * new collection by cloning every User under the same key.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
	internal class UserCollection: Dictionary<string, User>, ICloneable
	{
		public Object Clone()
		{
			UserCollection users = new UserCollection();

			User user;
			foreach (KeyValuePair<string, User> kvp in this)
			{
				user = (User)kvp.Value.Clone();
				users.Add(kvp.Key, user);
			}

			return users;
		}

		/// <summary>
		/// Clears the collection first; on any error it clears again, shows a message and returns
		/// false, so callers never see a partial list. Users linked to a provider through
		/// selfRelationshipId are excluded, while users with no link at all are kept.
		/// </summary>
		public bool LoadUsers(string practiceId, string selfRelationshipId)
		{
			DatabaseClient sqlDB = null;
			try
			{
				Clear();

				// DISTINCT collapses the repeated rows produced when a user is in several of the
				// practice's groups; any remaining duplicate id would make Dictionary.Add throw,
				// which lands in the catch.
				string sql = "SELECT DISTINCT u.user_id, u.last_name, u.first_name, u.mi, o.out_of_office_ind, o.scheduled_ind " +
							"FROM user_mstr u " +
							"INNER JOIN user_group_xref ugx ON u.user_id = ugx.user_id " +
							"INNER JOIN security_groups s ON s.group_id = ugx.group_id AND s.practice_id = @practice_id1 " +
							"LEFT OUTER JOIN sched_user_out_of_office o ON o.practice_id = @practice_id2 AND o.user_id = u.user_id " +
							"LEFT OUTER JOIN user_provider_xref upx ON upx.practice_id = s.practice_id AND upx.user_id = u.user_id " +
							"WHERE u.delete_ind = 'N' AND (upx.relationship_id IS NULL OR upx.relationship_id <> @self_relationship_id) " +
							"ORDER BY u.last_name, u.first_name, u.mi ";

				sqlDB = new DatabaseClient(InstanceMgr.ProcessInstance);

				using (var reader = new SmartDataReader(sql, sqlDB,
								new SmartParam("@practice_id1", practiceId),
								new SmartParam("@practice_id2", practiceId),
								new SmartParam("@self_relationship_id", selfRelationshipId)))
				{
					while (reader.Read())
					{
						int key = reader[0].GetInt32();
						string lastName = reader[1].GetString();
						string firstName = reader[2].GetString();
						string middleName = reader[3].GetString();
						// A user with no sched_user_out_of_office row gets nulls from the outer
						// join, and both flags are read as false.
						bool isOutOfOffice = (!reader[4].IsNull) && (reader[4].GetIndicator());
						bool isScheduled = (!reader[5].IsNull) && (reader[5].GetIndicator());
						string name = Misc.BuildUserName(lastName, firstName, middleName);
						// The integer id is stored as a string both in the User and as its key,
						// e.g. 42 becomes "42".
						User usr = new User(key.ToString(), name);
						usr.IsOutOfOffice = isOutOfOffice;
						usr.IsScheduled = isScheduled;

						Add(key.ToString(), usr);
					}
				}
			}
			catch (Exception ex)
			{
				Clear();
				AdministratorForm.DisplayError("Error while loading users:\n" + ex.Message);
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
