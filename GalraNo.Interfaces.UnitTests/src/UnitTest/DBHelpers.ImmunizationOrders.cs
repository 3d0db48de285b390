/*
 * Inserts immunization orders as test data and returns each new order's Guid so tests can look the
 * order up. One helper builds a raw Order through OrderCollection and commits it on its own
 * DatabaseClient. Every other public helper runs the same ImmOrderManager sequence: set thread
 * data slots, call NewOrder for the encounter, fill provider, location, registry, status and one
 * or three vaccines (inline or through a populate helper), call AddNewOrder, optionally
 * CancelOrder, then free the slots and return OrderNumber. The scenarios differ only in the order
 * status, each vaccine's source and status string, and whether the order is cancelled after being
 * saved.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using System;
using GalraNo.Hie.Configuration;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL.Orders;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.Hie.Core;
namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Builds a cancelled immunization Order through OrderCollection instead of ImmOrderManager
        /// and commits it with its own DatabaseClient. The caller supplies the codes and texts;
        /// most other fields are fixed values, so two calls differ only in their arguments.
        /// </summary>
        public static Guid AddImmunizationCancelled(AgentInfo agentInfo, Guid personID, Guid encounterID, string actionMood, string completedReason, string actionCode, string actText, string actionTextDisplay, string codeText, string codeValue, int cvxCode)
        {
            // Guid.Empty is only a starting value. SeqNo replaces it after Commit, and an
            // exception from Commit leaves the method without returning.
            Guid orderNumber = Guid.Empty;

            // The client is disposed when the using block ends, which is after Commit and after
            // SeqNo is read, so the whole write happens while the client is alive.
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The collection carries agentInfo into the commit; New supplies the Order that is
                // filled in below.
                OrderCollection orderCollection = new OrderCollection(agentInfo);

                Order order = orderCollection.New();

                // These enterprise and practice identifiers are the same fixed strings that every
                // ImmOrderManager helper in this class passes to NewOrder and AddNewOrder.
                order.EnterpriseId = "00001";
                order.PracticeId = "0001";

                order.PersonId = personID;

                // ActionClass is fixed for every order this helper writes, while the action and
                // code fields come straight from the caller.
                order.ActionClass = "IMM";
                order.ActionCode = actionCode;
                order.ActText = actText;
                order.ActionTextDisplay = actionTextDisplay;
                order.CodeText = codeText;
                order.CodeValue = codeValue;
                // A null or empty actionMood leaves ActionMood at whatever value New gave the
                // order, instead of overwriting it with an empty string.
                if (!string.IsNullOrEmpty(actionMood))
                {
                    order.ActionMood = actionMood;
                }

                // From here down to the encounter id, the administration, quantity,
                // ordering-provider and date fields are constants. Dates and times are stored as
                // plain strings, not DateTime values, and the ordering key is ProviderId converted
                // to text.
                order.AdministrationSubIdCounter = "4";
                order.AdministrationRoute = "SC";
                order.AdministrationUnits = "mL";
                order.SupplyQuantity = 1;
                order.Ordered = 1;
                order.OrderedBy = "Sam R. Placeholder MD MD";
                order.OrderedByKey = ProviderId.ToString();
                order.OrderedDate = "20070925";
                order.OrderedTime = "1:53 PM";
                order.Amount = "0.5";
                order.EncounterDate = "20070925";
                order.EncId = encounterID;

                // The order is written as cancelled yet also flagged Completed = 1, with an
                // administered date and the caller's completedReason, so it carries cancellation
                // and completion data at the same time.
                order.ActStatus = "cancelled";
                order.CancelledReason = "Duplicate order";
                order.Completed = 1;
                order.Notes = "Comments";
                order.AdministeredDate = "20080104";
                order.CompletedReason = completedReason;
                order.VFCCode = "V01";
                order.ManufacturerNumber = 6;
                // Zero means no CVX code. CVXCode is assigned only for a non-zero value: a call
                // with 0 leaves the property at its default, while a call with 5 stores 5.
                if (cvxCode != 0)
                {
                    order.CVXCode = cvxCode;
                }
                order.ActionSite = "Oral";
                order.ActionSiteCode = "PO";
                order.AdministrationRoute = "Right arm";
                order.AdministrationRouteCode = "RA";

                // AddToCollection comes before Commit so that the filled order is in the
                // collection when Commit runs against the client.
                orderCollection.AddToCollection(order);

                orderCollection.Commit(client);

                // SeqNo is read only after Commit returns, and it becomes the Guid handed back to
                // the test.
                orderNumber = order.SeqNo;
            }

            return orderNumber;
        }
        ///  Adding dynamic  order with specific vaccine datetime
        public static Guid AddImmunizationOrder(AgentInfo agentInfo, Guid person_id, Guid encounterId, Int32? registryID,Int32? year=2009, Int32? month=09, Int32? day=25)
        {
            // Adds a single-vaccine order marked Documented and "Completed". The nullable year,
            // month and day have fixed defaults and are forwarded unchanged, so an explicit null
            // reaches the vaccine builder as null.
            Guid orderNumber = Guid.Empty;

            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddImmunizationOrder", agentInfo);

            // NewOrder receives the same user and office as the manager's constructor, plus the
            // fixed enterprise and practice ids and the encounter. Every helper in this class
            // passes null as the last argument.
            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            // The populate step runs before AddNewOrder, so the provider, location, registry and
            // vaccine values are already on the order when it is handed to the manager.
            PopulateImmunizationOrder(ref immOrder, agentInfo, immOrderManager, VaccineSource.Documented, "Completed", registryID,year,month,day);

            // AddNewOrder gets the same enterprise and practice ids as NewOrder, together with the
            // agent's time zone.
            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            // OrderNumber is read after AddNewOrder and before the thread slots are freed.
            orderNumber = immOrder.OrderNumber;

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddImmunizationOrder", agentInfo);

            return orderNumber;

        }


        /// <summary>
        /// Same flow as the overload above, but the caller chooses the vaccine source and status
        /// string. A call that passes only a registry id after the encounter binds to the overload
        /// above, because this one has no optional parameters.
        /// </summary>
        public static Guid AddImmunizationOrder(AgentInfo agentInfo, Guid person_id, Guid encounterId, VaccineSource completionReason, string completionStatus, Int32? registryID)
        {
            Guid orderNumber = Guid.Empty;

            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddImmunizationOrder", agentInfo);


            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            // Year, month and day are literals here, so every vaccine created through this
            // overload gets the same date whatever the caller passes.
            PopulateImmunizationOrder(ref immOrder, agentInfo,  immOrderManager, completionReason, completionStatus, registryID, 2009, 9, 25);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            orderNumber = immOrder.OrderNumber;

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddImmunizationOrder", agentInfo);

            return orderNumber;

        }

        /// <summary>
        /// Creates a multi-vaccine order by passing sendAll = true to
        /// PopulateImmunizationOrderWithMultipleVaccines; otherwise the flow matches
        /// AddImmunizationOrder.
        /// </summary>
        public static Guid AddImmunizationOrderThreeVaccinesSendAll(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {

            Guid orderNumber = Guid.Empty;

            // This flag and the thread-slot name are the only differences from
            // AddImmunizationOrderThreeVaccinesSendTwo.
            bool sendAll = true;

            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddImmunizationOrderThreeVaccinesSendAll", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            // The populate helper fills the order from sendAll; this method does not touch
            // OrderDetail itself.
            PopulateImmunizationOrderWithMultipleVaccines(ref immOrder, agentInfo, immOrderManager, sendAll);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            orderNumber = immOrder.OrderNumber;

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddImmunizationOrderThreeVaccinesSendAll", agentInfo);

            return orderNumber;
        }
        /// <summary>
        /// Twin of the SendAll helper, differing only in passing sendAll = false and in its
        /// thread-slot name.
        /// </summary>
        public static Guid AddImmunizationOrderThreeVaccinesSendTwo(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {

            Guid orderNumber = Guid.Empty;

            // false is forwarded to PopulateImmunizationOrderWithMultipleVaccines, and that
            // helper's handling decides how the vaccines differ from the SendAll case.
            bool sendAll = false;

            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddImmunizationOrderThreeVaccinesSendTwo", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            PopulateImmunizationOrderWithMultipleVaccines(ref immOrder, agentInfo, immOrderManager, sendAll);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            orderNumber = immOrder.OrderNumber;

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddImmunizationOrderThreeVaccinesSendTwo", agentInfo);

            return orderNumber;
        }
        /// <summary>
        /// Builds three Documented, "Completed" vaccines inline instead of calling a populate
        /// helper. Only the third vaccine passes true in the boolean after its status; the first
        /// two pass false. registryID is stored as given, including null.
        /// </summary>
        public static Guid CreateImmunizationOrderWithOneDeletedVaccine(AgentInfo agentInfo, Guid person_id, Guid encounterId, Int32? registryID)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("CareateImmunizationOrderWithOneDeletedVaccine", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            // These order-level fields match PopulateImmunizationOrder, except that the order
            // status is written here directly.
            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = registryID;
            immOrder.GalraNoStatus = "Completed";

            // Vaccines are added to this detail's Vaccines list in call order, so they sit first,
            // second and third as written.
            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            // Each call passes the order, the agent, a boolean, a numeric code, a display name, a
            // code string, the source, a status string, a second boolean and the date parts. In
            // this method the three calls differ only in code, name and the second boolean.
            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 28, "diphtheria and tetanus toxoids, adsorbed for pediatric use", "90702"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 35, "tetanus toxoid, adsorbed", "90703"
                , VaccineSource.Documented, "Completed", true, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            // Unlike the helpers above, this one does not store OrderNumber in a local. It reads
            // OrderNumber in the return statement, after the slots are freed.
            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("CareateImmunizationOrderWithOneDeletedVaccine", agentInfo);

            return immOrder.OrderNumber;
        }
        //Populate immunization order with Refused vaccine
        public static Guid AddImmunizationOrderWithRefusedVaccine(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("CareateImmunizationOrderWithOneDeletedVaccine", agentInfo);

            // Adds one Documented vaccine whose status is "Refused". The registry id is a fixed
            // literal instead of a caller argument.
            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            // The same registry literal is used by this helper and by every helper after it in
            // this class.
            immOrder.RegistryID = 7777;
            immOrder.GalraNoStatus = "Completed";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Documented, "Refused", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("CareateImmunizationOrderWithOneDeletedVaccine", agentInfo);

            return immOrder.OrderNumber;
        }

        /// <summary>
        /// Saves a three-vaccine order with order status "Cancelled" and vaccine statuses
        /// Completed, Completed and "Partially Administered", then cancels the saved order through
        /// the manager.
        /// </summary>
        public static Guid AddCancelledImmunizationOrderThreeVaccinesSendAll(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddCancelledImmunizationOrderThreeVaccinesSendAll", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = 7777;
            // The status is set to "Cancelled" before saving, and CancelOrder is still called
            // after the save, so the order goes through both paths.
            immOrder.GalraNoStatus = "Cancelled";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false; 

            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 28, "diphtheria and tetanus toxoids, adsorbed for pediatric use", "90702"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 35, "tetanus toxoid, adsorbed", "90703"
                , VaccineSource.Documented, "Partially Administered", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);
            // CancelOrder runs after AddNewOrder and takes the saved order's OrderNumber, the
            // reason text "Unit tests" and the agent's time zone.
            immOrderManager.CancelOrder(immOrder.OrderNumber, "Unit tests", agentInfo.AgentTimeZone);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddCancelledImmunizationOrderThreeVaccinesSendAll", agentInfo);

            return immOrder.OrderNumber;
        }

        //Populate cancelled imunization order with mixed statuses: Completed, Refused, Partially Administered
        public static Guid AddCancelledImmunizationOrderMixedVaccineStatuses(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddCancelledImmunizationOrderMixedStatuses", agentInfo);

            // Differs from AddCancelledImmunizationOrderThreeVaccinesSendAll only in the second
            // vaccine's status and in the thread-slot name.
            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = 7777;
            immOrder.GalraNoStatus = "Cancelled";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 28, "diphtheria and tetanus toxoids, adsorbed for pediatric use", "90702"
                ,VaccineSource.Documented, "Refused", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 35, "tetanus toxoid, adsorbed", "90703"
                , VaccineSource.Documented, "Partially Administered", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);
            // As in the other cancelled helpers, the order is saved first and then cancelled by
            // its OrderNumber, which is also the value returned.
            immOrderManager.CancelOrder(immOrder.OrderNumber, "Unit tests", agentInfo.AgentTimeZone);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddCancelledImmunizationOrderMixedStatuses", agentInfo);

            return immOrder.OrderNumber;
        }
        /// <summary>
        /// The third vaccine's status is "NotAdministered", written without a space, unlike the
        /// spaced "Partially Administered" used above; status strings go through exactly as typed.
        /// </summary>
        public static Guid AddCancelledImmunizationOrderThreeVaccinesSendTwo(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddCancelledImmunizationOrderThreeVaccinesSendTwo", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = 7777;
            immOrder.GalraNoStatus = "Cancelled";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 28, "diphtheria and tetanus toxoids, adsorbed for pediatric use", "90702"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 35, "tetanus toxoid, adsorbed", "90703"
                , VaccineSource.Documented, "NotAdministered", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);
            immOrderManager.CancelOrder(immOrder.OrderNumber, "Unit tests", agentInfo.AgentTimeZone);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddCancelledImmunizationOrderThreeVaccinesSendTwo", agentInfo);

            return immOrder.OrderNumber;
        }
        /// <summary>
        /// Saves an order without cancelling it, with order status "Partial" and vaccines carrying
        /// Completed, Partially Administered and an empty status string.
        /// </summary>
        public static Guid AddPartialImmunizationOrderMixedVaccineStatuses(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddPartialImmunizationOrderMixedVaccineStatuses", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = 7777;
            immOrder.GalraNoStatus = "Partial";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Documented, "Completed", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 28, "diphtheria and tetanus toxoids, adsorbed for pediatric use", "90702"
                , VaccineSource.Documented, "Partially Administered", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            // The third vaccine passes an empty string as its status, not null.
            vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 35, "tetanus toxoid, adsorbed", "90703"
                , VaccineSource.Documented, "", false, 2009, 9, 25);
            immDetail.Vaccines.Add(vaccine);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddPartialImmunizationOrderMixedVaccineStatuses", agentInfo);

            return immOrder.OrderNumber;
        }
        
        /// <summary>
        /// Saves an order with one Historical vaccine whose status is "Refused", and with the
        /// provider and location ids cleared.
        /// </summary>
        public static Guid AddImmunizationOrderWithHistoricalVaccineNoLocationNoProvider(AgentInfo agentInfo, Guid person_id, Guid encounterId)
        {
            // the manager object
            ImmOrderManager immOrderManager = new ImmOrderManager(agentInfo.UserID, Application.ProviderOffice);

            // thread safe operation here
            LabOrder.SetThreadDataSlots("AddImmunizationOrderWithHistoricalVaccineNoLocation", agentInfo);

            ImmunizationOrder immOrder = immOrderManager.NewOrder(agentInfo.UserID, Application.ProviderOffice, "00001", "0001"
                , encounterId, null);

            // OrderingProvider and TestLocation are not assigned here, so they keep whatever
            // NewOrder gave them; only the two ids are set to null.
            immOrder.OrderingProviderID = null;
            immOrder.TestLocationID = null;
            immOrder.RegistryID = 7777;
            immOrder.GalraNoStatus = "Completed";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            // Of the helpers that build vaccines inline, this is the only one that passes
            // VaccineSource.Historical; the rest pass Documented.
            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , VaccineSource.Historical, "Refused", false, 2009, 9, 25);

                       
            immDetail.Vaccines.Add(vaccine);

            immOrderManager.AddNewOrder("00001", "0001", agentInfo.AgentTimeZone, immOrder);

            // cleanup thread data
            LabOrder.FreeThreadDataSlots("AddImmunizationOrderWithHistoricalVaccineNoLocation", agentInfo);

            return immOrder.OrderNumber;
        }


        /// <summary>
        /// Shared by both AddImmunizationOrder overloads. It sets the ordering provider and
        /// ProviderId, the office location, the given registry id and an order status of
        /// "Completed", then adds exactly one vaccine. The order-level status is "Completed"
        /// whatever completionStatus holds, because completionStatus is applied only to the
        /// vaccine.
        /// </summary>
        private static void PopulateImmunizationOrder(ref ImmunizationOrder immOrder, AgentInfo agentInfo, ImmOrderManager immOrderManager,
            VaccineSource completionReason, string completionStatus, Int32? registryID, Int32? year=2009, Int32? month=09, Int32? day=25)
        {
            immOrder.OrderingProvider = "Sam R. Placeholder MD MD";
            immOrder.OrderingProviderID = ProviderId;
            immOrder.TestLocation = "Main Office";
            immOrder.RegistryID = registryID;
            immOrder.GalraNoStatus = "Completed";

            ImmunizationDetail immDetail = immOrder.OrderDetail;
            immDetail.OrderComment = "Order Level comment";
            immDetail.VerbalInd = false;

            // completionReason and completionStatus become the vaccine's source and status, and
            // year, month and day are forwarded as given, including null.
            OrderedVaccine vaccine = CreaNewVaccineForImmunizationOrder(immOrder, agentInfo, true, 30, "hepatitis B immune globulin", "90371"
                , completionReason, completionStatus, false, year, month, day);
            immDetail.Vaccines.Add(vaccine);
        }

    }
}
