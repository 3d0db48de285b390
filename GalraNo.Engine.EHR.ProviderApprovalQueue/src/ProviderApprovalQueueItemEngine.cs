/*
 * Declares two callback signatures for sign-off audit handlers; the second also passes an image
 * id.
 */
using System;

namespace GalraNo.Engine.EHR.ProviderApprovalQueue
{
    public delegate void AuditSignOffHandler(Guid personId, string personName, Guid historyId, Guid providerId, string providerName);
    public delegate void AuditICSSignOffHandler(Guid personId, string personName, Guid historyId, Guid providerId, string providerName, Guid imageId);

}
