using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Dynamic;
using System.Linq;
using GalraNo.Core.Security;
using GalraNo.Core.Xml;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.Hie.Discrete.BusinessLogic.Interfaces;
using GalraNo.Hie.Discrete.Dao.Interfaces;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Presenters.Interfaces;
using GalraNo.Hie.Discrete.Views;

namespace GalraNo.Hie.Discrete.Presenters.Interfaces
{
    public interface IDiscreteImportPresenter
    {
        bool HasAccessRights(PermissionIds permissionId, PermissionTypes permissionType);
        void ShowSelectedDocs();
        void ShowPatientDocs(bool enterpriseChart, bool getMedHistory);
        void PresentWorkingDocumentForPreviewAndImport(bool deprecated);
        void ShowQuickView();
        string GetWorkingDocumentXml();
        void AuditPrintDocument();
        void AcknowledgeProblems(List<DrugInteractionProblem> problems);
        dynamic CreateSate();
    }

    public interface IItemsLookupPresenter
    {
        Tuple<string, IEnumerable> LookupEntity(string search, Type entityType, bool brand, bool generic, NgProblemType? problemType);
    }

    public interface IPatientCurrentItemsPresenter
    {
        void ShowPatientItems(DiscreteItemTypes discreteItemType, dynamic env);
    }
}

namespace GalraNo.Hie.Discrete.Presenters
{
    /// <summary>
    /// Drives the discrete document dialog: the patient's documents, the working document's view
    /// and the items that the parser reads from it for reconciliation.
    /// </summary>
    public class DiscreteImportPresenter : IDiscreteImportPresenter
    {
        private readonly IDiscreteView view;
        private readonly IDocumentsBl documentsBl;
        private readonly IPermissionBl permissionBl;
        private string workingDocumentXml;

        public DiscreteImportPresenter(IDiscreteView view, IDocumentsBl documentsBl, IDrugInteractionBl drugInteractionBl,
            IAllergyBl allergyBl, IEncounterBl encounterBl, IDdiTrackingBl ddiTrackingBl, IMedicationsBl medicationsBl,
            IProblemBl problemBl, IPermissionBl permissionBl, IProcedureBl procedureBl)
        {
            this.view = view;
            this.documentsBl = documentsBl;
            this.permissionBl = permissionBl;
        }

        public bool HasAccessRights(PermissionIds permissionId, PermissionTypes permissionType)
        {
            return permissionBl.HasAccessRights(permissionId, permissionType);
        }

        /// <summary>The documents that the caller chose before the dialog opened.</summary>
        public void ShowSelectedDocs()
        {
            var selected = documentsBl.GetPatientDocuments(view.PersonId, view.PracticeId, true)
                .Where(d => view.WorkingDocumentExternalIds.Contains(d.ExternalRecId)).ToList();
            view.AddDocumentsToProcess(selected);
        }

        /// <summary>The patient's documents, one group a practice.</summary>
        public void ShowPatientDocs(bool enterpriseChart, bool getMedHistory)
        {
            var documents = documentsBl.GetPatientDocuments(view.PersonId, view.PracticeId, enterpriseChart);
            view.AddDocumentsToProcess(documents.ToLookup(d => d.PracticeId == view.PracticeId ? "Documents" : "Other Practices"));
        }

        /// <summary>
        /// Shows the working document and offers its items for import; a deprecated document is
        /// shown but offers nothing.
        /// </summary>
        public void PresentWorkingDocumentForPreviewAndImport(bool deprecated)
        {
            view.StartUIUpdate();
            try
            {
                string xml = null, xsl = null;
                if (view.WorkingDocumentInternalId == Guid.Empty || !documentsBl.GetDocumentContent(view.WorkingDocumentInternalId, out xml, out xsl))
                {
                    workingDocumentXml = null;
                    view.DeactivateImportTabs();
                    return;
                }

                workingDocumentXml = xml;
                view.SetContent(xml);
                view.SetStylesheet(xsl);
                view.ResetSectionFiltering();
                view.ViewContent = string.IsNullOrEmpty(xsl) ? xml : XmlProcessor.Process(xml, xsl);

                if (deprecated)
                {
                    view.DeactivateImportTabs();
                    return;
                }

                view.EnableTabs();
                view.Initialize();
                view.ShowImportables(documentsBl.GetImportables(xml));
                view.BindReconciliationHistory(documentsBl.GetReconciliations(view.WorkingDocumentInternalId));
            }
            finally
            {
                view.EndUIUpdate();
            }
        }

        public void ShowQuickView()
        {
            string xml = System.Text.Encoding.UTF8.GetString(view.QuickViewDocument);
            workingDocumentXml = xml;
            view.SetContent(xml);
            view.ViewContent = xml;
        }

        public string GetWorkingDocumentXml()
        {
            return workingDocumentXml;
        }

        /// <summary>No print audit trail is part of these files.</summary>
        public void AuditPrintDocument()
        {
        }

        public void AcknowledgeProblems(List<DrugInteractionProblem> problems)
        {
            view.AckProblems.AddRange(problems);
        }

        /// <summary>The session's ids, as the dialogs opened from here read them.</summary>
        public dynamic CreateSate()
        {
            return EnvironmentState.Create(view);
        }
    }

    /// <summary>The session's ids as a dynamic object.</summary>
    public static class EnvironmentState
    {
        public static dynamic Create(IEnvironmentDescriptor environment)
        {
            dynamic state = new ExpandoObject();
            state.PracticeId = environment.PracticeId;
            state.EnterpriseId = environment.EnterpriseId;
            state.LocationId = environment.LocationId;
            state.ProviderId = environment.ProviderId;
            state.UserId = environment.UserId;
            state.PersonId = environment.PersonId;
            state.EnterpriseChart = environment.EnterpriseChart;
            return state;
        }
    }
}
