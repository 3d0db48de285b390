/*
 * Reads and updates rows of the intrf_queue table through SQL text with bound parameters, opening
 * and disposing a fresh DatabaseClient on each call. The listing and counting queries come in
 * pairs. One pair is scoped to a given enterprise and practice; the other covers orphan rows whose
 * enterprise or practice is missing or blank. Each pair shares the same WHERE conditions, the
 * shared SupportedTypesSet list and the fragment WhereBuilder builds from the active filters, so a
 * count matches its listing apart from the TOP limit. Most state changes go through
 * UpdateQueueTableRow, while the reprocess and ownership updates write their own statements. Every
 * public query and update method catches exceptions, logs them and returns null, zero, false, a
 * default value or nothing.
 */
using System;
using System.Collections.Generic;

using System.Text;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;

using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters;



namespace GalraNo.Interfaces.QueueManager.Database
{
	/// <summary>
	/// Holds only the logger and the filter builder, so an instance keeps no query state between
	/// calls.
	/// </summary>
	public class IntrfQueueRepository : IIntrfQueueRepository
	{
		public IntrfQueueRepository(ICoreLogger logger)
		{
			// A null logger is rejected here so every method can log without checking it first.
			if (logger == null)
			{
				throw new ArgumentNullException("logger");
			}

			
			this.logger = logger;

			// The filter builder is created here rather than passed in, so every query in this
			// class turns active filters into SQL with the same FilterWhereBuilderFactory.
			this.WhereBuilder = new FilterCollectionWhereBuilder(new FilterWhereBuilderFactory());
		}

		private IFilterCollectionWhereBuilder WhereBuilder { get; set; }

		#region database methods

		/// <summary>
		/// Returns up to maxRowsLimit rows in any of the three holding-tank states for one
		/// enterprise and practice, with person number, provider description and location name
		/// joined in; null when any step throws.
		/// </summary>
		public SmartDataTable GetQueueInterfaceTable(string enterpriseId, string practiceId, List<ActiveFilterSummary> activeFilters, int maxRowsLimit, bool orderByDescending)
		{
			logger.Trace("IntrfQueueRepository.GetQueueInterfaceTable(" + enterpriseId + ", " + practiceId + ") called");

			try
			{
				string sqlStatement;
				// maxRowsLimit is an int, so only its digits go into the text; a limit of 0 gives
				// an empty table.
				sqlStatement = "SELECT TOP " + maxRowsLimit.ToString() + " q.queue_id, q.state, q.last_name, ";
				sqlStatement += "q.first_name, q.type, person.person_nbr AS PERSON_NBR, q.person_id, q.external_person_id, ";
				sqlStatement += "q.ssn_id, q.date_of_birth, q.enc_date, q.comments, provider.description AS PROVIDER, ";
				sqlStatement += "location.location_name AS LOCATION, q.ufo_num, q.filler_order_num, q.create_timestamp AS DATESTAMP ";
				sqlStatement += "FROM  intrf_queue AS q ";
				// Outer joins keep queue rows whose person, provider or location id is null or
				// unmatched; the joined columns then come back null.
				sqlStatement += " LEFT OUTER JOIN person AS person ON q.person_id = person.person_id ";
				sqlStatement += " LEFT OUTER JOIN provider_mstr AS provider ON q.provider_id = provider.provider_id ";
				sqlStatement += " LEFT OUTER JOIN location_mstr AS location ON q.location_id = location.location_id ";
				sqlStatement += "WHERE ";
				sqlStatement += "(q.state = @state1 OR ";
				sqlStatement += " q.state = @state2 OR ";
				sqlStatement += " q.state = @state3) AND ";
				sqlStatement += "(q.enterprise_id = @enterpriseId) AND ";
				sqlStatement += "(q.practice_id = @practiceId) AND ";
				// SupportedTypesSet is a ready-made literal list, so it is concatenated rather
				// than bound as a parameter.
				sqlStatement += "(q.type IN " + SupportedTypesSet + ") ";				

				// The fragment follows a closed condition and comes before ORDER BY, so it has to
				// be empty or begin with a conjunction and end with whitespace for the statement
				// to parse.
				sqlStatement += WhereBuilder.GetWhereStatement(activeFilters);

				// Without the flag the sort is ascending, oldest first; the orphan listing always
				// sorts descending.
				sqlStatement += "ORDER BY q.create_timestamp ";
				if (orderByDescending)
				{
					sqlStatement += "DESC";
				}
							

				using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					// Parameter names here must match the placeholders in the text above; an
					// undeclared placeholder makes SQL Server reject the statement, which the
					// catch turns into null.
					SmartDataTable sdt = new SmartDataTable(sqlStatement, db, Concurrency.Busy, new SmartParam[]
						{
								new SmartParam("@state1", QueueEntryState.State.HoldingTank.ToString()),
								new SmartParam("@state2", QueueEntryState.State.HoldingTankModified.ToString()),
								new SmartParam("@state3", QueueEntryState.State.HoldingTankDeleted.ToString()),								
								new SmartParam("@enterpriseId", enterpriseId),
								new SmartParam("@practiceId", practiceId)
						});

					return sdt;
				}
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.GetQueueInterfaceTable threw exception: " + ex);
				// Callers get the same null for any kind of exception; the details are only in the
				// log.
				return null;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.GetQueueInterfaceTable(" + enterpriseId + ", " + practiceId + ") exited");
			}
		}

