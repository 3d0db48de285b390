using System;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.ServiceLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class HieDocumentStatusMapper
    {
        internal static string Map(HieDocumentStatus source)
        {
            switch (source)
            {
                // An available document is an approved one (the query for available documents asks
                // for Approved entries).
                case HieDocumentStatus.Available:
                case HieDocumentStatus.Approved:
                    // Approved and Deprecated map to a registry status; the enum name is passed to
                    // GetStatus, so renaming a member changes the lookup.
                    return HieDocumentStatus.Approved.ToString().GetStatus();
                case HieDocumentStatus.Deprecated:
                    return HieDocumentStatus.Deprecated.ToString().GetStatus();
                // Any other value throws rather than sending an unknown status.
                default:
                    throw new Exception("Document status : '{0}' is not supported".FormatStr(source));
            }
        }
    }
}
