/*
 * Converts a PersonName into an HL7 PN whose Items array holds one name part per filled field, in
 * the fixed order family, given (First), given (Middle), prefix, suffix. Fields for which
 * IsNullOrEmpty is true are skipped, so a name with only First and Last set yields two items:
 * family, then given.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public class PNMapper : NullAwareMapper<PersonName, ExternalServiceTypes.Hl7.PN>
    {
        protected override ExternalServiceTypes.Hl7.PN MapInternal(PersonName source)
        {
            var names = new List<ENXP>();

            SetNameItem<enfamily>(names, source.Last);
            SetNameItem<engiven>(names, source.First);
            SetNameItem<engiven>(names, source.Middle);
            SetNameItem<enprefix>(names, source.Prefix);
            SetNameItem<ensuffix>(names, source.Suffix);

            var outputName = new ExternalServiceTypes.Hl7.PN();
            outputName.Items = names.ToArray();
            return outputName;
        }

        /// <summary>
        /// The type argument picks which ENXP subclass tags the part, and the text goes in as a
        /// one-element Text array.
        /// </summary>
        private void SetNameItem<T>(List<ENXP> names, string nameItem) where T : ENXP, new()
        {
            if (nameItem.IsNullOrEmpty())
            {
                return;
            }

            names.Add(new T { Text = new[] { nameItem } });
        }
    }
}
