    /*
     * Computes a HoldingTankMenuState that says which holding tank menu actions are enabled, and
     * which clinical item lists to offer, for the currently selected messages and the user's
     * permissions. CreateMenuState stores its two inputs in fields, then RefreshInternals derives
     * the distinct message types, the empty flag and the single-message flag from them. Every rule
     * method reads those fields instead of taking parameters, so the fields must be refreshed
     * before any rule runs. The fields are overwritten on each call and persist between calls.
     * Most rules require the Update permission, and several also limit which message types may be
     * in the selection.
     */
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
    using GalraNo.Interfaces.QueueManager.Core;
    using System.Collections.Generic;
    using System.Linq;
    using Common = GalraNo.Interfaces.Common;
    using Contract = GalraNo.Contract.Audit.Common;

    namespace GalraNo.Interfaces.QueueManager.Permissions
    {
        /// <summary>
        /// Not really sure how to name this class... it acts as an invoker of permissions...
        /// </summary>
        public class GuiPermissionsEngine : IGuiPermissionsEngine
        {
            /// <summary>
            /// Both are set only by CreateMenuState. They are read by every rule method below.
            /// </summary>
            private List<IMessage>  messages;
            private IUserPermissions userPermissions;

            /// <summary>
            /// Derived from messages by RefreshInternals. It holds each message Type once.
            /// </summary>
            private List<string> selectedUniqueTypes;
            private bool singleMessageSelected;
            private bool emptySelection;

            public HoldingTankMenuState CreateMenuState(List<IMessage> messages, IUserPermissions permissions)
            {
                HoldingTankMenuState menuState = new HoldingTankMenuState();
                // With no permissions, a new state is returned without evaluating any rule.
                // Nothing is stored, so the fields keep the previous call's values.
                if (permissions == null)
                    return menuState;

                this.messages     = messages;
                this.userPermissions = permissions;

                // Must run before the rule calls below, because they read selectedUniqueTypes,
                // emptySelection and singleMessageSelected.
                this.RefreshInternals();

                menuState.AutoMatchAllEnabled = this.GetAutoMatchAllEnabled();
                menuState.AutoMatchSelectedEnabled = this.GetAutoMatchSelectedEnabled();
                menuState.CommitAllEnabled = this.GetCommitAllEnabled();
                menuState.CommitSelectedEnabled = this.GetCommitSelectedEnabled();
                menuState.DeleteSelectedEnabled = this.GetDeleteSelectedEnabled();
                menuState.MarkAutoGenerationEnabled = this.GetAutoGenerationEnabled();
                menuState.MatchAllergyEnabled = this.GetAllergyMatchEnabled();
                menuState.MatchCategoryEnabled = this.GetCategoryMatchEnabled();
                menuState.MatchExternalSystemEnabled = this.GetMatchExternalSystemEnabled();
                menuState.MatchLabOrderEnabled = this.GetLabOrderMatchEnabled();
                menuState.MatchLocationEnabled = this.GetLocationMatchEnabled();
                menuState.MatchMedicationEnabled = this.GetMedicationMatchEnabled();
                menuState.MatchPersonEnabled = this.GetPersonMatchEnabled();
                menuState.MatchProviderEnabled = this.GetProviderMatchEnabled();
                menuState.OrphanedViewEnabled = this.GetOrphanedViewEnabled();
                menuState.RefreshEnabled = this.GetRefreshEnabled();
                menuState.RevertAllEnabled = this.GetRevertAllEnabled();
                menuState.RevertSelectedEnabled = this.GetRevertSelectedEnabled();

                // Each list is empty unless the matching single-message rule passes, so these
                // calls re-evaluate those rules.
                menuState.AllergyMenuItemList      = this.GetAllergySummaryList();
                menuState.MedicationMenuItemList   = this.GetMedicationSummaryList();
                menuState.LabOrderMenuItemList     = this.GetLabOrderSummaryList();
                menuState.LabProviderMenuItemList  = this.GetLabProviderSummaryList();
                menuState.LabTestMenuItemList      = this.GetLabTestSummaryList();

                menuState.OrphanRecordEnabled = this.GetOrphanRecordEnabled();

                return menuState;
            }

            private void RefreshInternals()
            {
                this.selectedUniqueTypes    = this.GetUniqueMessageTypes();
                this.emptySelection         = this.GetEmptySelection();
                this.singleMessageSelected  = this.GetSingleMessageSelection();
            }

            private List<string> GetUniqueMessageTypes()
            {
                if (null == this.messages)
                    return new List<string>();

                // Selecting messages of types A, A and B gives the list [A, B], so type rules
                // below loop over two entries instead of three.
                List<string> uniques = this.messages.Select(m => m.Type).Distinct().ToList();
                return uniques;
            }

            private bool GetEmptySelection()
            {
                // A null list and an empty list both count as an empty selection.
                return null == this.messages || 0 == this.messages.Count;
            }

            private bool GetSingleMessageSelection()
            {
                // Exactly one message means selectedUniqueTypes has exactly one entry. This is why
                // the single-message rules can read index 0.
                if (null != this.messages && 1 == this.messages.Count)
                {
                    return true;
                }
                return false;
            }

            private bool GetModifiedOrDeletedMessageSelected()
            {
                // Both callers return early on an empty selection first, so messages is never null
                // here.
                bool selected = this.messages.Any(m => m.State == Common.QueueEntryState.State.Modified ||
                                                       m.State == Common.QueueEntryState.State.Deleted);
                return selected;
            }

            private bool GetAutoMatchAllEnabled()
            {
                return this.userPermissions.Update;
            }

            private bool GetAutoMatchSelectedEnabled()
            {
                if (this.emptySelection)
                    return false;

                if (false == this.userPermissions.Update)
                    return false;

                // Every distinct type must be a lab type. For example, two lab messages plus one
                // medication message gives false.
                foreach (string type in this.selectedUniqueTypes)
                {
                    if (Common.MessageTypeHelper.IsLabType(type) != true)
                        return false;
                }
                return true;
            }

            private bool GetCommitAllEnabled()
            {
                // Either Update or Delete is enough.
                return this.userPermissions.Update || this.userPermissions.Delete ? true : false;
            }

            private bool GetCommitSelectedEnabled()
            {
                if (this.emptySelection)
                    return false;

                bool modCommitAll = this.GetCommitAllEnabled();
                bool modSelected  = this.GetModifiedOrDeletedMessageSelected();

                // Both conditions are needed: the right to commit, and at least one selected
                // message in the Modified or Deleted state. A selection of only unchanged messages
                // gives false.
                return modCommitAll && modSelected;
            }

            private bool GetDeleteSelectedEnabled()
            {
                if (this.emptySelection)
                    return false;

                return this.userPermissions.Delete;
            }

            private bool GetAutoGenerationEnabled()
            {
               // Marking auto generation follows exactly the same rule as auto-matching the
               // selection.
               return this.GetAutoMatchSelectedEnabled();
            }

            private bool GetAllergyMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                if (this.singleMessageSelected != true)
                    return false;

                // Index 0 is safe because the check above demands exactly one message. It is
                // enabled for allergy or longitudinal types.
                return (Common.MessageTypeHelper.IsAllergyType(this.selectedUniqueTypes[0])) ||
                        Common.MessageTypeHelper.IsLongitudinalType(this.selectedUniqueTypes[0]);
            }

            private bool GetCategoryMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                if (this.emptySelection)
                    return false;

                foreach (string type in this.selectedUniqueTypes)
                {
                    // Every selected type must be a document or longitudinal type, or the whole
                    // rule fails.
                    if (Common.MessageTypeHelper.IsDocumentType(type) == false &&
                        Common.MessageTypeHelper.IsLongitudinalType(type) == false)
                    {
                        return false;
                    }
                }

                return true;
            }

            private bool GetLabOrderMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                if (this.singleMessageSelected != true)
                    return false;

                // Single lab or longitudinal message. This rule also gates all three lab summary
                // lists.
                return Common.MessageTypeHelper.IsLabType(this.selectedUniqueTypes[0]) || 
                    Common.MessageTypeHelper.IsLongitudinalType(this.selectedUniqueTypes[0]);
            }

            private bool GetLocationMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                if (this.emptySelection)
                    return false;

                foreach (string type in this.selectedUniqueTypes)
                {                   
                    // Each selected type must belong to one of these eight families. If even one
                    // type falls outside them, location matching is disabled for the whole
                    // selection.
                    if (Common.MessageTypeHelper.IsDocumentType(type) == false &&
                        Common.MessageTypeHelper.IsLabType(type) == false && 
                        Common.MessageTypeHelper.IsLongitudinalType(type) == false &&
                        Common.MessageTypeHelper.IsMedicationType(type) == false && 
                        Common.MessageTypeHelper.IsCardiacDevicesType(type) == false && 
                        Common.MessageTypeHelper.IsVitalSignsType(type) == false && 
                        Common.MessageTypeHelper.IsEquipmentTemplateDataType(type) == false &&
                        Common.MessageTypeHelper.IsEPMDocumentType(type) == false)
                    {
                        return false;
                    }
                }

                return true;
            }

            private bool GetMedicationMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                if (this.singleMessageSelected != true)
                    return false;

                // Single medication or longitudinal message.
                return Common.MessageTypeHelper.IsLongitudinalType(this.selectedUniqueTypes[0]) ||
                       Common.MessageTypeHelper.IsMedicationType(this.selectedUniqueTypes[0]);
            }

            private bool GetPersonMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                // Any non-empty selection qualifies, whatever its types.
                return false == this.emptySelection;
            }

            private bool GetProviderMatchEnabled()
            {
                if (this.userPermissions.Update != true)
                    return false;

                if (this.emptySelection)
                    return false;

                foreach (string type in this.selectedUniqueTypes)
                {  
                    // The same eight families as location matching plus HIE document types. A
                    // selection containing an HIE document can therefore enable provider matching
                    // while location matching stays disabled.
                    if (Common.MessageTypeHelper.IsDocumentType(type) == false && 
                        Common.MessageTypeHelper.IsLabType(type) == false && 
                        Common.MessageTypeHelper.IsLongitudinalType(type) == false &&
                        Common.MessageTypeHelper.IsMedicationType(type) == false && 
                        Common.MessageTypeHelper.IsCardiacDevicesType(type) == false && 
                        Common.MessageTypeHelper.IsVitalSignsType(type) == false && 
                        Common.MessageTypeHelper.IsEquipmentTemplateDataType(type) == false &&
                        Common.MessageTypeHelper.IsEPMDocumentType(type) == false && 
                        Common.MessageTypeHelper.IsHieDocumentType(type) == false)
                    {
                        return false;
                    }
                }

                return true;
            }

            private bool GetOrphanedViewEnabled()
            {
                // Requires both Update and ViewOrphaned. Selection is not considered.
                return this.userPermissions.Update && this.userPermissions.ViewOrphaned;
            }

            private bool GetRefreshEnabled()
            {
                return this.userPermissions.View;
            }

            private bool GetRevertAllEnabled()
            {
                // Uses the same rule as committing all: Update or Delete.
                return this.userPermissions.Update || this.userPermissions.Delete ? true : false;
            }

            private bool GetRevertSelectedEnabled()
            {
                if (this.emptySelection)
                    return false;
                
                bool revAll = this.GetRevertAllEnabled();
                if (revAll != true)
                    return false;

                // As with committing the selection, at least one Modified or Deleted message must
                // be selected.
                return this.GetModifiedOrDeletedMessageSelected();
            }

            /// <summary>
            /// Gets the available list of lab menu item summaries.
            /// </summary>
            private List<ClinicalMenuItemSummary> GetLabOrderSummaryList()
            {
                // The lab order rule passes only for exactly one message, so messages[0] is that
                // message. Its ModifiedIREM is what the helper reads the items from.
                if ((this.GetLabOrderMatchEnabled() != true))
                    return new List<ClinicalMenuItemSummary>();

                return MessageHelper.GetLabMenuItemSummaries(this.messages[0].ModifiedIREM);
            }

            /// <summary>
            /// Gets the available list of lab provider menu item summaries.
            /// </summary>
            private List<ClinicalMenuItemSummary> GetLabProviderSummaryList()
            {
                // Gated by the lab order rule, not a separate provider rule, so it appears and
                // disappears together with the lab order list.
                if ((this.GetLabOrderMatchEnabled() != true))
                    return new List<ClinicalMenuItemSummary>();

                return MessageHelper.GetLabProviderMenuItemSummaries(this.messages[0].ModifiedIREM);
            }

            /// <summary>
            /// Gets the available list of lab test menu item summaries.
            /// </summary>
            private List<ClinicalMenuItemSummary> GetLabTestSummaryList()
            {
                // Also gated by the lab order rule, like the other two lab lists.
                if ((this.GetLabOrderMatchEnabled() != true))
                    return new List<ClinicalMenuItemSummary>();

                return MessageHelper.GetLabTestMenuItemSummaries(this.messages[0].ModifiedIREM);
            }            

            /// <summary>
            /// Gets the available list of allergy menu item summaries.
            /// </summary>
            private List<ClinicalMenuItemSummary> GetAllergySummaryList()
            {
                // The allergy rule also requires a single message, so messages[0] is the only one.
                if ((this.GetAllergyMatchEnabled() != true))
                    return new List<ClinicalMenuItemSummary>();

                return MessageHelper.GetAllergyMenuItemSummaries(this.messages[0].ModifiedIREM);
            }            

            /// <summary>
            /// Gets the available list of medication menu item summaries.
            /// </summary>
            private List<ClinicalMenuItemSummary> GetMedicationSummaryList()
            {
                // The medication rule also requires a single message, so messages[0] is the only
                // one.
                if ((this.GetMedicationMatchEnabled() != true))
                    return new List<ClinicalMenuItemSummary>();

                return MessageHelper.GetMedicationMenuItemSummaries(this.messages[0].ModifiedIREM);
            }

            private bool GetMatchExternalSystemEnabled()
            {
                // Depends only on Update. An empty selection still enables it.
                return this.userPermissions.Update;
            }

            private bool GetOrphanRecordEnabled()
            {
                // Needs a non-empty selection and AllowOrphan. Unlike most rules here, it does not
                // require Update.
                return (!this.emptySelection && this.userPermissions.AllowOrphan);
            }
        }
    }