		/// <summary>
		/// Lists rows with no usable owner, meaning enterprise_id or practice_id is null or blank,
		/// that are also in a holding-tank state and of a supported type, newest first. Rows enter
		/// this set through UpdateRowAsUnowned and leave it through UpdateRowAsOwned.
		/// </summary>
		public SmartDataTable GetQueueInterfaceOrphanTable(List<ActiveFilterSummary> activeFilters, int maxRowsLimit)
		{
			logger.Trace("IntrfQueueRepository.GetQueueInterfaceOrphanTable called");

			try
			{
				string sqlStatement;
				sqlStatement = "SELECT TOP " + maxRowsLimit.ToString() + " q.queue_id, q.state, q.last_name, ";
				sqlStatement += "q.first_name, q.type, person.person_nbr AS PERSON_NBR, q.person_id, q.external_person_id, ";
				sqlStatement += "q.ssn_id, q.date_of_birth, q.enc_date, q.comments, provider.description AS PROVIDER, ";
				// Style 101 formats the timestamp as mm/dd/yyyy text, so DATESTAMP here is a
				// date-only string, unlike the raw timestamp the owned listing returns; sorting
				// still uses the raw column.
				sqlStatement += "location.location_name AS LOCATION, q.ufo_num, q.filler_order_num, CONVERT(VARCHAR(10), q.create_timestamp, 101) AS DATESTAMP ";
				sqlStatement += "FROM  intrf_queue AS q ";
				sqlStatement += " LEFT OUTER JOIN person AS person ON q.person_id = person.person_id ";
				sqlStatement += " LEFT OUTER JOIN provider_mstr AS provider ON q.provider_id = provider.provider_id ";
				sqlStatement += " LEFT OUTER JOIN location_mstr AS location ON q.location_id = location.location_id ";
				sqlStatement += " WHERE ";
				// One missing owner field is enough: a row with an enterprise but a NULL practice
				// still counts as an orphan.
				sqlStatement += "((q.enterprise_id IS NULL) OR ";
				sqlStatement += " (q.enterprise_id = @blankString1) OR ";
				sqlStatement += " (q.practice_id IS NULL) OR ";
				sqlStatement += " (q.practice_id = @blankString2)) AND ";
				// These are the same three holding-tank states as the owned listing, written as IN
				// instead of an OR chain.
				sqlStatement += "(q.state IN (@state1, @state2, @state3)) AND ";
				sqlStatement += "(q.type IN " + SupportedTypesSet + ") ";

				sqlStatement += WhereBuilder.GetWhereStatement(activeFilters);

				sqlStatement += "ORDER BY q.create_timestamp DESC";

				using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					SmartDataTable sdt = new SmartDataTable(sqlStatement, db, Concurrency.Busy, new SmartParam[]
						{
							new SmartParam("@blankString1", string.Empty),
							new SmartParam("@blankString2", string.Empty),
							new SmartParam("@state1", QueueEntryState.State.HoldingTank.ToString()),
							new SmartParam("@state2", QueueEntryState.State.HoldingTankModified.ToString()),
							new SmartParam("@state3", QueueEntryState.State.HoldingTankDeleted.ToString())								
						});														

					return sdt;
				}
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.GetQueueInterfaceOrphanTable threw exception: " + ex);
				return null;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.GetQueueInterfaceOrphanTable exited");
			}
		}

		/// <summary>
		/// Counts the rows GetQueueInterfaceTable would match, without its TOP limit or ordering; 0
		/// on error, which cannot be told apart from an empty result.
		/// </summary>
		public int GetQueueInterfaceTableCount(string enterpriseId, string practiceId, List<ActiveFilterSummary> activeFilters) 
		{
			logger.Trace("IntrfQueueRepository.GetQueueInterfaceTableCount(" + enterpriseId + ", " + practiceId + ") called");

			try
			{
				string sqlStatement;
				sqlStatement = "SELECT COUNT (q.queue_id) ";
				sqlStatement += "FROM  intrf_queue AS q ";
				// The joins are kept so any filter fragment that names the person, provider or
				// location aliases resolves as it does in the listing query.
				sqlStatement += " LEFT OUTER JOIN person AS person ON q.person_id = person.person_id ";
				sqlStatement += " LEFT OUTER JOIN provider_mstr AS provider ON q.provider_id = provider.provider_id ";
				sqlStatement += " LEFT OUTER JOIN location_mstr AS location ON q.location_id = location.location_id ";
				sqlStatement += "WHERE ";
				sqlStatement += "(q.state = @state1 OR ";
				sqlStatement += " q.state = @state2 OR ";
				sqlStatement += " q.state = @state3) AND ";
				sqlStatement += "(q.enterprise_id = @enterpriseId) AND ";
				sqlStatement += "(q.practice_id = @practiceId) AND ";
				sqlStatement += "(q.type IN " + SupportedTypesSet + ") ";

				sqlStatement += WhereBuilder.GetWhereStatement(activeFilters);				

				using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					// COUNT yields an int, hence the direct cast of the scalar.
					int count = (int)db.ExecuteScalar(sqlStatement, new SmartParam[] 
						{ 
							new SmartParam("@state1", QueueEntryState.State.HoldingTank.ToString()),
							new SmartParam("@state2", QueueEntryState.State.HoldingTankModified.ToString()),
							new SmartParam("@state3", QueueEntryState.State.HoldingTankDeleted.ToString()),	
							new SmartParam("@enterpriseId", enterpriseId),
							new SmartParam("@practiceId", practiceId)
						});
					


					return count;
				}
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.GetQueueInterfaceTableCount threw exception: " + ex);
				return 0;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.GetQueueInterfaceTableCount(" + enterpriseId + ", " + practiceId + ") exited");
			}
		}

		/// <summary>
		/// Orphan counterpart of GetQueueInterfaceTableCount, matching GetQueueInterfaceOrphanTable
		/// without its TOP limit; 0 on error.
		/// </summary>
		public int GetQueueInterfaceOrphanTableCount(List<ActiveFilterSummary> activeFilters)
		{
			logger.Trace("IntrfQueueRepository.GetQueueInterfaceOrphanTableCount called");

			try
			{
				string sqlStatement;
				sqlStatement = "SELECT COUNT (q.queue_id) ";
				sqlStatement += "FROM  intrf_queue AS q ";
				sqlStatement += " LEFT OUTER JOIN person AS person ON q.person_id = person.person_id ";
				sqlStatement += " LEFT OUTER JOIN provider_mstr AS provider ON q.provider_id = provider.provider_id ";
				sqlStatement += " LEFT OUTER JOIN location_mstr AS location ON q.location_id = location.location_id ";
				sqlStatement += " WHERE ";
				sqlStatement += "((q.enterprise_id IS NULL) OR ";
				sqlStatement += " (q.enterprise_id = @blankString1) OR ";
				sqlStatement += " (q.practice_id IS NULL) OR ";
				sqlStatement += " (q.practice_id = @blankString2)) AND ";
				sqlStatement += "(q.state IN (@state1, @state2, @state3)) AND ";
				sqlStatement += "(q.type IN " + SupportedTypesSet + ") ";
				
				sqlStatement += WhereBuilder.GetWhereStatement(activeFilters);

				using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					int count = (int)db.ExecuteScalar(sqlStatement, new SmartParam[] 
						{ 
							new SmartParam("@blankString1", string.Empty),
							new SmartParam("@blankString2", string.Empty),
							new SmartParam("@state1", QueueEntryState.State.HoldingTank.ToString()),
							new SmartParam("@state2", QueueEntryState.State.HoldingTankModified.ToString()),
							new SmartParam("@state3", QueueEntryState.State.HoldingTankDeleted.ToString())	
						});

					return count;
				}
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.GetQueueInterfaceOrphanTableCount threw exception: " + ex);
				return 0;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.GetQueueInterfaceOrphanTableCount exited");
			}
		}

		/// <summary>
		/// Loads every column of one queue row and wraps it as a message; null both when no row has
		/// that id and when the query throws.
		/// </summary>
		public IMessageRow GetQueueInterfaceRow(string queueId)
		{
			logger.Trace("IntrfQueueRepository.GetQueueInterfaceRow(" + queueId + ") called");

			try
			{
				string sqlStatement;
				sqlStatement = "SELECT * FROM intrf_queue WHERE queue_id = @queueId";

				using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					using (SmartDataTable sdt2 = new SmartDataTable(sqlStatement, db, Concurrency.Busy, new SmartParam("@queueId", queueId)))
					{
						if (sdt2 != null && sdt2.Count != 0)
						{
							// Only the first row is wrapped if more than one comes back.
							return new SmartRowMessage(sdt2[0]);
						}
					}
				}
				return null;
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.GetQueueInterfaceRow(" + queueId + ") threw exception: " + ex);
				return null;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.GetQueueInterfaceRow(" + queueId + ") exited");
			}
		}



		/// <summary>
		/// Moves the row to the holding-tank-deleted state, clears person_id and empties the
		/// modified message. Failures are only logged, and the method returns nothing the caller
		/// can check.
		/// </summary>
		public void UpdateRowAsHoldingTankDeleted(string queueId, int userId)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTankDeleted(" + queueId + ") called");

			try
			{
				// The Guid argument is not used, because Erase sets person_id to NULL instead of
				// binding a value.
				this.UpdateQueueTableRow(queueId, QueueEntryState.State.HoldingTankDeleted, string.Empty, PersonAction.Erase, new Guid(), userId);
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsHoldingTankDeleted(" + queueId + ") threw exception: " + ex);
			}
			
			logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTankDeleted(" + queueId + ") exited");
		}
	
		/// <summary>
		/// Puts the row back in the holding-tank state with an empty modified message; returns true
		/// unless an exception was caught.
		/// </summary>
		public bool UpdateRowAsHoldingTank(string queueId, string personId, int userID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTank(" + queueId + ", " + personId + ") called");

			try
			{				
				// A personId that parses as a Guid is stored; null, empty or malformed text such
				// as 'abc' clears person_id instead of failing.
				if (this.IsValidGuid(personId))
				{
					this.UpdateQueueTableRow(queueId, QueueEntryState.State.HoldingTank, string.Empty, PersonAction.Modify, new Guid(personId), userID);
				}
				else
				{
					this.UpdateQueueTableRow(queueId, QueueEntryState.State.HoldingTank, string.Empty, PersonAction.Erase, new Guid(), userID);
				}
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsHoldingTank(" + queueId + ", " + personId + ") threw exception: " + ex);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTank(" + queueId + ", " + personId + ") exited");
			}

			return true;
		}

		/// <summary>
		/// Marks the row as modified in the holding tank, stores the message and sets person_id to
		/// personGuid.
		/// </summary>
		public bool UpdateRowAsHoldingTankModified(string queueId, string message, Guid personGuid, int userID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTankModified(" + queueId + ")called");

			try
			{
				this.UpdateQueueTableRow(queueId, QueueEntryState.State.HoldingTankModified, message, PersonAction.Modify, personGuid, userID);
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsHoldingTankModified(" + queueId + ") threw exception: " + ex);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTankModified(" + queueId + ") exited");
			}

			return true;
		}

		/// <summary>
		/// Same state and message as the overload above, but person_id is left as it is.
		/// </summary>
		public bool UpdateRowAsHoldingTankModified(string queueId, string message, int userID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTankModified(" + queueId + ") called");

			try
			{
				this.UpdateQueueTableRow(queueId, QueueEntryState.State.HoldingTankModified, message, PersonAction.Nothing, default(Guid), userID);
			}
			catch (Exception e)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsHoldingTankModified(" + queueId + ") threw exception: " + e);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsHoldingTankModified(" + queueId + ") exited");
			}

			return true;
		}

		/// <summary>
		/// Sets the Deleted state, empties the modified message and clears person_id.
		/// </summary>
		public bool UpdateRowAsDeleted(string queueId, int userID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsDeleted(" + queueId + ") called");

			try
			{
				this.UpdateQueueTableRow(queueId, QueueEntryState.State.Deleted, string.Empty, PersonAction.Erase, default(Guid), userID);
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsDeleted(" + queueId + ") threw exception: " + ex);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsDeleted(" + queueId + ") exited");
			}

			return true;
		}
				
		/// <summary>
		/// Sets the Success state and stores the message while leaving person_id untouched; like
		/// UpdateRowAsHoldingTankDeleted, it only logs failures.
		/// </summary>
		public void UpdateRowAsSuccess(string queueId, string message, int userID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsSuccess(" + queueId + ") called");

			try
			{
				this.UpdateQueueTableRow(queueId, QueueEntryState.State.Success, message, PersonAction.Nothing, new Guid(), userID);
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsSuccess(" + queueId + ") threw exception: " + ex);
			}

			logger.Trace("IntrfQueueRepository.UpdateRowAsSuccess(" + queueId + ") exited");
		}

		/// <summary>
		/// Writes the caller's state and comment directly into the state and comments columns with
		/// its own statement, leaving person_id and modified_internal_msg untouched.
		/// </summary>
		public bool UpdateRowAsReprocessed(string queueId, QueueEntryState.State newState, string comment, int modifiedByUserID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsReprocessed(" + queueId + ", " + newState.ToString() + ", " + comment + ") called");

			try
			{
				string sqlQueryUpdateReprocessed = "UPDATE intrf_queue ";
				sqlQueryUpdateReprocessed += "SET ";
				sqlQueryUpdateReprocessed += "state = @state, ";
				sqlQueryUpdateReprocessed += "comments = @comment, ";
				sqlQueryUpdateReprocessed += "modify_timestamp = @timeNow, ";
				sqlQueryUpdateReprocessed += "modified_by = @modifiedByID ";
				sqlQueryUpdateReprocessed += "WHERE queue_id = @queueId";
									
				using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					// The number of affected rows is not examined, so an unknown queueId still
					// yields true.
					dbClient.ExecuteNonQuery(sqlQueryUpdateReprocessed, new SmartParam("@state", newState.ToString()),
															new SmartParam("@comment", comment),
															new SmartParam("@timeNow", DateTime.Now),
															new SmartParam("@modifiedByID", modifiedByUserID),
															new SmartParam("@queueId", queueId));
				}

				return true;
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsReprocessed(" + queueId + ", " + newState.ToString() + ", " + comment + ") threw exception: " + ex);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsReprocessed(" + queueId + ", " + newState.ToString() + ", " + comment + ") exited");
			}
		}

		/// <summary>
		/// Assigns the row to an enterprise and practice, which takes it out of the orphan queries,
		/// and replaces internal_msg with iRem.
		/// </summary>
		public bool UpdateRowAsOwned(string queueId, string enterpriseId, string practiceId, string iRem, int modifiedByUserID)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsOwned(" + queueId + ", " + enterpriseId + ", " + practiceId + ") called");

			try
			{
				string sqlQueryOwner = "UPDATE intrf_queue ";
				sqlQueryOwner += "SET ";
				sqlQueryOwner += "enterprise_id = @enterpriseId, ";
				sqlQueryOwner += "practice_id = @practiceId, ";
				sqlQueryOwner += "internal_msg = @internalMessage, ";
				sqlQueryOwner += "modify_timestamp = @timeNow, ";
				sqlQueryOwner += "modified_by = @modifiedByUserID ";
				sqlQueryOwner += "WHERE queue_id = @queueId";

				
				// Encoding.ASCII turns each non-ASCII character into '?'; a null iRem throws here,
				// and the catch turns that into false.
				byte[] bytes = Encoding.ASCII.GetBytes(iRem);

				using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					dbClient.ExecuteNonQuery(sqlQueryOwner, new SmartParam("@enterpriseId", enterpriseId),
															new SmartParam("@practiceId", practiceId),
															new SmartParam("@queueId", queueId),
															new SmartParam("@timeNow", DateTime.Now),
															new SmartParam("@modifiedByUserID", modifiedByUserID),
															new SmartParam("@internalMessage", bytes));

				}

				return true;
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsOwned(" + queueId + ", " + enterpriseId + ", " + practiceId + ") threw exception: " + ex);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsOwned(" + queueId + ", " + enterpriseId + ", " + practiceId + ") exited");
			}
		}

		/// <summary>
		/// Setting both owner columns to NULL makes the row match the IS NULL tests of the orphan
		/// queries.
		/// </summary>
		public bool UpdateRowAsUnowned(string queueId, int modifiedByUserId)
		{
			logger.Trace("IntrfQueueRepository.UpdateRowAsUnowned(" + queueId + ") called");

			try
			{
				string sqlStatement;
				sqlStatement = "UPDATE intrf_queue ";
				sqlStatement += "SET ";
				sqlStatement += "enterprise_id = NULL, ";
				sqlStatement += "practice_id = NULL, ";
				sqlStatement += "modify_timestamp = @timeNow, ";
				sqlStatement += "modified_by = @modifiedByUserId ";
				sqlStatement += "WHERE queue_id = @queueId";

				using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					db.ExecuteNonQuery(sqlStatement, new SmartParam("@queueId", queueId), new SmartParam("@timeNow", DateTime.Now), new SmartParam("@modifiedByUserId", modifiedByUserId));
				}

				return true;
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.UpdateRowAsUnowned(" + queueId + ") threw exception: " + ex);
				return false;
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.UpdateRowAsUnowned(" + queueId + ") exited");
			}
		}

		/// <summary>
		/// Returns create_timestamp for one row, or the default DateTime (DateTime.MinValue) when
		/// no single row is found or an exception is caught.
		/// </summary>
		public DateTime GetCreateTimeStampForRow(string queueId)
		{
			logger.Trace("IntrfQueueRepository.GetCreateTimeStampForRow called.");

			try
			{
				string selectQuery = "select create_timestamp from intrf_queue where queue_id = @queue_id";
				 
				using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					using (SmartDataTable sdt = new SmartDataTable(selectQuery, dc, Concurrency.Busy, new SmartParam("@queue_id", queueId)))
					{
						// Exactly one row is required; zero or several matches fall through to the
						// default value.
						if (sdt != null && sdt.Count == 1)
						{
							return ((NGValue)sdt[0][0]).GetDateTimeSafe();
						}
					}
				}
				  
				return new DateTime();
			}
			catch (Exception ex)
			{
				logger.Error("IntrfQueueRepository.GetCreateTimeStampForRow threw exception: " + ex);
				return new DateTime();
			}
			finally
			{
				logger.Trace("IntrfQueueRepository.GetCreateTimeStampForRow exited.");
			}
		}

		#region private helper methods

		//this method only updates the state, person & message fields and are for the holding tank delete/discard/modify statuses only
		void UpdateQueueTableRow(string queueId, QueueEntryState.State newState, string newIrem, PersonAction personAction, Guid personGuid, int modifiedByID)
		{
			//we will break out the sqlQuery & parms into separate variables
			List<SmartParam> listOfParms = new List<SmartParam>();

			//set the query
			string sqlQueryUpdate = "UPDATE intrf_queue ";
			sqlQueryUpdate += "SET ";
			sqlQueryUpdate += "state = @state, ";
			sqlQueryUpdate += "modified_internal_msg = @message, ";
			sqlQueryUpdate += "modify_timestamp = @modifyTime, ";
			// The SET list ends here with no trailing comma, because the optional person_id clause
			// supplies its own leading comma.
			sqlQueryUpdate += "modified_by = @modifiedBy ";

			listOfParms.Add(new SmartParam("@state", newState.ToString()));

			// The message is stored as ASCII bytes; a null message throws here and surfaces in the
			// calling method's catch.
			byte[] bytes = Encoding.ASCII.GetBytes(newIrem);
			listOfParms.Add(new SmartParam("@message", bytes));
			// DateTime.Now gives local time, as in the other update methods.
			listOfParms.Add(new SmartParam("@modifyTime", DateTime.Now));
			listOfParms.Add(new SmartParam("@modifiedBy", modifiedByID));

			//evaluate the person action and add to sqlQuery and params
			if (personAction == PersonAction.Erase)
			{
				// Erase binds no person parameter, so the Guid passed in is unused.
				sqlQueryUpdate += ", person_id = NULL ";
			}
			else if (personAction == PersonAction.Modify)
			{
				// Only Modify adds @personId; with Nothing neither the clause nor the parameter
				// appears, leaving person_id unchanged. For example, Modify ends with 6
				// parameters, while Erase and Nothing end with 5.
				sqlQueryUpdate += ", person_id = @personId ";
				listOfParms.Add(new SmartParam("@personId", personGuid));
			}

			//finish off the sql statemant with the queue_id which is always part of update
			sqlQueryUpdate += "WHERE queue_id = @queueId";
			listOfParms.Add(new SmartParam("@queueId", queueId));

			using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				// The statement runs once with no affected-row check, and any exception propagates
				// to the public method that called this one.
				dbClient.ExecuteNonQuery(sqlQueryUpdate, listOfParms.ToArray());
			}
		}

		//tests to see if a string is a valid Guid
		bool IsValidGuid(string guidString)
		{
			// Null and empty strings are rejected up front. Anything else counts as valid only if
			// the Guid constructor accepts it, so whitespace or 'abc' yields false through the
			// caught exception.
			if (guidString == null || guidString == string.Empty)
			{
				return false;
			}

			try
			{
				Guid guid = new Guid(guidString);
				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}
	
		#endregion
		#endregion

		#region private fields

		private ICoreLogger logger;
		/// <summary>
		/// Built once at type initialization as a quoted SQL list of twelve Purpose values. All
		/// four listing and count queries splice it in, so changing it changes every listing and
		/// count together.
		/// </summary>
		private static readonly string SupportedTypesSet = "(" + 
			"'" + Purpose.AbnormalLabResult + "', " + 
			"'" + Purpose.CriticalLabResult + "', " +
			"'" + Purpose.LabOrder + "', " + 
			"'" + Purpose.InboundPatientSummarizationDocument + "', " +
			"'" + Purpose.InboundPharmacyDocument + "', " +
			"'" + Purpose.InboundHistoryandPhysicalDocument + "', " +
			"'" + Purpose.InboundClinicalDocument + "', " +
			"'" + Purpose.InboundProcedureDocument + "', " +
			"'" + Purpose.InboundLabDocument + "', " +
			"'" + Purpose.InboundCCDDocument + "', " +
            "'" + Purpose.InboundConsultationDocument + "', " +
			"'" + Purpose.ProcedureResult + "')";

		/// <summary>
		/// Nothing leaves person_id as stored, Erase sets it to NULL, and Modify binds the given
		/// Guid.
		/// </summary>
		private enum PersonAction { Nothing, Erase, Modify }

		#endregion		

	}
}
