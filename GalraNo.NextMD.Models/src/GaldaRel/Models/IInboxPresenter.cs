/*
 * Contract for a list of enrollment requests. The caller pushes in Requests and picks the box with
 * InboxType and the Include flags. It reads back SelectedItems, which SetSelection sets by index,
 * and OnItemOpened hands out one request.
 */
using System.Collections.Generic;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    /// <summary>
    /// enInbox is the zero value, so an unset InboxType field or default(InboxType) is enInbox.
    /// </summary>
    public enum InboxType
    {
        enInbox,
        enOutbox,
        enArchived
    }

    public delegate void OpenSelected(IEnrollmentRequest item);
    
    public interface IInboxPresenter
    {
        InboxType InboxType { get; set; }
        IEnumerable<IEnrollmentRequest> Requests { set; }
        IEnumerable<IEnrollmentRequest> SelectedItems { get; }
        void SetSelection(int[] indexes);
        void PopulateInitially();

        event OpenSelected OnItemOpened;

        bool IncludeNewAndPendingItems { get; set; }
        bool IncludeDeletedItems { get; set; }
        bool IncludeRejectedItems { get; set; }
        bool IncludeAcceptedItems { get; set; }
        bool IncludeForwardedItems { get; set; }
    }       
}
