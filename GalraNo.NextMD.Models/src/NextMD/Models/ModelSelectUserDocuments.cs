/*
 * Gathers a patient's crystal reports, documents, education items, images and emails into one
 * selectable list, with separate lists of ICS images and user-added files, and serves them to a
 * presenter. The constructor wires the presenter events and loads every collection. It then marks
 * each encounter linked to a loaded item or ICS image as selected and sends the selected
 * encounters and full lists to the presenter. Later events change selection flags, add files or
 * set a text filter. The filter and check-all handlers push the filtered lists back to the
 * presenter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Documents;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Contracts;

namespace GalraNo.NextMD.Models
{
	/// <summary>
	/// Summary:
	/// This is the set of all of documents, crystal reports, printout data, and any other data records
	/// a user might select.
	/// </summary>
	public class ModelSelectUserDocuments : DataModelBase
	{
		private iSelectUserDocumentsPresenter m_Presenter = null;
		private EMRCrystalReportCollection m_Reports = null;
		private EMRPatientDocumentCollection m_Documents = null;
		private EMRImageCollection m_Images = null;
		private PatientEncounterCollection m_Encounters = null;
		private PatientEMailCollection m_Emails = null;
		/// <summary>
		/// Flat list of every loaded item except ICS images and external files; Documents,
		/// FilteredDocuments, NumberDocuments and NumberSelected all read it.
		/// </summary>
		private NGWebArrayList<NGWebObject> m_AlDocuments = new NGWebArrayList<NGWebObject>();
		private List<IICSImage> m_ICSImages = null;
		/// <summary>
		/// Starts empty and grows only through the add-document event; it is never loaded from the
		/// database.
		/// </summary>
		private List<ExternalDocument> m_Files;
		private PatientEducationCollection m_PatientEducation = null;

		public ModelSelectUserDocuments(iSelectUserDocumentsPresenter presenter, string patientId, string practiceId, ref NextMDSessionGlobals session)
			: base(ref session)
		{
			ICSImageManager icsImageManager = new ICSImageManager(session);

			//Set up the presenter
			m_Presenter = presenter;
			m_Presenter.OnDocumentedSelected += new evtOnDocumentSelected(m_Presenter_OnDocumentedSelected);
			m_Presenter.onICSImageSelected += new evtOnICSImageSelected(m_Presenter_onICSImageSelected);
			m_Presenter.onFilterChanged += new evtOnFilterChanged(m_Presenter_onFilterChanged);
			m_Presenter.GetEncounter += new GetItem(GetEncounter);
			m_Presenter.OnAddNewExternalDocument += new evtAddExternalUserDocuemnt(m_Presenter_OnAddNewExternalDocument);
			m_Presenter.OnAllItemsChecked += new evtOnCheckAll(m_Presenter_OnAllItemsChecked);

			// The connection is disposed when the block ends, so each collection must be filled
			// inside it; the ICS images come from the manager using session ids instead.
			using (ClientDatabaseConnection dbConn = new ClientDatabaseConnection())
			{

				//Now populate our member data
				m_Reports = new EMRCrystalReportCollection(dbConn, patientId, practiceId);
				m_Encounters = new PatientEncounterCollection(dbConn, patientId, practiceId);
				m_Documents = new EMRPatientDocumentCollection(dbConn, practiceId, patientId);
				m_Images = new EMRImageCollection(dbConn, patientId, practiceId);
				m_Emails = new PatientEMailCollection(dbConn, patientId, practiceId);
				m_ICSImages = new List<IICSImage>(icsImageManager.FetchPatientICSImages(patientId, Convert.ToInt32(session.CurrentUserId),
					session.CurrentEnterpriseEmrId, session.CurrentPracticeEmrId));
				m_PatientEducation = new PatientEducationCollection(dbConn, patientId, practiceId);

				//Any outside files get appended to this as we go. We don't want to set our presenters and our lists twice.
				m_Files = new List<ExternalDocument>();
			}
			// Sorted newest first before the selected encounters are handed to the presenter.
			m_Encounters.SortByEncounterDate(System.ComponentModel.ListSortDirection.Descending);

			// The order of these loops fixes the order of Documents: reports, patient documents,
			// education, images, then emails.
			foreach (EMRCrystalReport rpt in m_Reports)
			{
				m_AlDocuments.Add(rpt);
			}

			foreach (NGWebObject doc in m_Documents)
			{
				m_AlDocuments.Add(doc);
			}

			foreach (NGWebObject doc in m_PatientEducation)
			{
				m_AlDocuments.Add(doc);
			}

			foreach (EMRImage image in m_Images)
			{
				m_AlDocuments.Add(image);
			}

			foreach (NGWebObject doc in m_Emails)
			{
				m_AlDocuments.Add(doc);
			}

			//Quick fix, the priority system is really broken. But, we can put in an override for 
			//people who just want to select the correct encounter.
			foreach (IEmrPatientDocument doc in m_AlDocuments)
			{
				// The cast on each item assumes every entry implements IEmrPatientDocument.
				// ContainsId is checked first, so indexing FindById's result at zero has a match
				// to read.
				if (m_Encounters.ContainsId(doc.EncounterId ))
				{
					((m_Encounters.FindById(doc.EncounterId))[0] as PatientEncounter).IsSelected = true;
				}
			}

			// ICS images flag their encounters the same way, even though they are kept out of the
			// flat list.
			foreach (IICSImage img in this.m_ICSImages)
			{
				if (m_Encounters.ContainsId(img.EncounterId))
				{
					((m_Encounters.FindById(img.EncounterId))[0] as PatientEncounter).IsSelected = true;
				}
			}

			// Only flagged encounters are sent; e.g. with three encounters of which one owns a
			// document, the presenter gets a one-element array.
			m_Presenter.Encounters = m_Encounters.GetSelectedItems().ToArray();
			m_Presenter.Documents = m_AlDocuments.ToArray();
			m_Presenter.ICSImages = m_ICSImages;
		}

		/// <summary>
		/// Sets the flag on every item, including ones hidden by the filter, but pushes back only
		/// the filtered lists. With 4 documents, 2 ICS images and 1 file, checking gives
		/// NumberChecked 7 and unchecking gives 0.
		/// </summary>
		private void m_Presenter_OnAllItemsChecked(bool isChecked)
		{
			int count = 0;
			foreach (NGWebObject item in Documents)
			{
				item.IsSelected = isChecked;
				count++;
			}

			foreach (IICSImage item in this.ICSImages)
			{
				item.IsSelected = isChecked;
				count++;
			}

			foreach (ExternalDocument file in this.Files)
			{
				file.IsSelected = isChecked;
				count++;
			}

			m_Presenter.Documents = FilteredDocuments;
			m_Presenter.ICSImages = FilteredICSImages;
			m_Presenter.Files = FilteredFiles;
			NumberChecked = isChecked ? count : 0;
		}

		/// <summary>
		/// A null or empty path returns null and adds nothing. Any other path is added as a new
		/// selected record, duplicates included; Files on the presenter is not refreshed here.
		/// </summary>
		ExternalDocument m_Presenter_OnAddNewExternalDocument(string document)
		{
			if (string.IsNullOrEmpty(document))
			{
				//No file selected, do nothing.
				return null;
			}

			//Add a new record for this document.
			ExternalDocument newDoc = new ExternalDocument() { Path = document, IsSelected = false };
			m_Files.Add(newDoc);

			//Automatically select docs that have been just added.
			newDoc.IsSelected = true;
			return newDoc;
		}

		public int NumberDocuments
		{
			get
			{
				return m_AlDocuments.Count;
			}
		}

		public int NumberSelected
		{
			get
			{
				// Counts flags on the flat list only, so ICS images and files are left out, unlike
				// NumberChecked.
				return m_AlDocuments.CountSelected;
			}
		}

		/// <summary>
		/// Written only by the check-all handler; selecting single items does not change it.
		/// </summary>
		public int NumberChecked { get; set; }

		public NGWebObject[] Documents
		{
			get
			{
				return m_AlDocuments.ToArray();
			}
		}

		public NGWebObject[] FilteredDocuments
		{
			get
			{
				if (string.IsNullOrEmpty(CurrentFilter))
				{
					return m_AlDocuments.ToArray();
				}

				// Matching ignores case and outer spaces and checks the item name or its encounter
				// date as MM/dd/yyyy; e.g. filter "03/15" keeps items whose encounter fell on
				// March 15 of any year.
				var searchFilter = CurrentFilter.ToLower().Trim() ;
				// This is a left join: an item whose EncounterId matches no encounter can still
				// match by name. It also assumes every item implements
				// IEmrPatientDocument.
				var filteredDocuments = (from doc in m_AlDocuments
							  from enc in m_Encounters.Where(enc => ((IEmrPatientDocument)doc).EncounterId == enc.Id).DefaultIfEmpty()
							  where doc.Name.ToLower().Contains(searchFilter) || (enc != null && enc.EncounterDateTime.ToString("MM/dd/yyyy").Contains(searchFilter)) select doc).ToArray();
				return filteredDocuments;
			}
		}

		public List<IICSImage> ICSImages
		{
			get
			{
				return this.m_ICSImages;
			}
		}

		public List<IICSImage> FilteredICSImages
		{
			get
			{
				// With no filter this returns the live list itself, while FilteredDocuments
				// returns a new array.
				if (string.IsNullOrEmpty(CurrentFilter))
				{
					return this.m_ICSImages;
				}

				var searchFilter = CurrentFilter.ToLower().Trim();
				var filteredDocuments = (from img in m_ICSImages
										 from enc in m_Encounters.Where(enc => img.EncounterId == enc.Id).DefaultIfEmpty()
							  where img.Name.ToLower().Contains(searchFilter) || (enc != null && enc.EncounterDateTime.ToString("MM/dd/yyyy").Contains(searchFilter)) select img).ToArray();
				return new List<IICSImage>(filteredDocuments);
			}
		}

		public List<ExternalDocument> Files
		{
			get
			{
				return this.m_Files;
			}
		}

		public List<ExternalDocument> FilteredFiles
		{
			get
			{
				if (string.IsNullOrEmpty(CurrentFilter))
				{
					return this.m_Files;
				}
				// Files match on file name only, since they carry no encounter.
				var searchFilter = CurrentFilter.ToLower().Trim();
				var filteredDocuments = (from file in m_Files
							  where file.Name.ToLower().Contains(searchFilter) select file);

				return new List<ExternalDocument>(filteredDocuments);
			}
		}

		/// <summary>
		/// Null until the first filter event, and null or empty means no filtering. Trimming and
		/// lowering happen on each read, not when the filter is stored.
		/// </summary>
		private string CurrentFilter
		{

			get;
			set;
		}

		/// <summary>
		/// Copies the view's flag onto the model item with the same Id, using the first match
		/// FindById returns.
		/// </summary>
		private void m_Presenter_OnDocumentedSelected(NGWebObject doc)
		{
			var modelDoc = this.m_AlDocuments.FindById(doc.Id)[0] as NGWebObject;
			modelDoc.IsSelected = doc.IsSelected;
		}

		private void m_Presenter_onICSImageSelected(IICSImage img)
		{
			// Ids are compared ignoring case; Find returns the first match.
			Predicate<IICSImage> pred = delegate(IICSImage imgdata) { return string.Compare(imgdata.Id, img.Id, true) == 0; };
			var modelImg = m_ICSImages.Find(pred);
			modelImg.IsSelected = img.IsSelected;
		}

		void m_Presenter_onFilterChanged(string newFilter)
		{
			// The filter is stored before the lists are rebuilt, because each Filtered property
			// reads CurrentFilter.
			this.CurrentFilter = newFilter;
			m_Presenter.Documents = FilteredDocuments;
			m_Presenter.ICSImages = FilteredICSImages;
			m_Presenter.Files = FilteredFiles;
		}

		/// <summary>
		/// Returns the matching encounter's date as MM/dd/yyyy, or null when no encounter has that
		/// Id; the presenter reaches it through its GetEncounter delegate.
		/// </summary>
		public string GetEncounter(string encounterId)
		{
			var encounter = m_Encounters.Where(enc => enc.Id == encounterId);
			if (encounter != null && encounter.Count() > 0)
			{
				return encounter.First().EncounterDateTime.ToString("MM/dd/yyyy");
			}

			return null;
		}

		#region External Documents

		/// <summary>
		/// Represents a file that has been added to the patient file by the user selecting an image or document.
		/// </summary>
		public class ExternalDocument
		{
			/// <summary>
			/// Full path to the file.
			/// </summary>
			public string Path
			{
				get;
				set;
			}

			/// <summary>
			/// The short name that should be displayed in the UI.
			/// </summary>
			public string Name
			{
				get
				{
					// A null or empty path gives null; otherwise only the last path segment is
					// shown, e.g. C:\scans\xray.png gives xray.png.
					if (string.IsNullOrEmpty(this.Path))
					{
						return null;
					}
					return System.IO.Path.GetFileName(this.Path);
				}
			}

			public bool IsSelected
			{
				get;
				set;
			}
		}

		#endregion
	}
}
