/*
 * Translates each gateway document type into a fixed URN identifier string and applies the same
 * translation to whole lists. The list overload calls the single-value map on each element, so one
 * unsupported type throws and no list is returned.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.ServiceLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class HieDocumentTypeMapper
    {
        internal static string Map(HieDocumentType source)
        {
            switch (source)
            {
                case HieDocumentType.Lab:
                    return "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248";
                case HieDocumentType.Radiology:
                    return "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1";
                default:
                    throw new Exception("Document type : '{0}' is not supported".FormatStr(source));
            }
        }

        internal static List<string> Map(List<HieDocumentType> sources)
        {
            var result = new List<string>();
            // A null or empty input yields an empty list instead of null, so callers can always
            // enumerate the result.
            if (!sources.IsNullOrEmpty())
            {
                result.AddRange(sources.Select(Map));
            }
            return result;
        }
     
    }
}
