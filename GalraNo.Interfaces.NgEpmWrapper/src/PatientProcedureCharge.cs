/*
 * Holds one patient procedure charge as plain properties and copies them onto the core business
 * model objects to insert, update or delete the charge, record a copay or unapplied transaction,
 * look up the place-of-service facility indicator, and read exception data for a service item. One
 * MITAREXBizModel, MITAREXPatProc and MITAREXException are created in the constructor and reused
 * by every call, and Initialize gives the business model its connection settings. Each operation
 * copies the current property values onto those shared objects and then calls the business model.
 * Values an earlier call wrote onto them stay there unless a later call overwrites them. Failures
 * reported by the business model are raised as AckErrorException. Deriving from MarshalByRefObject
 * lets callers in another application domain use an instance through a proxy rather than a copy.
 */
using System;

using GalraNo.Epm.Components.BusinessModel;

using GalraNo.Interfaces.Common;

using Misc= GalraNo.Epm.Components.Misc;

namespace GalraNo.Interfaces.NgEpmWrapper
{
    /// <summary>
    /// This class wraps the desired methods of the actual core component.
    /// </summary>
    public class PatientProcedureCharge : MarshalByRefObject
    {
        /// <summary>
        /// Selects which checks VerifyData applies. Only ppcDelete has required fields; ppcUpdate
        /// is never passed by any method shown here.
        /// </summary>
        private enum PatProcChargeType : int
        {
            ppcInsert=0,
            ppcUpdate=1,
            ppcDelete=2,
        }
        /// <summary>
        /// Every string field starts as string.Empty through ClearData, not null, so the Length
        /// checks in VerifyData, Save and CreateTransFromCoPay work on a fresh or cleared instance.
        /// The setters accept null, and a null in a checked field makes those Length reads throw
        /// NullReferenceException.
        /// </summary>
        private string enterpriseID;
        private string practiceId;
        private string personId;
        private string encId;
        private string uniqId;
        private string providerId;
        private string locationId;
        private string serviceItemId;
        private string serviceItemDescription;
        private string serviceItemLibId;
        private string cpt4;
        private string serviceDate;
        private string dateResolved;
        private string mod1;
        private string mod2;
        private string mod3;
        private string mod4;
        private string diag1;
        private string diag2;
        private string diag3;
        private string diag4;
        private string diagCodeLibId1;
        private string diagCodeLibId2;
        private string diagCodeLibId3;
        private string diagCodeLibId4;
        private string pos;
        private string serviceNote;
        private string units;
        private string unitPrice;
        private string amount;
        private string suppressBilling;
        private string tooth;
        private string surface;
        private string quadrant;
        private string encTypeBillable;
        private string simException;
        private string revenueCode;
        private string payerId;
        private string midLevelId;
        private string batchInfo;
        private string transactionId;
        /// <summary>
        /// The only non-string field. ClearData resets it to 0, and every business model call that
        /// sets User takes it from here.
        /// </summary>
        private int userId;
        private string surfaceDesc;
        private string narrative;
        private string closingDate;
        private string endDateOfService;
        private string serviceItemGroupName;
        private string referringProviderId;
        private string paymentMethod;
        private string facilityLocationId;
        private string startTime;
        private string stopTime;
        private string patRespInd;

        /// <summary>
        /// Shared for the lifetime of the instance. Save and Delete attach patProcInstance to the
        /// business model, and GetSIMExceptionData attaches epmExceptionInstance. Fields set on
        /// them by one call remain for the next.
        /// </summary>
        private MITAREXBizModel bizModelInstance;
        private MITAREXPatProc patProcInstance;
        private MITAREXException epmExceptionInstance;

        /// <summary>
        /// The business model objects must exist before ClearData runs. ClearData only touches the
        /// wrapper's own fields, so the order of these steps is not critical to its result.
        /// </summary>
        public PatientProcedureCharge()
        {
            bizModelInstance = new MITAREXBizModel();
            patProcInstance = new MITAREXPatProc();
            epmExceptionInstance = new MITAREXException();

            ClearData();
        }

