/*
 * Runs the provider approval queue: it lists items that are waiting for sign-off or were signed
 * off earlier, works out what the current user may do with each item, and records accept, reject
 * and reassign actions for documents, images, notes, ICS images, reports and HIE documents. Queue
 * reads go through the data access objects, and then UpdateViewPermissions marks each item's view
 * permission and restriction from security settings and the shared inclusion/exclusion flag in
 * CurrentEnv. The id-based action overloads load the item into a QueueItem and pass it to the
 * item-based overloads. Those update the database, set the in-memory status, and call a
 * history-and-audit helper whose failures are handled, not rethrown. Sign-off comments are stored
 * as one concatenated string, which ParseComments splits back into entries and
 * GetSignOffCommentsText joins again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using GalraNo.DataAccess.EHR.ProviderApprovalQueue;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Contract.EHR.ClinicalTasking;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.HIE;
using GalraNo.EMR.Security;
using GalraNo.Audit.Client;
using GalraNo.Core.Extensions;
using GalraNo.Core.ExceptionHandling;
using GalraNo.DataAccess.EHR.ClinicalTasking;
using GalraNo.EMR.Lab.DAL.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;

namespace GalraNo.Engine.EHR.ProviderApprovalQueue
{
    /// <summary>
    /// Holds one data access object per concern, each built from the same enterprise, practice and
    /// user ids. It also reads shared settings from CurrentEnv, such as the inclusion/exclusion
    /// flag and the logged-in practice, so results depend on that global state as well as on the
    /// constructor arguments.
    /// </summary>
    public class ProviderApprovalQueueEngine : IProviderApprovalQueueEngine
    {
        /// <summary>
        /// Main queue data access: item lists, sign-off status updates, comment storage, radiology
        /// order checks and the lab sign-off setting all go through it.
        /// </summary>
        private ProviderApprovalQueueDataAccess m_paqDataAccess;
        /// <summary>
        /// Writes a history record for each recorded action and reads history items back for
        /// GetHistoryItems.
        /// </summary>
        private SignoffHistoryDataAccess m_signoffHistoryDataAccess;
        /// <summary>
        /// Used here only to turn a stored HIE document format into its short form, both for single
        /// HIE items and for HIE rows in queue lists.
        /// </summary>
        private HIEDocumentDataAccess m_hieDocumentDataAccess;
        /// <summary>
        /// Supplies the provider delegate authorizers and the user's own relationship that
        /// GetPAQDelegateAuthorizers filters on.
        /// </summary>
        private DelegateDataAccess m_delegateDataAccess;
        /// <summary>
        /// Reads order sign-off comments, which order items get in addition to the concatenated PAQ
        /// comment string.
        /// </summary>
        private SignoffDAL m_ordersSignoffDataAccess;
        /// <summary>
        /// Backs the document, image, report and template lookups and the document security level
        /// lookup.
        /// </summary>
        private CustomRulesDataAccess m_customRulesDataAccess;
        /// <summary>
        /// These three ids are passed to the data access objects; GetUserId parses m_userId as an
        /// integer when a numeric user id is needed.
        /// </summary>
        private string m_enterpriseId = string.Empty;
        private string m_practiceId = string.Empty;
        private string m_userId = string.Empty;

        /// <summary>
        /// GetItems compares the practice id with this value and, on a match, tells the data access
        /// to return items from all practices.
        /// </summary>
        public static string AllPracticesId = "-1";
        public static string AnyPAQRuleCriteria = "< Any >";
        /// <summary>
        /// Mirrors the data access limit, so callers can check note length against the same number
        /// the database layer uses.
        /// </summary>
        public static int MaxPAQNotesLength = ProviderApprovalQueueDataAccess.MaxPAQNotesLength;
        /// <summary>
        /// Upper length bound used by GetDocumentNames, GetImageNames and GetTemplates; names that
        /// are empty or longer than 40 characters are dropped.
        /// </summary>
        public static int MaxItemDescriptionLength = 40;
        public static int MaxQuickCommentsLength = 255;
        /// <summary>
        /// Separates rows inside the stored comment string and also separates comments in
        /// GetSignOffCommentsText; ParseComments relies on it matching the stored format.
        /// </summary>
        public static string PAQCommentsLineSeparator = "\r\n";
        public static string ReassignedProviderDesc = SignoffHistoryDataAccess.ReassignedProviderDesc;

        #region Constructors

        /// <summary>
        /// Takes enterprise, practice and user from CurrentEnv. Unlike the three-argument
        /// constructor, it does not load the inclusion/exclusion flag, so any flag checks see
        /// whatever value CurrentEnv already holds.
        /// </summary>
        public ProviderApprovalQueueEngine()
        {
            m_enterpriseId = CurrentEnv.enterprise_id;
            m_practiceId = CurrentEnv.practice_id;
            m_userId = CurrentEnv.user_id;
            CommonConstruction();
        }

        /// <summary>
        /// The data access objects receive these explicit ids, while GetDetails' practice
        /// comparison and GetPAQDelegateAuthorizers still read the logged-in values from
        /// CurrentEnv.
        /// </summary>
        public ProviderApprovalQueueEngine(string enterpriseId, string practiceId, string userId)
        {
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
            m_userId = userId;
            CommonConstruction();
            // CommonConstruction must run first because this line uses m_paqDataAccess. The flag
            // is loaded into shared CurrentEnv state only while it is still null, so later engines
            // reuse it. GetItems, GetHistoryItems and IsPatientRestricted all read it.
            if (CurrentEnv.szInclExclFlag == null)
                CurrentEnv.szInclExclFlag = m_paqDataAccess.GetInclusionExclusionFlag();
        }

        /// <summary>
        /// Creates every data access object from the id fields, so each constructor must assign
        /// those ids before calling it.
        /// </summary>
        private void CommonConstruction()
        {
            m_paqDataAccess = new ProviderApprovalQueueDataAccess(m_enterpriseId
                                                                , m_practiceId
                                                                , m_userId);
            m_signoffHistoryDataAccess = new SignoffHistoryDataAccess(m_enterpriseId
                                                                    , m_practiceId
                                                                    , m_userId);
            m_hieDocumentDataAccess = new HIEDocumentDataAccess();
            m_delegateDataAccess = new DelegateDataAccess(m_enterpriseId
                                                                    , m_practiceId
                                                                    , m_userId);
            m_ordersSignoffDataAccess = new SignoffDAL();
            m_customRulesDataAccess = new CustomRulesDataAccess(m_enterpriseId
                                                                , m_practiceId
                                                                , m_userId);
        }

        #endregion

        #region Interface implemenations

        /// <summary>
        /// Retrieve the entities that can shown in the queue.
        /// </summary>
        /// <returns>A list of item types.</returns>
        public IEnumerable<ItemType> GetItemTypes()
        {
            // Returns the seven item types, the same seven that GetDetails and
            // UpdateViewPermissions handle case by case.
            return new List<ItemType> { ItemType.Document,
                                        ItemType.Image,
                                        ItemType.Note,
                                        ItemType.ICSImage,
                                        ItemType.Order,
                                        ItemType.Report,
                                        ItemType.HIEDocument };
        }

        /// <summary>
        /// Retrieve the PAQ items for a practice that need a sign off.
        /// Only items that need a sign off should be included.
        /// </summary>
        /// <param name="practiceId">The practice id to retrieve items for.</param>
        /// <param name="providerId">The provider id that the item has been assigned to.</param>
        /// <param name="viewItems">The indicator of which items to retrieve.</param>
        /// <param name="restrictedItems">The indicator of which item the user doesn not have permission to view.</param>
        /// <param name="providerType">The type of provider the orders are to be assigned to.</param>
        /// <returns>A list of queue items.</returns>
        public IEnumerable<QueueItem> GetPendingItems(string practiceId, Guid providerId, ViewItemTypes viewItems, ViewItemTypes restrictedItems, OrderProviderType providerType)
        {
            // The pending and rejected lists differ only in the status passed to GetItems, which
            // also applies view permission and patient restriction to each returned item.
            return GetItems(practiceId, providerId, SignOffStatus.Pending, viewItems, restrictedItems, providerType);
        }

        /// <summary>
        /// Retrieve the PAQ items for a practice that have been rejected.
        /// Only items that need a sign off should be included.
        /// </summary>
        /// <param name="practiceId">The practice id to retrieve items for.</param>
        /// <param name="providerId">The provider id that the item has been assigned to.</param>
        /// <param name="viewItems">The indicator of which items to retrieve.</param>
        /// <param name="restrictedItems">The indicator of which item the user doesn not have permission to view.</param>
        /// <param name="providerType">The type of provider the orders are to be assigned to.</param>
        /// <returns>A list of queue items.</returns>
        public IEnumerable<QueueItem> GetRejectedItems(string practiceId, Guid providerId, ViewItemTypes viewItems, ViewItemTypes restrictedItems, OrderProviderType providerType)
        {
            // Same path as the pending list, with the rejected status.
            return GetItems(practiceId, providerId, SignOffStatus.Rejected, viewItems, restrictedItems, providerType);
        }

        /// <summary>
        /// Retrieve the PAQ items that have been accepted, rejected or reassigned.
        /// </summary>
        /// <param name="providerId">The provider id that the item has been assigned to.</param>
        /// <param name="startDate">The starting date to retrieve items for.</param>
        /// <param name="endDate">The ending date to retrieve items for.</param>
        /// <param name="viewItems">The indicator of which items to retrieve.</param>
        /// <param name="restrictedItems">The indicator of which item the user doesn not have permission to view.</param>
        /// <returns>A list of queue items.</returns>
        public IEnumerable<QueueItem> GetHistoryItems(Guid providerId, bool showAccepted, bool showRejected, bool showReassigned, bool showByCurrentUser, DateTime? startDate, DateTime? endDate, ViewItemTypes viewItems, ViewItemTypes restrictedItems)
        {
            // History tables are used when the inclusion/exclusion flag is "I", "E" or "B"; a null
            // or any other value reads without them. GetItems applies the same test.
            bool useHistoryTables = (CurrentEnv.szInclExclFlag == "I" || CurrentEnv.szInclExclFlag == "E" || CurrentEnv.szInclExclFlag == "B");

            var queueItems = m_signoffHistoryDataAccess.GetItems(providerId, showAccepted, showRejected, showReassigned, showByCurrentUser, startDate, endDate, viewItems, useHistoryTables);
            // Applies to history items the same view permission and patient restriction rules used
            // for the pending and rejected lists.
            UpdateViewPermissions(queueItems, restrictedItems);

            return queueItems;
        }

        /// <summary>
        /// Get the item's information; practice, date, etc...
        /// </summary>
        /// <param name="paqItem">The item to retrieve the information for.</param>
        /// <returns>The most detailed class of information about an item in the queue.</returns>
        public QueueDetailedItem GetDetails(QueueItem paqItem)
        {
            // A null item raises NullReferenceException with a combined resource message, before
            // any mapping or security lookup.
            if (paqItem == null)
                throw new NullReferenceException(Resources.QueueItemIsNull + Resources.GetDetailsError);

            // Copies the queue item's fields into a detailed item. HasViewPermission and
            // IsRestricted must already be set, as GetItems and GetHistoryItems do; otherwise the
            // restriction checks below see default values.
            var result = paqItem.MapDown<QueueItem, QueueDetailedItem>();

            // Security
            string detailsItemTypeString = PAQEnumConverter.ToString(paqItem.ItemType, false);
            // Each item type gets its base accept, reject and reassign rights from its own
            // security checks. The restriction block below can only remove these rights, never
            // grant them.
            switch (paqItem.ItemType)
            {
                case ItemType.Document:
                    result.CanAccept = PAQSecurity.CanAcceptDocument();
                    result.CanReject = PAQSecurity.CanRejectDocument();
                    result.CanReassign = PAQSecurity.CanReassignDocument();
                    break;
                case ItemType.Image:
                    result.CanAccept = PAQSecurity.CanAcceptImage();
                    result.CanReject = PAQSecurity.CanRejectImage();
                    result.CanReassign = PAQSecurity.CanReassignImage();
                    break;
                case ItemType.Note:
                    result.CanAccept = PAQSecurity.CanAcceptNote();
                    result.CanReject = PAQSecurity.CanRejectNote();
                    result.CanReassign = PAQSecurity.CanReassignNote();
                    break;
                case ItemType.ICSImage:
                    result.CanAccept = PAQSecurity.CanAcceptICSImage();
                    result.CanReject = PAQSecurity.CanRejectICSImage();
                    result.CanReassign = PAQSecurity.CanReassignICSImage();
                    break;
                case ItemType.Order:
                    result.CanAccept = PAQSecurity.CanAcceptLab();
                    // When final-only sign-off is configured, an order that is not completed
                    // cannot be accepted, even by a user with the lab accept right. The reason set
                    // here survives the later else branch, because that branch only fills an empty
                    // reason.
                    if (result.CanAccept && CurrentEnv.bAllowFinalSignOffOnly && !paqItem.IsCompleted)
                    {
                        result.CanAccept = false;
                        result.AcceptNotAllowedReason = Resources.NoAcceptOrderNotFinalized;
                    }

                    // Orders can never be rejected through this method: CanReject stays false, and
                    // no later step turns it back on.
                    result.CanReject = false;
                    result.RejectNotAllowedReason = Resources.NoRejectOrders;

                    result.CanReassign = PAQSecurity.CanReassignLab();
                    break;
                case ItemType.Report:
                    result.CanAccept = PAQSecurity.CanAcceptReport();
                    result.CanReject = PAQSecurity.CanRejectReport();
                    result.CanReassign = PAQSecurity.CanReassignReport();
                    break;
                case ItemType.HIEDocument:
                    result.CanAccept = PAQSecurity.CanAcceptHIEDocument();
                    result.CanReject = PAQSecurity.CanRejectHIEDocument();
                    result.CanReassign = PAQSecurity.CanReassignHIEDocument();
                    break;
            }

            // Restrictions
            var isLoggedIntoPracticeTheItemBelongs = result.PracticeId == CurrentEnv.practice_id;
            // Each action runs three checks in a fixed order: view permission, then logged-in
            // practice, then patient restriction. Only the first failing check sets the reason.
            // Example: a viewable item from another practice whose patient is also restricted
            // reports the different-practice reason.
            if (result.CanAccept)
            {
                if (!result.HasViewPermission)
                {
                    result.CanAccept = false;
                    result.AcceptNotAllowedReason = string.Format(Resources.NoAcceptNoPermission, detailsItemTypeString);
                }
                else if (!isLoggedIntoPracticeTheItemBelongs)
                {
                    result.CanAccept = false;
                    result.AcceptNotAllowedReason = string.Format(Resources.NoAcceptDifferentPractice, detailsItemTypeString);
                }
                else if (result.IsRestricted)
                {
                    result.CanAccept = false;
                    result.AcceptNotAllowedReason = string.Format(Resources.NoAcceptRestrictedPatient, detailsItemTypeString);
                }
            }
            else
            {
                // When the base right was already denied, a generic no-permission reason is used,
                // unless the type case set a more specific one such as the unfinalized-order
                // reason.
                if (string.IsNullOrEmpty(result.AcceptNotAllowedReason))
                    result.AcceptNotAllowedReason = string.Format(Resources.NoAcceptNoPermission, detailsItemTypeString);
            }

            // Same rules as for accept. Orders skip this block because their CanReject is already
            // false, so they keep the no-reject-orders reason.
            if (result.CanReject)
            {
                if (!result.HasViewPermission)
                {
                    result.CanReject = false;
                    result.RejectNotAllowedReason = string.Format(Resources.NoRejectNoPermission, detailsItemTypeString);
                }
                else if (!isLoggedIntoPracticeTheItemBelongs)
                {
                    result.CanReject = false;
                    result.RejectNotAllowedReason = string.Format(Resources.NoRejectDifferentPractice, detailsItemTypeString);
                }
                else if (result.IsRestricted)
                {
                    result.CanReject = false;
                    result.RejectNotAllowedReason = string.Format(Resources.NoRejectRestrictedPatient, detailsItemTypeString);
                }
            }
            else
            {
                if (string.IsNullOrEmpty(result.RejectNotAllowedReason))
                    result.RejectNotAllowedReason = string.Format(Resources.NoRejectNoPermission, detailsItemTypeString);
            }

            // Same three ordered checks, applied to reassignment.
            if (result.CanReassign)
            {
                if (!result.HasViewPermission)
                {
                    result.CanReassign = false;
                    result.ReassignNotAllowedReason = string.Format(Resources.NoReassignNoPermission, detailsItemTypeString);
                }
                else if (!isLoggedIntoPracticeTheItemBelongs)
                {
                    result.CanReassign = false;
                    result.ReassignNotAllowedReason = string.Format(Resources.NoReassignDifferentPractice, detailsItemTypeString);
                }
                else if (result.IsRestricted)
                {
                    result.CanReassign = false;
                    result.ReassignNotAllowedReason = string.Format(Resources.NoReassignRestrictedPatient, detailsItemTypeString);
                }
            }
            else
            {
                if (string.IsNullOrEmpty(result.ReassignNotAllowedReason))
                    result.ReassignNotAllowedReason = string.Format(Resources.NoReassignNoPermission, detailsItemTypeString);
            }

            // Open and add task start allowed and are narrowed in order. Another practice blocks
            // both. A viewable, unrestricted HIE document blocks only add task and stays openable.
            // Otherwise, missing view permission or a restricted patient blocks both. An HIE
            // document without view permission falls through to the third branch, not the second.
            result.CanAddTask = result.CanOpen = true;
            if (!isLoggedIntoPracticeTheItemBelongs)
            {
                result.CanAddTask = result.CanOpen = false;
                result.AddTaskNotAllowedReason = string.Format(Resources.NoAddTaskDifferentPractice, detailsItemTypeString);
                result.OpenNotAllowedReason = string.Format(Resources.NoOpenDifferentPractice, detailsItemTypeString);
            }
            else if (paqItem.ItemType == ItemType.HIEDocument && result.HasViewPermission && !result.IsRestricted)
            {
                result.CanAddTask = false;
                result.AddTaskNotAllowedReason = Resources.NoAddTaskHIEDocuments;
            }
            else if (!result.HasViewPermission)
            {
                result.CanAddTask = result.CanOpen = false;
                result.AddTaskNotAllowedReason = string.Format(Resources.NoTaskNoPermission, detailsItemTypeString);
                result.OpenNotAllowedReason = string.Format(Resources.NoOpenNoPermission, detailsItemTypeString);
            }
            else if (result.IsRestricted)
            {
                result.CanAddTask = result.CanOpen = false;
                result.AddTaskNotAllowedReason = string.Format(Resources.NoTaskRestrictedPatient, detailsItemTypeString);
                result.OpenNotAllowedReason = string.Format(Resources.NoOpenRestrictedPatient, detailsItemTypeString);
            }

            return result;
        }

        /// <summary>
        /// Returns the item types the current user may view, and reports through providerType which
        /// provider type orders are assigned to. Orders stay visible only when lab sign-off is
        /// enabled and the user has view rights on the lab PAQ permission. Images together with ICS
        /// images, reports, and HIE documents each depend on one more view permission.
        /// </summary>
        public ViewItemTypes GetViewPermissions(ref OrderProviderType providerType)
        {
            providerType = OrderProviderType.Anyone;  // We won't know until we read it.
            bool labEnabled = false;
            try
            {
                // A failure here is handled and not rethrown, and labEnabled stays false, so
                // orders are hidden. providerType keeps Anyone unless the call assigned it before
                // failing.
                labEnabled = m_paqDataAccess.GetLabSignoffRequired(out providerType);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }

            // 1 + 2 + 4 + 8 + 16 + 32 + 64 is 127, the seven lowest bits set; this is the starting
            // mask that the checks below clear bits from.
            ViewItemTypes viewItems = (ViewItemTypes)(1 + 2 + 4 + 8 + 16 + 32 + 64); // Assume everything is viewable.
            bool isPermissionGranted = true;

            if (!labEnabled)
                viewItems &= ~ViewItemTypes.Order; // Remove viewing orders
            else
            {
                // Each test compares the masked bits with VIEW_PERM itself, so every bit of
                // VIEW_PERM must be present; a partial match counts as not granted.
                isPermissionGranted = (SecurityHelper.GetPermission(SecurityHelper.PAQ_LAB, SecurityHelper.FORMNAME) & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM;
                if (!isPermissionGranted)
                    viewItems &= ~ViewItemTypes.Order; // Remove viewing orders
            }

            // A single image permission controls both the images bit and the ICS images bit.
            isPermissionGranted = (SecurityHelper.GetPermission(SecurityHelper.IDDMR_IMAGE, SecurityHelper.FORMNAME) & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM;
            if (!isPermissionGranted)
            {
                viewItems &= ~ViewItemTypes.Images; // Remove viewing images
                viewItems &= ~ViewItemTypes.ICSImages; // Remove viewing ics images
            }

            isPermissionGranted = (SecurityHelper.GetPermission(SecurityHelper.IDDMR_PATIENT_REPORTS, SecurityHelper.FORMNAME) & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM;
            if (!isPermissionGranted)
                viewItems &= ~ViewItemTypes.Reports; // Remove viewing reports

            isPermissionGranted = (SecurityHelper.GetPermission(SecurityHelper.IDDMR_HIEDOCUMENTS, SecurityHelper.FORMNAME) & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM;
            if (!isPermissionGranted)
                viewItems &= ~ViewItemTypes.HIEDocuments; // Remove viewing HIE documents

            return viewItems;
        }

        /// <summary>
        /// Builds the providers whose queues the user can work in the PAQ. These are delegates that
        /// are active providers, marked for PAQ display, and either always used or out of office.
        /// An entry for the user's own assigned provider, with every PAQ item type allowed, is
        /// added to them.
        /// </summary>
        public IEnumerable<ProviderDelegateAuthorizer> GetPAQDelegateAuthorizers()
        {
            // The self-exclusion needs both conditions: the delegate's provider id matches the
            // assigned provider id (compared case-insensitively), and the relationship is "self".
            // Under any other relationship that provider stays in the list.
            List<ProviderDelegateAuthorizer> delegateAuthorizers =
                (from delegateAuth
                in m_delegateDataAccess.GetProviderDelegateAuthorizers(m_delegateDataAccess.GetSelfRelationship())
                join prov in ListCache.Providers.Active
                on delegateAuth.ProviderAuth.ProviderId equals prov.ProviderId
                where delegateAuth.DisplayInPAQ
                && (delegateAuth.PAQUseAlways || delegateAuth.IsOutOfOffice)
                && !(String.Compare(delegateAuth.ProviderAuth.ProviderId.ToString(), CurrentEnv.assigned_provider_id, true) == 0 && CurrentEnv.provider_relationship.ToLower() == "self") //filter out self, as always there
                select delegateAuth).ToList();

            bool isCurrentUserOutOfOffice = false;

            // With no assigned provider in CurrentEnv, the result contains delegates only.
            if (!String.IsNullOrEmpty(CurrentEnv.assigned_provider_id))
            {
                // new Guid throws FormatException if the assigned provider id is not a valid GUID
                // string.
                Guid providerId = new Guid(CurrentEnv.assigned_provider_id);

                isCurrentUserOutOfOffice = m_paqDataAccess.IsProviderOutOfOffice(providerId);

                // The self entry takes its out-of-office state from the database, and its user and
                // provider details from the cache by id.
                ProviderDelegateAuthorizer userDelegate = new ProviderDelegateAuthorizer
                {
                    UserAuth = ListCache.Users.All.SingleOrDefault(u => u.UserId == GetUserId()),
                    ProviderAuth = ListCache.Providers.All.SingleOrDefault(p => p.ProviderId == providerId),
                    PAQUseAlways = true,
                    DisplayInPAQ = true,
                    DisplayInWorkflow = false,
                    DocumentsAllowed = true,
                    ImagesAllowed = true,
                    NotesAllowed = true,
                    ICSImagesAllowed = true,
                    OrdersAllowed = true,
                    ReportsAllowed = true,
                    HIEDocumentsAllowed = true,
                    WorkflowUseAlways = false,
                    TasksAllowed = false,
                    IsOutOfOffice = isCurrentUserOutOfOffice,
                    OfficeStatus = isCurrentUserOutOfOffice ? OutOfOfficeStatus.OutOfOffice : OutOfOfficeStatus.Available
                };

                // The self entry is appended last, so in the grouping below a delegate entry for
                // the same provider comes first and is the one kept.
                delegateAuthorizers.Add(userDelegate);
            }

            // Keeps one entry per provider id: the first in list order. Example: delegates for
            // providers A and B followed by the self entry for A give the delegate entry for A
            // plus B.
            var filteredDelegateAuthorizers = from p in delegateAuthorizers
                                              group p by p.ProviderAuth.ProviderId into delegateGrouping
                                              select delegateGrouping.First();

            // The query is deferred. The list is already built, but the grouping and the sort by
            // provider name run when the caller enumerates the result.
            IEnumerable<ProviderDelegateAuthorizer> sortedDelegateAuthorizers = from p in filteredDelegateAuthorizers
                                                                                orderby p.ProviderAuth.ProviderName
                                                                                select p;

            return sortedDelegateAuthorizers;
        }

        public IEnumerable<string> GetPracticesForProvider(Guid providerId)
        {
            // Only the first tuple element, Item1, of each row the data access returns is passed
            // on.
            return m_paqDataAccess.GetPracticesForProvider(providerId).Select(p => p.Item1);
        }

        /// <summary>
        /// Returns true when the patient is hidden from the user. This happens either because the
        /// patient's privacy level is above the user's, or because of the include/exclude
        /// indicators read under the shared flag.
        /// </summary>
        public bool IsPatientRestricted(int privacyLevel, string includeInd, string excludeInd)
        {
            int loggedInUserId = GetUserId();
            UserContract user = ListCache.Users.All.Where(u => u.UserId == loggedInUserId).SingleOrDefault();
            // A user who is not in the cache, including user id 0 from a failed parse, skips the
            // privacy level check entirely.
            if (user != null && privacyLevel > user.PrivacyLevel)
                return true;

            // Only an exact "Y" counts as excluded; null, "N" or lowercase "y" do not.
            bool isExcluded = (excludeInd == "Y");

            if (!String.IsNullOrEmpty(CurrentEnv.szInclExclFlag))
            {
                // Under "I" or "B", an excluded patient is restricted; otherwise the patient must
                // be included with "Y". Under "E", only exclusion restricts. Example: includeInd
                // null with excludeInd "N" gives true under "I" and false under "E".
                switch (CurrentEnv.szInclExclFlag)
                {
                    case "I":
                    case "B":
                        if (!isExcluded)
                            return (includeInd != "Y");
                        else
                            return true;
                    case "E":
                        return isExcluded;
                }
            }

            // A null, empty or unrecognized flag turns the indicator checks off, so only the
            // privacy level can restrict.
            return false;
        }

        /// <summary>
        /// Loads one document and converts it into a QueueItem of type Document, or returns null
        /// when the document is not found.
        /// </summary>
        public QueueItem GetDocument(Guid documentId)
        {
            DocumentDataDbHelper docHelper = new DocumentDataDbHelper();
            DocumentData docData = docHelper.GetDocument(documentId);
            if (docData == null)
                return null;

            string lastName = string.Empty;
            string firstName = string.Empty;
            string middleName = string.Empty;
            // A document with no person keeps empty name parts and an empty PersonId. A person id
            // that finds no person also leaves the names empty.
            if (!string.IsNullOrEmpty(docData.PersonId))
                GetPersonName(docData.PersonId, out lastName, out firstName, out middleName);

            // IsRestricted is false and HasViewPermission is left unset, because this item has not
            // been through UpdateViewPermissions. EncounterId is null when the stored id is empty,
            // and new Guid throws FormatException on a malformed stored id.
            QueueItem paqItem = new QueueItem()
            {
                ItemType = ItemType.Document,
                SignOffStatus = docData.PAQSignOffStatus,
                ItemId = docData.Id,
                SecondaryId = Guid.Empty,
                EncounterId = string.IsNullOrEmpty(docData.EncId) ? new Guid?() : new Guid(docData.EncId),
                EncounterTimestamp = docData.EncTimestamp,
                EncounterTimeStampTimeZone = docData.EncTimestampTimeZone,
                PersonId = !string.IsNullOrEmpty(docData.PersonId) ? new Guid(docData.PersonId) : Guid.Empty,
                PersonLastName = lastName,
                PersonFirstName = firstName,
                PersonMiddleName = middleName,
                ItemName = string.Empty,
                FileName = docData.DocumentFile,
                Description = docData.DocumentDescription,
                Format = docData.FileFormat,
                AppCreatedBy = docData.ApplicationCreatedBy,
                CreatedBy = docData.CreatedBy,
                ModifiedBy = docData.ModifiedBy,
                CreateTimestamp = docData.CreateTimestamp,
                ModifyTimestamp = docData.ModifyTimestamp,
                CreateTimestampTimeZone = docData.CreateTimestampTimeZone,
                ModifyTimestampTimeZone = docData.ModifyTimestampTimeZone,
                PermPos = 0,
                IsCompleted = false,
                IsRestricted = false,
                PracticeId = docData.PracticeId,
                PracticeName = docData.PracticeName
            };

            return paqItem;
        }

        /// <summary>
        /// Id-based entry point: loads the item and then runs the item-based overload. A missing
        /// document raises ApplicationException before anything is written.
        /// </summary>
        public void AcceptDocument(Guid documentId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetDocument(documentId);
            if (paqItem == null)
                throw new ApplicationException("Unable to accept document id " + documentId.ToString() + " because this document does not exist in the database.");

            AcceptDocument(paqItem, renderingProviderId);
        }

        /// <summary>
        /// Updates the database first. Only when that succeeds are the in-memory status set and the
        /// history and audit written. A SmartDBException is wrapped with the item id and rethrown;
        /// other exceptions propagate unchanged.
        /// </summary>
        public void AcceptDocument(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.AcceptDocument(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for document " + paqItem.ItemId, sqlEx);
            }

            // Keeps the caller's QueueItem in step with the database; the history record and audit
            // entry are then written from this same object.
            paqItem.SignOffStatus = SignOffStatus.Accepted;

            AddAcceptedDocumentHistoryAndAudit(paqItem, renderingProviderId);
        }

        /// <summary>
        /// Writes the history record and the accepted-document audit entry for an item. Failures in
        /// either are handled inside AddHistoryAndAudit and not rethrown.
        /// </summary>
        public void AddAcceptedDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.DocumentAccepted);
        }

        /// <summary>
        /// Reject follows the same steps as accept: load, database update, status change, then
        /// history and audit with the rejected event.
        /// </summary>
        public void RejectDocument(Guid documentId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetDocument(documentId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reject document id " + documentId.ToString() + " because this document does not exist in the database.");

            RejectDocument(paqItem, renderingProviderId);
        }

        public void RejectDocument(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.RejectDocument(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for document " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Rejected;

            AddRejectedDocumentHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddRejectedDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.DocumentRejected);
        }

        /// <summary>
        /// Same load-then-act steps. The reassigned provider is passed on to both the data access
        /// and the history record.
        /// </summary>
        public void ReassignDocument(Guid documentId, Guid renderingProviderId, Guid reassignedProviderId)
        {
            QueueItem paqItem = GetDocument(documentId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reassign document id " + documentId.ToString() + " because this document does not exist in the database.");

            ReassignDocument(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void ReassignDocument(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            try
            {
                m_paqDataAccess.ReassignDocument(paqItem.ItemId, renderingProviderId, reassignedProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to reassign document " + paqItem.ItemId, sqlEx);
            }

            // Reassignment leaves the item pending rather than accepted or rejected.
            paqItem.SignOffStatus = SignOffStatus.Pending;

            AddReassignedDocumentHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId);
        }

        /// <summary>
        /// The audit entry names the reassigned provider rather than the rendering one, as chosen
        /// inside AddHistoryAndAudit.
        /// </summary>
        public void AddReassignedDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.DocumentReassigned);
        }

        /// <summary>
        /// Built like GetDocument, except that Format is fixed to "IMG" and AppCreatedBy is empty.
        /// </summary>
        public QueueItem GetImage(Guid imageId)
        {
            ImageDataDbHelper imgHelper = new ImageDataDbHelper();
            ImageData imgData = imgHelper.GetImage(imageId);
            if (imgData == null)
                return null;

            string lastName = string.Empty;
            string firstName = string.Empty;
            string middleName = string.Empty;
            if (!string.IsNullOrEmpty(imgData.PersonId))
                GetPersonName(imgData.PersonId, out lastName, out firstName, out middleName);

            QueueItem paqItem = new QueueItem()
            {
                ItemType = ItemType.Image,
                SignOffStatus = imgData.PAQSignOffStatus,
                ItemId = imgData.Id,
                SecondaryId = Guid.Empty,
                EncounterId = String.IsNullOrEmpty(imgData.EncId) ? new Guid?() : new Guid(imgData.EncId),
                EncounterTimestamp = imgData.EncTimestamp,
                EncounterTimeStampTimeZone = imgData.EncTimestampTimeZone,
                PersonId = !string.IsNullOrEmpty(imgData.PersonId) ? new Guid(imgData.PersonId) : Guid.Empty,
                PersonLastName = lastName,
                PersonFirstName = firstName,
                PersonMiddleName = middleName,
                ItemName = string.Empty,
                FileName = imgData.ImageFile,
                Description = imgData.ImageDescription,
                Format = "IMG",
                AppCreatedBy = string.Empty,
                CreatedBy = imgData.CreatedBy,
                ModifiedBy = imgData.ModifiedBy,
                CreateTimestamp = imgData.CreateTimestamp,
                ModifyTimestamp = imgData.ModifyTimestamp,
                CreateTimestampTimeZone = imgData.CreateTimestampTimeZone,
                ModifyTimestampTimeZone = imgData.ModifyTimestampTimeZone,
                PermPos = 0,
                IsCompleted = false,
                IsRestricted = false,
                PracticeId = imgData.PracticeId,
                PracticeName = imgData.PracticeName
            };

            return paqItem;
        }

        /// <summary>
        /// Image actions follow the document steps: load by id or take a QueueItem, update the
        /// database, set the status, then write history and audit with the image events.
        /// </summary>
        public void AcceptImage(Guid imageId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetImage(imageId);
            if (paqItem == null)
                throw new ApplicationException("Unable to accept image id " + imageId.ToString() + " because this image does not exist in the database.");

            AcceptImage(paqItem, renderingProviderId);
        }

        public void AcceptImage(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.AcceptImage(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for image " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Accepted;

            AddAcceptedImageHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddAcceptedImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.ImageAccepted);
        }

        public void RejectImage(Guid imageId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetImage(imageId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reject image id " + imageId.ToString() + " because this image does not exist in the database.");

            RejectImage(paqItem, renderingProviderId);
        }

        public void RejectImage(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.RejectImage(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for image " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Rejected;

            AddRejectedImageHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddRejectedImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.ImageRejected);
        }

        public void ReassignImage(Guid imageId, Guid renderingProviderId, Guid reassignedProviderId)
        {
            QueueItem paqItem = GetImage(imageId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reassign image id " + imageId.ToString() + " because this image does not exist in the database.");

            ReassignImage(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void ReassignImage(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            try
            {
                m_paqDataAccess.ReassignImage(paqItem.ItemId, renderingProviderId, reassignedProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to reassign image " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Pending;

            AddReassignedImageHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void AddReassignedImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.ImageReassigned);
        }

        public QueueItem GetNote(Guid noteId)
        {
            NoteDataDbHelper noteHelper = new NoteDataDbHelper();
            NoteData noteData = noteHelper.GetNote(noteId);
            if (noteData == null)
                return null;

            string lastName = string.Empty;
            string firstName = string.Empty;
            string middleName = string.Empty;
            if (!string.IsNullOrEmpty(noteData.PersonId))
                GetPersonName(noteData.PersonId, out lastName, out firstName, out middleName);

            // FileName is built from the uppercased note id plus ".rtf". Description joins the
            // table and field names with a dot and trims the ends; for example, table "t" and
            // field "f" give "t.f".
            QueueItem paqItem = new QueueItem()
            {
                ItemType = ItemType.Note,
                SignOffStatus = noteData.PAQSignOffStatus,
                ItemId = noteData.Id,
                SecondaryId = Guid.Empty,
                EncounterId = String.IsNullOrEmpty(noteData.EncId) ? new Guid?() : new Guid(noteData.EncId),
                EncounterTimestamp = noteData.EncTimestamp,
                EncounterTimeStampTimeZone = noteData.EncTimestampTimeZone,
                PersonId = !string.IsNullOrEmpty(noteData.PersonId) ? new Guid(noteData.PersonId) : Guid.Empty,
                PersonLastName = lastName,
                PersonFirstName = firstName,
                PersonMiddleName = middleName,
                ItemName = string.Empty,
                FileName = noteData.Id.ToString().ToUpper() + ".rtf",
                Description = (noteData.TableName + "." + noteData.FieldName).Trim(),
                Format = "RTF",
                AppCreatedBy = string.Empty,
                CreatedBy = noteData.CreatedBy,
                ModifiedBy = noteData.ModifiedBy,
                CreateTimestamp = noteData.CreateTimestamp,
                ModifyTimestamp = noteData.ModifyTimestamp,
                CreateTimestampTimeZone = noteData.CreateTimestampTimeZone,
                ModifyTimestampTimeZone = noteData.ModifyTimestampTimeZone,
                PermPos = 0,
                IsCompleted = false,
                IsRestricted = false,
                PracticeId = noteData.PracticeId,
                PracticeName = noteData.PracticeName
            };

            return paqItem;
        }

        /// <summary>
        /// Note actions follow the same steps as documents, each with its own note audit event.
        /// </summary>
        public void AcceptNote(Guid noteId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetNote(noteId);
            if (paqItem == null)
                throw new ApplicationException("Unable to accept note id " + noteId.ToString() + " because this note does not exist in the database.");

            AcceptNote(paqItem, renderingProviderId);
        }

        public void AcceptNote(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.AcceptNote(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for note " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Accepted;

            AddAcceptedNoteHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddAcceptedNoteHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.NoteAccepted);
        }

        public void RejectNote(Guid noteId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetNote(noteId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reject note id " + noteId.ToString() + " because this note does not exist in the database.");

            RejectNote(paqItem, renderingProviderId);
        }

        public void RejectNote(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.RejectNote(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for note " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Rejected;

            AddRejectedNoteHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddRejectedNoteHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.NoteRejected);
        }

        public void ReassignNote(Guid noteId, Guid renderingProviderId, Guid reassignedProviderId)
        {
            QueueItem paqItem = GetNote(noteId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reassign note id " + noteId.ToString() + " because this note does not exist in the database.");

            ReassignNote(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void ReassignNote(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            try
            {
                m_paqDataAccess.ReassignNote(paqItem.ItemId, renderingProviderId, reassignedProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to reassign note " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Pending;

            AddReassignedNoteHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void AddReassignedNoteHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.NoteReassigned);
        }

        /// <summary>
        /// Returns the ICS image sign-off status directly from the data access, with no mapping or
        /// permission step.
        /// </summary>
        public SignOffStatus GetICSImageSignOffStatus(Guid documentId)
        {
            return m_paqDataAccess.GetICSImageSignOffStatus(documentId);
        }

        /// <summary>
        /// Unlike documents, the data access already returns a QueueItem here. This method fills in
        /// the person's names when PersonId is set, and the practice name from the cache.
        /// </summary>
        public QueueItem GetICSImage(Guid icsImageId)
        {
            QueueItem paqItem = m_paqDataAccess.GetICSImage(icsImageId);
            if (paqItem == null)
                return null;

            string lastName = string.Empty;
            string firstName = string.Empty;
            string middleName = string.Empty;

            if (paqItem.PersonId != Guid.Empty)
            {
                GetPersonName(paqItem.PersonId.ToString(), out lastName, out firstName, out middleName);
                paqItem.PersonLastName = lastName;
                paqItem.PersonFirstName = firstName;
                paqItem.PersonMiddleName = middleName;
            }

            // SingleOrDefault throws InvalidOperationException if the cache holds two practices
            // with this id. No match keeps whatever practice name the data access supplied.
            PracticeContract practData = ListCache.Practices.Where(p => p.PracticeId == paqItem.PracticeId).SingleOrDefault();
            if (practData != null)
                paqItem.PracticeName = practData.PracticeName;

            return paqItem;
        }

        /// <summary>
        /// Loads the ICS image by its ICS image id and hands it to the item-based overload; a
        /// missing image raises ApplicationException.
        /// </summary>
        public void AcceptICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetICSImage(icsImageId);
            if (paqItem == null)
                throw new ApplicationException("Unable to accept ICS image id " + icsImageId.ToString() + " because this ICS image does not exist in the database.");

            AcceptICSImage(paqItem, renderingProviderId);
        }

        public void AcceptICSImage(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                // ICS actions pass both ItemId and SecondaryId. Casting a null SecondaryId to Guid
                // throws InvalidOperationException before the database is touched, so the item
                // must carry a SecondaryId value.
                m_paqDataAccess.AcceptICSImage(paqItem.ItemId, (Guid)paqItem.SecondaryId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for ICS image " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Accepted;

            AddAcceptedICSImageHistoryAndAudit(paqItem, renderingProviderId);
        }

        /// <summary>
        /// ICS history goes through AddICSHistoryAndAudit, which takes a different handler type
        /// from the other item types.
        /// </summary>
        public void AddAcceptedICSImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddICSHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.ICSImageAccepted);
        }

        public void RejectICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetICSImage(icsImageId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reject ICS image id " + icsImageId.ToString() + " because this ICS image does not exist in the database.");

            RejectICSImage(paqItem, renderingProviderId);
        }

        public void RejectICSImage(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.RejectICSImage(paqItem.ItemId, (Guid)paqItem.SecondaryId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for ICS image " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Rejected;

            AddRejectedICSImageHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddRejectedICSImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddICSHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.ICSImageRejected);
        }

        /// <summary>
        /// ICS reassignment loads by the ICS image id and, like the others, leaves the item pending
        /// after the database update.
        /// </summary>
        public void ReassignICSImage(Guid documentId, Guid icsImageId, Guid renderingProviderId, Guid reassignedProviderId)
        {
            QueueItem paqItem = GetICSImage(icsImageId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reassign ICS image id " + icsImageId.ToString() + " because this ICS image does not exist in the database.");

            ReassignICSImage(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void ReassignICSImage(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            try
            {
                m_paqDataAccess.ReassignICSImage(paqItem.ItemId, (Guid)paqItem.SecondaryId, renderingProviderId, reassignedProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to reassign ICS image " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Pending;

            AddReassignedICSImageHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void AddReassignedICSImageHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddICSHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.ICSImageReassigned);
        }

        /// <summary>
        /// Reports map like documents, except that ItemName comes from the report name and Format
        /// is fixed to "RPT".
        /// </summary>
        public QueueItem GetReport(Guid reportId)
        {
            PatientReportDataDbHelper reportHelper = new PatientReportDataDbHelper();
            PatientReportData reportData = reportHelper.GetPatientReport(reportId);
            if (reportData == null)
                return null;

            string lastName = string.Empty;
            string firstName = string.Empty;
            string middleName = string.Empty;
            if (!string.IsNullOrEmpty(reportData.PersonId))
                GetPersonName(reportData.PersonId, out lastName, out firstName, out middleName);

            QueueItem paqItem = new QueueItem()
            {
                ItemType = ItemType.Report,
                SignOffStatus = reportData.PAQSignOffStatus,
                ItemId = reportData.Id,
                SecondaryId = Guid.Empty,
                EncounterId = String.IsNullOrEmpty(reportData.EncId) ? new Guid?() : new Guid(reportData.EncId),
                EncounterTimestamp = reportData.EncTimestamp,
                EncounterTimeStampTimeZone = reportData.EncTimestampTimeZone,
                PersonId = !string.IsNullOrEmpty(reportData.PersonId) ? new Guid(reportData.PersonId) : Guid.Empty,
                PersonLastName = lastName,
                PersonFirstName = firstName,
                PersonMiddleName = middleName,
                ItemName = reportData.ReportName,
                FileName = reportData.ReportFile,
                Description = reportData.ReportDescription,
                Format = "RPT",
                AppCreatedBy = string.Empty,
                CreatedBy = reportData.CreatedBy,
                ModifiedBy = reportData.ModifiedBy,
                CreateTimestamp = reportData.CreateTimestamp,
                ModifyTimestamp = reportData.ModifyTimestamp,
                CreateTimestampTimeZone = reportData.CreateTimestampTimeZone,
                ModifyTimestampTimeZone = reportData.ModifyTimestampTimeZone,
                PermPos = 0,
                IsCompleted = false,
                IsRestricted = false,
                PracticeId = reportData.PracticeId,
                PracticeName = reportData.PracticeName
            };

            return paqItem;
        }

        /// <summary>
        /// Report actions follow the document steps with the report audit events.
        /// </summary>
        public void AcceptReport(Guid reportId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetReport(reportId);
            if (paqItem == null)
                throw new ApplicationException("Unable to accept report id " + reportId.ToString() + " because this report does not exist in the database.");

            AcceptReport(paqItem, renderingProviderId);
        }

        public void AcceptReport(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.AcceptReport(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for report " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Accepted;

            AddAcceptedReportHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddAcceptedReportHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.ReportAccepted);
        }

        public void RejectReport(Guid reportId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetReport(reportId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reject report id " + reportId.ToString() + " because this report does not exist in the database.");

            RejectReport(paqItem, renderingProviderId);
        }

        public void RejectReport(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.RejectReport(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for report " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Rejected;

            AddRejectedReportHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddRejectedReportHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.ReportRejected);
        }

        public void ReassignReport(Guid reportId, Guid renderingProviderId, Guid reassignedProviderId)
        {
            QueueItem paqItem = GetReport(reportId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reassign report id " + reportId.ToString() + " because this report does not exist in the database.");

            ReassignReport(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void ReassignReport(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            try
            {
                m_paqDataAccess.ReassignReport(paqItem.ItemId, renderingProviderId, reassignedProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to reassign report " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Pending;

            AddReassignedReportHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void AddReassignedReportHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.ReportReassigned);
        }

        /// <summary>
        /// Built like GetICSImage from a QueueItem returned by the data access, plus the conversion
        /// of the stored format to its short form.
        /// </summary>
        public QueueItem GetHIEDocument(Guid hieDocumentId)
        {
            QueueItem paqItem = m_paqDataAccess.GetHIEDocument(hieDocumentId);
            if (paqItem == null)
                return null;

            string lastName = string.Empty;
            string firstName = string.Empty;
            string middleName = string.Empty;

            if (paqItem.PersonId != Guid.Empty)
            {
                GetPersonName(paqItem.PersonId.ToString(), out lastName, out firstName, out middleName);
                paqItem.PersonLastName = lastName;
                paqItem.PersonFirstName = firstName;
                paqItem.PersonMiddleName = middleName;
            }

            PracticeContract practData = ListCache.Practices.Where(p => p.PracticeId == paqItem.PracticeId).SingleOrDefault();
            if (practData != null)
                paqItem.PracticeName = practData.PracticeName;

            // UpdateViewPermissions does the same conversion for HIE rows in lists, so items from
            // either path carry the short form.
            paqItem.Format = m_hieDocumentDataAccess.GetHIEShortDocFormat(paqItem.Format);

            return paqItem;
        }

        /// <summary>
        /// HIE document actions follow the same load, update, status, history and audit steps as
        /// documents.
        /// </summary>
        public void AcceptHIEDocument(Guid hieDocumentId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetHIEDocument(hieDocumentId);
            if (paqItem == null)
                throw new ApplicationException("Unable to accept HIE document id " + hieDocumentId.ToString() + " because this HIE document does not exist in the database.");

            AcceptHIEDocument(paqItem, renderingProviderId);
        }

        public void AcceptHIEDocument(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.AcceptHIEDocument(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for HIE document " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Accepted;

            AddAcceptedHIEDocumentHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddAcceptedHIEDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.HIEDocumentAccepted);
        }

        public void RejectHIEDocument(Guid hieDocumentId, Guid renderingProviderId)
        {
            QueueItem paqItem = GetHIEDocument(hieDocumentId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reject HIE document id " + hieDocumentId.ToString() + " because this HIE document does not exist in the database.");

            RejectHIEDocument(paqItem, renderingProviderId);
        }

        public void RejectHIEDocument(QueueItem paqItem, Guid renderingProviderId)
        {
            try
            {
                m_paqDataAccess.RejectHIEDocument(paqItem.ItemId, renderingProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to update the sign off status for HIE document " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Rejected;

            AddRejectedHIEDocumentHistoryAndAudit(paqItem, renderingProviderId);
        }

        public void AddRejectedHIEDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.HIEDocumentRejected);
        }

        public void ReassignHIEDocument(Guid hieDocumentId, Guid renderingProviderId, Guid reassignedProviderId)
        {
            QueueItem paqItem = GetHIEDocument(hieDocumentId);
            if (paqItem == null)
                throw new ApplicationException("Unable to reassign HIE document id " + hieDocumentId.ToString() + " because this HIE document does not exist in the database.");

            ReassignHIEDocument(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void ReassignHIEDocument(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            try
            {
                m_paqDataAccess.ReassignHIEDocument(paqItem.ItemId, renderingProviderId, reassignedProviderId);
            }
            catch (GalraNo.Data.SmartDBException sqlEx)
            {
                throw new Exception("Database error: Unable to reassign HIE document " + paqItem.ItemId, sqlEx);
            }

            paqItem.SignOffStatus = SignOffStatus.Pending;

            AddReassignedHIEDocumentHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId);
        }

        public void AddReassignedHIEDocumentHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.HIEDocumentReassigned);
        }

        /// <summary>
        /// This class never updates an order's status. These two methods only write history and
        /// audit for an order item.
        /// </summary>
        public void AddSignedOffOrderHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, null, AuditLog.Paq.OrderAccepted);
        }

        public void AddReassignedOrderHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid reassignedProviderId)
        {
            AddHistoryAndAudit(paqItem, renderingProviderId, reassignedProviderId, AuditLog.Paq.OrderReassigned);
        }

        /// <summary>
        /// Returns the PAQ comments parsed from the stored string and, for orders, the order
        /// module's comments after them.
        /// </summary>
        public IEnumerable<SignOffComment> GetSignOffComments(ItemType itemType, Guid queueItemId)
        {
            List<SignOffComment> comments = new List<SignOffComment>();

            // The stored PAQ string is parsed first, so PAQ comments come ahead of any order
            // comments in the result.
            string paqComments = m_paqDataAccess.GetSignOffComments(queueItemId);
            comments.AddRange(ParseComments(paqComments));

            // Order comments are converted to SignOffComment using the server time and the time
            // zone reference id from their creation timestamp.
            if (itemType == ItemType.Order)
            {
                IList<SignoffComment> orderComments = m_ordersSignoffDataAccess.GetCommentsByOrderID(queueItemId);

                List<SignOffComment> tmpCommentList = new List<SignOffComment>();
                foreach (SignoffComment orderComment in orderComments)
                {
                    tmpCommentList.Add(new SignOffComment()
                    {
                        AuthorName = orderComment.UserName,
                        CommentText = orderComment.Comment,
                        DelegateIndicator = orderComment.Delegated,
                        ProviderId = orderComment.ProviderID,
                        CreatedDateTime = orderComment.CreateDateTime.ServerTime,
                        CreatedTimeZoneId = orderComment.CreateDateTime.ReferenceId
                    });
                }
                // The reversal runs before the order comments are appended, so it changes only
                // their sequence and leaves the PAQ comments in place.
                tmpCommentList.Reverse(); //Corrects for the Order's getting "first" timestamps.
                comments.AddRange(tmpCommentList);
            }

            return comments;
        }

        /// <summary>
        /// Convenience overload that fetches the comments and formats them with the overload below.
        /// </summary>
        public string GetSignOffCommentsText(ItemType itemType, Guid queueItemId)
        {
            IEnumerable<SignOffComment> signOffComments = GetSignOffComments(itemType, queueItemId);
            return GetSignOffCommentsText(signOffComments);
        }

        /// <summary>
        /// Produces text in reverse list order, with each comment formatted by the data access and
        /// separated by "\r\n", without a trailing separator. Example: comments A, B, C give
        /// text(C) + "\r\n" + text(B) + "\r\n" + text(A); an empty list gives an empty string.
        /// </summary>
        public string GetSignOffCommentsText(IEnumerable<SignOffComment> comments)
        {
            string textToReturn = string.Empty;

            // Reversing a new list copied from the sequence leaves the caller's sequence in its
            // original order.
            List<SignOffComment> commentList = comments.ToList();
            commentList.Reverse();

            for (int i = 0; i < commentList.Count; i++)
            {
                SignOffComment curComment = commentList[i];
                textToReturn += GetNewCommentText(curComment);

                if (i != commentList.Count - 1)
                    textToReturn += ProviderApprovalQueueEngine.PAQCommentsLineSeparator;
            }

            return textToReturn;
        }

        public string GetNewCommentText(SignOffComment comment)
        {
            return m_paqDataAccess.GetNewCommentText(comment);
        }

        /// <summary>
        /// Throws ApplicationException for ItemType.Order before any write; every other type is
        /// stored through the PAQ data access.
        /// </summary>
        public void AddSignOffComment(Guid queueItemId, SignOffComment signOffComment, ItemType itemType)
        {
            if (itemType == ItemType.Order)
                throw new ApplicationException("You must use the Orders module SignoffManager to add sign off comments for orders.");

            m_paqDataAccess.AddSignOffComment(queueItemId, signOffComment, itemType);
        }

        /// <summary>
        /// Returns true only when the queue item is a document or image linked to a radiology order
        /// that has no pending documents or images left. orderNum is null for other item types.
        /// When pending items make the answer false, orderNum still holds the order id that was
        /// found.
        /// </summary>
        public bool ShouldSignOffRadiologyOrder(Guid queueItemId, ItemType itemType, ref Guid? orderNum)
        {
            orderNum = null;

            if (itemType != ItemType.Document && itemType != ItemType.Image)
                return false;

            orderNum = m_paqDataAccess.GetRadiologyOrderFromQueueItem(queueItemId, itemType);
            // A missing link and an empty GUID are both treated as having no order.
            if (orderNum == null || orderNum.Value == Guid.Empty)
                return false;

            // Both pending checks must come back false; a single pending document or image on the
            // order blocks the sign-off.
            if (m_paqDataAccess.DoesRadiologyOrderHavePendingDocuments(orderNum.Value))
                return false;

            if (m_paqDataAccess.DoesRadiologyOrderHavePendingImages(orderNum.Value))
                return false;

            return true;
        }

        /// <summary>
        /// Converts the document's stored security position into the user's permission bits,
        /// passing an empty created-by application.
        /// </summary>
        public int GetDocumentSecurityLevel(string documentName)
        {
            int docPermPos = m_customRulesDataAccess.GetDocumentSecurityLevel(documentName);
            return SecurityHelper.GetDocumentPermission(docPermPos, string.Empty);
        }

        public IEnumerable<string> GetDocumentNames()
        {
            IEnumerable<string> docNames = m_customRulesDataAccess.GetDocumentNames();
            // Drops names that are empty or longer than 40 characters; report names below are
            // returned without this filter.
            return docNames.Where(name => name.Length > 0 && name.Length <= MaxItemDescriptionLength);
        }

        public IEnumerable<string> GetImageNames()
        {
            IEnumerable<string> imageNames = m_customRulesDataAccess.GetImageNames();
            return imageNames.Where(name => name.Length > 0 && name.Length <= MaxItemDescriptionLength);
        }

        public IEnumerable<string> GetReportNames()
        {
            return m_customRulesDataAccess.GetReportNames();
        }

        /// <summary>
        /// Returns null when no template has this name. ViewAllowed is only ever set to true here,
        /// so a template with PermPos 0 or without the view bit keeps the value the data access
        /// gave it.
        /// </summary>
        public TemplateData GetTemplate(string templateName)
        {
            // get the template data object then determine the flags instead of adding extra flags to the db call
            TemplateData template = m_customRulesDataAccess.GetTemplate(templateName);

            if (template == null)
                return null;

            // PermPos 0 is checked first, so no permission lookup is made for it.
            if (template.PermPos != 0 && ((SecurityHelper.GetPermission(template.PermPos, 'T') & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM))
                template.ViewAllowed = true;

            return template;
        }

        /// <summary>
        /// Returns the templates the user can view whose display name is 1 to 40 characters long,
        /// sorted by that name. The template name is used as the display name when the display name
        /// is empty.
        /// </summary>
        public IEnumerable<TemplateData> GetTemplates()
        {
            bool isTemplateSetUsed = m_customRulesDataAccess.IsTemplateSetUsed();

            IEnumerable<TemplateData> templates = m_customRulesDataAccess.GetTemplates(isTemplateSetUsed);
            // The query is deferred: permission checks run when the caller enumerates, against the
            // permissions in effect at that time. A template with PermPos 0 is never included.
            return templates.Select(tmpl => new
            {
                TemplateData = tmpl,
                displayName = string.IsNullOrEmpty(tmpl.DisplayName) ? tmpl.TemplateName : tmpl.DisplayName
            })
            .Where(c => c.TemplateData.PermPos != 0 && ((SecurityHelper.GetPermission(c.TemplateData.PermPos, 'T') & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM)
                        && (c.displayName.Length > 0 && c.displayName.Length <= MaxItemDescriptionLength))
            .OrderBy(c => c.displayName)
            .Select(c => c.TemplateData);
        } 

        #endregion

        #region Private helpers

        /// <summary>
        /// Falls back to 0 whenever the stored user id is not an integer; IsPatientRestricted and
        /// the self delegate lookup use this value.
        /// </summary>
        private int GetUserId()
        {
            int userId = 0;
            int.TryParse(m_userId, out userId); //userId == 0 is an invalid user, handles the SP_MultiLogin case (because enterprise_id, practice_id, user_id are not set correctly)

            return userId;
        }

        /// <summary>
        /// Shared by the pending and rejected lists. The all-practices switch comes from the "-1"
        /// practice id, and the history-table switch from the shared flag.
        /// </summary>
        private IEnumerable<QueueItem> GetItems(string practiceId, Guid providerId, SignOffStatus status, ViewItemTypes viewItems, ViewItemTypes restrictedItems, OrderProviderType providerType)
        {
            bool useHistoryTables = (CurrentEnv.szInclExclFlag == "I" || CurrentEnv.szInclExclFlag == "E" || CurrentEnv.szInclExclFlag == "B");
            var queueItems = m_paqDataAccess.GetItems(practiceId
                                                    , providerId
                                                    , status
                                                    , viewItems
                                                    , providerType
                                                    , practiceId == ProviderApprovalQueueEngine.AllPracticesId
                                                    , useHistoryTables);
            // Runs after the data access returns, so every listed item gets HasViewPermission and
            // IsRestricted before it reaches the caller.
            UpdateViewPermissions(queueItems, restrictedItems);
            return queueItems;
        }

        /// <summary>
        /// Documents and notes take permission from each item's own PermPos; the other five types
        /// use restrictedItems, where a set bit means viewable. Example: an image with the Images
        /// bit set gets IsRestricted false, and without that bit gets true.
        /// </summary>
        private void UpdateViewPermissions(IEnumerable<QueueItem> paqItems, ViewItemTypes restrictedItems)
        {
            int permMask = 0;
            foreach (QueueItem item in paqItems)
            {
                switch (item.ItemType)
                {
                    case ItemType.Document:
                        // Document permission also depends on the application that created the
                        // document.
                        permMask = SecurityHelper.GetDocumentPermission(item.PermPos, item.AppCreatedBy);
                        item.IsRestricted = !((permMask & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM);
                        break;
                    case ItemType.Image:
                        item.IsRestricted = !((restrictedItems & ViewItemTypes.Images) == ViewItemTypes.Images);
                        break;
                    case ItemType.Note:
                        // Notes use the same permission lookup as templates, keyed by the note's
                        // PermPos.
                        permMask = SecurityHelper.GetPermission(item.PermPos, 'T');
                        item.IsRestricted = !((permMask & SecurityHelper.VIEW_PERM) == SecurityHelper.VIEW_PERM);
                        break;
                    case ItemType.ICSImage:
                        item.IsRestricted = !((restrictedItems & ViewItemTypes.ICSImages) == ViewItemTypes.ICSImages);
                        break;
                    case ItemType.Order:
                        item.IsRestricted = !((restrictedItems & ViewItemTypes.Order) == ViewItemTypes.Order);
                        break;
                    case ItemType.Report:
                        item.IsRestricted = !((restrictedItems & ViewItemTypes.Reports) == ViewItemTypes.Reports);
                        break;
                    case ItemType.HIEDocument:
                        item.IsRestricted = !((restrictedItems & ViewItemTypes.HIEDocuments) == ViewItemTypes.HIEDocuments);
                        // HIE formats are shortened during this permission pass, once per item on
                        // each call.
                        item.Format = m_hieDocumentDataAccess.GetHIEShortDocFormat(item.Format);
                        break;
                }
                // HasViewPermission reflects item-type security only, while IsRestricted then also
                // covers patient privacy. An item can therefore be viewable by type yet
                // restricted, and GetDetails gives different reasons for these two states.
                item.HasViewPermission = !item.IsRestricted; // Must be before Patient restriction is including in the calculation of permission.

                // Determine restriction from patient security configuration; Doctor Preferences / Privacy Tab / User Privacy Level
                if (!item.IsRestricted)
                    item.IsRestricted = IsPatientRestricted(item.PrivacyLevel, item.IncludeInd, item.ExcludeInd);
            }
        }

        /// <summary>
        /// Returns the new history id, or Guid.Empty when the write failed. A failed write is
        /// handled here and does not stop the sign-off.
        /// </summary>
        private Guid AddHistory(QueueItem paqItem, Guid renderingProviderId, Guid? reassignedProviderId)
        {
            Guid historyId = Guid.Empty;

            try
            {
                historyId = m_signoffHistoryDataAccess.AddHistoryRecord(paqItem, renderingProviderId, reassignedProviderId);
            }
            catch (Exception unknownEx)
            {
                ExceptionHandler.HandleException(unknownEx);
                // The caller does not need to know about this exception, because it will not interfer with the functioning
                // of the sign off process; we need to know, because the queue items won't be removed from the queue.
            }

            return historyId;
        }

        /// <summary>
        /// Writes history first, then audits only when the audit client reports Started. The
        /// history id is passed to the audit even when it is Guid.Empty after a failed write.
        /// </summary>
        private void AddHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid? reassignedProviderId, AuditSignOffHandler auditFunc)
        {
            Guid historyId = AddHistory(paqItem, renderingProviderId, reassignedProviderId);

            try
            {
                if (AuditLog.Status == GalraNo.Audit.Client.AuditStatus.Started)
                {
                    string personName = GetFormattedPersonName(paqItem.PersonLastName, paqItem.PersonFirstName, paqItem.PersonMiddleName);
                    // For a reassignment the audit names the new provider; otherwise it names the
                    // rendering provider.
                    Guid providerId = reassignedProviderId.HasValue ? reassignedProviderId.Value : renderingProviderId;
                    ProviderContract providerData = ListCache.Providers.All.SingleOrDefault(p => p.ProviderId == providerId);
                    // A provider not found in the cache is audited as "<Unknown>". SingleOrDefault
                    // throws on duplicate ids, and the catch below handles that.
                    string providerName = (providerData == null) ? "<Unknown>" : providerData.ProviderName;

                    auditFunc(paqItem.PersonId, personName, historyId, providerId, providerName);
                }
            }
            catch (Exception unknownEx)
            {
                ExceptionHandler.HandleException(unknownEx);
                // The caller does not need to know about this exception either.
            }
        }

        /// <summary>
        /// ICS counterpart of AddHistoryAndAudit. The history write is handled the same way, and
        /// any exception in the block below is handled and not rethrown.
        /// </summary>
        private void AddICSHistoryAndAudit(QueueItem paqItem, Guid renderingProviderId, Guid? reassignedProviderId, AuditICSSignOffHandler auditFunc)
        {
            AddHistory(paqItem, renderingProviderId, reassignedProviderId);

            try
            {
                if (AuditLog.Status == GalraNo.Audit.Client.AuditStatus.Started)
                {
                    string personName = GetFormattedPersonName(paqItem.PersonLastName, paqItem.PersonFirstName, paqItem.PersonMiddleName);
                    Guid providerId = reassignedProviderId.HasValue ? reassignedProviderId.Value : renderingProviderId;
                    ProviderContract providerData = ListCache.Providers.All.SingleOrDefault(p => p.ProviderId == providerId);
                    string providerName = (providerData == null) ? string.Empty : providerData.ProviderName;
                }
            }
            catch (Exception unknownEx)
            {
                ExceptionHandler.HandleException(unknownEx);
                // The caller does not need to know about this exception either.
            }
        }

        /// <summary>
        /// Returns false and leaves all three names empty when no person matches. Callers in this
        /// class ignore the result and use the empty names.
        /// </summary>
        private bool GetPersonName(string personId, out string lastName, out string firstName, out string middleName)
        {
            lastName = string.Empty;
            firstName = string.Empty;
            middleName = string.Empty;

            PersonData personData = PersonDataHelper.SearchByPersonId(personId);
            if (personData == null)
                return false;

            lastName = personData.LastName;
            firstName = personData.FirstName;
            middleName = personData.MiddleName;

            return true;
        }

        private string GetFormattedPersonName(string lastName, string firstName, string middleName)
        {
            // Trim removes the space left by an empty middle name. Example: "Last", "First", ""
            // gives "Last, First"; three empty parts give ",".
            return string.Format("{0}, {1} {2}", lastName, firstName, middleName).Trim();
        }

        /// <summary>
        /// This is here because of one of the worst design decision, PAQ simply doesn't hold comments.
        /// Someone instead decided to append to the string property, and parse it.
        /// </summary>
        /// <param name="comments">The concatenated string of comments.</param>
        /// <returns>Individual comment pieces.</returns>
        private static IEnumerable<SignOffComment> ParseComments(string comments)
        {
            List<SignOffComment> result = new List<SignOffComment>();
            // Null or empty input yields an empty list without any parsing.
            if (string.IsNullOrEmpty(comments))
                return result;

            SignOffComment currentComment = null;
            string currentCommentText = string.Empty;

            // Regex.Split treats the separator as a pattern; its carriage return and line feed
            // characters match themselves, so each CR LF pair starts a new row.
            string[] rows = Regex.Split(comments, ProviderApprovalQueueEngine.PAQCommentsLineSeparator);
            foreach (string row in rows)
            {
                // A header row has exactly one tab, with the author name before it and the
                // timestamp after it. Any other row, including one with two tabs, is comment body.
                string[] parts = row.Split('\x0009');
                if (parts.Length == 2)
                {
                    string authorName = parts[0];
                    // Split() with no arguments splits on whitespace. Exactly four tokens mean
                    // three date tokens plus a time zone token: "a b c d" gives date "a b c" and
                    // zone "d". Any other count, including one caused by a doubled space, parses
                    // the whole part as the date with an empty zone.
                    string[] timestampParts = parts[1].Split();
                    string dateTimestampPart = string.Empty;
                    string timeTimestampPart = string.Empty;
                    if (timestampParts.Count() == 4)
                    {
                        dateTimestampPart = timestampParts[0] + " " + timestampParts[1] + " " + timestampParts[2];
                        timeTimestampPart = timestampParts[3].Trim();
                    }
                    else
                        dateTimestampPart = parts[1];

                    // A new header closes the previous comment, first trimming the one trailing
                    // separator its body rows added. A header followed directly by another header
                    // still produces a comment here, with empty text.
                    if (currentComment != null)
                    {
                        if (currentCommentText.EndsWith(ProviderApprovalQueueEngine.PAQCommentsLineSeparator))
                            currentCommentText = currentCommentText.Substring(0, currentCommentText.LastIndexOf(ProviderApprovalQueueEngine.PAQCommentsLineSeparator));
                        currentComment.CommentText = currentCommentText;
                        result.Add(currentComment);
                    }

                    // Body rows seen before the first header are dropped at this reset, because no
                    // comment exists yet to hold them. DateTime.Parse throws FormatException on a
                    // timestamp it cannot read, which ends the whole parse.
                    currentCommentText = string.Empty;
                    currentComment = new SignOffComment()
                    {
                        AuthorName = authorName,
                        CreatedDateTime = DateTime.Parse(dateTimestampPart),
                        CreatedTimeZone = timeTimestampPart
                    };
                }
                else
                    currentCommentText += row + ProviderApprovalQueueEngine.PAQCommentsLineSeparator;
            }

            // The last comment is added here only when it collected body text, with the trailing
            // separator removed as for the others.
            if (!string.IsNullOrEmpty(currentCommentText) && currentComment != null)
            {
                if (currentCommentText.EndsWith(ProviderApprovalQueueEngine.PAQCommentsLineSeparator))
                    currentCommentText = currentCommentText.Substring(0, currentCommentText.LastIndexOf(ProviderApprovalQueueEngine.PAQCommentsLineSeparator));
                currentComment.CommentText = currentCommentText;
                result.Add(currentComment);
            }

            return result;
        }

        #endregion
    }
}
