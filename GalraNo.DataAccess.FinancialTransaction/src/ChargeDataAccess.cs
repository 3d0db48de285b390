/*
 * Reads and writes rows of the charges table, and of the related tax_rate_log, claim_charges,
 * trans_detail, patient_encounter and invoice tables, with parameterized SQL. Every public
 * operation uses the same switch on the optional injected DatabaseClient. When it is null, the
 * operation creates its own DatabaseClient on InstanceMgr.ProcessInstance and disposes it at the
 * end. When it is set, the operation runs on that shared client, which this class never disposes.
 * Writes turn ChargeData properties into parameters, sending booleans as 'Y' or 'N' and most dates
 * through Utilities.FormatDateToString, and reads map rows back through FromReader. Only
 * UpdateChargeAmounts and DeleteChargeTaxesByLineItem begin a transaction of their own, and only
 * when they also created the client.
 */
#region UsingDirectives

using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using GalraNo.Core;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;
using DbDataTypes = GalraNo.Data.DBCommand.DbDataTypes;

#endregion

namespace GalraNo.DataAccess.FinancialTransaction
{
    /// <summary>
    /// Charge Data Access
    /// </summary>
    public class ChargeDataAccess : IChargeDataAccess
    {
        #region Private Variables

        /// <summary>
        /// Database Client
        /// </summary>
        private DatabaseClient _dbClient;

        #endregion

        #region Constructor

        /// <summary>
        /// Charge Data Access constructor
        /// </summary>
        public ChargeDataAccess()
        {
        }

