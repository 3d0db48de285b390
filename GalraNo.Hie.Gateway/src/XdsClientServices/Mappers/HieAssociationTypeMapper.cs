/*
 * Translates HieAssociationType values into association vocabulary strings, either one value at a
 * time or for a whole list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.ServiceLayer;


namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{

  public class HieAssociationTypeMapper
  {
    /// <summary>
    /// Addendum maps to Appends, Amendment to Transforms, Replace to Replaces and Unspecified to
    /// Merge; any other value falls out of the switch and throws.
    /// </summary>
    internal static string Map(HieAssociationType source)
    {
      switch (source)
      {
        case HieAssociationType.Addendum:
          {
            return AssociationToTargetTypesVocabulary.GetValue(AssociationToTargetType.Appends);
          }
        case HieAssociationType.Amendment:
          {
            return AssociationToTargetTypesVocabulary.GetValue(AssociationToTargetType.Transforms);
          }
        case HieAssociationType.Replace:
          {
            return AssociationToTargetTypesVocabulary.GetValue(AssociationToTargetType.Replaces);
          }
        case HieAssociationType.Unspecified:
          {
            return AssociationToTargetTypesVocabulary.GetValue(AssociationToTargetType.Merge);
          }
      }
      throw new Exception("Association type : '{0}' is not supported".FormatStr(source));
    }

    /// <summary>
    /// A null or empty input gives an empty list. Otherwise each item is mapped in order, and one
    /// unsupported value throws from AddRange, so no partial list is returned.
    /// </summary>
    internal static List<string> Map(List<HieAssociationType> sources)
    {
      var list = new List<string>();
      if (!sources.IsNullOrEmpty())
      {
        list.AddRange(sources.Select(Map));
      }
      return list;
    }
  }
}