        /// <summary>
        /// All properties are direct pass-throughs with no validation or trimming. Any checks and
        /// defaults happen later, inside Save, Delete and CreateTransFromCoPay.
        /// </summary>
        public string EnterpriseId
        {
            get
            {
                return enterpriseID;
            }
            set
            {
                enterpriseID = value;
            }
        }
        public string PracticeId
        {
            get
            {
                return practiceId;
            }
            set
            {
                practiceId = value;
            }
        }
        public string PersonId
        {
            get
            {
                return personId;
            }
            set
            {
                personId = value;
            }
        }
        public string EncId
        {
            get
            {
                return encId;
            }
            set
            {
                encId = value;
            }
        }
        public string UniqId
        {
            get
            {
                return uniqId;
            }
            set
            {
                uniqId = value;
            }
        }
        public string ProviderId
        {
            get
            {
                return providerId;
            }

            set
            {
                providerId = value;
            }
        }
        public string LocationId
        {
            get
            {
                return locationId;
            }
            set
            {
                locationId = value;
            }
        }
        public string ServiceItemId
        {
            get
            {
                return serviceItemId;
            }
            set
            {
                serviceItemId = value;
            }
        }
        public string ServiceItemDescription
        {
            get
            {
                return serviceItemDescription;
            }
            set
            {
                serviceItemDescription = value;
            }
        }
        public string ServiceItemLibId
        {
            get
            {
                return serviceItemLibId;
            }
            set
            {
                serviceItemLibId = value;
            }
        }
        public string CPT4
        {
            get
            {
                return cpt4;
            }
            set
            {
                cpt4 = value;
            }
        }
        public string ServiceDate
        {
            get
            {
                return serviceDate;
            }
            set
            {
                serviceDate = value;
            }
        }
        public string DateResolved
        {
            get
            {
                return dateResolved;
            }
            set
            {
                dateResolved = value;
            }
        }
        public string Mod1
        {
            get
            {
                return mod1;
            }
            set
            {
                mod1 = value;
            }
        }
        public string Mod2
        {
            get
            {
                return mod2;
            }
            set
            {
                mod2 = value;
            }
        }
        public string Mod3
        {
            get
            {
                return mod3;
            }
            set
            {
                mod3 = value;
            }
        }
        public string Mod4
        {
            get
            {
                return mod4;
            }
            set
            {
                mod4 = value;
            }
        }
        public string Diag1
        {
            get
            {
                return diag1;
            }
            set
            {
                diag1 = value;
            }
        }
        public string Diag2
        {
            get
            {
                return diag2;
            }
            set
            {
                diag2 = value;
            }
        }
        public string Diag3
        {
            get
            {
                return diag3;
            }
            set
            {
                diag3 = value;
            }
        }
        public string Diag4
        {
            get
            {
                return diag4;
            }
            set
            {
                diag4 = value;
            }
        }
        public string DiagCodeLibId1
        {
            get
            {
                return diagCodeLibId1;
            }
            set
            {
                diagCodeLibId1 = value;
            }
        }
        public string DiagCodeLibId2
        {
            get
            {
                return diagCodeLibId2;
            }
            set
            {
                diagCodeLibId2 = value;
            }
        }
        public string DiagCodeLibId3
        {
            get
            {
                return diagCodeLibId3;
            }
            set
            {
                diagCodeLibId3 = value;
            }
        }
        public string DiagCodeLibId4
        {
            get
            {
                return diagCodeLibId4;
            }
            set
            {
                diagCodeLibId4 = value;
            }
        }
        /// <summary>
        /// Also read through its field by GetPlaceOfServiceFacilityInd.
        /// </summary>
        public string POS
        {
            get
            {
                return pos;
            }
            set
            {
                pos = value;
            }
        }
        public string ServiceNote
        {
            get
            {
                return serviceNote;
            }
            set
            {
                serviceNote = value;
            }
        }
        public string Units
        {
            get
            {
                return units;
            }
            set
            {
                units = value;
            }
        }
        public string UnitPrice
        {
            get
            {
                return unitPrice;
            }
            set
            {
                unitPrice = value;
            }
        }
        public string Amount
        {
            get
            {
                return amount;
            }
            set
            {
                amount = value;
            }
        }
        public string SuppressBilling
        {
            get
            {
                return suppressBilling;
            }
            set
            {
                suppressBilling = value;
            }
        }
        public string Tooth
        {
            get
            {
                return tooth;
            }
            set
            {
                tooth = value;
            }
        }
        public string Surface
        {
            get
            {
                return surface;
            }
            set
            {
                surface = value;
            }
        }
        public string Quadrant
        {
            get
            {
                return quadrant;
            }
            set
            {
                quadrant = value;
            }
        }
        public string EncTypeBillable
        {
            get
            {
                return encTypeBillable;
            }
            set
            {
                encTypeBillable = value;
            }
        }
        public string SimException
        {
            get
            {
                return simException;
            }
            set
            {
                simException = value;
            }
        }
        public string RevenueCode
        {
            get
            {
                return revenueCode;
            }
            set
            {
                revenueCode = value;
            }
        }
        public string PayerId
        {
            get
            {
                return payerId;
            }
            set
            {
                payerId = value;
            }
        }
        public string MidLevelId
        {
            get
            {
                return midLevelId;
            }
            set
            {
                midLevelId = value;
            }
        }
        public string BatchInfo
        {
            get
            {
                return batchInfo;
            }
            set
            {
                batchInfo = value;
            }
        }
        public string TransactionId
        {
            get
            {
                return transactionId;
            }
            set
            {
                transactionId = value;
            }
        }
        public int UserId
        {
            get
            {
                return userId;
            }
            set
            {
                userId = value;
            }
        }
        public string SurfaceDesc
        {
            get
            {
                return surfaceDesc;
            }
            set
            {
                surfaceDesc = value;
            }
        }
        public string Narrative
        {
            get
            {
                return narrative;
            }
            set
            {
                narrative = value;
            }
        }
        public string ClosingDate
        {
            get
            {
                return closingDate;
            }
            set
            {
                closingDate = value;
            }
        }
        public string EndDateOfService
        {
            get
            {
                return endDateOfService;
            }
            set
            {
                endDateOfService = value;
            }
        }
        public string ServiceItemGroupName
        {
            get
            {
                return serviceItemGroupName;
            }
            set
            {
                serviceItemGroupName = value;
            }
        }
        public string ReferringProviderId
        {
            get
            {
                return referringProviderId;
            }
            set
            {
                referringProviderId = value;
            }
        }
        /// <summary>
        /// Read only by CreateTransFromCoPay, and only passed on when it is exactly 36 characters
        /// long.
        /// </summary>
        public string PaymentMethod
        {
            get
            {
                return paymentMethod;
            }
            set
            {
                paymentMethod = value;
            }
        }
        /// <summary>
        /// Used only by GetPlaceOfServiceFacilityInd. Save does not send it with the charge.
        /// </summary>
        public string FacilityLocationId
        {
            get
            {
                return facilityLocationId;
            }
            set
            {
                facilityLocationId = value;
            }
        }
        /// <summary>
        /// Save reads StartTime, StopTime and PatRespInd through their fields rather than the
        /// properties. This gives the same values, because the properties add no logic.
        /// </summary>
        public string StartTime
        {
            get
            {
                return startTime;
            }
            set
            {
                startTime = value;
            }
        }
        public string StopTime
        {
            get
            {
                return stopTime;
            }
            set
            {
                stopTime = value;
            }
        }
        public string PatRespInd
        {
            get
            {
                return patRespInd;
            }
            set
            {
                patRespInd = value;
            }
        }
        /// <summary>
        /// Resets every wrapper field so the instance can be reused for another charge. It does not
        /// touch bizModelInstance, patProcInstance or epmExceptionInstance, so values already
        /// copied onto them remain until a later call overwrites them.
        /// </summary>
        public void ClearData()
        {
            enterpriseID = string.Empty;
            practiceId = string.Empty;
            personId = string.Empty;
            encId = string.Empty;
            uniqId = string.Empty;
            providerId = string.Empty;
            locationId = string.Empty;
            serviceItemId = string.Empty;
            serviceItemDescription = string.Empty;
            serviceItemLibId = string.Empty;
            cpt4 = string.Empty;
            serviceDate = string.Empty;
            dateResolved = string.Empty;
            mod1 = string.Empty;
            mod2 = string.Empty;
            mod3 = string.Empty;
            mod4 = string.Empty;
            diag1 = string.Empty;
            diag2 = string.Empty;
            diag3 = string.Empty;
            diag4 = string.Empty;
            diagCodeLibId1 = string.Empty;
            diagCodeLibId2 = string.Empty;
            diagCodeLibId3 = string.Empty;
            diagCodeLibId4 = string.Empty;
            pos = string.Empty;
            serviceNote = string.Empty;
            units = string.Empty;
            unitPrice = string.Empty;
            amount = string.Empty;
            suppressBilling = string.Empty;
            tooth = string.Empty;
            surface = string.Empty;
            quadrant = string.Empty;
            encTypeBillable = string.Empty;
            simException = string.Empty;
            revenueCode = string.Empty;
            payerId = string.Empty;
            midLevelId = string.Empty;
            batchInfo = string.Empty;
            transactionId = string.Empty;
            userId = 0;
            surfaceDesc = string.Empty;
            narrative = string.Empty;
            closingDate = string.Empty;
            endDateOfService = string.Empty;
            serviceItemGroupName = string.Empty;
            referringProviderId = string.Empty;
            paymentMethod = string.Empty;
            facilityLocationId = string.Empty;
            startTime = string.Empty;
            stopTime = string.Empty;
            patRespInd = string.Empty;
        }

