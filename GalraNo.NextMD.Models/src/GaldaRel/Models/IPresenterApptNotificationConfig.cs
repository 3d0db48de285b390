/*
 * Contract for the appointment notification configuration screen. Label text, template bodies in
 * HTML, plain text and text message form, EPM events and resources, the template list and an
 * override flag are all pushed in set-only. The single outbound event hands back the resource
 * items and the configuration items as two lists.
 */
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public delegate void EventSavingEventsAndResources(List<ApptNotificationResourceItem> listApptNotificationResourceItem,
        List<ApptNotificationConfigItem> listApptNotificationConfigItem);

    public interface IPresenterApptNotificationConfig : IPresenterMessage
    {
        /// <summary>
        /// This is an event, not a field; both lists travel in one call, with the resource items
        /// first.
        /// </summary>
        event EventSavingEventsAndResources m_EventSavingEventsAndResources;
        
        string LabelEventType { set;}
        string LabelResource { set;}
        string LabelNotificationTemplate { set;}
        string LabelNotificationTemplateHtml { set;}
        string TextNotificationTemplateHtml { set;}
        string LabelNotificationTemplatePlaintext { set;}
        string TextNotificationTemplatePlaintext { set;}
        string LabelNotificationTemplateTextMsg { set;}
        string TextNotificationTemplateTextMsg { set;}
        EPMEvents[] EPMEvents { set;}
        EPMResources[] EPMResources { set;}    
        EPMEvents SelectedEvent { set;}  
        List<ApptNotificationResourceItem> ApptNotificationResourceItem { set;}
        List<ApptNotificationConfigItem> ListApptNotificationConfigItem { set;}
        ICustomNotificationTemplate[] TemplateList { set;}
        bool OverrideStdTemplate { set;}
    }
}
