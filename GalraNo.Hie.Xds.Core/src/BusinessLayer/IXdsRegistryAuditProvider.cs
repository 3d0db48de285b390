using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    /// <summary>
    /// Interface that defines how to audit a provider/action.
    /// </summary>
    public interface IXdsRegistryAuditProvider
    {
        /// <summary>
        /// Auditors the register document set.
        /// </summary>
        /// <param name="submissionSetBo">The submission set bo.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditRegisterDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful);

        /// <summary>
        /// Register a PNR with an associated document source.
        /// </summary>
        /// <param name="submissionSetBo">The submission set bo.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditRegisterOnDemandDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful);

        /// <summary>
        /// Auditors the update document set.
        /// </summary>
        /// <param name="submissionSetBo">The submission set bo.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditUpdateDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful);

        /// <summary>
        /// Auditors the stored query.
        /// </summary>
        /// <param name="queryRequest">The query request.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditStoredQuery(AdhocQueryRequest queryRequest, bool wasSuccessful);

        /// <summary>
        /// Auditors the patient add.
        /// </summary>
        /// <param name="createPatientRequest">The create patient request.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditPatientAdd(CreateOrUpdatePatientRequestBo createPatientRequest, bool wasSuccessful);

        /// <summary>
        /// Auditors the patient update.
        /// </summary>
        /// <param name="updatePatientRequest">The update patient request.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditPatientUpdate(CreateOrUpdatePatientRequestBo updatePatientRequest, bool wasSuccessful);

        /// <summary>
        /// Auditors the patient delete.
        /// </summary>
        /// <param name="mergePatientRequest">The merge patient request.</param>
        /// <param name="wasSuccessful">if set to <c>true</c> [was successful].</param>
        void AuditPatientDelete(MergePatientRequestBo mergePatientRequest, bool wasSuccessful);
    }
}