        /// <summary>
        /// Sets connection settings only on this wrapper's business model. TaskAction keeps its own
        /// and needs its own Initialize call.
        /// </summary>
        public void Initialize(string dsn, string dbUser, string dbPassword)
        {
            bizModelInstance.DSN = dsn;
            bizModelInstance.DBUser = dbUser;
            bizModelInstance.DBPassword = dbPassword;
        }

        /// <summary>
        /// Returns true unless a delete is missing an identifier. For ppcDelete, all five of
        /// EnterpriseId, PracticeId, PersonId, EncId and UniqId must be non-empty. For example, a
        /// blank UniqId returns false at the fifth check. Insert and update pass with no checks.
        /// The default branch is reached only by a value outside the three named members.
        /// </summary>
        private bool VerifyData(PatProcChargeType eType)
        {
            bool rc = true;

            switch (eType)
            {
                case PatProcChargeType.ppcDelete:
                    if (EnterpriseId.Length < 1)
                        return (false);
                    if (PracticeId.Length < 1)
                        return (false);
                    if (PersonId.Length < 1)
                        return (false);
                    if (EncId.Length < 1)
                        return (false);
                    if (UniqId.Length < 1)
                        return (false);
                    break;
                case PatProcChargeType.ppcInsert:
                    break;
                case PatProcChargeType.ppcUpdate:
                    break;
                default:
                    rc = false;
                    break;
            }

            return (rc);
        }

