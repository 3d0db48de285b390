using System;

namespace GalraNo.Hie.Discrete.UI
{
    /// <summary>
    /// The earlier discrete import dialog that ReconLauncher.ShowOldDialog opens: the
    /// reconciliation dialog over every item type, with the same arguments less the type.
    /// </summary>
    public class DiscreteImportDialog : DiscreteReconDialog
    {
        public DiscreteImportDialog(Model.DiscreteMode discreteMode, Guid ngPersonId, string practiceId, string enterprizeId,
            string locationId, string providerId, string userId, string contextDocumentId = null,
            string[] otherDocuments = null, byte[] renderForQuickViewDocument = null, bool enterpriseChartFlag = false)
            : base(discreteMode, ClinicalInfoReconType_Enum.All, ngPersonId, practiceId, enterprizeId, locationId, providerId,
                   userId, contextDocumentId, otherDocuments, renderForQuickViewDocument, enterpriseChartFlag)
        {
        }
    }
}
