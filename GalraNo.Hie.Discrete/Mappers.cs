using System;
using System.Data;
using System.Linq;
using System.Reflection;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.Hie.Discrete.Model;

namespace GalraNo.Hie.Discrete.Mappers
{
    /// <summary>
    /// Makes an object of a type from a data row: each writable property takes the column of the
    /// same name, its words joined by underscores or not (DocumentId from document_id), any case;
    /// an "_ind" column of Y/N fills a bool of the name without it (Deprecated from deprecated_ind).
    /// </summary>
    public static class DataRowMapperHelper
    {
        public static object DataRowMapper(DataRow row, Type type)
        {
            object target = Activator.CreateInstance(type);
            foreach (PropertyInfo property in type.GetProperties().Where(p => p.CanWrite))
            {
                DataColumn column = row.Table.Columns.Cast<DataColumn>().FirstOrDefault(c =>
                    string.Equals(c.ColumnName.Replace("_", ""), property.Name, StringComparison.OrdinalIgnoreCase)
                    || string.Equals(c.ColumnName.Replace("_", ""), property.Name + "ind", StringComparison.OrdinalIgnoreCase));
                if (column == null || row.IsNull(column)) continue;
                object value = row[column];
                Type propertyType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                if (propertyType == typeof(Guid))
                    value = value is Guid ? value : new Guid(value.ToString());
                else if (propertyType == typeof(bool) && !(value is bool))
                    value = value.ToString().Trim().Equals("Y", StringComparison.OrdinalIgnoreCase) || value.ToString().Trim() == "1";
                else if (propertyType == typeof(string))
                    value = value.ToString().Trim();
                else
                    value = Convert.ChangeType(value, propertyType);
                property.SetValue(target, value, null);
            }
            return target;
        }
    }

    public static class ReconciliationMapperHelper
    {
        public static Reconciliation ReconciliationMapper(DataRow row)
        {
            return (Reconciliation)DataRowMapperHelper.DataRowMapper(row, typeof(Reconciliation));
        }
    }

    public static class CurrentMedsViewMapperHelper
    {
        public static CurrentMedView CurrentMedView(MedicationData medication)
        {
            return new CurrentMedView { Id = medication.Id, Description = medication.NdcDescription };
        }
    }

    public static class MedicationDataMapperHelper
    {
        public static MedicationData MedicationDataMapper(Medication medication)
        {
            return new MedicationData { GenericName = medication.GenericName, BrandName = medication.Name, MedId = medication.InternalId };
        }
    }

    public static class AllergyDataMapperHelper
    {
        public static AllergyData AllergyDataMapper(Allergy allergy)
        {
            return new AllergyData
            {
                AllergyId = allergy.InternalId,
                Description = allergy.InternalDescription ?? allergy.Name,
                IntoleranceInd = allergy.IsIntolerance,
                DateOnset = allergy.DateStarted.HasValue ? allergy.DateStarted.Value.ToString("yyyyMMdd") : null,
                DateResolved = allergy.DateStopped.HasValue ? allergy.DateStopped.Value.ToString("yyyyMMdd") : null
            };
        }
    }

    public static class SnomedDataMapperHelper
    {
        public static ISnomedData SnomedDataMapper(Problem problem)
        {
            var code = problem.CodedValues.FirstOrDefault(c => c.CodeSystem == Constants.SnomedCTOid);
            return new SnomedData
            {
                ConceptId = problem.InternalId ?? (code == null ? null : code.Code),
                Description = problem.InternalDescription ?? problem.Name,
                DateOnset = problem.DateStarted.HasValue ? problem.DateStarted.Value.ToString("yyyyMMdd") : null,
                DateResolved = problem.DateStopped.HasValue ? problem.DateStopped.Value.ToString("yyyyMMdd") : null
            };
        }
    }

    public static class MedicationDataToVocabularyMapperHelper
    {
        public static MedicationVocabularyMember MedicationDataToVocabularyMapper(MedicationData medication)
        {
            return new MedicationVocabularyMember { InternalId = medication.MedId, InternalDescription = medication.NdcDescription };
        }
    }
}

namespace GalraNo.Hie.Discrete.TabletExchange
{
    internal static class NamespaceMarker { }
}