        /// <summary>
        /// Sends the charge through ProcessEPMEMRProcedure as an insert when insert is true and as
        /// an update otherwise. It fills in default quantities, copies the wrapper fields onto the
        /// shared objects, and throws AckErrorException on any result other than MITAREX_OK.
        /// </summary>
        public void Save(bool insert)
        {
            // ppcInsert is passed for both inserts and updates. VerifyData returns true for it, so
            // no field is required and Save never returns early here.
            if (VerifyData(PatProcChargeType.ppcInsert) == false)
                return;

            // These defaults are written back through the properties, so they persist on the
            // instance after Save. For example, with Units, UnitPrice and Amount all empty, they
            // become "1", "0" and "0" and are sent that way. A later CreateTransFromCoPay would
            // then pass "0" as CoPayAmt.
            if (Units.Length == 0)
                Units = "1";

            if (UnitPrice.Length == 0)
                UnitPrice = "0";

            if (Amount.Length == 0)
                Amount = "0";

            // Business model context for the call. SourceApp marks the request as coming from the
            // interface source application, the same as in CreateTransFromCoPay and Delete.
            bizModelInstance.EnterpriseID = EnterpriseId;
            bizModelInstance.PracticeID = PracticeId;
            bizModelInstance.PersonID = PersonId;
            bizModelInstance.User = UserId;
            bizModelInstance.SourceApp = Misc.SourceApplication.SourceApplication_Interface;

            // Every charge field is copied on each Save. This overwrites anything a previous
            // Delete or CreateTransFromCoPay left on patProcInstance. DateResolved, ClosingDate,
            // EndDateOfService, ServiceItemGroupName, TransactionId and FacilityLocationId are not
            // copied.
            patProcInstance.EnterpriseID = EnterpriseId;
            patProcInstance.PracticeID = PracticeId;
            patProcInstance.PersonID = PersonId;
            patProcInstance.EncID = EncId;
            patProcInstance.ProviderID = ProviderId;
            patProcInstance.LocationID = LocationId;
            patProcInstance.ServiceItemID = ServiceItemId;
            patProcInstance.StartTime = this.startTime ;
            patProcInstance.StopTime = this.stopTime ;
            patProcInstance.PatRespInd = this.patRespInd ;
            patProcInstance.ServiceItemDesc = ServiceItemDescription;
            patProcInstance.ServiceItemLibID = ServiceItemLibId;
            patProcInstance.ServiceDate = ServiceDate;
            patProcInstance.ReferringProviderID = ReferringProviderId;
            patProcInstance.ModifierID1 = Mod1;
            patProcInstance.ModifierID2 = Mod2;
            patProcInstance.ModifierID3 = Mod3;
            patProcInstance.ModifierID4 = Mod4;
            patProcInstance.DiagnosisCodeID1 = Diag1;
            patProcInstance.DiagnosisCodeID2 = Diag2;
            patProcInstance.DiagnosisCodeID3 = Diag3;
            patProcInstance.DiagnosisCodeID4 = Diag4;
            patProcInstance.DiagnosisCodeLibID1 = DiagCodeLibId1;
            patProcInstance.DiagnosisCodeLibID2 = DiagCodeLibId2;
            patProcInstance.DiagnosisCodeLibID3 = DiagCodeLibId3;
            patProcInstance.DiagnosisCodeLibID4 = DiagCodeLibId4;
            patProcInstance.PlaceOfService = POS;
            patProcInstance.Note = ServiceNote;
            patProcInstance.Units = Units;
            patProcInstance.UnitPrice = UnitPrice;
            patProcInstance.Amount = Amount;
            patProcInstance.SuppressBilling = SuppressBilling;
            patProcInstance.Tooth = Tooth;
            patProcInstance.Surface = Surface;
            patProcInstance.Quadrant = Quadrant;
            patProcInstance.EncTypeBillable = EncTypeBillable;
            patProcInstance.PayerID = PayerId;
            // The insert flag is the only thing that separates an insert from an update. UniqId is
            // sent either way.
            if (insert)
                patProcInstance.Action = MITAREXBizModel.ActionModes.AM_INSERT;
            else
                patProcInstance.Action = MITAREXBizModel.ActionModes.AM_UPDATE;
            patProcInstance.UniqID = UniqId;
            patProcInstance.CPT4CodeID = CPT4;
            patProcInstance.SIMException = SimException;
            patProcInstance.RevenueCode = RevenueCode;
            patProcInstance.MidLevelID = MidLevelId;
            patProcInstance.BatchInfo = BatchInfo;
            patProcInstance.Narrative = Narrative;
            patProcInstance.SurfaceDescription = SurfaceDesc;

            // The procedure is attached only after all its fields are set. The same Prompt and
            // SuppressAlerts settings are applied before every business model call made by Save,
            // Delete and CreateTransFromCoPay.
            bizModelInstance.PatProc = patProcInstance;
            bizModelInstance.Prompt = false;
            bizModelInstance.SuppressAlerts = true;

            // Only MITAREX_OK counts as success; any other code becomes an exception, and a null
            // error message is shown as empty text.
            MITAREXBusinessEnums.ReturnCodeConstants enmResult = bizModelInstance.ProcessEPMEMRProcedure();
            if (enmResult != MITAREXBusinessEnums.ReturnCodeConstants.MITAREX_OK)
            {
                string errMsg = bizModelInstance.ErrorMessage;
                // For example, a failing call produces text such as "Method
                // 'ProcessEPMEMRProcedure' returned with code '<code>', expected 'MITAREX_OK'.
                // Error: '<message>'", which becomes the exception message.
                string details = string.Format(
                        "Method '{0}' returned with code '{1}', expected '{2}'. Error: '{3}'",
                        "ProcessEPMEMRProcedure",
                        enmResult.ToString(),
                        MITAREXBusinessEnums.ReturnCodeConstants.MITAREX_OK.ToString(),
                        (errMsg == null) ? "" : errMsg
                        );
                throw new AckErrorException(details);
            }
        }