        /// <summary>
        /// Charge Data Access constructor
        /// </summary>
        public ChargeDataAccess(DatabaseClient dbClient)
        {
            // Stores the caller's client, which every method then uses instead of creating its
            // own. Nothing in this class disposes it, so the caller keeps ownership of its
            // lifetime and of any transaction around these calls. The parameterless constructor
            // leaves this field null, which selects the create, use and dispose path in each
            // method.
            _dbClient = dbClient;
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Method to Add the Charge Data
        /// </summary>
        /// <param name="chargeData">chargeData</param>
        public void Add(ChargeData chargeData)
        {
            //Insert query
            const string InsertQuery = @"INSERT INTO charges
                        (enterprise_id,practice_id,emr_uniq_id,line_item_ctl,charge_id,
                        person_id,source_id,source_type,location_id,service_item_lib_id,
                        service_item_id,cob1_amt,cob2_amt,cob3_amt,pat_amt,amt,quantity,
                        unit_price,override_ind,begin_date_of_service,end_date_of_service,
                        modifier_1,modifier_2,modifier_3,modifier_4,status,rendering_id,
                        midlevel_id,cpt4_code_id,place_of_service,icd9cm_code_id,icd9cm_code_id_2,
                        icd9cm_code_id_3,icd9cm_code_id_4,icd9cm_code_desc,icd9cm_code_desc_2,
                        icd9cm_code_desc_3,icd9cm_code_desc_4,invoice_desc_1,invoice_desc_2,
                        zero_bal_date,proc_claim_cob1_ind,proc_claim_cob2_ind,proc_claim_cob3_ind,
                        pat_bal_increase_date,closing_date,seq_nbr,revenue_code,narrative,link_id,
                        exception_origin,external_id,batch_info,override_closing_date,revenue_description,
                        value_code,occur_code,nyhcra_surcharge_action_ind,sliding_fee_action_ind,
                        resubmission_reference_nbr,resubmission_cob,tooth,surface_description,
                        surface,quadrant,form,start_time,stop_time,total_time,base_unit,
                        alt_code,referring_name,referring_id,transfer_nonpar_patpmt_ind,
                        transfer_nonpar_bal_ind,anesthesia_billing_ind,sim_dept_id,note,
                        create_timestamp,created_by,modify_timestamp,modified_by,
                        outsource_ind,outsource_agency_id,outsource_date,enc_rate_ind,
                        custom_dunning_msg,statement_aging_date,create_timestamp_tz,
                        modify_timestamp_tz,batch_post_dunning_msg_id,optik_order_id,
                        credit_date,anesthesia_units,user_defined1_amt,user_defined2_amt,                                                	     
                        rx_on_file_ind,parent_tax_link_id,user_defined1_unit_price,user_defined2_unit_price,user_defined1_override_ind,user_defined2_override_ind) 
                        VALUES
                        (@Enterpriseid, @PracticeId, @EmrUniqId, @LineItemCtl, @ChargeId,
                        @PersonId, @SourceId, @SourceType, @LocationId, @ServiceItemLibId, 
                        @ServiceItemId, @Cob1Amt, @Cob2Amt, @Cob3Amt, @PatAmt, @Amt, @Quantity, 
                        @UnitPrice, @OverrideInd, @BeginDateOfService, @EndDateOfService,
                        @Modifier1, @Modifier2, @Modifier3, @Modifier4, @Status, @RenderingId,
                        @MidlevelId, @Cpt4CodeId, @PlaceOfService, @Icd9cmCodeId, @Icd9cmCode2Id,
                        @Icd9cmCode3Id, @Icd9cmCode4Id, @Icd9cmCodeDesc, @Icd9cmCode2Desc,
                        @Icd9cmCode3Desc, @Icd9cmCode4Desc, @InvoiceDesc, @Invoice2Desc,
                        @ZeroBalDate, @ProcClaimCob1Ind, @ProcClaimCob2Ind, @ProcClaimCob3Ind,
                        @PatBalIncreaseDate, @ClosingDate, @SeqNbr, @RevenueCode, @Narrative, @LinkId, 
                        @ExceptionOrigin, @ExternalId, @BatchInfo, @OverrideClosingDate, @RevenueDescription,
                        @ValueCode, @OccurCode, @NyhcraSurchargeActionInd, @SlidingFeeActionInd,
                        @ResubmissionReferenceNbr, @ResubmissionCob, @Tooth, @DescriptionSurface,                         
                        @Surface, @Quadrant, @Form, @StartTime, @StopTime, @TotalTime, @BaseUnit,                                                
                        @AltCode, @ReferringName, @ReferringId, @TransferNonparPatpmtInd,
                        @TransferNonparBalInd, @AnesthesiaBillingInd, @SimDeptId, @Note,
                        @CreateTimestamp, @CreatedBy, @ModifyTimestamp, @ModifiedBy,
                        @OutsourceInd, @OutsourceAgencyId, @OutsourceDate, @EncRateInd,
                        @CustomDunningMsg, @StatementAgingDate, @CreateTzTimestamp,
                        @ModifyTzTimestamp, @BatchPostDunningMsgId, @OptikOrderId,
                        @CreditDate, @AnesthesiaUnits, @UserDefined1Amt, @UserDefined2Amt,
                        @RxOnFileInd, @ParentTaxLinkId,@UserDefinedUnitPrice1,@UserDefinedUnitPrice2,@UserDefinedOverride1,@UserDefinedOverride2)";
            // Parameter names here must match the placeholders in InsertQuery. The column list and
            // the VALUES list pair up by position, so a new column needs an entry at the same
            // place in both lists and a parameter here. Some names do not mirror their column:
            // @Icd9cmCode2Id fills icd9cm_code_id_2, @InvoiceDesc fills invoice_desc_1,
            // @DescriptionSurface fills surface_description and @CreateTzTimestamp fills
            // create_timestamp_tz. The charge id comes from chargeData and is not generated here.
            // Both the create and the modify timestamps take DateTime.Now, evaluated separately at
            // call time, rather than any value from chargeData.
            var listParam = new List<SmartParam>
            {
                new SmartParam("@Enterpriseid", chargeData.EnterpriseId, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@PracticeId", chargeData.PracticeId, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@EmrUniqId", chargeData.EmrUniqId, DbDataTypes.NGUniqueId, ParameterDirection.Input ),
                new SmartParam("@LineItemCtl", chargeData.LineItemCtl, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@ChargeId", chargeData.ChargeId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@PersonId", chargeData.PersonId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@SourceId", chargeData.SourceId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@SourceType", chargeData.SourceType, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@LocationId", chargeData.LocationId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@ServiceItemLibId", chargeData.ServiceItemLibraryId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@ServiceItemId", chargeData.ServiceItemId, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Cob1Amt", chargeData.Cob1Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Cob2Amt", chargeData.Cob2Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Cob3Amt", chargeData.Cob3Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@PatAmt", chargeData.PatientAmt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Amt", chargeData.Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Quantity", chargeData.Quantity, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UnitPrice", chargeData.UnitPrice, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@OverrideInd", chargeData.OverrideIndicator?'Y':'N', DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@BeginDateOfService", Utilities.FormatDateToString(chargeData.BeginDateOfService), DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@EndDateOfService", Utilities.FormatDateToString(chargeData.EndDateOfService), DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Modifier1", chargeData.Modifier1, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@Modifier2", chargeData.Modifier2, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@Modifier3", chargeData.Modifier3, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@Modifier4", chargeData.Modifier4, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@Status", chargeData.Status, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@RenderingId", chargeData.RenderingId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@MidlevelId", chargeData.MidlevelId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@Cpt4CodeId", chargeData.Cpt4CodeId, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@PlaceOfService", chargeData.PlaceOfService, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@Icd9cmCodeId", chargeData.Icd9cmCodeId, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Icd9cmCode2Id", chargeData.Icd9cmCodeId2, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Icd9cmCode3Id", chargeData.Icd9cmCodeId3, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Icd9cmCode4Id", chargeData.Icd9cmCodeId4, DbDataTypes.NGString, ParameterDirection.Input ),
                new SmartParam("@Icd9cmCodeDesc", chargeData.Icd9cmCodeDesc, DbDataTypes.NGString ),
                new SmartParam("@Icd9cmCode2Desc", chargeData.Icd9cmCodeDesc2, DbDataTypes.NGString ),
                new SmartParam("@Icd9cmCode3Desc", chargeData.Icd9cmCodeDesc3, DbDataTypes.NGString ),
                new SmartParam("@Icd9cmCode4Desc", chargeData.Icd9cmCodeDesc4, DbDataTypes.NGString ),
                new SmartParam("@InvoiceDesc", chargeData.InvoiceDesc1, DbDataTypes.NGString ),
                new SmartParam("@Invoice2Desc", chargeData.InvoiceDesc2, DbDataTypes.NGString ),
                new SmartParam("@ZeroBalDate", Utilities.FormatDateToString(chargeData.ZeroBalanceDate), DbDataTypes.NGString ),
                new SmartParam("@ProcClaimCob1Ind", chargeData.ProcClaimCob1Indicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@ProcClaimCob2Ind", chargeData.ProcClaimCob2Indicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@ProcClaimCob3Ind", chargeData.ProcClaimCob3Indicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@PatBalIncreaseDate", Utilities.FormatDateToString(chargeData.PatientBalanceIncreaseDate), DbDataTypes.NGString ),
                new SmartParam("@ClosingDate", Utilities.FormatDateToString(chargeData.ClosingDate), DbDataTypes.NGString ),
                new SmartParam("@SeqNbr", chargeData.SeqNumber, DbDataTypes.NGSmallInt   ),
                new SmartParam("@RevenueCode", chargeData.RevenueCode, DbDataTypes.NGString ),
                new SmartParam("@Narrative", chargeData.Narrative, DbDataTypes.NGString ),
                new SmartParam("@LinkId", chargeData.LinkId, DbDataTypes.NGUniqueId ),
                new SmartParam("@ExceptionOrigin", chargeData.ExceptionOrigin, DbDataTypes.NGString ),
                new SmartParam("@ExternalId", chargeData.ExternalId, DbDataTypes.NGString ),
                new SmartParam("@BatchInfo", chargeData.BatchInfo, DbDataTypes.NGString ),
                new SmartParam("@OverrideClosingDate", Utilities.FormatDateToString(chargeData.OverrideClosingDate), DbDataTypes.NGString ),
                new SmartParam("@RevenueDescription", chargeData.RevenueDescription, DbDataTypes.NGString ),
                new SmartParam("@ValueCode", chargeData.ValueCode, DbDataTypes.NGChar ),
                new SmartParam("@OccurCode", chargeData.OccurCode, DbDataTypes.NGChar ),
                new SmartParam("@NyhcraSurchargeActionInd", chargeData.NyhcraSurchargeActionIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@SlidingFeeActionInd", chargeData.SlidingFeeActionIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@ResubmissionReferenceNbr", chargeData.ResubmissionReferenceNumber, DbDataTypes.NGString ),
                new SmartParam("@ResubmissionCob", chargeData.ResubmissionCob, DbDataTypes.NGInteger ),
                new SmartParam("@Tooth", chargeData.Tooth, DbDataTypes.NGChar ),
                new SmartParam("@DescriptionSurface", chargeData.SurfaceDescription, DbDataTypes.NGString ),
                new SmartParam("@Surface", chargeData.Surface, DbDataTypes.NGString ),
                new SmartParam("@Quadrant", chargeData.Quadrant, DbDataTypes.NGChar ),
                new SmartParam("@Form", chargeData.Form, DbDataTypes.NGChar ),
                new SmartParam("@StartTime", chargeData.StartTime, DbDataTypes.NGChar ),
                new SmartParam("@StopTime", chargeData.StopTime, DbDataTypes.NGChar ),
                new SmartParam("@TotalTime", chargeData.TotalTime, DbDataTypes.NGChar ),
                new SmartParam("@BaseUnit", chargeData.BaseUnit, DbDataTypes.NGInteger ),
                new SmartParam("@AltCode", chargeData.AltCode, DbDataTypes.NGString ),
                new SmartParam("@ReferringName", chargeData.ReferringName, DbDataTypes.NGString),
                new SmartParam("@ReferringId", chargeData.ReferringId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@TransferNonparPatpmtInd", chargeData.TransferNonparPatpmtIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@TransferNonparBalInd", chargeData.TransferNonparBalanceIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@AnesthesiaBillingInd", chargeData.AnesthesiaBillingIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@SimDeptId", chargeData.SimDeptId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@Note", chargeData.Note, DbDataTypes.NGString),
                new SmartParam("@CreateTimestamp", DateTime.Now),
                new SmartParam("@CreatedBy", chargeData.CreatedBy, DbDataTypes.NGInteger),
                new SmartParam("@ModifyTimestamp", DateTime.Now),
                new SmartParam("@ModifiedBy", chargeData.ModifiedBy, DbDataTypes.NGInteger),
                new SmartParam("@OutsourceInd", chargeData.OutsourceIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@OutsourceAgencyId", chargeData.OutsourceAgencyId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@OutsourceDate",Utilities.FormatDateToString(chargeData.OutsourceDate), DbDataTypes.NGString, ParameterDirection.Input),
                new SmartParam("@EncRateInd", chargeData.EncounterRateIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@CustomDunningMsg", chargeData.CustomDunningMessage, DbDataTypes.NGString),
                new SmartParam("@StatementAgingDate", Utilities.FormatDateToString(chargeData.StatementAgingDate), DbDataTypes.NGString),
                new SmartParam("@CreateTzTimestamp", chargeData.CreateTimestampTz, DbDataTypes.NGTime),
                new SmartParam("@ModifyTzTimestamp", chargeData.ModifyTimestampTz, DbDataTypes.NGTime),
                new SmartParam("@BatchPostDunningMsgId", chargeData.BatchPostDunningMessageId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@OptikOrderId", chargeData.OptikOrderId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@CreditDate",Utilities.FormatDateToString(chargeData.CreditDate),DbDataTypes.NGString, ParameterDirection.Input),
                new SmartParam("@AnesthesiaUnits", chargeData.AnesthesiaUnits, DbDataTypes.NGInteger, ParameterDirection.Input),                                                
                new SmartParam("@UserDefined1Amt",  chargeData.UserDefinedAmt1 , DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UserDefined2Amt", chargeData.UserDefinedAmt2, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@RxOnFileInd", chargeData.RxOnFile?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@ParentTaxLinkId", chargeData.ParentTaxLinkId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@UserDefinedUnitPrice1",  chargeData.UserDefinedUnitPrice1 , DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UserDefinedUnitPrice2", chargeData.UserDefinedUnitPrice2, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UserDefinedOverride1", chargeData.UserDefinedOverride1?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@UserDefinedOverride2", chargeData.UserDefinedOverride2?'Y':'N', DbDataTypes.NGChar)

            };

            //Insert record into the table
            ExecuteNonQuery(InsertQuery, listParam.ToArray());

        }

        /// <summary>
        /// Method to update the charge data
        /// </summary>
        /// <param name="chargeData">chargeData</param>
        public void Update(ChargeData chargeData)
        {
            // The existence check and the UPDATE are two separate calls, and when no client was
            // injected each creates its own DatabaseClient. A charge id with no row stops the
            // method with a plain Exception that names the id, so the UPDATE is never sent for it.
            if (!ChargeExists(chargeData.ChargeId))
            {
                throw new Exception(string.Format("The charges data access layer could not update the charges table, because the specified charge id was not found in the charges table. Charge Id = {0}", chargeData.ChargeId));
            }
            // Every column that Add writes is set here except three. charge_id is the WHERE key,
            // and create_timestamp and created_by are left out, so a row's creation stamp survives
            // updates while modify_timestamp is reset to the current time. The whole row is
            // overwritten from chargeData, so null or default properties on the object passed in
            // replace the stored values rather than leaving them as they were.
            const string UpdateQuery = @"UPDATE charges SET enterprise_id=@Enterpriseid, practice_id=@PracticeId,
                        emr_uniq_id=@EmrUniqId, line_item_ctl=@LineItemCtl,
                        person_id=@PersonId, source_id=@SourceId, source_type=@SourceType,
                        location_id=@LocationId, service_item_lib_id=@ServiceItemLibId,
                        service_item_id=@ServiceItemId, cob1_amt=@Cob1Amt, cob2_amt=@Cob2Amt,
                        cob3_amt=@Cob3Amt, pat_amt=@PatAmt, amt=@Amt, quantity=@Quantity,
                        unit_price=@UnitPrice, override_ind=@OverrideInd,  
                        begin_date_of_service=@BeginDateOfService, end_date_of_service=@EndDateOfService,
                        modifier_1=@Modifier1, modifier_2=@Modifier2, modifier_3=@Modifier3, 
                        modifier_4=@Modifier4, status=@Status, rendering_id=@RenderingId,
                        midlevel_id=@MidlevelId, cpt4_code_id=@Cpt4CodeId, place_of_service=@PlaceOfService,
                        icd9cm_code_id=@Icd9cmCodeId, icd9cm_code_id_2=@Icd9cmCode2Id,
                        icd9cm_code_id_3=@Icd9cmCode3Id, icd9cm_code_id_4=@Icd9cmCode4Id, 
                        icd9cm_code_desc=@Icd9cmCodeDesc, icd9cm_code_desc_2=@Icd9cmCode2Desc,
                        icd9cm_code_desc_3=@Icd9cmCode3Desc, icd9cm_code_desc_4=@Icd9cmCode4Desc,
                        invoice_desc_1=@InvoiceDesc, invoice_desc_2=@Invoice2Desc,
                        zero_bal_date=@ZeroBalDate, proc_claim_cob1_ind=@ProcClaimCob1Ind,
                        proc_claim_cob2_ind=@ProcClaimCob2Ind, proc_claim_cob3_ind=@ProcClaimCob3Ind,
                        pat_bal_increase_date=@PatBalIncreaseDate, closing_date=@ClosingDate,
                        seq_nbr=@SeqNbr, revenue_code=@RevenueCode, narrative=@Narrative,
                        link_id=@LinkId, exception_origin=@ExceptionOrigin, external_id=@ExternalId,
                        batch_info=@BatchInfo, override_closing_date=@OverrideClosingDate, 
                        revenue_description=@RevenueDescription, value_code=@ValueCode, 
                        occur_code=@OccurCode, nyhcra_surcharge_action_ind=@NyhcraSurchargeActionInd,
                        sliding_fee_action_ind=@SlidingFeeActionInd, resubmission_reference_nbr=@ResubmissionReferenceNbr,
                        resubmission_cob=@ResubmissionCob, tooth=@Tooth, surface_description=@DescriptionSurface,
                        surface=@Surface, quadrant=@Quadrant, form=@Form, start_time=@StartTime,
                        stop_time=@StopTime, total_time=@TotalTime, base_unit=@BaseUnit,
                        alt_code=@AltCode, referring_name=@ReferringName, referring_id=@ReferringId,
                        transfer_nonpar_patpmt_ind=@TransferNonparPatpmtInd, transfer_nonpar_bal_ind=@TransferNonparBalInd,
                        anesthesia_billing_ind=@AnesthesiaBillingInd, sim_dept_id=@SimDeptId, note=@Note,
                        modify_timestamp=@ModifyTimestamp, modified_by=@ModifiedBy, outsource_ind=@OutsourceInd,
                        outsource_agency_id=@OutsourceAgencyId, outsource_date=@OutsourceDate, enc_rate_ind=@EncRateInd,
                        custom_dunning_msg=@CustomDunningMsg, statement_aging_date=@StatementAgingDate, 
                        create_timestamp_tz=@CreateTzTimestamp, modify_timestamp_tz=@ModifyTzTimestamp,
                        batch_post_dunning_msg_id=@BatchPostDunningMsgId, optik_order_id=@OptikOrderId,
                        credit_date=@CreditDate, anesthesia_units=@AnesthesiaUnits, user_defined1_amt=@UserDefined1Amt,
                        user_defined2_amt=@UserDefined2Amt, rx_on_file_ind=@RxOnFileInd, parent_tax_link_id=@ParentTaxLinkId,
                        user_defined1_unit_price = @UserDefinedUnitPrice1,user_defined2_unit_price=@UserDefinedUnitPrice2,user_defined1_override_ind=@UserDefinedOverride1,user_defined2_override_ind=@UserDefinedOverride2
                        WHERE charge_id= @ChargeId";
            // Uses the same mapping as Add, with @ChargeId now feeding the WHERE clause. The
            // 'Y'/'N' and date conversions match those in Add, so a charge reads back the same way
            // through FromReader whichever of the two methods wrote it. A change to one of these
            // conversions has to be made in both lists to keep that true.
            var listParam = new List<SmartParam>
            {
                new SmartParam("@Enterpriseid", chargeData.EnterpriseId, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@PracticeId", chargeData.PracticeId, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@EmrUniqId", chargeData.EmrUniqId, DbDataTypes.NGUniqueId, ParameterDirection.Input ),
                new SmartParam("@LineItemCtl", chargeData.LineItemCtl, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@PersonId", chargeData.PersonId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@SourceId", chargeData.SourceId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@SourceType", chargeData.SourceType, DbDataTypes.NGChar, ParameterDirection.Input ),
                new SmartParam("@LocationId", chargeData.LocationId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@ServiceItemLibId", chargeData.ServiceItemLibraryId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@ServiceItemId", chargeData.ServiceItemId, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Cob1Amt", chargeData.Cob1Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Cob2Amt", chargeData.Cob2Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Cob3Amt", chargeData.Cob3Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@PatAmt", chargeData.PatientAmt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Amt", chargeData.Amt, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@Quantity", chargeData.Quantity, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UnitPrice", chargeData.UnitPrice, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@OverrideInd", chargeData.OverrideIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@BeginDateOfService", Utilities.FormatDateToString(chargeData.BeginDateOfService), DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@EndDateOfService", Utilities.FormatDateToString(chargeData.EndDateOfService), DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Modifier1", chargeData.Modifier1, DbDataTypes.NGChar),
                new SmartParam("@Modifier2", chargeData.Modifier2, DbDataTypes.NGChar),
                new SmartParam("@Modifier3", chargeData.Modifier3, DbDataTypes.NGChar),
                new SmartParam("@Modifier4", chargeData.Modifier4, DbDataTypes.NGChar),
                new SmartParam("@Status", chargeData.Status, DbDataTypes.NGChar),
                new SmartParam("@RenderingId", chargeData.RenderingId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@MidlevelId", chargeData.MidlevelId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@Cpt4CodeId", chargeData.Cpt4CodeId, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@PlaceOfService", chargeData.PlaceOfService, DbDataTypes.NGChar),
                new SmartParam("@Icd9cmCodeId", chargeData.Icd9cmCodeId, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Icd9cmCode2Id", chargeData.Icd9cmCodeId2, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Icd9cmCode3Id", chargeData.Icd9cmCodeId3, DbDataTypes.NGString, ParameterDirection.Input  ),
                new SmartParam("@Icd9cmCode4Id", chargeData.Icd9cmCodeId4, DbDataTypes.NGString),
                new SmartParam("@Icd9cmCodeDesc", chargeData.Icd9cmCodeDesc, DbDataTypes.NGString),
                new SmartParam("@Icd9cmCode2Desc", chargeData.Icd9cmCodeDesc2, DbDataTypes.NGString),
                new SmartParam("@Icd9cmCode3Desc", chargeData.Icd9cmCodeDesc3, DbDataTypes.NGString),
                new SmartParam("@Icd9cmCode4Desc", chargeData.Icd9cmCodeDesc4, DbDataTypes.NGString),
                new SmartParam("@InvoiceDesc", chargeData.InvoiceDesc1, DbDataTypes.NGString),
                new SmartParam("@Invoice2Desc", chargeData.InvoiceDesc2, DbDataTypes.NGString),
                new SmartParam("@ZeroBalDate", Utilities.FormatDateToString(chargeData.ZeroBalanceDate), DbDataTypes.NGString),
                new SmartParam("@ProcClaimCob1Ind", chargeData.ProcClaimCob1Indicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@ProcClaimCob2Ind", chargeData.ProcClaimCob2Indicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@ProcClaimCob3Ind", chargeData.ProcClaimCob3Indicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@PatBalIncreaseDate", Utilities.FormatDateToString(chargeData.PatientBalanceIncreaseDate), DbDataTypes.NGString ),
                new SmartParam("@ClosingDate", Utilities.FormatDateToString(chargeData.ClosingDate), DbDataTypes.NGString ),
                new SmartParam("@SeqNbr", chargeData.SeqNumber, DbDataTypes.NGSmallInt),
                new SmartParam("@RevenueCode", chargeData.RevenueCode, DbDataTypes.NGString ),
                new SmartParam("@Narrative", chargeData.Narrative, DbDataTypes.NGString ),
                new SmartParam("@LinkId", chargeData.LinkId, DbDataTypes.NGUniqueId ),
                new SmartParam("@ExceptionOrigin", chargeData.ExceptionOrigin, DbDataTypes.NGString ),
                new SmartParam("@ExternalId", chargeData.ExternalId, DbDataTypes.NGString ),
                new SmartParam("@BatchInfo", chargeData.BatchInfo, DbDataTypes.NGString ),
                new SmartParam("@OverrideClosingDate", Utilities.FormatDateToString(chargeData.OverrideClosingDate), DbDataTypes.NGString ),
                new SmartParam("@RevenueDescription", chargeData.RevenueDescription, DbDataTypes.NGString ),
                new SmartParam("@ValueCode", chargeData.ValueCode, DbDataTypes.NGChar),
                new SmartParam("@OccurCode", chargeData.OccurCode, DbDataTypes.NGChar),
                new SmartParam("@NyhcraSurchargeActionInd", chargeData.NyhcraSurchargeActionIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@SlidingFeeActionInd", chargeData.SlidingFeeActionIndicator?'Y':'N', DbDataTypes.NGChar ),
                new SmartParam("@ResubmissionReferenceNbr", chargeData.ResubmissionReferenceNumber, DbDataTypes.NGString ),
                new SmartParam("@ResubmissionCob", chargeData.ResubmissionCob, DbDataTypes.NGInteger ),
                new SmartParam("@Tooth", chargeData.Tooth, DbDataTypes.NGChar),
                new SmartParam("@DescriptionSurface", chargeData.SurfaceDescription, DbDataTypes.NGString ),
                new SmartParam("@Surface", chargeData.Surface, DbDataTypes.NGString ),
                new SmartParam("@Quadrant", chargeData.Quadrant, DbDataTypes.NGChar),
                new SmartParam("@Form", chargeData.Form, DbDataTypes.NGChar),
                new SmartParam("@StartTime", chargeData.StartTime, DbDataTypes.NGChar),
                new SmartParam("@StopTime", chargeData.StopTime, DbDataTypes.NGChar),
                new SmartParam("@TotalTime", chargeData.TotalTime, DbDataTypes.NGChar),
                new SmartParam("@BaseUnit", chargeData.BaseUnit, DbDataTypes.NGInteger ),
                new SmartParam("@AltCode", chargeData.AltCode, DbDataTypes.NGString ),
                new SmartParam("@ReferringName", chargeData.ReferringName, DbDataTypes.NGString),
                new SmartParam("@ReferringId", chargeData.ReferringId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@TransferNonparPatpmtInd", chargeData.TransferNonparPatpmtIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@TransferNonparBalInd", chargeData.TransferNonparBalanceIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@AnesthesiaBillingInd", chargeData.AnesthesiaBillingIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@SimDeptId", chargeData.SimDeptId, DbDataTypes.NGUniqueId, ParameterDirection.Input  ),
                new SmartParam("@Note", chargeData.Note, DbDataTypes.NGString ),
                new SmartParam("@CreateTimestamp", DateTime.Now),
                new SmartParam("@CreatedBy", chargeData.CreatedBy, DbDataTypes.NGInteger ),
                new SmartParam("@ModifyTimestamp", DateTime.Now),
                new SmartParam("@ModifiedBy", chargeData.ModifiedBy, DbDataTypes.NGInteger ),
                new SmartParam("@OutsourceInd", chargeData.OutsourceIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@OutsourceAgencyId", chargeData.OutsourceAgencyId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@OutsourceDate",Utilities.FormatDateToString(chargeData.OutsourceDate), DbDataTypes.NGString, ParameterDirection.Input),
                new SmartParam("@EncRateInd", chargeData.EncounterRateIndicator?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@CustomDunningMsg", chargeData.CustomDunningMessage, DbDataTypes.NGString),
                new SmartParam("@StatementAgingDate", Utilities.FormatDateToString(chargeData.StatementAgingDate), DbDataTypes.NGString),
                new SmartParam("@CreateTzTimestamp", chargeData.CreateTimestampTz, DbDataTypes.NGTime),
                new SmartParam("@ModifyTzTimestamp", chargeData.ModifyTimestampTz, DbDataTypes.NGTime),
                new SmartParam("@BatchPostDunningMsgId", chargeData.BatchPostDunningMessageId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@OptikOrderId", chargeData.OptikOrderId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@CreditDate",Utilities.FormatDateToString(chargeData.CreditDate),DbDataTypes.NGString, ParameterDirection.Input),
                new SmartParam("@AnesthesiaUnits", chargeData.AnesthesiaUnits, DbDataTypes.NGInteger, ParameterDirection.Input),                
                new SmartParam("@UserDefined1Amt", chargeData.UserDefinedAmt1, DbDataTypes.NGAmount, ParameterDirection.Input),
                new SmartParam("@UserDefined2Amt", chargeData.UserDefinedAmt2, DbDataTypes.NGAmount, ParameterDirection.Input),
                new SmartParam("@RxOnFileInd", chargeData.RxOnFile?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@ParentTaxLinkId", chargeData.ParentTaxLinkId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@ChargeId", chargeData.ChargeId, DbDataTypes.NGUniqueId, ParameterDirection.Input),
                new SmartParam("@UserDefinedUnitPrice1",  chargeData.UserDefinedUnitPrice1 , DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UserDefinedUnitPrice2", chargeData.UserDefinedUnitPrice2, DbDataTypes.NGAmount, ParameterDirection.Input  ),
                new SmartParam("@UserDefinedOverride1", chargeData.UserDefinedOverride1?'Y':'N', DbDataTypes.NGChar),
                new SmartParam("@UserDefinedOverride2", chargeData.UserDefinedOverride2?'Y':'N', DbDataTypes.NGChar)
            };

            //Update record
            ExecuteNonQuery(UpdateQuery, listParam.ToArray());

        }

        /// <summary>
        /// Method to update charge amounts.
        /// </summary>
        /// <param name="charges">charges</param>
        public void UpdateChargeAmounts(IEnumerable<ChargeData> charges)
        {
            // Without an injected client, the whole batch runs inside one transaction on a client
            // created here. Either every charge's amounts are updated, or on any exception all
            // earlier UPDATEs are rolled back and the exception is rethrown. With an injected
            // client, no transaction is begun here, so the outcome of a failure partway through
            // depends on what the caller set up on that client.
            if (_dbClient == null)
            {
                //create DB object
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The try covers only the work from begin to commit. The using around it
                    // disposes the client whether the commit path or the rollback path ran.
                    try
                    {
                        // The transaction starts before the first UPDATE, so every statement sent
                        // by the loop belongs to it.
                        dbClient.BeginSmartTransaction();

                        // Each charge becomes one UPDATE. An empty sequence sends no statements
                        // and commits an empty transaction.
                        ExecuteUpdateChargeAmounts(charges, dbClient);

                        // The commit comes only after the loop has finished for every charge, so
                        // the changes are committed together once the last UPDATE has succeeded.
                        dbClient.CommitSmartTransaction();
                    }
                    catch
                    {
                        // Undoes the UPDATEs already sent for earlier charges. The bare throw that
                        // follows rethrows the original exception, so callers see the real failure
                        // and not a wrapped one.
                        dbClient.RollbackSmartTransaction();
                        throw;
                    }
                }
            }
            else
            {
                ExecuteUpdateChargeAmounts(charges, _dbClient);
            }
        }

        /// <summary>
        /// Method to update the closing date of the charges of an encounter.
        /// </summary>
        /// <param name="encounterId">encounterId</param>
        /// <param name="closingDate">closingDate</param>
        public void UpdateClosingDate(Guid encounterId, DateTime closingDate)
        {
            // Every charge whose source is the given encounter gets the same closing date. The
            // source type is fixed to "V", the value GetMaxSequenceNumberForEncounter also uses
            // for encounters. An encounter with no charges matches zero rows and changes nothing.
            const string UpdateClosingDateBySource = @"UPDATE charges SET closing_date=@ClosingDate
                                where source_id = @EncounterId and source_type = @SourceType";

            // The closing date is sent as the value of NGValue.GetDateInyyyyMMdd, not through
            // Utilities.FormatDateToString as Add and Update do for closing_date. The encounter id
            // binds to source_id.
            var listParam = new List<SmartParam>
            {
                new SmartParam("@EncounterId", encounterId),
                new SmartParam("@ClosingDate",  new NGValue(closingDate).GetDateInyyyyMMdd()),
                new SmartParam("@SourceType", "V")
            };

            //Update records in the table
            ExecuteNonQuery(UpdateClosingDateBySource, listParam.ToArray());

        }

        /// <summary>
        /// Method to get Charge ProcClaimCob Indicators
        /// </summary>
        /// <param name="sourceId">source Id</param>
        /// <param name="practiceId">practice Id</param>
        /// <param name="sourceType">source Type</param>
        /// <returns>Returns charge cob indicators</returns>
        public IEnumerable<ChargeProcClaimCobIndicators> GetChargeProcClaimCobIndicators(Guid sourceId, string practiceId, string sourceType)
        {
            IEnumerable<ChargeProcClaimCobIndicators> chargeProcClaimCobIndicators;
            // The left join keeps charges that have no claim_charges row, giving one row with a
            // null claim_id for each of them. A charge attached to several claims gives one row
            // per claim, so the same charge id can appear more than once in the result. Unlike
            // GetChargesBySource, this query also filters on practice_id.
            const string ChargeProcClaimCobIndicatorsSql = @"SELECT ch.charge_id, ch.proc_claim_cob1_ind, ch.proc_claim_cob2_ind, ch.proc_claim_cob3_ind, cc.claim_id 
                                FROM charges ch left join claim_charges cc
                                ON ch.charge_id = cc.charge_id  
                                WHERE ch.practice_id = @PracticeId 
                                AND ch.source_id = @SourceId
                                AND ch.source_type = @SourceType";

            // Execute quesry
            if (_dbClient == null)
            {
                // This client exists only for this read and is disposed when the using block ends.
                // The helper materializes its result first, so nothing returned depends on this
                // client staying open.
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The SQL text is passed into the helper, which holds no query of its own and
                    // runs the same way on either client.
                    chargeProcClaimCobIndicators = ExecuteGetChargeProcClaimCobIndicators(sourceId, practiceId, sourceType, ChargeProcClaimCobIndicatorsSql, dbClient);
                }
            }
            else
            {
                chargeProcClaimCobIndicators = ExecuteGetChargeProcClaimCobIndicators(sourceId, practiceId, sourceType, ChargeProcClaimCobIndicatorsSql, _dbClient);
            }
            // This is either a materialized array or an empty sequence, never null.
            return chargeProcClaimCobIndicators;
        }

        /// <summary>
        /// Method to get all charges for an encounter or invoice
        /// </summary>
        /// <param name="sourceType">source type</param>
        /// <param name="sourceId">source id</param>
        /// <returns></returns>
        public IEnumerable<ChargeData> GetChargesBySource(string sourceType, Guid sourceId)
        {
            // Passes false for includeVoidCharges, so rows that carry a link_id are left out.
            return GetChargesBySource(sourceType, sourceId, false);
        }

        /// <summary>
        /// Method to get charges by source type and source id.
        /// </summary>
        /// <param name="sourceType">sourceType</param>
        /// <param name="sourceId">sourceId</param>
        /// <returns>Returns the list of charges container for an encounter or invoice.</returns>
        public IEnumerable<ChargeData> GetChargesBySource(string sourceType, Guid sourceId, bool includeVoidCharges)
        {
            // This list is handed to the helper, which appends each row to it and returns the same
            // instance. A source with no matching charges therefore yields this empty list, never
            // null.
            List<ChargeData> ret = new List<ChargeData>();
            if (_dbClient == null)
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteGetChargesBySource(sourceType, sourceId, includeVoidCharges, ret, dbClient);
                }
            }
            else
            {
                ret = ExecuteGetChargesBySource(sourceType, sourceId, includeVoidCharges, ret, _dbClient);
            }
            return ret;
        }

        /// <summary>
        /// Method to get tax rate indicators
        /// </summary>
        /// <param name="sourceType">source type</param>
        /// <param name="sourceId">source id</param>
        /// <param name="taxRateInd">tax rate generation indicator on encounters(V)/invoices(I)</param>
        /// <param name="entityTaxRateInd">tax calculation/tax rate generation indicator on encounters(V)/invoices(I)</param>
        public void GetTaxIndicators(string sourceType, Guid sourceId, out bool taxRateInd, out bool entityTaxRateInd)
        {
            // Both outputs start false. A source with no matching row, or one whose columns read
            // as false, therefore reports false for both.
            taxRateInd = entityTaxRateInd = false;
            string query = string.Empty;
            var listParam = new List<SmartParam>();
            // Only "V" selects the encounter query. Any other source type, including null, queries
            // the invoice table with sourceId used as invoice_id.
            if (sourceType == "V")
            {
                // The second column is aliased to entity_tax_rate_ind, so the reading code below
                // uses the same two column names for either table.
                query = "select tax_rate_ind,enc_tax_rate_ind as entity_tax_rate_ind from patient_encounter where enc_id=@patientEncounterId";
                listParam.Add(new SmartParam("@patientEncounterId", sourceId));
            }
            else
            {
                // Same shape as the encounter query, with inv_tax_rate_ind read as the entity
                // column.
                query = "select tax_rate_ind,inv_tax_rate_ind as entity_tax_rate_ind from invoice where invoice_id=@invoiceId";
                listParam.Add(new SmartParam("@invoiceId", sourceId));
            }
            // The reading loop is identical in both branches. Only the client it runs on differs.
            if (_dbClient == null)
            {
                // The reader's using block is nested inside the client's, so the reader is
                // disposed before the client that it reads through.
                using (var ngDbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataReader reader = new SmartDataReader(query, ngDbClient, listParam.ToArray()))
                    {
                        // Each row overwrites both outputs, so if more than one row came back, the
                        // last row read decides the values.
                        while (reader.Read())
                        {
                            taxRateInd = reader["tax_rate_ind"].GetBooleanSafe();
                            entityTaxRateInd = reader["entity_tax_rate_ind"].GetBooleanSafe();
                        }
                    }
                }
            }
            else
            {
                using (SmartDataReader reader = new SmartDataReader(query, _dbClient, listParam.ToArray()))
                {
                    while (reader.Read())
                    {
                        taxRateInd = reader["tax_rate_ind"].GetBooleanSafe();
                        entityTaxRateInd = reader["entity_tax_rate_ind"].GetBooleanSafe();
                    }
                }
            }
        }

        /// <summary>
        /// Charge Delete
        /// </summary>
        /// <param name="charge">charge</param>
        public void Delete(ChargeData charge)
        {
            // The same charge id is bound three times under distinct names, one for each statement
            // in the batch.
            var listParam = new List<SmartParam>
            {
                new SmartParam("@ChargeId1", charge.ChargeId),
                new SmartParam("@ChargeId2", charge.ChargeId),
                new SmartParam("@ChargeId3", charge.ChargeId)
            };
            // The order matters. The tax_rate_log delete finds its rows through the child charges,
            // those whose parent_tax_link_id is this charge, so it must run while they still
            // exist. The child charges go next and the charge itself goes last. The three
            // statements are sent as one command, and this method begins no transaction of its
            // own.
            const string Query = @"delete from tax_rate_log where charge_id IN (select charge_id from charges where parent_tax_link_id = @ChargeId1)
                                         delete from charges where parent_tax_link_id=@ChargeId2
                                         delete from charges where charge_id=@ChargeId3";
            ExecuteNonQuery(Query, listParam.ToArray());
        }

        /// <summary>
        /// Tax Charge Delete
        /// </summary>
        /// <param name="charge">charge</param>
        public void DeleteChargeTaxes(ChargeData charge)
        {
            var listParam = new List<SmartParam>
            {
                new SmartParam("@ChargeId1", charge.ChargeId),
                new SmartParam("@ChargeId2", charge.ChargeId)
            };
            // These are the same first two statements as in Delete, and the charge itself stays in
            // place. Only the tax charges linked to it through parent_tax_link_id, and their
            // tax_rate_log rows, are removed. A charge with no linked tax charges deletes nothing.
            const string Query = @"delete from tax_rate_log where charge_id IN (select charge_id from charges where parent_tax_link_id = @ChargeId1)
                                        delete from charges where parent_tax_link_id=@ChargeId2";
            ExecuteNonQuery(Query, listParam.ToArray());
        }

        /// <summary>
        /// Delete the tax charges by line item.
        /// </summary>
        /// <param name="taxCharges">taxCharges</param>
        public void DeleteChargeTaxesByLineItem(IEnumerable<ChargeData> taxCharges)
        {
            // Unlike DeleteChargeTaxes, this deletes the given charges themselves by charge_id
            // rather than searching by parent link. Each charge's own tax_rate_log rows are
            // deleted first, then its charges row.
            const string Query = @"delete from tax_rate_log where charge_id = @ChargeId1
                           delete from charges where charge_id=@ChargeId2";
            // Without an injected client, all deletions run in one transaction on a new client, so
            // a failure on any element rolls back the deletions for the elements before it. With
            // an injected client, each element's pair of deletes is sent directly, and no
            // transaction is begun here.
            if (_dbClient == null)
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    try
                    {
                        dbClient.BeginSmartTransaction();
                        // An empty sequence sends no statements and commits an empty transaction.
                        foreach (ChargeData taxCharge in taxCharges)
                        {
                            // A fresh parameter list is built for each element because the command
                            // binds that element's id. Reusing one list would pile up parameters
                            // with the same names from earlier elements.
                            List<SmartParam> listParam = new List<SmartParam>();
                            listParam.Add(new SmartParam("@ChargeId1", taxCharge.ChargeId));
                            listParam.Add(new SmartParam("@ChargeId2", taxCharge.ChargeId));
                            // Runs on the local client, which carries the transaction begun above.
                            dbClient.ExecuteNonQuery(Query, listParam.ToArray());
                        }
                        // Commits only after every element's pair of deletes has succeeded.
                        dbClient.CommitSmartTransaction();
                    }
                    catch
                    {
                        // Undoes the deletions already sent for earlier elements, then rethrows
                        // the original exception.
                        dbClient.RollbackSmartTransaction();
                        throw;
                    }
                }
            }
            else
            {
                // Sends one command per element, as the local branch does, but on the shared
                // client and without a transaction begun here.
                foreach (ChargeData taxCharge in taxCharges)
                {
                    List<SmartParam> listParam = new List<SmartParam>();
                    listParam.Add(new SmartParam("@ChargeId1", taxCharge.ChargeId));
                    listParam.Add(new SmartParam("@ChargeId2", taxCharge.ChargeId));
                    _dbClient.ExecuteNonQuery(Query, listParam.ToArray());
                }
            }
        }

        /// <summary>
        /// Method to check if the charge is attached to a claim.
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <returns>Returns true when charge is attached to a claim else returns false.</returns>
        public bool ClaimChargeExists(Guid chargeId, string practiceId)
        {
            // Both branches give the helper's answer. The local branch stores it so the temporary
            // client's using block can close before the value is returned.
            bool ret;
            //Check if charge is attached to claim.
            if (_dbClient == null)
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteClaimChargeExists(chargeId, practiceId, dbClient);
                }
            }
            else
            {
                return ExecuteClaimChargeExists(chargeId, practiceId, _dbClient);
            }
            return ret;
        }

        /// <summary>
        /// Method to check if the charge id corresponds to the specified encounter id or invoice id.
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <param name="sourceId">sourceId</param>
        /// <param name="sourceType">sourceType</param>
        /// <returns>Returns true if charge id corresponds to the encounter id or invoice id else returns false.</returns>
        public bool ChargeMatchesEncounterOrInvoice(Guid chargeId, Guid sourceId, string sourceType)
        {
            // Same client switch as ClaimChargeExists. Both branches return whatever the count
            // query decides.
            bool ret;
            //Check if charge belongs to the encounter or invoice.
            if (_dbClient == null)
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteChargeMatchesEncounterOrInvoice(chargeId, sourceId, sourceType, dbClient);
                }
            }
            else
            {
                return ExecuteChargeMatchesEncounterOrInvoice(chargeId, sourceId, sourceType, _dbClient);
            }
            return ret;
        }

        /// <summary>
        /// Method to fetch Charge by Id
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <returns>Returns ChargeData object.</returns>
        public ChargeData GetChargeById(Guid chargeId)
        {

            // This placeholder is replaced by the helper's result, which is null when no charge
            // has this id. Callers must check for null rather than for an empty object.
            ChargeData ret = new ChargeData();
            if (_dbClient == null)
            {
                using (var OdbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteGetChargeById(chargeId, ret, OdbClient);
                }
            }
            else
            {
                ret = ExecuteGetChargeById(chargeId, ret, _dbClient);
            }
            return ret;
        }

        /// <summary>
        /// Method to fetch maximum sequence number charge for by encounter.
        /// </summary>
        /// <param name="encounterId">encounterId</param>
        /// <param name="practiceId">practiceId</param>
        /// <returns></returns>
        public Int16 GetMaxSequenceNumberForEncounter(Guid encounterId, string practiceId)
        {
            // Encounters are source type "V" in this class, matching UpdateClosingDate.
            return GetMaxSequenceNumberForSource(encounterId, practiceId, "V");
        }

        /// <summary>
        /// Method to fetch maximum sequence number charge for by invoice.
        /// </summary>
        /// <param name="invoiceId">invoiceId</param>
        /// <param name="practiceId">practiceId</param>
        /// <returns></returns>
        public Int16 GetMaxSequenceNumberForInvoice(Guid invoiceId, string practiceId)
        {
            // Invoices are source type "I" here. GetTaxIndicators also treats any non-"V" type as
            // an invoice.
            return GetMaxSequenceNumberForSource(invoiceId, practiceId, "I");
        }

        /// <summary>
        /// Method to update the encounter charge sequences
        /// </summary>
        /// <param name="charges">charges</param>
        public void UpdateChargeSequenceNumbers(IEnumerable<ChargeData> charges)
        {
            // Builds a single batch with one UPDATE per charge and numbers the parameters by
            // position, so each statement binds its own pair. For two charges the text is "UPDATE
            // charges SET seq_nbr = @SeqNbr0 WHERE charge_id = @ChargeId0", followed by the same
            // statement using @SeqNbr1 and @ChargeId1, and four parameters are added.
            StringBuilder chargeUpdateQuery = new StringBuilder();
            List<SmartParam> listParam = new List<SmartParam>();
            // The index is the charge's position in the sequence, starting at 0. It keeps
            // parameter names unique across the batch.
            int index = 0;
            foreach (var charge in charges)
            {
                chargeUpdateQuery.Append(" UPDATE charges SET seq_nbr = @SeqNbr");
                chargeUpdateQuery.Append(index);
                chargeUpdateQuery.Append(" WHERE charge_id = @ChargeId");
                chargeUpdateQuery.Append(index);
                // The trailing space and line break keep consecutive statements apart in the batch
                // text.
                chargeUpdateQuery.Append(" ");
                chargeUpdateQuery.AppendLine();
                // SeqNumber is sent as a small integer, matching the Int16 that FromReader and
                // GetMaxSequenceNumberForSource read back.
                listParam.Add(new SmartParam("@SeqNbr" + index, charge.SeqNumber, DbDataTypes.NGSmallInt));
                listParam.Add(new SmartParam("@ChargeId" + index, charge.ChargeId, DbDataTypes.NGUniqueId));
                index++;
            }
            //Update records into the table
            if (_dbClient == null)
            {
                using (var OdbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The whole batch is one command on a client created only for it. This method
                    // begins no transaction.
                    OdbClient.ExecuteNonQuery(chargeUpdateQuery.ToString(), listParam.ToArray());
                }
            }
            else
            {
                // On the shared client the batch joins whatever transaction, if any, the caller
                // began on it.
                _dbClient.ExecuteNonQuery(chargeUpdateQuery.ToString(), listParam.ToArray());
            }

        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Method to update charge amounts
        /// </summary>
        /// <param name="charges">charges</param>
        /// <param name="dbClient">dbClient</param>
        private void ExecuteUpdateChargeAmounts(IEnumerable<ChargeData> charges, DatabaseClient dbClient)
        {
            // Touches only the amount, unit price, COB indicator, library id, user-defined amount
            // and price, and modify columns. Every other column of the charge, including seq_nbr,
            // status and the dates, keeps its stored value.
            const string UpdateChargeAmtQuery = @"UPDATE charges SET cob1_amt=@Cob1Amt, cob2_amt=@Cob2Amt,
                    cob3_amt=@Cob3Amt, pat_amt=@PatAmt, amt=@Amt,unit_price = @UnitPrice, proc_claim_cob1_ind=@ProcClaimCob1Ind,
                    proc_claim_cob2_ind=@ProcClaimCob2Ind, proc_claim_cob3_ind=@ProcClaimCob3Ind,
                    modify_timestamp=@ModifyTimestamp, modified_by=@ModifiedBy, service_item_lib_id=@SimLibraryId,
                    user_defined1_amt = @UserDefAmt1, user_defined2_amt = @UserDefAmt2, user_defined1_unit_price = @UserDefPrice1, user_defined2_unit_price = @UserDefPrice2                     
                    WHERE charge_id= @ChargeId";

            // Sends one UPDATE per charge on the given client, rebuilding the parameter list for
            // each charge. UnitPrice, both user-defined amounts and both user-defined unit prices
            // are coalesced with ?? 0, so a null property is stored as 0 here. Add and Update pass
            // these properties through without coalescing. The COB amounts, patient amount and
            // amount are sent unchanged, and modify_timestamp is DateTime.Now, taken again for
            // each charge.
            foreach (var charge in charges)
            {
                //Parameters to be updated
                var listParam = new List<SmartParam>
                {
                    new SmartParam("@Cob1Amt", charge.Cob1Amt, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@Cob2Amt", charge.Cob2Amt, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@Cob3Amt", charge.Cob3Amt, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@PatAmt", charge.PatientAmt, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@Amt", charge.Amt, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@ProcClaimCob1Ind", charge.ProcClaimCob1Indicator?'Y':'N', DbDataTypes.NGChar),
                    new SmartParam("@ProcClaimCob2Ind", charge.ProcClaimCob2Indicator?'Y':'N', DbDataTypes.NGChar),
                    new SmartParam("@ProcClaimCob3Ind", charge.ProcClaimCob3Indicator?'Y':'N', DbDataTypes.NGChar),
                    new SmartParam("@ModifyTimestamp", DateTime.Now),
                    new SmartParam("@ModifiedBy", charge.ModifiedBy, DbDataTypes.NGInteger),
                    new SmartParam("@ChargeId", charge.ChargeId, DbDataTypes.NGUniqueId),
                    new SmartParam("@SimLibraryId", charge.ServiceItemLibraryId, DbDataTypes.NGUniqueId),
                    new SmartParam("@UnitPrice", charge.UnitPrice ?? 0, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@UserDefAmt1", charge.UserDefinedAmt1 ?? 0, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@UserDefAmt2", charge.UserDefinedAmt2 ?? 0, DbDataTypes.NGAmount, ParameterDirection.Input),
                    
                    new SmartParam("@UserDefPrice1", charge.UserDefinedUnitPrice1 ?? 0, DbDataTypes.NGAmount, ParameterDirection.Input),
                    new SmartParam("@UserDefPrice2", charge.UserDefinedUnitPrice2 ?? 0, DbDataTypes.NGAmount, ParameterDirection.Input)
                };

                //Update record into the table
                dbClient.ExecuteNonQuery(UpdateChargeAmtQuery, listParam.ToArray());
            }
        }

        /// <summary>
        /// Method to execute query to fetch the charge procClaim cob indicators
        /// </summary>
        /// <param name="sourceId">source Id</param>
        /// <param name="practiceId">practice Id</param>
        /// <param name="sourceType">source Type</param>
        /// <param name="sqlQuery">sqlQuery</param>
        /// <param name="dbClient">dbClient</param>
        /// <returns></returns>
        private IEnumerable<ChargeProcClaimCobIndicators> ExecuteGetChargeProcClaimCobIndicators(Guid sourceId, string practiceId, string sourceType, string sqlQuery, DatabaseClient dbClient)
        {
            IEnumerable<ChargeProcClaimCobIndicators> chargeProcClaimCobIndicators;
            var listParam = new List<SmartParam>();
            // These three parameters bind the practice, source and source type filters of the
            // query passed in, so that query must use exactly these names.
            listParam.Add(new SmartParam("@PracticeId", practiceId, DbDataTypes.NGString, ParameterDirection.Input));
            listParam.Add(new SmartParam("@SourceId", sourceId, DbDataTypes.NGUniqueId, ParameterDirection.Input));
            listParam.Add(new SmartParam("@SourceType", sourceType, DbDataTypes.NGString, ParameterDirection.Input));

            using (var chargeProcClaimCobIndicatorsResult = new SmartDataTable(sqlQuery, dbClient, false, listParam.ToArray()))
            {
                // An empty result gives Enumerable.Empty rather than null, so callers can
                // enumerate without a null check.
                if (chargeProcClaimCobIndicatorsResult.Count > 0)
                {
                    // This query is lazy and reads rows from the SmartDataTable only when it is
                    // enumerated.
                    var chargeList = from indicatorRow in chargeProcClaimCobIndicatorsResult      // query source
                                     select new ChargeProcClaimCobIndicators                                 // projection: one source element to one destination element
                                     {
                                         // Each COB indicator is true only when its column reads
                                         // exactly "Y". Any other value gives false.
                                         ChargeId = indicatorRow["charge_id"].GetSysGuidSafe(),
                                         ProcClaimCob1Ind = indicatorRow["proc_claim_cob1_ind"].GetString() == "Y" ? true : false,
                                         ProcClaimCob2Ind = indicatorRow["proc_claim_cob2_ind"].GetString() == "Y" ? true : false,
                                         ProcClaimCob3Ind = indicatorRow["proc_claim_cob3_ind"].GetString() == "Y" ? true : false,
                                         ClaimId = indicatorRow["claim_id"].GetSysGuidSafe()
                                     };

                    // ToArray runs the query now, while the table is still open. Returning the
                    // lazy query would enumerate it after the using block has disposed the table.
                    chargeProcClaimCobIndicators = chargeList.ToArray<ChargeProcClaimCobIndicators>();  // call ToArray on the query object
                }
                else
                {
                    chargeProcClaimCobIndicators = Enumerable.Empty<ChargeProcClaimCobIndicators>();

                }
            }
            return chargeProcClaimCobIndicators;
        }

        /// <summary>
        /// Method to execute sql and fetch all charges for an encounter or invoice
        /// </summary>
        /// <param name="sourceType">sourceType</param>
        /// <param name="sourceId">sourceId</param>
        /// <param name="includeVoidCharges">includeVoidCharges</param>
        /// <param name="ret">ret</param>
        /// <param name="client">client</param>
        /// <returns></returns>
        private List<ChargeData> ExecuteGetChargesBySource(string sourceType, Guid sourceId, bool includeVoidCharges, List<ChargeData> ret, DatabaseClient client)
        {
            // Adds two computed columns to every charge row, built from posted transaction details
            // only (post_ind = 'Y'). sum_of_transaction_detail is the summed paid plus adjusted
            // amounts, and line_item_bal adds the charge amount to that. For amt 100, summed
            // paid_amt 40 and adj_amt 5, the row carries 45 and 145. A charge with no posted
            // details gets 0 and its own amt, with a null amt counted as 0. FromReader reads both
            // columns, so any query that feeds it must produce them.
            string query = @"SELECT c.*
	                                , isnull(t.paid_amt, 0) + isnull(t.adj_amt, 0) AS sum_of_transaction_detail
	                                , isnull(t.paid_amt, 0) + isnull(t.adj_amt, 0) + isnull(c.amt, 0) AS line_item_bal
                                FROM
                                charges c
                                LEFT OUTER JOIN (SELECT t.charge_id
                                                      , isnull(sum(t.paid_amt), 0) AS paid_amt
                                                      , isnull(sum(t.adj_amt), 0) AS adj_amt
                                                 FROM
                                                     trans_detail t
                                                 WHERE
                                                     t.post_ind = 'Y'
                                                 GROUP BY
                                                     t.charge_id
                                                ) t
                                    ON c.charge_id = t.charge_id
                                where c.source_id=@SourceId and c.source_type=@SourceType ";
            // Rows with a link_id are left out unless includeVoidCharges is true. The condition is
            // a constant clause appended to the text, so it needs no parameter.
            if (!includeVoidCharges)
            {
                query += " and c.link_id is null ";
            }
            // Only the source id and type filter the rows. No practice filter is applied, unlike
            // GetChargeProcClaimCobIndicators.
            SmartParam[] sqlParams = new SmartParam[]
            {
                new SmartParam("@SourceId", sourceId, DbDataTypes.NGUniqueId),
                new SmartParam("@SourceType", sourceType, DbDataTypes.NGString)
            };
            // The query has no ORDER BY, so this code does not define the order of the returned
            // list.
            using (SmartDataReader reader = new SmartDataReader(query, client, sqlParams))
            {
                while (reader.Read())
                {
                    // Each row becomes a full ChargeData and is appended after anything the list
                    // already held.
                    ret.Add(FromReader(reader));
                }
            }
            // Returns the same list instance that was received as ret.
            return ret;
        }

        /// <summary>
        /// Executes the defined SQL statement using the database client instance.
        /// </summary>
        /// <param name="sql">SQL statement to execute.</param>
        /// <param name="parameters">Parameters.</param>
        private void ExecuteNonQuery(string sql, params SmartParam[] parameters)
        {
            // Add, Update, UpdateClosingDate, Delete and DeleteChargeTaxes all send their SQL
            // through here. Without an injected client, each of those calls uses a client that
            // lives for that one command only.
            if (_dbClient == null)
            {
                //create DB object
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    //Execute Data set
                    dbClient.ExecuteNonQuery(sql, parameters);
                }
            }
            else
            {
                // Runs on the shared client and leaves it open for the caller.
                _dbClient.ExecuteNonQuery(sql, parameters);
            }
        }

        /// <summary>
        /// Method to execute the select query to check if the charge is attached to a claim.
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <param name="practiceId">practiceId</param>
        /// <param name="dbClient">dbClient</param>
        /// <returns></returns>
        private bool ExecuteClaimChargeExists(Guid chargeId, string practiceId, DatabaseClient dbClient)
        {
            var listParam = new List<SmartParam>();
            const string ClaimChargeQuery = "SELECT claim_id FROM claim_charges WHERE charge_id= @ChargeId and practice_id = @PracticeId ";
            listParam.Add(new SmartParam("@ChargeId", chargeId));
            listParam.Add(new SmartParam("@PracticeId", practiceId));
            // Returns true when at least one claim_charges row links this charge to this practice.
            // Only the row count is used, and the claim ids are not read.
            using (var dataset = new SmartDataTable(ClaimChargeQuery, dbClient, listParam.ToArray()))
            {
                if (dataset.Count > 0)
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Method to execute select query to check if the charge id corresponds to the specified encounter id or invoice id.
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <param name="sourceId">sourceId</param>
        /// <param name="sourceType">sourceType</param>
        /// <param name="dbClient">dbClient</param>
        /// <returns></returns>
        private bool ExecuteChargeMatchesEncounterOrInvoice(Guid chargeId, Guid sourceId, string sourceType, DatabaseClient dbClient)
        {
            // COUNT returns exactly one row even when nothing matches, so result[0] below is
            // always present. A count of zero means the charge does not belong to that source.
            const string ClaimChargeMatchQuery = @"SELECT count(charge_id) as record_count FROM charges WHERE charge_id=@ChargeId  
                                AND source_id=@SourceId AND source_type=@SourceType";
            var listParam = new List<SmartParam>();
            listParam.Add(new SmartParam("@ChargeId", chargeId));
            listParam.Add(new SmartParam("@SourceId", sourceId));
            listParam.Add(new SmartParam("@SourceType", sourceType));
            using (var result = new SmartDataTable(ClaimChargeMatchQuery, dbClient, listParam.ToArray()))
            {
                int recordCount = result[0]["record_count"].GetInt32Safe();
                if (recordCount <= 0)
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Method to execute sql and fetch charge by id
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <param name="ret">ret</param>
        /// <param name="client">client</param>
        /// <returns></returns>
        private ChargeData ExecuteGetChargeById(Guid chargeId, ChargeData ret, DatabaseClient client)
        {
            // Uses the same computed columns as ExecuteGetChargesBySource but is keyed on
            // charge_id alone, with no filter on link_id. A charge that carries a link_id is still
            // returned here, even though GetChargesBySource hides it by default.
            string query = @"SELECT c.*
	                                , isnull(t.paid_amt, 0) + isnull(t.adj_amt, 0) AS sum_of_transaction_detail
	                                , isnull(t.paid_amt, 0) + isnull(t.adj_amt, 0) + isnull(c.amt, 0) AS line_item_bal
                                FROM
                                charges c
                                LEFT OUTER JOIN (SELECT t.charge_id
                                                      , isnull(sum(t.paid_amt), 0) AS paid_amt
                                                      , isnull(sum(t.adj_amt), 0) AS adj_amt
                                                 FROM
                                                     trans_detail t
                                                 WHERE
                                                     t.post_ind = 'Y'
                                                 GROUP BY
                                                     t.charge_id
                                                ) t
                                    ON c.charge_id = t.charge_id
                                where c.charge_id=@ChargeId ";

            SmartParam[] sqlParams = new SmartParam[]
            {
                new SmartParam("@ChargeId", chargeId, DbDataTypes.NGUniqueId)
            };
            using (SmartDataReader reader = new SmartDataReader(query, client, sqlParams))
            {
                // Only the first row is read. charge_id is expected to identify at most one
                // charge. With no row the charge is missing, and null is returned.
                if (!reader.Read())
                {
                    return null;
                }
                // The ChargeData passed in as ret is discarded and replaced by the row mapped
                // here.
                ret = FromReader(reader);
            }

            return ret;
        }

        /// <summary>
        ///Method to check if the charge exists
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <returns></returns>
        private bool ChargeExists(Guid chargeId)
        {
            // Update is the only caller, which uses this as the guard before its UPDATE.
            bool ret;
            //to check if charge id present
            if (_dbClient == null)
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteChargeExists(chargeId, dbClient);
                }
            }
            else
            {
                return ExecuteChargeExists(chargeId, _dbClient);
            }
            return ret;
        }

        /// <summary>
        ///Method to execute select to check if the charge exists
        /// </summary>
        /// <param name="chargeId">chargeId</param>
        /// <param name="dbClient">dbClient</param>
        /// <returns></returns>
        private bool ExecuteChargeExists(Guid chargeId, DatabaseClient dbClient)
        {
            // Selects the id itself. One or more returned rows means the charge exists.
            const string ChargeExists = "SELECT charge_id FROM charges WHERE charge_id= @ChargeId";
            var listParam = new List<SmartParam>();
            listParam.Add(new SmartParam("@ChargeId", chargeId));

            //Execute Data Table 
            using (var dataset = new SmartDataTable(ChargeExists, dbClient, listParam.ToArray()))
            {
                if (dataset.Count > 0)
                {
                    return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Method to map database result to charge data
        /// </summary>
        /// <param name="reader">reader</param>
        /// <returns>charge data</returns>
        private ChargeData FromReader(SmartDataReader reader)
        {
            // Column names here must match those produced by the SELECT c.* queries plus the two
            // computed balance columns. Indicator columns go through GetIndicatorSafe into bools,
            // the counterpart of the 'Y'/'N' that Add and Update write. The Nullable getters fill
            // the nullable properties. Both callers call this only after reader.Read() has
            // returned true.
            ChargeData chargeData = new ChargeData
            {
                EnterpriseId = reader["enterprise_id"].GetString(),
                PracticeId = reader["practice_id"].GetString(),
                EmrUniqId = reader["emr_uniq_id"].GetNullableSysGuidSafe(),
                LineItemCtl = reader["line_item_ctl"].GetNullableString(),
                ChargeId = reader["charge_id"].GetSysGuidSafe(),
                PersonId = reader["person_id"].GetSysGuidSafe(),
                SourceId = reader["source_id"].GetSysGuidSafe(),
                SourceType = reader["source_type"].GetString(),
                LocationId = reader["location_id"].GetNullableSysGuidSafe(),
                ServiceItemLibraryId = reader["service_item_lib_id"].GetNullableSysGuidSafe(),
                ServiceItemId = reader["service_item_id"].GetNullableString(),
                Cob1Amt = reader["cob1_amt"].GetNullableDecimal(),
                Cob2Amt = reader["cob2_amt"].GetNullableDecimal(),
                Cob3Amt = reader["cob3_amt"].GetNullableDecimal(),
                PatientAmt = reader["pat_amt"].GetDecimalSafe(),
                Amt = reader["amt"].GetDecimalSafe(),
                Quantity = reader["quantity"].GetNullableDecimal(),
                UnitPrice = reader["unit_price"].GetNullableDecimal(),
                OverrideIndicator = reader["override_ind"].GetIndicatorSafe(),
                BeginDateOfService = reader["begin_date_of_service"].GetNullableDateTimeSafe(),
                EndDateOfService = reader["end_date_of_service"].GetNullableDateTimeSafe(),
                Modifier1 = reader["modifier_1"].GetNullableString(),
                Modifier2 = reader["modifier_2"].GetNullableString(),
                Modifier3 = reader["modifier_3"].GetNullableString(),
                Modifier4 = reader["modifier_4"].GetNullableString(),
                Status = reader["status"].GetNullableString(),
                RenderingId = reader["rendering_id"].GetNullableSysGuidSafe(),
                MidlevelId = reader["midlevel_id"].GetNullableSysGuidSafe(),
                Cpt4CodeId = reader["cpt4_code_id"].GetNullableString(),
                PlaceOfService = reader["place_of_service"].GetNullableString(),
                Icd9cmCodeId = reader["icd9cm_code_id"].GetNullableString(),
                Icd9cmCodeId2 = reader["icd9cm_code_id_2"].GetNullableString(),
                Icd9cmCodeId3 = reader["icd9cm_code_id_3"].GetNullableString(),
                Icd9cmCodeId4 = reader["icd9cm_code_id_4"].GetNullableString(),
                Icd9cmCodeDesc = reader["icd9cm_code_desc"].GetNullableString(),
                Icd9cmCodeDesc2 = reader["icd9cm_code_desc_2"].GetNullableString(),
                Icd9cmCodeDesc3 = reader["icd9cm_code_desc_3"].GetNullableString(),
                Icd9cmCodeDesc4 = reader["icd9cm_code_desc_4"].GetNullableString(),
                InvoiceDesc1 = reader["invoice_desc_1"].GetNullableString(),
                InvoiceDesc2 = reader["invoice_desc_2"].GetNullableString(),
                ZeroBalanceDate = reader["zero_bal_date"].GetNullableDateTimeSafe(),
                ProcClaimCob1Indicator = reader["proc_claim_cob1_ind"].GetIndicatorSafe(),
                ProcClaimCob2Indicator = reader["proc_claim_cob2_ind"].GetIndicatorSafe(),
                ProcClaimCob3Indicator = reader["proc_claim_cob3_ind"].GetIndicatorSafe(),
                PatientBalanceIncreaseDate = reader["pat_bal_increase_date"].GetNullableDateTimeSafe(),
                ClosingDate = reader["closing_date"].GetNullableDateTimeSafe(),
                SeqNumber = reader["seq_nbr"].GetNullableInt16(),
                RevenueCode = reader["revenue_code"].GetNullableString(),
                Narrative = reader["narrative"].GetNullableString(),
                LinkId = reader["link_id"].GetNullableSysGuidSafe(),
                ExceptionOrigin = reader["exception_origin"].GetNullableString(),
                ExternalId = reader["external_id"].GetNullableString(),
                BatchInfo = reader["batch_info"].GetNullableString(),
                OverrideClosingDate = reader["override_closing_date"].GetNullableDateTimeSafe(),
                RevenueDescription = reader["revenue_description"].GetNullableString(),
                ValueCode = reader["value_code"].GetNullableString(),
                OccurCode = reader["occur_code"].GetNullableString(),
                NyhcraSurchargeActionIndicator = reader["nyhcra_surcharge_action_ind"].GetIndicatorSafe(),
                SlidingFeeActionIndicator = reader["sliding_fee_action_ind"].GetIndicatorSafe(),
                ResubmissionReferenceNumber = reader["resubmission_reference_nbr"].GetNullableString(),
                ResubmissionCob = reader["resubmission_cob"].GetNullableInt32(),
                Tooth = reader["tooth"].GetNullableString(),
                SurfaceDescription = reader["surface_description"].GetNullableString(),
                Surface = reader["surface"].GetNullableString(),
                Quadrant = reader["quadrant"].GetNullableString(),
                Form = reader["form"].GetNullableString(),
                StartTime = reader["start_time"].GetNullableString(),
                StopTime = reader["stop_time"].GetNullableString(),
                TotalTime = reader["total_time"].GetNullableString(),
                BaseUnit = reader["base_unit"].GetNullableInt32(),
                AltCode = reader["alt_code"].GetNullableString(),
                ReferringName = reader["referring_name"].GetNullableString(),
                ReferringId = reader["referring_id"].GetNullableSysGuidSafe(),
                TransferNonparPatpmtIndicator = reader["transfer_nonpar_patpmt_ind"].GetIndicatorSafe(),
                TransferNonparBalanceIndicator = reader["transfer_nonpar_bal_ind"].GetIndicatorSafe(),
                AnesthesiaBillingIndicator = reader["anesthesia_billing_ind"].GetIndicatorSafe(),
                SimDeptId = reader["sim_dept_id"].GetNullableSysGuidSafe(),
                Note = reader["note"].GetNullableString(),
                CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                CreatedBy = reader["created_by"].GetInt32(),
                ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe(),
                ModifiedBy = reader["modified_by"].GetInt32(),
                OutsourceIndicator = reader["outsource_ind"].GetIndicatorSafe(),
                OutsourceAgencyId = reader["outsource_agency_id"].GetNullableSysGuidSafe(),
                OutsourceDate = reader["outsource_date"].GetNullableDateTimeSafe(),
                EncounterRateIndicator = reader["enc_rate_ind"].GetIndicatorSafe(),
                CustomDunningMessage = reader["custom_dunning_msg"].GetNullableString(),
                StatementAgingDate = reader["statement_aging_date"].GetDateTimeSafe(),
                CreateTimestampTz = reader["create_timestamp_tz"].GetNullableInt16(),
                ModifyTimestampTz = reader["modify_timestamp_tz"].GetNullableInt16(),
                BatchPostDunningMessageId = reader["batch_post_dunning_msg_id"].GetNullableSysGuidSafe(),
                OptikOrderId = reader["optik_order_id"].GetNullableSysGuidSafe(),
                CreditDate = reader["credit_date"].GetNullableDateTimeSafe(),
                AnesthesiaUnits = reader["anesthesia_units"].GetNullableInt32(),
                UserDefinedAmt1 = reader["user_defined1_amt"].GetNullableDecimal(),
                UserDefinedAmt2 = reader["user_defined2_amt"].GetNullableDecimal(),
                RxOnFile = reader["rx_on_file_ind"].GetIndicatorSafe(),
                ParentTaxLinkId = reader["parent_tax_link_id"].GetNullableSysGuidSafe(),
                SumOfTransactionDetail = reader["sum_of_transaction_detail"].GetDecimalSafe(),
                LineItemBalance = reader["line_item_bal"].GetDecimalSafe(),
                UserDefinedUnitPrice1 = reader["user_defined1_unit_price"].GetNullableDecimal(),
                UserDefinedUnitPrice2 = reader["user_defined2_unit_price"].GetNullableDecimal(),
                UserDefinedOverride1 = reader["user_defined1_override_ind"].GetIndicatorSafe(),
                UserDefinedOverride2 = reader["user_defined2_override_ind"].GetIndicatorSafe()
            };

            return chargeData;
        }

        /// <summary>
        /// Get th max sequence number for a sequenceByType.
        /// </summary>
        /// <param name="sourceId">sourceId</param>
        /// <param name="practiceId">practiceId</param>
        /// <param name="sourceType">sourceType</param>
        /// <returns>Returns the max sequence number for a sequenceByType.</returns>
        private Int16 GetMaxSequenceNumberForSource(Guid sourceId, string practiceId, string sourceType)
        {
            // Same client switch as the other public reads. The encounter and invoice wrappers
            // reach the query only through here.
            Int16 ret;
            if (_dbClient == null)
            {
                // This client is created and disposed for this one query only.
                using (var OdbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteGetMaxSequenceNumberForSource(sourceId, practiceId, sourceType, OdbClient);
                }
            }
            else
            {
                return ExecuteGetMaxSequenceNumberForSource(sourceId, practiceId, sourceType, _dbClient);
            }

            return ret;
        }

        /// <summary>
        /// Execute Get the max sequence number for source, which is an encounter or invoice..
        /// </summary>
        /// <param name="sourceId">sourceId</param>
        /// <param name="practiceId">practiceId</param>
        /// <param name="sourceType">sourceType</param>
        /// <param name="dbClient">dbClient</param>
        /// <returns>Returns the max sequence number.</returns>
        private static Int16 ExecuteGetMaxSequenceNumberForSource(Guid sourceId, string practiceId, string sourceType, DatabaseClient dbClient)
        {
            // practice_id is part of the filter, so charges of the same source under another
            // practice are not counted.
            const string MaxSequenceNumberQuery = "SELECT MAX(seq_nbr) AS max_sequence_number FROM charges WHERE source_id = @SourceId and source_type = @SourceType and practice_id = @PracticeId ";
            var listParam = new List<SmartParam>();
            listParam.Add(new SmartParam("@SourceId", sourceId));
            listParam.Add(new SmartParam("@PracticeId", practiceId));
            listParam.Add(new SmartParam("@SourceType", sourceType));
            using (var dataset = new SmartDataTable(MaxSequenceNumberQuery, dbClient, listParam.ToArray()))
            {
                // MAX over no rows still returns one row holding NULL, which becomes 0 here. For
                // stored numbers 1, 2 and 5 the result is 5, so a caller that adds one would get 6
                // for the next charge, and 1 for the first charge of an empty source.
                return dataset[0]["max_sequence_number"].GetNullableInt16() ?? 0;
            }
        }
        #endregion
    }
}
