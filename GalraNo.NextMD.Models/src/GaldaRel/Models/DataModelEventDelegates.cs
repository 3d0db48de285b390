/*
 * Delegate types used for the events of the presenter interfaces in this namespace. Most return
 * void and pass the affected item, such as a GaldaRelRoutingNode, CertificateEntity or
 * ICustomNotificationTemplate. Some pass an array of items for actions on several at once, or a
 * string id. A few take no arguments and only signal that something was saved or should be shown.
 * One delegate type often backs several events, so a handler learns what changed from the event it
 * is attached to.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Models{
    public delegate void EventShowInbox();

    public delegate void EventShowAppointmentDetails(string appointmentId);

    /// <summary>
    /// Online profiles use this type both for adding and for removing a user, so the event raised
    /// tells which action it was.
    /// </summary>
    public delegate void EventOnProfileUsersUpdated(GaldaRelRoutingNode node, GaldaRelRoutingNode user);

    public delegate void EventShowMoreAppointments();

    public delegate void EventOnRoutingNodeIndexChanged(string nodeId);

    public delegate void EventOnLocationNodeIndexChanged(string messageCategoryId, string locationId);

    public delegate void EventOnDropdownIndexChanged(string id);

    public delegate void EventOnRoutingNodeSelected(GaldaRelRoutingNode rule);

    public delegate void EventOnRoutingNodeSaved();

    public delegate void EventOnMultiRoutingNodeAction(GaldaRelRoutingNode[] rule);

    public delegate void EventOnSingleRoutingNodeAction(GaldaRelRoutingNode rule);

    /// <summary>
    /// The node comes with an array of ids. The routing-rule interface raises three different
    /// events through this type.
    /// </summary>
    public delegate void EventOnSingleRoutingNodeUpdated(GaldaRelRoutingNode rule, string[] Ids);

    public delegate void EventOnOnlineProfileSaved();

    public delegate void EventOnMarkAsTemplateAction(ICustomNotificationTemplate template, string name);

    public delegate void EventOnOnlineProfileNodeSelected(GaldaRelRoutingNode profile);

    public delegate void EventOnMultiOnlineProfileNodeAction(GaldaRelRoutingNode[] profiles);

    public delegate void EventOnSingleOnlineProfileNodeAction(GaldaRelRoutingNode profile);

    public delegate void EventOnSingleOnlineProfileNodeUpdated(GaldaRelRoutingNode node, string[] Ids);

    /// <summary>
    /// What val holds depends on which of the certificate events raises it.
    /// </summary>
    public delegate void EventOnSingleCertificateNodeUpdated(CertificateEntity cert, string val);

    public delegate void EventOnCertificateNodeSelected(CertificateEntity cert);

    public delegate void EventOnCertificateNodeAdded(CertificateEntity cert);

    public delegate void EventOnCertificateNodeSaved();

    public delegate void EventOnTemplateAction(ICustomNotificationTemplate[] template);

    public delegate void EventOnTemplateSelectedIndexChanged(ICustomNotificationTemplate template);

    public delegate void EventOnTemplateSaved();

    public delegate void EventOnTemplateTextUpdated(ICustomNotificationTemplate template, EmailTemplateType type, string text);

    public delegate void EventOnTemplateTypeSelectedIndexChanged(EmailTemplateType type);

    public delegate void EventOnTemplateSearch(string text);

    public delegate void EventOnTypeChanged(CustomNotificationType type);

    public delegate void EventOnBoolFilter(bool flag);

    /// <summary>
    /// ItemSelected returns a string to the raiser. When several handlers are attached, only the
    /// last handler's result comes back.
    /// </summary>
    public delegate string ItemSelected();

    public delegate void RefreshItems();
}