        /// <summary>
        /// Records a copay against an existing charge when UniqId is 36 characters long. Otherwise
        /// it creates an unapplied interface transaction. It does no VerifyData check and applies
        /// no Amount default. An empty Amount is passed as CoPayAmt unless an earlier Save set it
        /// to "0".
        /// </summary>
        public void CreateTransFromCoPay()
        {
            bool isUpdateCoPay = false;

            bizModelInstance.EnterpriseID = EnterpriseId;
            bizModelInstance.PracticeID = PracticeId;
            bizModelInstance.PersonID = PersonId;
            bizModelInstance.User = UserId;
            bizModelInstance.SourceApp = Misc.SourceApplication.SourceApplication_Interface;

            // Only the four identifiers are refreshed on patProcInstance here. Charge fields left
            // by a previous Save on the same instance are still attached when PatProc is assigned.
            patProcInstance.EnterpriseID = EnterpriseId;
            patProcInstance.PracticeID = PracticeId;
            patProcInstance.PersonID = PersonId;
            patProcInstance.EncID = EncId;

            // The length test decides the path. For example, UniqId "" leaves isUpdateCoPay false
            // and ChargeID unset, so CreateInterfaceUnappliedTrans runs. A null uniqId throws
            // here.
            if (this.uniqId.Length == 36)
            {
                bizModelInstance.ChargeID = UniqId;
                isUpdateCoPay = true;
            }

            bizModelInstance.CoPayAmt = Amount;
            bizModelInstance.EncID = EncId;
            bizModelInstance.PatProc = patProcInstance;
            bizModelInstance.Prompt = false;
            bizModelInstance.SuppressAlerts = true;
            // A payment method is only passed through when it is 36 characters long. Otherwise
            // TransCodeID is cleared.
            if (this.paymentMethod.Length == 36)
                bizModelInstance.TransCodeID = this.paymentMethod;
            else
                bizModelInstance.TransCodeID = string.Empty;

            if (isUpdateCoPay)
                bizModelInstance.CreateTransFromCoPay();
            else
                bizModelInstance.CreateInterfaceUnappliedTrans();

            // Success is judged by ErrorMessage rather than a return code. Any non-null message,
            // even an empty one, raises AckErrorException after the transaction call has already
            // run.
            string errMsg = bizModelInstance.ErrorMessage;
            if (errMsg != null)
                throw new AckErrorException(errMsg);
        }

