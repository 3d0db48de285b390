/*
 * Keeps a plain list of external document paths in step with a presenter. The constructor
 * subscribes to the presenter's add and remove events, and each handler edits the list and then
 * pushes a fresh array copy of it back to the presenter's Files.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Core;

namespace GalraNo.NextMD.Models
{
	/// <summary>
	/// Summary:
	/// This model just presents a simple picklist of external user documents.
	/// </summary>
	public class ModelSelectExternalUserDocuments
	{
		private List<string> m_Documents;
		private iSelectedExternalUserDocumentsPresenter m_Presenter;

		public ModelSelectExternalUserDocuments(iSelectedExternalUserDocumentsPresenter presenter)
		{
			this.m_Documents = new List<string>();
			m_Presenter = presenter;
			m_Presenter.OnAddNewExternalDocument += new evtAddExternalUserDocuemnt(m_Presenter_OnAddNewExternalDocument);
			m_Presenter.OnRemoveExternalDocument += new evtRemoveExternalUserDocument(m_Presenter_OnRemoveExternalDocument);
		}

		/// <summary>
		/// Remove drops only the first equal path. A path that is not in the list leaves it
		/// unchanged, but Files is still refreshed.
		/// </summary>
		void m_Presenter_OnRemoveExternalDocument(string document)
		{
			m_Documents.Remove(document);
			m_Presenter.Files = this.m_Documents.ToArray();
		}

		/// <summary>
		/// The add delegate expects an ExternalDocument back, but this model keeps only path
		/// strings and returns null. Adding the same path twice stores it twice.
		/// </summary>
		ModelSelectUserDocuments.ExternalDocument m_Presenter_OnAddNewExternalDocument(string document)
		{
			m_Documents.Add(document);
			m_Presenter.Files = this.m_Documents.ToArray();
			return null;
		}

		public string[] Documents
		{
			get
			{
				return this.m_Documents.ToArray();
			}
		}
	}
}
