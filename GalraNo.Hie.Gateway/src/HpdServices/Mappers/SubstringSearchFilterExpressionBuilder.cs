/*
 * Collects substring criteria and joins them into one AND filter. Null or empty values are
 * skipped. The rest each become a substring filter with the value in the initial position, so an
 * attribute must begin with the value. BuildExpression keeps the collected criteria, so callers
 * clear the builder between searches.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Core.Extensions;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class SubstringSearchFilterExpressionBuilder : ISubstringSearchFilterExpressionBuilder
  {
    private readonly List<object> filters = new List<object>();

    public void AddSubstringCriteria(string attributeName, string value)
    {
      if (value.IsNullOrEmpty())
        return;

      filters.Add(new SubstringFilter { name = attributeName, initial = value });
    }

    public Filter BuildExpression()
    {
      return new Filter 
      {
        ItemElementName = ItemChoiceType.and,
        Item = new FilterSet 
        {
          ItemsElementName = filters.Select(item => ItemsChoiceType1.substrings).ToArray(),
          Items = filters.ToArray()
        }
      };
    }

    public void Clear()
    {
      filters.Clear();
    }
  }
}