        /// <summary>
        /// Asks the business model whether the place of service, location and facility location
        /// count as a facility. The method sets no enterprise, practice or user context itself, so
        /// the business model keeps whatever earlier calls set. The initial true is always replaced
        /// by the call's result, which is returned only when ErrorMessage is null.
        /// </summary>
        public bool GetPlaceOfServiceFacilityInd()
        {
            bool isFacility = true;

            isFacility = bizModelInstance.GetPlaceOfServiceFacilityInd(
                                                this.pos,
                                                this.locationId,
                                                this.facilityLocationId
                                                );

            string errMsg = bizModelInstance.ErrorMessage;
            if (errMsg != null)
                throw new AckErrorException(errMsg);

            return isFacility;
        }

        /// <summary>
        /// Deletes the charge identified by UniqId within the enterprise, practice, person and
        /// encounter. If any of those five values is empty, VerifyData fails and the method returns
        /// silently, with no exception and no call to the business model.
        /// </summary>
        public void Delete()
        {
            if (VerifyData(PatProcChargeType.ppcDelete) == false)
                return;

            bizModelInstance.EnterpriseID = EnterpriseId;
            bizModelInstance.PracticeID = PracticeId;
            bizModelInstance.PersonID = PersonId;
            bizModelInstance.User = UserId;
            bizModelInstance.SourceApp = Misc.SourceApplication.SourceApplication_Interface;
            bizModelInstance.EncID = EncId;

            // Only identity fields and the delete action are set here. The other procedure fields
            // keep values from any earlier Save on this instance while the delete is processed.
            patProcInstance.EnterpriseID = EnterpriseId;
            patProcInstance.PracticeID = PracticeId;
            patProcInstance.PersonID = PersonId;
            patProcInstance.EncID = EncId;
            patProcInstance.Action = MITAREXBizModel.ActionModes.AM_DELETE;
            patProcInstance.UniqID = UniqId;

            bizModelInstance.PatProc = patProcInstance;
            bizModelInstance.Prompt = false;
            bizModelInstance.SuppressAlerts = true;

            // Handled the same way as in Save: any code other than MITAREX_OK becomes an
            // AckErrorException whose message carries the code and the business model's error
            // text.
            MITAREXBusinessEnums.ReturnCodeConstants enmResult = bizModelInstance.ProcessEPMEMRProcedure();
            if (enmResult != MITAREXBusinessEnums.ReturnCodeConstants.MITAREX_OK)
            {
                string errMsg = bizModelInstance.ErrorMessage;
                string details = string.Format(
                        "Method '{0}' returned with code '{1}', expected '{2}'. Error: '{3}'",
                        "ProcessEPMEMRProcedure",
                        enmResult.ToString(),
                        MITAREXBusinessEnums.ReturnCodeConstants.MITAREX_OK.ToString(),
                        (errMsg == null) ? "" : errMsg
                        );
                throw new AckErrorException(details);
            }
        }

