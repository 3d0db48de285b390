/*
 * Declares XDR processing under a settable user context: handling a submission set at a given
 * metadata level, auditing it with a success flag, retrieving on-demand documents by unique id,
 * and processing an MDN notice by transaction id.
 */
using System.Collections.Generic;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdrServices.BL
{
    public interface IXdrBusinessLogic
    {
        /// <summary>
        /// directFromAddress defaults to an empty string when the caller supplies no sender
        /// address.
        /// </summary>
        ProvideAndRegisterResponseBo ProcessXdr(SubmissionSetBo submissionSetBo, XdsMetadataLevel metadataLevel, string directFromAddress = "");
        void Audit(bool success, SubmissionSetBo submissionSetBo);
        Gateway.BusinessObjects.UserContextBo UserContextBo { get; set; }
        List<DocumentBo> RetrieveOnDemandDocument(string[] uniqueIds);
        ProvideAndRegisterResponseBo ProcessMdn(SubmissionSetBo submissionSetBo, string mdnTransactionId, IGalraNoServiceProvider galraNoServiceProvider);
    }
}
