/*
 * Adds nothing to GetDocumentsQueryRequestBo; only its type tells the two requests apart.
 */
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetDocumentsAndAssociationsQueryRequestBo : GetDocumentsQueryRequestBo
    {
    }
}