        /// <summary>
        /// Looks up exception data for the service item, location, provider, service date and
        /// payer. When GetSimExc returns true, it overwrites all six ref arguments. When it returns
        /// false, they keep the values the caller passed in, so callers should set defaults first.
        /// ErrorMessage is not checked, and this method throws no AckErrorException of its own.
        /// </summary>
        public void GetSIMExceptionData(
                ref string sAmount,
                ref string sPOS,
                ref string sMod1,
                ref string sMod2,
                ref string sRevenueCode,
                ref string sSIMExceptionId)
        {
            bizModelInstance.EnterpriseID = EnterpriseId;
            bizModelInstance.PracticeID = PracticeId;
            bizModelInstance.PersonID = PersonId;
            bizModelInstance.User = UserId;

            epmExceptionInstance.ServiceItemID = ServiceItemId;
            epmExceptionInstance.LocationID = LocationId;
            epmExceptionInstance.ProviderID = ProviderId;
            epmExceptionInstance.BeginServiceDate = ServiceDate;
            epmExceptionInstance.PayerID = PayerId;

            // EncID is set on the business model only. epmExceptionInstance takes its criteria
            // from the five fields above.
            bizModelInstance.EncID = EncId;
            bizModelInstance.Exception = epmExceptionInstance;

            if (bizModelInstance.GetSimExc())
            {
                // Amount is converted to text with ToString, so its format follows that type's
                // default formatting for the current culture. The other five values are copied as
                // they are.
                sAmount = epmExceptionInstance.Amount.ToString();
                sPOS = epmExceptionInstance.PlaceOfService;
                sMod1 = epmExceptionInstance.Modifier1;
                sMod2 = epmExceptionInstance.Modifier2;
                sRevenueCode = epmExceptionInstance.RevenueCode;
                sSIMExceptionId = epmExceptionInstance.ExceptionID;
            }
        }
    }
}
