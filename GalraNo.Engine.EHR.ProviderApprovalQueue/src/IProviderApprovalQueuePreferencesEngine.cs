/*
 * Declares the preference and permission queries for the provider approval queue. These cover
 * general and system options, display settings such as the item filter, notes font, sorted
 * columns, custom rules and quick comments, and one bool permission check per item kind and
 * action. Many stored settings come as a Get and Update pair.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.DataAccess.EHR.ProviderApprovalQueue;

namespace GalraNo.Engine.EHR.ProviderApprovalQueue
{
	public interface IProviderApprovalQueuePreferencesEngine
	{
		GeneralOptions GetGeneralOptions();

		void UpdateGeneralOptions(GeneralOptions options);
		
		SystemOptions GetSystemOptions();

		void UpdateSystemOptions(SystemOptions options);

		/// <summary>
		/// This returns a bool and fills three nullable ref parameters. The caller passes variables
		/// in and reads the provider id and both dates after the call.
		/// </summary>
		bool GetLinkedProviderEffectiveDates(
			ref Guid? providerId, ref DateTime? startDate, ref DateTime? endDate);

		bool IsLinkedAsSelf();

		bool GetViewAcrossPractices();

		void UpdateViewAcrossPractices(bool viewAcrossPractices);

		string GetImageDlgPath();

		bool IsDocWordEnabled();

		string GetDocumentTempPath();

		bool GetViewImagesPermission();

		bool GetAddImagesPermission();

		void UpdateCustomRules(IEnumerable<CustomRule> rules);

		void UpdateQuickComments(IEnumerable<QuickComment> comments);

		/// <summary>
		/// The filter uses the same ViewItemTypes type that the queue engine's listing methods take
		/// as viewItems.
		/// </summary>
		ViewItemTypes GetItemFilter();

		void UpdateItemFilter(ViewItemTypes filter);

		/// <summary>
		/// The font is a System.Drawing.Font, so both callers and implementations depend on that
		/// library for this setting.
		/// </summary>
		Font GetNotesFont();

		void UpdateNotesFont(Font notesFont);

		IEnumerable<SortByType> GetSortedColumns();

		void UpdateSortedColumns(IEnumerable<SortByType> columns);

		IEnumerable<CustomRule> GetCustomRules();

		IEnumerable<QuickComment> GetQuickComments();

		// Permissions

		bool GetCanAcceptDocumentPermission();

		bool GetCanAcceptImagePermission();

		bool GetCanAcceptNotePermission();

		bool GetCanAcceptICSImagePermission();

		bool GetCanAcceptLabPermission();

		bool GetCanAcceptReportPermission();

		bool GetCanAcceptHIEDocumentPermission();

		bool GetCanRejectDocumentPermission();

		bool GetCanRejectImagePermission();

		bool GetCanRejectNotePermission();

		bool GetCanRejectICSImagePermission();

		bool GetCanRejectReportPermission();

		bool GetCanRejectHIEDocumentPermission();

		bool GetCanReassignDocumentPermission();

		bool GetCanReassignImagePermission();

		bool GetCanReassignNotePermission();

		bool GetCanReassignICSImagePermission();

		bool GetCanReassignLabPermission();

		bool GetCanReassignReportPermission();

		bool GetCanReassignHIEDocumentPermission();

		/// <summary>
		/// These two permissions cover editing the view-across-practices setting and the display
		/// options, unlike the item actions above.
		/// </summary>
		bool GetEditViewAcrossPracticesPermission();

		bool GetEditDisplayOptionsPermission();
	}
}
