/*
 * Translates the contract-level HieDocumentSource enum into the business-layer enum of the same
 * name, member by member for Xds, Xdr, Xdm, File and OnDemand. Both document helpers in
 * MapHieDocumentToIrem call it to fill a document's source.
 */
using System;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.GalraNoServices.BL;

namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    public class HieDocumentSourceMapper
    {
        internal static HieDocumentSource Map(Gateway.Contracts.GalraNoServices.DataContracts.HieDocumentSource source)
        {
            switch (source)
            {
                case Gateway.Contracts.GalraNoServices.DataContracts.HieDocumentSource.Xds:
                    return HieDocumentSource.Xds;
                case Gateway.Contracts.GalraNoServices.DataContracts.HieDocumentSource.Xdr:
                    return HieDocumentSource.Xdr;
                case Gateway.Contracts.GalraNoServices.DataContracts.HieDocumentSource.Xdm:
                    return HieDocumentSource.Xdm;
                case Gateway.Contracts.GalraNoServices.DataContracts.HieDocumentSource.File:
                    return HieDocumentSource.File;
                case Gateway.Contracts.GalraNoServices.DataContracts.HieDocumentSource.OnDemand:
                    return HieDocumentSource.OnDemand;
                // Any value outside those five throws InvalidOperationException with the offending
                // value formatted into the message. This aborts whatever mapping called it.
                default:
                    throw new InvalidOperationException("Enum type mapping error: {0}".FormatStr(source));
            }
        }
    }
}
