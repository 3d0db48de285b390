/*
 * Lookup helpers over ebXML proxy arrays. Slots are matched by name, classifications by
 * classificationScheme and external identifiers by identificationScheme, all by ordinal string
 * equality through Array.Find and Array.FindAll. Find returns the first match or null, and FindAll
 * returns every match in array order. The value helpers build on these and fall back to an empty
 * string or an empty list when nothing matches.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
  internal static class EbXmlProxyObjectExtensions
  {
    public static SlotType1 Find(this SlotType1[] slots, string slotName)
    {
      // A null array returns null instead of letting Array.Find throw ArgumentNullException.
      if (slots == null)
      {
        return null;
      }

      return System.Array.Find(slots, slot => slot.name == slotName);
    }

    public static SlotType1[] FindAll(this SlotType1[] slots, string slotName)
    {
      if (slots == null)
      {
        return null;
      }
      return System.Array.FindAll(slots, slot => slot.name == slotName);
    }

    public static ClassificationType Find(this ClassificationType[] classifications, string scheme)
    {
      // No null guard here: Array.Find throws ArgumentNullException on a null array, so callers
      // check the array first.
      return System.Array.Find(classifications, classification => classification.classificationScheme == scheme);
    }

    public static ClassificationType[] FindAll(this ClassificationType[] classifications, string scheme)
    {
      return System.Array.FindAll(classifications, classification => classification.classificationScheme == scheme);
    }

    public static ExternalIdentifierType Find(this ExternalIdentifierType[] externalIdentifiers, string scheme)
    {
      return System.Array.Find(externalIdentifiers, externalIdentifier => externalIdentifier.identificationScheme == scheme);
    }

    public static ExternalIdentifierType[] FindAll(this ExternalIdentifierType[] externalIdentifiers, string scheme)
    {
      return System.Array.FindAll(externalIdentifiers, externalIdentifier => externalIdentifier.identificationScheme == scheme);
    }

    public static string GetExternalIdentifierValue(this ExternalIdentifierType[] externalIdentifiers, string scheme)
    {
      // A null array or no matching identifier gives an empty string; a match returns its value as
      // stored.
      if (externalIdentifiers != null)
      {
        var externalIdentifier = externalIdentifiers.Find(scheme);

        if (externalIdentifier == null)
        {
          return string.Empty;
        }

        return externalIdentifier.value;
      }

      return string.Empty;
    }

    public static string GetValueListValue(this SlotType1 slot, uint valueIndex = 0)
    {
      // A null or empty value list gives an empty string.
      if (slot.ValueList.Value.IsNullOrEmpty())
      {
        return string.Empty;
      }

      // The index is unsigned, so only the upper bound needs checking: with two values, index 1
      // returns the second value and index 2 returns an empty string.
      if (slot.ValueList.Value.Length <= valueIndex)
      {
        return string.Empty;
      }

      return slot.ValueList.Value[valueIndex];
    }

    public static string GetValueListValue(this SlotType1[] slots, string slotName, uint valueListValueIndex)
    {
      // Uses the null-tolerant slot Find, so a null slots array also ends in an empty string.
      SlotType1 foundSlot = slots.Find(slotName);

      if (foundSlot == null)
      {
        return string.Empty;
      }

      return foundSlot.GetValueListValue(valueListValueIndex);
    }

    public static List<string> GetValueListValues(this SlotType1[] slots, string slotName)
    {
      var values = new List<string>();
      // FindAll returns null only when slots itself is null.
      SlotType1[] foundSlots = slots.FindAll(slotName);

      if (foundSlots == null)
      {
        return values;
      }

      // Slots with no values are skipped and the rest are concatenated in array order, so slots
      // holding [a] and [b, c] give [a, b, c].
      foreach (SlotType1 foundSlot in foundSlots.Where(foundSlot => !foundSlot.ValueList.Value.IsNullOrEmpty()))
      {
        values.AddRange(foundSlot.ValueList.Value);
      }

      return values;
    }
  }
}
