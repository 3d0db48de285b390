using System.Linq;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// A class to help simplify the building of slots for XDS Object creation.
    /// </summary>
    public class XdsSlotBuilder
    {
        /// <summary>
        /// Builds the specified slot name.
        /// </summary>
        /// <param name="slotName">Name of the slot.</param>
        /// <param name="values">The values.</param>
        /// <returns>The built <see cref="SlotType1"/>.</returns>
        public SlotType1 Build(XdsDocumentEntryParameterName slotName, params string[] values)
        {
            // Always exports empty values. The parameter-name enum is turned into a slot name
            // through GetSlotName, just like XdsSlotName.
            return CreateSlot(slotName.GetSlotName(), true, values);  
        }

        /// <summary>
        /// Builds the specified slot type. Creates a <see cref="SlotType1"/> based on whether the values are null or not.
        /// <para>
        /// Empty string values will be added to the slot if specified.
        /// </para>
        /// </summary>
        /// <param name="slotType">Type of the slot.</param>
        /// <param name="values">The values.</param>
        /// <returns>The built <see cref="SlotType1"/>.</returns>
        public SlotType1 Build(XdsSlotName slotType, params string[] values)
        {
            // exportNulls defaults to true here. For example, ("a", null) gives a slot with the
            // values "a" and "".
            return Build(slotType, true, values);
        }

        /// <summary>
        /// Builds the specified slot type. Creates a <see cref="SlotType1"/> 
        /// based on whether the values are null or not. Allows you to specify
        /// if empty value slots are to be exported or not.
        /// <para>
        /// Empty string values will be added to the slot if specified.
        /// </para>
        /// </summary>
        /// <param name="slotType">Type of the slot.</param>
        /// <param name="exportNulls">if set to <c>true</c>, empty valued strings are exported; otherwise they are not.</param>
        /// <param name="values">The values.</param>
        /// <returns>The built <see cref="SlotType1"/>.</returns>
        public SlotType1 Build(XdsSlotName slotType, bool exportNulls, params string[] values)
        {
            // Returns null instead of a slot when no values remain, so callers must drop null
            // results.
            return CreateSlot(slotType.GetSlotName(), exportNulls, values);
        }

        /// <summary>
        /// Creates the slot consumed by this builder.
        /// </summary>
        /// <param name="slotName">Name of the slot.</param>
        /// <param name="exportNulls">if set to <c>true</c>, empty valued strings are exported; otherwise they are not.</param>
        /// <param name="values">The values.</param>
        /// <returns>The built <see cref="SlotType1"/>.</returns>
        private static SlotType1 CreateSlot(string slotName, bool exportNulls, params string[] values)
        {
            // Get the slot instance
            SlotType1 slot = null;

            // Determine if there are values or not. Null values are fine.
            values = GetValues(exportNulls, values);

            // Only create a <see cref="SlotType1"/> if the values to be put in it are not empty or null
            if (!values.IsNullOrEmpty())
            {
                // Creates a default slot with the slot name and an empty value list.
                slot = new SlotType1 { name = slotName, ValueList = new ValueListType() };

                // Create the return slot with values added without nulls or empty strings.
                CreateValueListFromValuesWihoutNulls(values, exportNulls, slot);
            }
            // Return the created slot.
            return slot;
        }

        /// <summary>
        /// Gets the values to be used in the built slot.
        /// </summary>
        /// <param name="exportNulls">if set to <c>true</c> [export nulls].</param>
        /// <param name="values">The values.</param>
        private static string[] GetValues(bool exportNulls, string[] values)
        {
            // Null or empty check on the values and skipping nulls
            if (!values.IsNullOrEmpty() && !exportNulls)
            {
                // Nulls and empty strings are removed before the emptiness check. For example,
                // ("", null) with exportNulls false yields no slot at all.
                return values.Where(s => !s.IsNullOrEmpty()).ToArray();
            }
            // With exportNulls true, nulls are kept, so a single null value still produces a slot.
            return values;
        }

        /// <summary>
        /// Creates the value list from values wihout nulls. Skips nulls if exportNulls is false.
        /// </summary>
        /// <param name="values">The values.</param>
        /// <param name="exportNulls">if set to <c>true</c> [export nulls].</param>
        /// <param name="slot">The slot.</param>
        private static void CreateValueListFromValuesWihoutNulls(string[] values, bool exportNulls, SlotType1 slot)
        {
            if (!exportNulls)
            {
                values = values.Where(s => !s.IsNullOrEmpty()).ToArray();
            }

            // Create a value type store to give to the slot the proper value size.
            var valueTypeStore = new string[values.Length];

            // Loop through the slots to create them.
            for (int i = 0; i < values.Length; i++)
            {
                // Nulls only get this far when exportNulls is true. Each one becomes an empty
                // string, so the value list never holds null.
                valueTypeStore[i] = values[i] ?? string.Empty;
            }

            // Insert the slots into the value type.
            slot.ValueList.Value = valueTypeStore;
        }
    }
}
