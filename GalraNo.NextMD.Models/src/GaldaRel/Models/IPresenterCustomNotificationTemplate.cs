/*
 * Contract for managing custom notification templates. Copy, add, add-from-template and delete
 * share EventOnTemplateAction and pass an array. Mark-as-template and the name and comment updates
 * share EventOnMarkAsTemplateAction and pass one template with a string. Every property is
 * set-only: captions, the current and default text for each body form, the template lists, the
 * selection, search text and the type dropdown.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public interface IPresenterCustomNotificationTemplate : IPresenterMessage
    {
        event EventOnTemplateSelectedIndexChanged OnTemplateSelectedIndexChanged;
        event EventOnTemplateTypeSelectedIndexChanged OnTemplateTypeSelectedIndexChanged;
        event EventOnTemplateAction OnTemplateCopied;
        event EventOnTemplateSaved OnTemplateSaved;
        event EventOnTemplateAction OnTemplateAddedFromTemplate;
        event EventOnTemplateAction OnTemplateAdded;
        event EventOnTemplateAction OnTemplateDeleted;
        /// <summary>
        /// Each edit reports the template, the EmailTemplateType form that changed and the new
        /// text, so one event covers every body form.
        /// </summary>
        event EventOnTemplateTextUpdated OnTemplateTextUpdated;
        event EventOnTemplateSearch OnTemplateSearch;
        event EventOnMarkAsTemplateAction OnMarkAsTemplate;
        event EventOnMarkAsTemplateAction OnTemplateNameUpdated;
        event EventOnMarkAsTemplateAction OnTemplateCommentUpdated;
        event EventOnTypeChanged OnEventOnTypeChanged;

        string LabelTemplateName { set;}
        string ButtonAddTemplate { set;}
        string ButtonDeleteTemplate { set;}
        string ButtonSaveForm { set;}
        string LabelHTMLTemplate { set;}
        string LabelPlaintextTemplate { set;}
        string LabelTextMessageTemplate { set;}
        string LabelTypeDropdown { set;}
        string TextHTMLTemplate { set;}
        string TextPlainTextTemplate { set;}
        string TextTextMessageTemplate { set;}
        string DefaultTextHTML { set;}
        string DefaultTextPlainText { set;}
        string DefaultTextTextMessage { set;}
        string CurrentStatus { set; }
        ICustomNotificationTemplate[] TemplateList { set; }
        /// <summary>
        /// A second template array, kept separate from TemplateList.
        /// </summary>
        ICustomNotificationTemplate[] TemplateTemplateList { set; }
        ICustomNotificationTemplate SelectedTemplate { set; }
        string SearchText { set; }
        CustomNotificationType[] DropDownType { set; }
        CustomNotificationType SelectedDropDownType { set; }
    }
}
