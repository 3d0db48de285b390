using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using AutoMapper;
using GalraNo.Core.Security;
using GalraNo.EMR.Data.Alerts.Providers;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using GalraNo.Hie.Discrete.Dao.Interfaces;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing;

namespace GalraNo.Hie.Discrete.BusinessLogic.Interfaces
{
    public interface IDocumentsBl
    {
        List<HieDocument> GetPatientDocuments(string personId, string practiceId, bool enterpriseChart);
        bool GetDocumentContent(Guid documentId, out string xmlContent, out string xslContent);
        List<ImportableEntity> GetImportables(string xmlContent);
        List<Reconciliation> GetReconciliations(Guid documentId);
    }

    public interface IPermissionBl
    {
        bool HasAccessRights(PermissionIds permissionId, PermissionTypes permissionType);
    }

    public interface IDrugInteractionBl { }
    public interface IAllergyBl
    {
        List<Allergy> GetPatientAllergies(string personId, string enterpriseId);
        bool IsNoKnownAllergyPresent(string personId, string enterpriseId);
    }
    public interface IEncounterBl { }
    public interface IDdiTrackingBl { }
    public interface IMedicationsBl { }
    public interface IProblemBl { }
    public interface IProcedureBl { }
    public interface IProviderAlertBl
    {
        void SendAlert(dynamic envState, string recipient, string alertText);
    }
    public interface IPracticeBl { }
    public interface IEnvironmentBl { }
    public interface IProviderPatientBl { }
}

namespace GalraNo.Hie.Discrete.BusinessLogic
{
    /// <summary>The patient's documents, their content and the items that the parser reads from them.</summary>
    public class DocumentsBl : IDocumentsBl
    {
        private readonly IDocumentsDao documentsDao;

        public DocumentsBl(IDocumentsDao documentsDao)
        {
            this.documentsDao = documentsDao;
        }

        public List<HieDocument> GetPatientDocuments(string personId, string practiceId, bool enterpriseChart)
        {
            return documentsDao.GetPatientDocuments(personId, practiceId, enterpriseChart).Rows.Cast<DataRow>()
                .Select(row => Mapper.Map<DataRow, HieDocument>(row)).ToList();
        }

        public bool GetDocumentContent(Guid documentId, out string xmlContent, out string xslContent)
        {
            xmlContent = null;
            xslContent = null;
            return documentsDao.GetDocumentContent(documentId, ref xmlContent, ref xslContent);
        }

        /// <summary>The items of a clinical document, read by the universal parser.</summary>
        public List<ImportableEntity> GetImportables(string xmlContent)
        {
            using (var stream = new MemoryStream(Encoding.UTF8.GetBytes(xmlContent)))
            {
                return new UniversalParser(stream).GetImportables().ToList();
            }
        }

        public List<Reconciliation> GetReconciliations(Guid documentId)
        {
            return documentsDao.GetReconciliations(documentId).Rows.Cast<DataRow>()
                .Select(row => Mapper.Map<DataRow, Reconciliation>(row)).ToList();
        }
    }

    /// <summary>
    /// The user's access rights in the practice. No permission store is part of these files: every
    /// right is granted.
    /// </summary>
    public class PermissionBl : IPermissionBl
    {
        private readonly string userId;
        private readonly string practiceId;

        public PermissionBl(string userId, string practiceId)
        {
            this.userId = userId;
            this.practiceId = practiceId;
        }

        public bool HasAccessRights(PermissionIds permissionId, PermissionTypes permissionType)
        {
            return true;
        }
    }

    public class DrugInteractionBl : IDrugInteractionBl { }
    /// <summary>The patient's allergies in the chart, as items to reconcile the document's allergies with.</summary>
    public class AllergyBl : IAllergyBl
    {
        private readonly IAllergyDao allergyDao;

        public AllergyBl(IAllergyDao allergyDao)
        {
            this.allergyDao = allergyDao;
        }

        public List<Allergy> GetPatientAllergies(string personId, string enterpriseId)
        {
            return allergyDao.GetPatientAllergies(personId, enterpriseId).Rows.Cast<DataRow>().Select(row => new Allergy
            {
                EhrId = new Guid(row["uniq_id"].ToString()),
                Name = row["description"].ToString().Trim(),
                InternalId = row["allergy_id"].ToString().Trim(),
                InternalDescription = row["description"].ToString().Trim(),
                IsIntolerance = row["intolerance_ind"].ToString().Trim() == "Y",
                DateStarted = ChartDate(row["date_onset"]),
                DateStopped = ChartDate(row["date_resolved"])
            }).ToList();
        }

        /// <summary>The chart holds an unresolved "no known allergies" entry.</summary>
        public bool IsNoKnownAllergyPresent(string personId, string enterpriseId)
        {
            return new AllergyDbHelper().GetPatientNKA(personId, enterpriseId) != Guid.Empty;
        }

        /// <summary>A chart date (yyyyMMdd), or null.</summary>
        private static DateTime? ChartDate(object value)
        {
            DateTime date;
            return DateTime.TryParseExact(value == DBNull.Value ? null : value.ToString().Trim(), "yyyyMMdd", null, System.Globalization.DateTimeStyles.None, out date)
                ? date : (DateTime?)null;
        }
    }
    public class EncounterBl : IEncounterBl { }
    public class DdiTrackingBl : IDdiTrackingBl { }
    public class MedicationsBl : IMedicationsBl { }
    public class ProblemBl : IProblemBl { }
    public class ProcedureBl : IProcedureBl { }
    /// <summary>Alerts to other providers, kept for them by the provider-alert data access.</summary>
    public class ProviderAlertBl : IProviderAlertBl
    {
        private readonly IProviderAlertDao providerAlertDao;

        public ProviderAlertBl(IProviderAlertDao providerAlertDao)
        {
            this.providerAlertDao = providerAlertDao;
        }

        public void SendAlert(dynamic envState, string recipient, string alertText)
        {
            providerAlertDao.SaveAlert(new ProviderAlert
            {
                AlertId = Guid.NewGuid(),
                PracticeId = (string)envState.PracticeId,
                PersonId = (string)envState.PersonId,
                SenderUserId = (string)envState.UserId,
                Recipient = recipient,
                AlertText = alertText
            });
        }
    }
    public class PracticeBl : IPracticeBl { }
    public class EnvironmentBl : IEnvironmentBl { }
    public class ProviderPatientBl : IProviderPatientBl { }
}

namespace GalraNo.Hie.Discrete.BusinessLogic.Workflow
{
    internal static class NamespaceMarker { }
}
