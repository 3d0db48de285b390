using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Practice;

// Delegates, event arguments and choice lists the screens raise and take, declared nowhere else:
// written from the controls that raise them and the handlers that take them.

namespace GalraNo.GaldaRel.UI
{
    /// <summary>An item added to, removed from or double-clicked in a horizontal list.</summary>
    public delegate void HorizontalListEventHandler(object sender, HorizontalListEventArgs e);

    /// <summary>A double-clicked validation error: the screen shows the field it names.</summary>
    public class ValidationErrorDoubleClickEventArgs : EventArgs
    {
        public ValidationErrorDoubleClickEventArgs(ValidationError error)
        {
            Error = error;
        }

        public ValidationError Error { get; private set; }
    }

    /// <summary>The user-selection control asks its host for users and groups (all, or those matching SearchString).</summary>
    public delegate void SelectUsersDataNeededEventHandler(object sender, SelectUsersDataNeededEventArgs e);

    public class SelectUsersDataNeededEventArgs : EventArgs
    {
        public SelectUsersDataNeededEventArgs()
            : this(string.Empty)
        { }

        public SelectUsersDataNeededEventArgs(string searchString)
        {
            SearchString = searchString;
        }

        public string SearchString { get; private set; }

        /// <summary>Set by the host where there are too many users to list without a search.</summary>
        public bool IsLargeDataset { get; set; }

        public EmrUsersCollection Users { get; set; }

        public EmrUserGroupsCollection TaskGroups { get; set; }

        public EmrSecurityGroupsCollection SecurityGroups { get; set; }
    }

    /// <summary>A routing tree item the user deleted.</summary>
    internal delegate void ListItemDeletedEventHandler(object sender, GaldaRelRoutingTreeNodeEventArgs e);

    /// <summary>The panel a panel of a panel list swapped places with.</summary>
    internal class AfterPanelSwapEventArgs : EventArgs
    {
        public AfterPanelSwapEventArgs(ocxPanelListPanel panel)
        {
            Panel = panel;
        }

        public ocxPanelListPanel Panel { get; private set; }
    }

    /// <summary>The routing validation errors form asks its owner to save the routing rules.</summary>
    internal delegate void SaveRoutingRuleChangesEventHandler();

    /// <summary>The asynchronous loader's data is fetched: the control fills itself from it.</summary>
    public delegate void PopulateControlsEventHandler(object sender, PopulateControlsEventArgs e);

    /// <summary>A double-clicked routing validation error: the routing screen shows the node it names.</summary>
    internal class AptRoutingValidationErrorDoubleClickEventArgs : EventArgs
    {
        public AptRoutingValidationErrorDoubleClickEventArgs(ValidationError error)
        {
            Error = error;
        }

        public ValidationError Error { get; private set; }
    }
}

namespace GalraNo.GaldaRel.UI.Custom_Controls
{
    /// <summary>The documents picked in a document selection control changed.</summary>
    public delegate void SelectDocumentsStateChanged();
}

namespace GalraNo.NextMD.UI
{
    using GalraNo.GaldaRel;
    using GalraNo.GaldaRel.UI;

    /// <summary>A message grid's context menu is about to show: listeners add their items.</summary>
    internal delegate void ExtendContextMenuEventHandler(object sender, ExtendContextMenuEventArgs e);

    /// <summary>A double-clicked error of the validation errors form.</summary>
    public delegate void ValidationErrorDoubleClickEventHandler(object sender, ValidationErrorDoubleClickEventArgs e);

    /// <summary>An online profile's context menu is about to show: listeners add their items.</summary>
    public delegate void ExtendToolStripMenuEventHandler(object sender, ExtendToolStripDropDownItemArgs e);

    /// <summary>The enrollment shown was changed by the user.</summary>
    public delegate void evtOnEnrollmentDataChanged();

    /// <summary>A work-flow grid asks its host to refresh, send or revoke.</summary>
    public delegate void EvtNextmdEMRWorkflowEvent();

    /// <summary>A work-flow grid's item is to be sent on as a task or forwarded.</summary>
    public delegate void EvtNextmdEMRWorkflowSendTask(NGWebObject item);

    /// <summary>A work-flow grid's item was selected.</summary>
    public delegate void EvtNextmdEMRWorkflowItemSelected(NGWebObject item);

    /// <summary>What the user chose on closing a form with unsaved changes.</summary>
    public enum UnsavedChangesOptions
    {
        RemainOpen,
        SaveAndClose,
        DiscardChangesAndClose
    }

    /// <summary>The priority of a task sent to EMR users.</summary>
    public enum WorkflowTaskPriorities
    {
        Low,
        Normal,
        High
    }

    /// <summary>Where an online profile's context menu is shown.</summary>
    public enum OnlineProfileContextType
    {
        Message
    }

    /// <summary>What the communication form is doing with its message.</summary>
    internal enum Modes
    {
        New,
        Reading,
        Replying
    }
}

namespace MSDN.Html.Editor
{
    /// <summary>The editor is about to navigate to a link; a handler may cancel it.</summary>
    public class HtmlNavigationEventArgs : System.ComponentModel.CancelEventArgs
    {
        public HtmlNavigationEventArgs(string url)
        {
            Url = url;
        }

        public string Url { get; private set; }
    }

    /// <summary>An operation of the editor failed.</summary>
    public class HtmlExceptionEventArgs : EventArgs
    {
        public HtmlExceptionEventArgs(string operation, Exception exception)
        {
            Operation = operation;
            ExceptionObject = exception;
        }

        public string Operation { get; private set; }

        public Exception ExceptionObject { get; private set; }
    }
}

namespace GalraNo.GaldaRel.UI
{
    /// <summary>A data model that checks its objects before they are saved.</summary>
    internal interface IValidatable
    {
        GalraNo.GaldaRel.Core.ValidationErrorsCollection Validate();
    }

    /// <summary>Design-time support of the list persistence manager component.</summary>
    internal class ListControlPersistenceManagerDesigner : System.ComponentModel.Design.ComponentDesigner
    {
    }

    /// <summary>Design-time support of the grid persistence manager component.</summary>
    internal class GridPersistenceManagerDesigner : System.ComponentModel.Design.ComponentDesigner
    {
    }
}

namespace GalraNo.GaldaRel.UI
{
    /// <summary>What the portal communication form is doing with its message.</summary>
    internal enum Modes
    {
        Composing,
        Reading,
        Replying,
        // The form's other half names composing a new message New.
        New = Composing
    }
}

namespace GalraNo.GaldaRel.UI
{
    /// <summary>A choice of the unread-notification interval: its text and its number of weeks.</summary>
    public class UnitsWeek
    {
        public string Name { get; set; }
        public int Value { get; set; }
    }
}
