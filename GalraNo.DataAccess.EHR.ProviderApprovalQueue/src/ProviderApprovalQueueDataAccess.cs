/*
 * Reads and updates provider approval queue (sign-off) data for patient documents, images, notes,
 * ICS images, reports and HIE documents, using SQL run through a DatabaseClient on
 * InstanceMgr.ProcessInstance. The enterprise, practice and user ids captured by a constructor are
 * the shared state: most queries filter on them, and every update writes the user id as the
 * modifier. The public Accept, Reject and Reassign methods all delegate to private Update*Status
 * helpers, which differ mainly in table, key columns and how the status is encoded. Sign-off
 * comments are formatted by GetNewCommentText and then stored or appended by AddSignOffComment,
 * subject to MaxPAQNotesLength. Each public method opens and disposes its own client, so no
 * connection is held between calls.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
	/// <summary>
	/// The ids are fixed at construction. Practice-scoped lookups use m_practiceId, but GetItems
	/// takes its practice as an argument while still using the stored enterprise and user ids.
	/// </summary>
	public class ProviderApprovalQueueDataAccess : IProviderApprovalQueueDataAccess
	{
		/// <summary>
		/// Only the constructors assign these three fields. m_userId becomes modified_by (and
		/// created_by) on every write, and each field is a query parameter in the lookups below.
		/// </summary>
		private string m_enterpriseId = String.Empty;
		private string m_practiceId = String.Empty;
		private string m_userId = String.Empty;

		/// <summary>
		/// Upper bound on the total length of a signoff_queue item_notes value, checked by
		/// AddSignOffComment. It is public static and not readonly, so a change affects every
		/// instance at once.
		/// </summary>
		public static int MaxPAQNotesLength = 4000;

		/// <summary>
		/// Takes the ids from GalraNo.EMR.Cache.CurrentEnv at construction time, so a later change
		/// to that environment is not seen by an existing instance.
		/// </summary>
		public ProviderApprovalQueueDataAccess()
		{
			m_enterpriseId = GalraNo.EMR.Cache.CurrentEnv.enterprise_id;
			m_practiceId = GalraNo.EMR.Cache.CurrentEnv.practice_id;
			m_userId = GalraNo.EMR.Cache.CurrentEnv.user_id;
		}

		/// <summary>
		/// The ids are stored as given, with no validation, and are later bound directly as SQL
		/// parameter values.
		/// </summary>
		public ProviderApprovalQueueDataAccess(String enterpriseId, String practiceId, String userId)
		{
			m_enterpriseId = enterpriseId;
			m_practiceId = practiceId;
			m_userId = userId;
		}

		/// <summary>
		/// Runs the ng_provider_approval_queue procedure with one flag per item category plus
		/// filter options, and maps each result row to a QueueItem. The returned list is fully
		/// built inside the using blocks, so callers get plain objects after the table and client
		/// are disposed.
		/// </summary>
		public IEnumerable<QueueItem> GetItems(String practiceId, Guid providerId, SignOffStatus status, ViewItemTypes viewPerms, OrderProviderType providerType, Boolean allPractices, Boolean share)
		{
			const String COMMAND = "EXECUTE ng_provider_approval_queue @pi_enterprise_id, @pi_practice_id, @pi_provider_id, @pi_signoff_status, @pi_use_documents_flag, @pi_use_notes_flag, @pi_use_images_flag, @pi_use_ics_flag, @pi_use_labs_flag, @pi_use_reports_flag, @pi_use_hie_flag, @pi_provider_type, @pi_all_practices_flag, @pi_include_exclude_flag, @pi_current_user_id";

			// Each ViewItemTypes bit is tested on its own. For example, viewPerms = Documents |
			// Labs makes useDocuments and useLabs true and the other five false, and each result
			// is sent as its own character flag.
			Boolean useDocuments = (viewPerms & ViewItemTypes.Documents) == ViewItemTypes.Documents;
			Boolean useNotes = (viewPerms & ViewItemTypes.Notes) == ViewItemTypes.Notes;
			Boolean useImages = (viewPerms & ViewItemTypes.Images) == ViewItemTypes.Images;
			Boolean useIcs = (viewPerms & ViewItemTypes.Ics) == ViewItemTypes.Ics;
			Boolean useLabs = (viewPerms & ViewItemTypes.Labs) == ViewItemTypes.Labs;
			Boolean useReports = (viewPerms & ViewItemTypes.Reports) == ViewItemTypes.Reports;
			Boolean useHie = (viewPerms & ViewItemTypes.Hie) == ViewItemTypes.Hie;

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				// Set on the client before the SmartDataTable below runs the command through it.
				cmd.SmartCommandTimeout = 0;

				using (SmartDataTable items = new SmartDataTable(COMMAND, cmd,
					new SmartParam("@pi_enterprise_id", m_enterpriseId),
					new SmartParam("@pi_practice_id", practiceId),
					new SmartParam("@pi_provider_id", providerId),
					new SmartParam("@pi_signoff_status", status.ToChar()),
					new SmartParam("@pi_use_documents_flag", useDocuments.ToChar()),
					new SmartParam("@pi_use_notes_flag", useNotes.ToChar()),
					new SmartParam("@pi_use_images_flag", useImages.ToChar()),
					new SmartParam("@pi_use_ics_flag", useIcs.ToChar()),
					new SmartParam("@pi_use_labs_flag", useLabs.ToChar()),
					new SmartParam("@pi_use_reports_flag", useReports.ToChar()),
					new SmartParam("@pi_use_hie_flag", useHie.ToChar()),
					new SmartParam("@pi_provider_type", providerType.ToChar()),
					new SmartParam("@pi_all_practices_flag", allPractices.ToChar()),
					new SmartParam("@pi_include_exclude_flag", share.ToChar()),
					new SmartParam("@pi_current_user_id", m_userId)))
				{
					List<QueueItem> ret = new List<QueueItem>();
					// One QueueItem is produced per row, in the order the procedure returns them.
					// An empty result gives an empty list, not null.
					foreach (SmartRow row in items)
					{
						var item = new QueueItem();
						item.ItemId = row["Unique ID"].GetSysGuid();
						// Secondary ID, enc_id and enc_timestamp are checked for NULL and become
						// null. Columns read with plain Get calls, such as Unique ID and
						// person_id, are expected to hold a value.
						item.SecondaryId = row["Secondary ID"].IsNull ? (System.Nullable<System.Guid>)null : row["Secondary ID"].GetSysGuid();
						item.ItemType = row["Item Type"].GetChar().ToItemType();
						// The status comes from the requested filter, not from the row, so every
						// item carries the status that was asked for.
						item.SignOffStatus = status;
						item.EncounterId = row["enc_id"].IsNull ? (System.Nullable<System.Guid>)null : row["enc_id"].GetSysGuid();
						item.EncounterTimestamp = row["enc_timestamp"].IsNull ? (System.Nullable<System.DateTime>)null : row["enc_timestamp"].GetDateTime();
						// The time-zone columns go through GetInt16Safe, while GetICSImage and
						// GetHIEDocument read the same kind of column with GetInt32Safe.
						item.EncounterTimeStampTimeZone = row["enc_timestamp_tz"].GetInt16Safe();
						item.PersonId = row["person_id"].GetSysGuid();
						item.PersonLastName = row["last_name"].GetString();
						item.PersonFirstName = row["first_name"].GetString();
						item.PersonMiddleName = row["middle_name"].GetString();
						item.Description = row["Item Desc"].GetString();
						item.ItemName = row["Item Name"].GetString();
						item.FileName = row["Item File"].GetString();
						item.Format = row["Format"].GetString();
						item.AppCreatedBy = row["app_created_by"].GetString();
						item.CreatedBy = row["created_by"].GetInt32();
						item.ModifiedBy = row["modified_by"].GetInt32();
						item.CreateTimestamp = row["create_timestamp"].GetDateTime();
						item.CreateTimestampTimeZone = row["create_timestamp_tz"].GetInt16Safe();
						item.ModifyTimestamp = row["modify_timestamp"].GetDateTime();
						item.ModifyTimestampTimeZone = row["modify_timestamp_tz"].GetInt16Safe();
						item.PermPos = row["perm_pos"].GetInt32Safe();
						item.IsCompleted = row["completed_ind"].GetBooleanSafe();
						item.PracticeId = row["practice_id"].GetString();
						item.PracticeName = row["practice_name"].GetString();
						// A NULL privacy_level becomes 0.
						item.PrivacyLevel = (row["privacy_level"].IsNull ? 0 : row["privacy_level"].GetInt32());
						// The incl_ind and excl_ind columns are read only when share is true, the
						// same value sent as @pi_include_exclude_flag. When share is false,
						// IncludeInd and ExcludeInd keep their defaults.
						if (share)
						{
							item.IncludeInd = row["incl_ind"].GetString();
							item.ExcludeInd = row["excl_ind"].GetString();
						}
						ret.Add(item);
					}
					return ret;
				}
			}
		}

		/// <summary>
		/// Reads signoff_map rows of item_type 'L' or 'P' for the instance practice, sorted
		/// ascending so an 'L' row comes before a 'P' row. Lab sign-off is required only when the
		/// first row is 'L'. The second row's item_name then picks the provider type. Without a
		/// second row, the type stays PerformingOnly.
		/// </summary>
		public Boolean GetLabSignoffRequired(out OrderProviderType providerType)
		{
			// This is the default returned when no 'L' row exists or no second row follows it.
			providerType = OrderProviderType.PerformingOnly;
			var labSignoffRequired = false;

			const String PRACTICE_SETUP_COMMAND = "SELECT item_type, item_name FROM signoff_map WHERE (item_type = 'L' OR item_type = 'P') " + "AND practice_id = @practice_id ORDER BY item_type ASC ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable tbl = new SmartDataTable(PRACTICE_SETUP_COMMAND, cmd,
				new SmartParam("@practice_id", m_practiceId)))
			{
				// Example: rows ('L', …) and ('P', 'X') return true with SigningOnly. Only a ('P',
				// …) row returns false with PerformingOnly.
				if (tbl.Count > 0 && String.Compare(tbl[0]["item_type"].GetString(), "L") == 0)
				{
					labSignoffRequired = true;
					if (tbl.Count > 1)
					{
						String strVal = tbl[1]["item_name"].GetString();
						// Only "E" or "*" select PerformingOnly. Any other item_name in the second
						// row, including an empty one, selects SigningOnly.
						if (strVal == "E" || strVal == "*")
							providerType = OrderProviderType.PerformingOnly;
						else
							providerType = OrderProviderType.SigningOnly;
					}
				}
			}

			return labSignoffRequired;
		}

		/// <summary>
		/// The three ref arguments are reset to null before the query, so a false result always
		/// leaves them null whatever the caller passed in. On true, providerId is set and each date
		/// is null when its column is NULL.
		/// </summary>
		public Boolean GetLinkedProviderEffectiveDates(ref System.Nullable<Guid> providerId, ref System.Nullable<DateTime> startDate, ref System.Nullable<DateTime> endDate)
		{
			providerId = null;
			startDate = null;
			endDate = null;

			// The query has no ORDER BY. If several user_provider_xref rows match this user,
			// practice and enterprise, the row read is whichever the server returns first.
			const String PROVIDER_COMMAND = "SELECT p.provider_id, x.effective_date, x.end_date FROM provider_mstr p " + "INNER JOIN user_provider_xref x ON p.provider_id = x.provider_id " + "AND x.enterprise_id = @enterprise_id AND x.practice_id = @practice_id AND x.user_id = @user_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable provider = new SmartDataTable(PROVIDER_COMMAND, cmd,
				new SmartParam("@enterprise_id", m_enterpriseId),
				new SmartParam("@practice_id", m_practiceId),
				new SmartParam("@user_id", m_userId)))
			{
				if (provider.Count == 0)
					return false;

				providerId = provider[0]["provider_id"].GetSysGuid();
				startDate = (provider[0]["effective_date"].IsNull ? (System.Nullable<System.DateTime>)null : provider[0]["effective_date"].GetDateTime());
				endDate = (provider[0]["end_date"].IsNull ? (System.Nullable<System.DateTime>)null : provider[0]["end_date"].GetDateTime());
				return true;
			}
		}

		/// <summary>
		/// Lists (practice_id, practice_name) pairs, sorted by name, for practices where the
		/// provider is attending, has enable_paq_ind 'Y', and neither the provider_practice_mstr
		/// row nor the practice is deleted. With no match the list is empty.
		/// </summary>
		public IEnumerable<Tuple<String, String>> GetPracticesForProvider(Guid providerId)
		{
			const String COMMAND = "SELECT pp.practice_id, pr.practice_name FROM provider_practice_mstr pp " + "INNER JOIN practice pr ON pr.practice_id = pp.practice_id " + "WHERE pp.provider_id = @provider_id AND pp.attending_ind = 'Y' AND pp.enable_paq_ind = 'Y' " + "AND pp.delete_ind = 'N' AND pr.delete_ind = 'N' ORDER BY pr.practice_name ";

            using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable prov = new SmartDataTable(COMMAND, cmd,
				new SmartParam("@provider_id", providerId)))
			{
				List<Tuple<String, String>> practices = new List<Tuple<string, string>>();
				foreach (SmartRow row in prov)
				{
					var practiceId = row["practice_id"].GetString();
					var practiceName = row["practice_name"].GetString();
					practices.Add(Tuple.Create(practiceId, practiceName));
				}
				return practices;
			}
		}

		/// <summary>
		/// The out-of-office decision is made by a database function, called with the instance
		/// practice and the given provider. Its scalar result is converted with GetBooleanSafe.
		/// </summary>
		public Boolean IsProviderOutOfOffice(Guid providerId)
		{
			const String PROVIDER_TABLE_COMMAND = "SELECT dbo.fn_is_provider_out_of_office(@practice_id, @provider_id)";

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				return client.ExecuteSmartValue(PROVIDER_TABLE_COMMAND, new SmartParam("@practice_id", m_practiceId), new SmartParam("@provider_id", providerId)).GetBooleanSafe();
			}
		}

		/// <summary>
		/// Returns NotApplicable when the query yields no value or a NULL column. Otherwise the
		/// stored status string is mapped with ToSignOffStatus.
		/// </summary>
		public SignOffStatus GetDocumentSignOffStatus(Guid documentId)
		{
			const String COMMAND = "SELECT signoff_status FROM patient_documents WHERE document_id = @document_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartValue value = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@document_id", documentId));
				if (value == null || value.IsNull)
					return SignOffStatus.NotApplicable;
				return value.GetString().ToSignOffStatus();
			}
		}

		/// <summary>
		/// Calls the update with no reassignment, so the status changes to Accepted while
		/// paq_provider_id keeps its current value.
		/// </summary>
		public void AcceptDocument(Guid documentId, Guid renderingProviderId)
		{
			UpdateDocumentStatus(documentId, SignOffStatus.Accepted, null);
		}

		public void RejectDocument(Guid documentId, Guid renderingProviderId)
		{
			UpdateDocumentStatus(documentId, SignOffStatus.Rejected, null);
		}

		/// <summary>
		/// Sets the document back to Pending and moves paq_provider_id to reassignedProviderId in
		/// the same UPDATE statement.
		/// </summary>
		public void ReassignDocument(Guid documentId, Guid renderingProviderId, Guid reassignedProviderId)
		{
			UpdateDocumentStatus(documentId, SignOffStatus.Pending, reassignedProviderId);
		}

		/// <summary>
		/// Follows the same lookup pattern as GetDocumentSignOffStatus, against patient_images
		/// keyed by image_id.
		/// </summary>
		public SignOffStatus GetImageSignOffStatus(Guid imageId)
		{
			const String COMMAND = "SELECT signoff_status FROM patient_images WHERE image_id = @image_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartValue value = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@image_id", imageId));
				if (value == null || value.IsNull)
					return SignOffStatus.NotApplicable;
				return value.GetString().ToSignOffStatus();
			}
		}

		/// <summary>
		/// The Accept, Reject and Reassign methods for images mirror the document ones, with
		/// patient_images as the table.
		/// </summary>
		public void AcceptImage(Guid imageId, Guid renderingProviderId)
		{
			UpdateImageStatus(imageId, SignOffStatus.Accepted, null);
		}

		public void RejectImage(Guid imageId, Guid renderingProviderId)
		{
			UpdateImageStatus(imageId, SignOffStatus.Rejected, null);
		}

		public void ReassignImage(Guid imageId, Guid renderingProviderId, Guid reassignedProviderId)
		{
			UpdateImageStatus(imageId, SignOffStatus.Pending, reassignedProviderId);
		}

		/// <summary>
		/// Follows the same lookup pattern as the document and image versions, against
		/// patient_notes.
		/// </summary>
		public SignOffStatus GetNoteSignOffStatus(Guid noteId)
		{
			const String COMMAND = "SELECT signoff_status FROM patient_notes WHERE note_id = @note_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartValue value = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@note_id", noteId));
				if (value == null || value.IsNull)
					return SignOffStatus.NotApplicable;
				return value.GetString().ToSignOffStatus();
			}
		}

		/// <summary>
		/// The Accept, Reject and Reassign methods for notes mirror the document ones, with
		/// patient_notes as the table.
		/// </summary>
		public void AcceptNote(Guid noteId, Guid renderingProviderId)
		{
			UpdateNoteStatus(noteId, SignOffStatus.Accepted, null);
		}

		public void RejectNote(Guid noteId, Guid renderingProviderId)
		{
			UpdateNoteStatus(noteId, SignOffStatus.Rejected, null);
		}

		public void ReassignNote(Guid noteId, Guid renderingProviderId, Guid reassignedProviderId)
		{
			UpdateNoteStatus(noteId, SignOffStatus.Pending, reassignedProviderId);
		}

		/// <summary>
		/// Several patient_ics_images rows can share one document_id. Sorting by modify_timestamp
		/// descending puts the most recently modified row first for this scalar read.
		/// </summary>
		public SignOffStatus GetICSImageSignOffStatus(Guid documentId)
		{
			const String COMMAND = "SELECT signoff_status FROM patient_ics_images WHERE document_id = @document_id ORDER BY modify_timestamp DESC ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartValue value = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@document_id", documentId));
				if (value == null || value.IsNull)
					return SignOffStatus.NotApplicable;
				return value.GetString().ToSignOffStatus();
			}
		}

		/// <summary>
		/// Builds a QueueItem for one ICS image, or returns null when no row matches. The inner
		/// joins require a non-deleted document and doc type, a page with sequence_nbr 1, and a
		/// person. The encounter is a left join, so its fields may be NULL.
		/// </summary>
		public QueueItem GetICSImage(Guid icsImageId)
		{
			const String COMMAND = "SELECT i.practice_id, i.document_id, i.person_id, i.enc_id, e.enc_timestamp, " + "e.enc_timestamp_tz, g.file_name, i.signoff_status, d.description AS doc_desc1, t.description AS doc_desc2, " + "i.created_by, i.create_timestamp, i.create_timestamp_tz, i.modified_by, i.modify_timestamp, i.modify_timestamp_tz FROM patient_ics_images i " + "INNER JOIN document d ON d.document_id = i.document_id AND d.enterprise_id = i.enterprise_id " + "AND d.practice_id = i.practice_id AND d.delete_ind = 'N' " + "INNER JOIN doc_type_mstr t ON t.doc_type_id = d.doc_type_id AND t.delete_ind = 'N' " + "INNER JOIN page g ON g.document_id = d.document_id AND g.sequence_nbr = 1 " + "INNER JOIN person p ON p.person_id = i.person_id " + "LEFT OUTER JOIN patient_encounter e ON e.enc_id = i.enc_id AND e.practice_id = i.practice_id " + "WHERE i.ics_image_id = @ics_image_id ";

			QueueItem item = null;
			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable items = new SmartDataTable(COMMAND, cmd,
				new SmartParam("@ics_image_id", icsImageId)))
			{
				if (items.Count > 0)
				{
					item = new QueueItem();
					// ItemId is the parent document id and SecondaryId the ICS image id. This is
					// the same pair AcceptICSImage, RejectICSImage and ReassignICSImage take as
					// documentId and icsImageId.
					item.ItemType = ItemType.ICSImage;
					item.SecondaryId = icsImageId;
					item.ItemName = String.Empty;
					item.Format = "ICS";
					item.AppCreatedBy = String.Empty;
					item.PermPos = 0;
					item.IsCompleted = false;
					item.IsRestricted = false;
					item.PracticeId = items[0]["practice_id"].GetString();
					item.ItemId = items[0]["document_id"].GetSysGuid();
					item.PersonId = items[0]["person_id"].GetSysGuidSafe();
					item.EncounterId = items[0]["enc_id"].IsNull ? (System.Nullable<System.Guid>)null : items[0]["enc_id"].GetSysGuid();
					item.EncounterTimestamp = items[0]["enc_timestamp"].IsNull ? (System.Nullable<System.DateTime>)null : items[0]["enc_timestamp"].GetDateTime();
					// A NULL encounter time zone, which happens when no encounter row joins,
					// becomes 0.
					item.EncounterTimeStampTimeZone = (items[0]["enc_timestamp_tz"].IsNull ? 0 : items[0]["enc_timestamp_tz"].GetInt32Safe());
					item.FileName = items[0]["file_name"].GetString();
					String signoff = items[0]["signoff_status"].GetString();
					item.SignOffStatus = signoff.ToSignOffStatus();
					item.Description = items[0]["doc_desc1"].GetString();
					// When the document has no description of its own, the doc type description is
					// used instead.
					if (String.IsNullOrEmpty(item.Description))
						item.Description = items[0]["doc_desc2"].GetString();
					item.CreatedBy = items[0]["created_by"].GetInt32();
					item.CreateTimestamp = items[0]["create_timestamp"].GetDateTime();
					item.CreateTimestampTimeZone = items[0]["create_timestamp_tz"].GetInt32Safe();
					item.ModifiedBy = items[0]["modified_by"].GetInt32();
					item.ModifyTimestamp = items[0]["modify_timestamp"].GetDateTime();
					item.ModifyTimestampTimeZone = items[0]["modify_timestamp_tz"].GetInt32Safe();
				}
			}

			return item;
		}

		/// <summary>
		/// The ICS updates match on both document_id and ics_image_id, so both ids must belong to
		/// the same row.
		/// </summary>
		public void AcceptICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId)
		{
			UpdateICSImageStatus(documentId, icsImageId, SignOffStatus.Accepted, null);
		}

		public void RejectICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId)
		{
			UpdateICSImageStatus(documentId, icsImageId, SignOffStatus.Rejected, null);
		}

		public void ReassignICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId, Guid reassignedProviderId)
		{
			UpdateICSImageStatus(documentId, icsImageId, SignOffStatus.Pending, reassignedProviderId);
		}

		/// <summary>
		/// Follows the same lookup pattern as the other Get*SignOffStatus methods, against
		/// patient_reports.
		/// </summary>
		public SignOffStatus GetReportSignOffStatus(Guid reportId)
		{
			const String COMMAND = "SELECT signoff_status FROM patient_reports WHERE report_id = @report_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartValue value = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@report_id", reportId));
				if (value == null || value.IsNull)
					return SignOffStatus.NotApplicable;
				return value.GetString().ToSignOffStatus();
			}
		}

		/// <summary>
		/// The Accept, Reject and Reassign methods for reports mirror the document ones, with
		/// patient_reports as the table.
		/// </summary>
		public void AcceptReport(Guid reportId, Guid renderingProviderId)
		{
			UpdateReportStatus(reportId, SignOffStatus.Accepted, null);
		}

		public void RejectReport(Guid reportId, Guid renderingProviderId)
		{
			UpdateReportStatus(reportId, SignOffStatus.Rejected, null);
		}

		public void ReassignReport(Guid reportId, Guid renderingProviderId, Guid reassignedProviderId)
		{
			UpdateReportStatus(reportId, SignOffStatus.Pending, reassignedProviderId);
		}

		// HIE functionality
		public SignOffStatus GetHIEDocumentSignOffStatus(Guid hieDocumentId)
		{
			// HIE documents keep their state in a status column with its own encoding. That is why
			// ToSignOffStatusHIE is used here instead of ToSignOffStatus.
			const String COMMAND = "SELECT status FROM hie_document WHERE document_id = @document_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				SmartValue value = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@document_id", hieDocumentId));
				if (value == null || value.IsNull)
					return SignOffStatus.NotApplicable;
				return value.GetString().ToSignOffStatusHIE();
			}
		}

		/// <summary>
		/// Unlike GetICSImage, this always returns an item. When no row matches, only the defaults
		/// set below remain, with ItemId equal to the argument and the row-based fields, such as
		/// PersonId and the timestamps, left unset.
		/// </summary>
		public QueueItem GetHIEDocument(Guid hieDocumentId)
		{
			const String COMMAND = "SELECT practice_id, document_id, person_id, description, uri, format, status, created_by, create_timestamp, create_timestamp_tz, " + "modified_by, modify_timestamp, modify_timestamp_tz FROM hie_document " + "WHERE document_id = @document_id ";

			var item = new QueueItem();
			item.ItemType = ItemType.HieDocument;
			item.ItemId = hieDocumentId;
			// SecondaryId is Guid.Empty, not null, and the encounter fields are null because the
			// query reads no encounter columns.
			item.SecondaryId = System.Guid.Empty;
			item.ItemName = String.Empty;
			item.AppCreatedBy = String.Empty;
			item.EncounterId = null;
			item.EncounterTimestamp = null;
			item.EncounterTimeStampTimeZone = 0;
			item.PermPos = 0;
			item.IsCompleted = false;
			item.IsRestricted = false;

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable items = new SmartDataTable(COMMAND, cmd,
				new SmartParam("@document_id", hieDocumentId)))
			{
				if (items.Count > 0)
				{
					item.PracticeId = items[0]["practice_id"].GetString();
					item.ItemId = items[0]["document_id"].GetSysGuid();
					item.PersonId = items[0]["person_id"].GetSysGuidSafe();
					item.Description = items[0]["description"].GetString();
					// The uri column is stored in FileName, so callers read the HIE location from
					// the same property that holds file names for other item types.
					item.FileName = items[0]["uri"].GetString();
					item.Format = items[0]["format"].GetString();
					String signoff = items[0]["status"].GetString();
					item.SignOffStatus = signoff.ToSignOffStatusHIE();
					item.CreatedBy = items[0]["created_by"].GetInt32();
					item.CreateTimestamp = items[0]["create_timestamp"].GetDateTime();
					item.CreateTimestampTimeZone = items[0]["create_timestamp_tz"].GetInt32Safe();
					item.ModifiedBy = items[0]["modified_by"].GetInt32();
					item.ModifyTimestamp = items[0]["modify_timestamp"].GetDateTime();
					item.ModifyTimestampTimeZone = items[0]["modify_timestamp_tz"].GetInt32Safe();
				}
			}

			return item;
		}

		/// <summary>
		/// The HIE Accept, Reject and Reassign methods go through UpdateHIEDocumentStatus, which
		/// writes the HIE string encoding of the status.
		/// </summary>
		public void AcceptHIEDocument(Guid hieDocumentId, Guid renderingProviderId)
		{
			UpdateHIEDocumentStatus(hieDocumentId, SignOffStatus.Accepted, null);
		}

		public void RejectHIEDocument(Guid hieDocumentId, Guid renderingProviderId)
		{
			UpdateHIEDocumentStatus(hieDocumentId, SignOffStatus.Rejected, null);
		}

		public void ReassignHIEDocument(Guid hieDocumentId, Guid renderingProviderId, Guid reassignedProviderId)
		{
			UpdateHIEDocumentStatus(hieDocumentId, SignOffStatus.Pending, reassignedProviderId);
		}

		/// <summary>
		/// Returns the item_notes of the first matching signoff_queue row, or an empty string when
		/// none exists. These are the notes AddSignOffComment builds up.
		/// </summary>
		public String GetSignOffComments(Guid queueItemId)
		{
			String ret = String.Empty;

			const String COMMAND = "SELECT item_notes FROM signoff_queue WHERE item_key = @item_key ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable tbl = new SmartDataTable(COMMAND, cmd,
				new SmartParam("@item_key", queueItemId)))
			{
				if (tbl.Count > 0)
					ret = tbl[0]["item_notes"].GetString();
			}

			return ret;
		}

		/// <summary>
		/// Formats one comment as AuthorName, a tab, a date, CRLF and then CommentText. A named
		/// zone (CreatedTimeZone) takes priority over a zone id, and with neither the default
		/// DateTime.ToString is used.
		/// </summary>
		public String GetNewCommentText(SignOffComment signOffComment)
		{
			String displayDate = String.Empty;
			if (!String.IsNullOrEmpty(signOffComment.CreatedTimeZone))
			{
				var date = signOffComment.CreatedDateTime;
				// Produces a 12-hour form, month/day/year then hour:minute and AM/PM, followed by
				// a space and the zone name as stored.
				displayDate = date.ToString("MM/dd/yyyy hh:mm tt") + " " + signOffComment.CreatedTimeZone;
			}
			else if (signOffComment.CreatedTimeZoneId > 0)
			{
				// Reached only when no zone name is set and the zone id is positive. An id of 0 or
				// less falls through to the plain ToString form.
				displayDate = ServerDateTime.ToString(ServerDateTime.enumFormats.Humanized, signOffComment.CreatedDateTime, signOffComment.CreatedTimeZoneId);
			}
			else
				displayDate = signOffComment.CreatedDateTime.ToString();

			return String.Format("{0}\t{1}\r\n{2}", signOffComment.AuthorName, displayDate, signOffComment.CommentText);
		}

		/// <summary>
		/// Stores a formatted comment against a queue item. The first comment inserts a new
		/// signoff_queue row, and later ones are appended to the existing item_notes. Both paths
		/// throw PAQValidationException before tbl.Update, so a rejected comment writes nothing.
		/// </summary>
		public void AddSignOffComment(Guid queueItemId, SignOffComment signOffComment, ItemType itemType)
		{
			const String COMMAND = "SELECT * FROM signoff_queue WHERE item_key = @item_key ";

			// One ServerDateTime instance supplies both the create and modify timestamps of an
			// inserted row.
			ServerDateTime sd = new ServerDateTime();
			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				// The comment text is built once, before the table is read, so the length checks
				// measure exactly what is stored.
				String commentToAdd = this.GetNewCommentText(signOffComment);
				using (SmartDataTable tbl = new SmartDataTable(COMMAND, cmd,
					new SmartParam("@item_key", queueItemId)))
				{
					if (tbl.Count == 0)
					{
						// A first comment may be up to MaxPAQNotesLength characters, with no
						// leading separator.
						if (commentToAdd.Length > ProviderApprovalQueueDataAccess.MaxPAQNotesLength)
							throw new PAQValidationException(String.Format("Unable to add this comment.  The maximum comment length is {0}.", ProviderApprovalQueueDataAccess.MaxPAQNotesLength));

						SmartRow row = tbl.NewRow();
						row["item_key"] = new SmartValue(queueItemId);
						row["user_id"] = new SmartValue(m_userId);
						row["item_type"] = new SmartValue(itemType.ToChar());
						row["created_by"] = new SmartValue(m_userId);
						row["modified_by"] = new SmartValue(m_userId);
						row["create_timestamp"] = new SmartValue(sd.ServerTime);
						row["modify_timestamp"] = new SmartValue(sd.ServerTime);
						row["item_notes"] = new SmartValue(commentToAdd);
						tbl.Add(row);
					}
					else
					{
						// Later comments are joined with CRLF. Example: current notes of 3990
						// characters plus a 12-character comment gives 3990 + 14 = 4004, which
						// exceeds 4000 and throws.
						String current = tbl[0]["item_notes"].GetString();
						String newComment = "\r\n" + commentToAdd;
						if (current.Length + newComment.Length > ProviderApprovalQueueDataAccess.MaxPAQNotesLength)
							throw new PAQValidationException(String.Format("Unable to add any more comments.  The maximum comment length is {0}.", ProviderApprovalQueueDataAccess.MaxPAQNotesLength));

						tbl[0]["item_notes"] = new SmartValue(current + newComment);
					}
					// Persists either the new row or the changed item_notes. It runs only when the
					// length check above has passed.
					tbl.Update();
				}
			}
		}

		/// <summary>
		/// Finds the radiology order linked to a document or image through lab result OBX rows. Any
		/// other item type returns null without a query, as does an item with no matching
		/// non-deleted OBX row.
		/// </summary>
		public Guid? GetRadiologyOrderFromQueueItem(Guid queueItemId, ItemType itemType)
		{
			if (itemType != ItemType.Documents && itemType != ItemType.Images)
				return (Guid?)null;

			// observ_value is compared against the item id cast to VARCHAR(36), so the stored
			// value must be the GUID's 36-character text form.
			const String COMMAND = "SELECT r.ngn_order_num FROM lab_results_obx x " + "INNER JOIN lab_results_obr_p r ON x.unique_obr_num = r.unique_obr_num " + "WHERE x.obs_id = @obs_id AND x.observ_value = cast(@observ_value as VARCHAR(36)) AND x.delete_ind = 'N' ";

			// These literal obs_id markers are the same ones the two
			// DoesRadiologyOrderHavePending* queries filter on, which links items to orders in
			// both directions.
			String observId = (itemType == ItemType.Documents ? "[{Document}]" : "[{Image}]");

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable tbl = new SmartDataTable(COMMAND, cmd,
				new SmartParam("@obs_id", observId), new SmartParam("@observ_value", queueItemId)))
			{
				if (tbl.Count > 0)
					return tbl[0]["ngn_order_num"].GetSysGuid();
			}

			return (Guid?)null;
		}

		/// <summary>
		/// Counts the documents on the order, via non-deleted OBX rows with the document marker,
		/// whose signoff_status is 'P'. It returns true when there is at least one.
		/// </summary>
		public Boolean DoesRadiologyOrderHavePendingDocuments(Guid orderNum)
		{
			// Here observ_value is cast to UNIQUEIDENTIFIER to join patient_documents, the reverse
			// of the VARCHAR(36) comparison in GetRadiologyOrderFromQueueItem.
			const String COMMAND = "SELECT COUNT(*) FROM lab_results_obx x " + "INNER JOIN lab_results_obr_p r ON x.unique_obr_num = r.unique_obr_num " + "INNER JOIN patient_documents d ON d.document_id = CAST(x.observ_value AS UNIQUEIDENTIFIER) " + "WHERE r.ngn_order_num = @ngn_order_num AND x.obs_id = '[{Document}]' AND x.delete_ind = 'N' AND d.signoff_status = 'P' ";

            using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				int count = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@ngn_order_num", orderNum)).GetInt32Safe();
				return (count > 0);
			}
		}

		/// <summary>
		/// Works the same way as the document check, but over patient_images and the image marker.
		/// </summary>
		public Boolean DoesRadiologyOrderHavePendingImages(Guid orderNum)
		{
			const String COMMAND = "SELECT COUNT(*) FROM lab_results_obx x " + "INNER JOIN lab_results_obr_p r ON x.unique_obr_num = r.unique_obr_num " + "INNER JOIN patient_images i ON i.image_id = CAST(x.observ_value AS UNIQUEIDENTIFIER) " + "WHERE r.ngn_order_num = @ngn_order_num AND x.obs_id = '[{Image}]' AND x.delete_ind = 'N' AND i.signoff_status = 'P' ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				int count = cmd.ExecuteSmartValue(COMMAND, new SmartParam("@ngn_order_num", orderNum)).GetInt32Safe();
				return (count > 0);
			}
		}

		/// <summary>
		/// Returns the first character of the user's patient_share_type, upper-cased, for example
		/// "abc" gives "A". An empty string comes back when no user_filter row exists or the value
		/// is empty.
		/// </summary>
		public String GetInclusionExclusionFlag()
		{
			const String COMMAND = "SELECT patient_share_type FROM user_filter WHERE enterprise_id = @enterprise_id AND " + "practice_id = @practice_id AND user_id = @user_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			using (SmartDataTable params1 = new SmartDataTable(COMMAND, cmd,
				new SmartParam("@enterprise_id", m_enterpriseId),
				new SmartParam("@practice_id", m_practiceId),
				new SmartParam("@user_id", m_userId)))
			{
				if (params1.Count > 0)
				{
					String value = params1[0]["patient_share_type"].GetString();
					if (!String.IsNullOrEmpty(value))
						return value[0].ToString().ToUpper();
				}
			}

			return String.Empty;
		}

		#region Private Methods

		/// <summary>
		/// Builds an UPDATE of signoff_status, modifier and modify time. The timestamp itself comes
		/// from the database's getdate(), while the zone is ServerDateTime.ReferenceId. The
		/// paq_provider_id clause and its parameter are added only when a reassigned provider is
		/// given, so Accept and Reject leave the assignment alone.
		/// </summary>
		private void UpdateDocumentStatus(Guid documentId, SignOffStatus status, Guid? reassignedProviderId)
		{
			ServerDateTime serverTime = new ServerDateTime();

			List<SmartParam> parameters = new List<SmartParam>();
			// The status is stored as the single character from ToChar, the same encoding GetItems
			// sends for @pi_signoff_status.
			parameters.Add(new SmartParam("@signoff_status", status.ToChar()));
			parameters.Add(new SmartParam("@modified_by", m_userId));
			parameters.Add(new SmartParam("@modify_timestamp_tz", serverTime.ReferenceId));
			parameters.Add(new SmartParam("@document_id", documentId));

			String COMMAND = "UPDATE patient_documents SET signoff_status = @signoff_status, modified_by = @modified_by, " + "modify_timestamp = getdate(), modify_timestamp_tz = @modify_timestamp_tz";
			if (reassignedProviderId.HasValue)
			{
				COMMAND += ", paq_provider_id = @paq_provider_id";
				parameters.Add(new SmartParam("@paq_provider_id", reassignedProviderId));
			}
			// The WHERE clause is appended last so the optional SET clause above stays before it,
			// giving valid SQL with or without reassignment.
			COMMAND += " WHERE document_id = @document_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				cmd.ExecuteNonQuery(COMMAND, parameters.ToArray());
			}
		}

		/// <summary>
		/// Performs the same update as UpdateDocumentStatus, against patient_images keyed by
		/// image_id.
		/// </summary>
		private void UpdateImageStatus(Guid imageId, SignOffStatus status, Guid? reassignedProviderId)
		{
			ServerDateTime serverTime = new ServerDateTime();

			List<SmartParam> parameters = new List<SmartParam>();
			parameters.Add(new SmartParam("@signoff_status", status.ToChar()));
			parameters.Add(new SmartParam("@modified_by", m_userId));
			parameters.Add(new SmartParam("@modify_timestamp_tz", serverTime.ReferenceId));
			parameters.Add(new SmartParam("@image_id", imageId));

			String COMMAND = "UPDATE patient_images SET signoff_status = @signoff_status, modified_by = @modified_by, " + "modify_timestamp = getdate(), modify_timestamp_tz = @modify_timestamp_tz";
			if (reassignedProviderId.HasValue)
			{
				COMMAND += ", paq_provider_id = @paq_provider_id";
				parameters.Add(new SmartParam("@paq_provider_id", reassignedProviderId));
			}
			COMMAND += " WHERE image_id = @image_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				cmd.ExecuteNonQuery(COMMAND, parameters.ToArray());
			}
		}

		/// <summary>
		/// Performs the same update as UpdateDocumentStatus, against patient_notes keyed by
		/// note_id.
		/// </summary>
		private void UpdateNoteStatus(Guid noteId, SignOffStatus status, Guid? reassignedProviderId)
		{
			ServerDateTime serverTime = new ServerDateTime();

			List<SmartParam> parameters = new List<SmartParam>();
			parameters.Add(new SmartParam("@signoff_status", status.ToChar()));
			parameters.Add(new SmartParam("@modified_by", m_userId));
			parameters.Add(new SmartParam("@modify_timestamp_tz", serverTime.ReferenceId));
			parameters.Add(new SmartParam("@note_id", noteId));

			String COMMAND = "UPDATE patient_notes SET signoff_status = @signoff_status, modified_by = @modified_by, " + "modify_timestamp = getdate(), modify_timestamp_tz = @modify_timestamp_tz";
			if (reassignedProviderId.HasValue)
			{
				COMMAND += ", paq_provider_id = @paq_provider_id";
				parameters.Add(new SmartParam("@paq_provider_id", reassignedProviderId));
			}
			COMMAND += " WHERE note_id = @note_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				cmd.ExecuteNonQuery(COMMAND, parameters.ToArray());
			}
		}

		/// <summary>
		/// Differs from the other helpers in two ways: a reassignment writes provider_id rather
		/// than paq_provider_id, and the row is matched on both document_id and ics_image_id.
		/// </summary>
		private void UpdateICSImageStatus(Guid documentId, Guid icsImageId, SignOffStatus status, Guid? reassignedProviderId)
		{
			ServerDateTime serverTime = new ServerDateTime();

			List<SmartParam> parameters = new List<SmartParam>();
			parameters.Add(new SmartParam("@signoff_status", status.ToChar()));
			parameters.Add(new SmartParam("@modified_by", m_userId));
			parameters.Add(new SmartParam("@modify_timestamp_tz", serverTime.ReferenceId));
			parameters.Add(new SmartParam("@document_id", documentId));
			parameters.Add(new SmartParam("@ics_image_id", icsImageId));

			String COMMAND = "UPDATE patient_ics_images SET signoff_status = @signoff_status, modified_by = @modified_by, " + "modify_timestamp = getdate(), modify_timestamp_tz = @modify_timestamp_tz";
			if (reassignedProviderId.HasValue)
			{
				COMMAND += ", provider_id = @provider_id";
				parameters.Add(new SmartParam("@provider_id", reassignedProviderId));
			}
			COMMAND += " WHERE document_id = @document_id AND ics_image_id = @ics_image_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				cmd.ExecuteNonQuery(COMMAND, parameters.ToArray());
			}
		}

		/// <summary>
		/// Performs the same update as UpdateDocumentStatus, against patient_reports keyed by
		/// report_id.
		/// </summary>
		private void UpdateReportStatus(Guid reportId, SignOffStatus status, Guid? reassignedProviderId)
		{
			ServerDateTime serverTime = new ServerDateTime();

			List<SmartParam> parameters = new List<SmartParam>();
			parameters.Add(new SmartParam("@signoff_status", status.ToChar()));
			parameters.Add(new SmartParam("@modified_by", m_userId));
			parameters.Add(new SmartParam("@modify_timestamp_tz", serverTime.ReferenceId));
			parameters.Add(new SmartParam("@report_id", reportId));

			String COMMAND = "UPDATE patient_reports SET signoff_status = @signoff_status, modified_by = @modified_by, " + "modify_timestamp = getdate(), modify_timestamp_tz = @modify_timestamp_tz";
			if (reassignedProviderId.HasValue)
			{
				COMMAND += ", paq_provider_id = @paq_provider_id";
				parameters.Add(new SmartParam("@paq_provider_id", reassignedProviderId));
			}
			COMMAND += " WHERE report_id = @report_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				cmd.ExecuteNonQuery(COMMAND, parameters.ToArray());
			}
		}

		/// <summary>
		/// The HIE status is written as the string from ToStringHIE into the status column, the
		/// encoding GetHIEDocumentSignOffStatus reads back with ToSignOffStatusHIE. A reassignment
		/// sets provider_id.
		/// </summary>
		private void UpdateHIEDocumentStatus(Guid hieDocumentId, SignOffStatus status, Guid? reassignedProviderId)
		{
			ServerDateTime serverTime = new ServerDateTime();
			String statusString = status.ToStringHIE();

			List<SmartParam> parameters = new List<SmartParam>();
			parameters.Add(new SmartParam("@signoff_status", statusString));
			parameters.Add(new SmartParam("@modified_by", m_userId));
			parameters.Add(new SmartParam("@modify_timestamp_tz", serverTime.ReferenceId));
			parameters.Add(new SmartParam("@hie_document_id", hieDocumentId));

			String COMMAND = "UPDATE hie_document SET status = @signoff_status, modified_by = @modified_by, " + "modify_timestamp = getdate(), modify_timestamp_tz = @modify_timestamp_tz";
			if (reassignedProviderId.HasValue)
			{
				COMMAND += ", provider_id = @provider_id";
				parameters.Add(new SmartParam("@provider_id", reassignedProviderId));
			}
			// The key parameter is named @hie_document_id but matches the table's document_id
			// column.
			COMMAND += " WHERE document_id = @hie_document_id ";

			using (DatabaseClient cmd = new DatabaseClient(InstanceMgr.ProcessInstance))
			{
				cmd.ExecuteNonQuery(COMMAND, parameters.ToArray());
			}
		}
		#endregion
	}
}
