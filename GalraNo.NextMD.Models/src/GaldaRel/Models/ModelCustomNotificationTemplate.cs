/*
 * Editor model for a practice's custom notification templates. It loads all of the practice's
 * templates into one in-memory list, and presenter events then change that list: add, copy, mark
 * as template, rename, edit comments or text, and soft delete. Each change flags the touched item
 * IsDirty and marks the model as having unsaved changes. After a change, RefreshTemplateList and
 * RefreshTemplateTemplateList filter the list again by the current type and search text and push
 * the results to the presenter. Each template carries three PracticeWebText records (HTML, plain
 * text, text message). Saving hands the whole list to the template manager and the web texts of
 * dirty templates to the web-text manager.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public class ModelCustomNotificationTemplate : DataModelBase
    {
        #region Private Class Variables

        /// <summary>
        /// Prefix for names of copies. CopyTemplate also compares its name argument with this value
        /// to decide whether to generate a numbered name.
        /// </summary>
        private const string PRE_COPY_NAME = "Copy of ";
        private IPresenterCustomNotificationTemplate m_Presenter;
        private ICustomNotificationTemplateManager m_Manager;
        private IPracticeWebTextManager m_Webtextmanager;
        /// <summary>
        /// Working list of the practice's templates plus anything added or soft-deleted in this
        /// session. Every presenter list is filtered from it, and the template manager saves it
        /// whole.
        /// </summary>
        private List<ICustomNotificationTemplate> m_TemplateList;

        /// <summary>
        /// Filled on each save with the three web texts of every dirty template.
        /// </summary>
        private List<IPracticeWebText> m_Webtext;

        private string m_NxPracticeId;
        /// <summary>
        /// Model-wide unsaved-changes flag, shown through the presenter's CurrentStatus. It is set
        /// by every edit and cleared only by a completed save.
        /// </summary>
        private bool m_IsDirty;
        /// <summary>
        /// Lowercased and trimmed search text. Names are lowercased before the Contains test, so
        /// matching ignores case. An empty value matches every name.
        /// </summary>
        private string m_SearchText;

        /// <summary>
        /// Type shown in the main list. It is also the type given to items from AddNewTemplate, and
        /// it switches the base name used by GetNewTemplateName.
        /// </summary>
        private CustomNotificationType m_FilterType;

        #endregion

        #region Public Methods

        /// <summary>
        /// Event handlers are wired first, then the data is loaded. This order lets the presenter
        /// receive both filtered lists before the user can act.
        /// </summary>
        public ModelCustomNotificationTemplate(IPresenterCustomNotificationTemplate presenter, ref GaldaRelSessionGlobals session):base(ref session)
        {
            m_Presenter = presenter;

            // add all the events
            m_Presenter.OnTemplateSaved += new EventOnTemplateSaved(m_Presenter_OnTemplateSaved);
            m_Presenter.OnTemplateSelectedIndexChanged +=new EventOnTemplateSelectedIndexChanged(m_Presenter_OnTemplateSelectedIndexChanged);
            m_Presenter.OnTemplateTypeSelectedIndexChanged +=new EventOnTemplateTypeSelectedIndexChanged(m_Presenter_OnTemplateTypeSelectedIndexChanged);
            m_Presenter.OnTemplateAdded +=new EventOnTemplateAction(m_Presenter_OnTemplatedAdded);
            m_Presenter.OnTemplateDeleted +=new EventOnTemplateAction(m_Presenter_OnTemplateDeleted);
            m_Presenter.OnTemplateTextUpdated +=new EventOnTemplateTextUpdated(m_Presenter_OnTemplateTextUpdated);
            m_Presenter.OnTemplateSearch +=new EventOnTemplateSearch(m_Presenter_OnTemplateSearch);
            m_Presenter.OnTemplateCopied +=new EventOnTemplateAction(m_Presenter_OnTemplateCopied);
            m_Presenter.OnMarkAsTemplate +=new EventOnMarkAsTemplateAction(m_Presenter_OnMarkAsTemplate);
            m_Presenter.OnTemplateNameUpdated +=new EventOnMarkAsTemplateAction(m_Presenter_OnTemplateNameUpdated);
            m_Presenter.OnTemplateCommentUpdated +=new EventOnMarkAsTemplateAction(m_Presenter_OnTemplateCommentUpdated);
            m_Presenter.OnTemplateAddedFromTemplate += new EventOnTemplateAction(m_Presenter_OnTemplateAddedFromTemplate);
            m_Presenter.OnEventOnTypeChanged += new EventOnTypeChanged(m_Presenter_OnEventOnTypeChanged);

            m_Presenter.LabelHTMLTemplate = "HTML";
            m_Presenter.LabelPlaintextTemplate = "Plain Text";
            m_Presenter.LabelTextMessageTemplate = "Text Message";

            m_Manager = new CustomNotificationTemplateManager(session);
            m_Webtextmanager = new PracticeWebTextManager(session);
            m_IsDirty = false;
            // Cached practice id, stamped on templates created by AddNewTemplate.
            m_NxPracticeId = (Session as GaldaRelSessionGlobals).CurrentPractice.Id;

            // bind the templates to the presenter
            m_TemplateList = new List<ICustomNotificationTemplate>(m_Manager.FetchByPracticeId((Session as GaldaRelSessionGlobals).CurrentPractice.Id));
            m_Webtext = new List<IPracticeWebText>();
            m_SearchText = string.Empty;

            // The view starts on letters. The type dropdown offers only the letter and template
            // types.
            m_FilterType = CustomNotificationType.CustomNotificationLetter;
            m_Presenter.DropDownType = new CustomNotificationType[] { CustomNotificationType.CustomNotificationLetter, CustomNotificationType.CustomNotificationTemplate };
            m_Presenter.SelectedDropDownType = m_FilterType;
            RefreshTemplateList(m_FilterType);
            RefreshTemplateTemplateList();
        }

        /// <summary>
        /// The second list, which holds the sources for new items, is filled only while letters are
        /// shown; for any other type it is set to null.
        /// </summary>
        void m_Presenter_OnEventOnTypeChanged(CustomNotificationType type)
        {
            m_FilterType = type;

            if (m_FilterType != CustomNotificationType.CustomNotificationLetter)
            {
                m_Presenter.TemplateTemplateList = null;
            }
            else
            {
                RefreshTemplateTemplateList();
            }

            RefreshTemplateList(m_FilterType);
            ClearTemplates();  
        }

        /// <summary>
        /// The name parameter carries the new comment text. The lists are not refreshed, because
        /// neither filter looks at comments.
        /// </summary>
        void m_Presenter_OnTemplateCommentUpdated(ICustomNotificationTemplate template, string name)
        {
            template.Comments = name;
            template.IsDirty = true;
            SetDirtyFlag(true);
        }

        /// <summary>
        /// The main list is refreshed because the search filter matches on names. That refresh
        /// clears the text panes, so the renamed template is selected again afterwards.
        /// </summary>
        void m_Presenter_OnTemplateNameUpdated(ICustomNotificationTemplate template, string name)
        {
            template.Name = name;
            template.IsDirty = true;
            SetDirtyFlag(true);
            RefreshTemplateList(m_FilterType);
            m_Presenter.SelectedTemplate = template;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Shows non-deleted templates of the given type whose lowercased name contains
        /// m_SearchText, then updates the status text. It also empties the three text panes, so
        /// every caller loses the displayed template text until something is selected again.
        /// </summary>
        private void RefreshTemplateList(CustomNotificationType type)
        {
            IEnumerable<ICustomNotificationTemplate> templates = from n in m_TemplateList
                                  where n.Name.ToLower().Contains(m_SearchText) && !n.IsDeleted && n.NotificationTemplateType == type
                                  select n;
            m_Presenter.TemplateList = templates.ToArray<ICustomNotificationTemplate>();

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
            ClearTemplates();
        }

        /// <summary>
        /// Lists the sources for new items: non-deleted templates of the template or
        /// reminder-letter type that also match the search text. Unlike RefreshTemplateList, it
        /// ignores m_FilterType and leaves the text panes alone.
        /// </summary>
        private void RefreshTemplateTemplateList()
        {
            IEnumerable<ICustomNotificationTemplate> templateTemplates = from n in m_TemplateList
                                                                         where n.Name.ToLower().Contains(m_SearchText) && !n.IsDeleted &&
                                                                         (n.NotificationTemplateType == CustomNotificationType.CustomNotificationTemplate ||
                                                                         n.NotificationTemplateType == CustomNotificationType.CustomNotificationReminderLetter)
                                                                         select n;
            m_Presenter.TemplateTemplateList = templateTemplates.ToArray<ICustomNotificationTemplate>();

            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// Builds a unique name. While letters are shown the base is New Notification, whatever
        /// templateName was passed. If no non-deleted name starts with the base, the base is
        /// returned unchanged. Otherwise the largest numeric suffix above 1 is found and one is
        /// added. For example, with New Template and New Template3, the suffixes are "" (fails to
        /// parse) and 3, giving New Template4. With only New Template the result is New Template2.
        /// </summary>
        private string GetNewTemplateName(bool caseInsensitiveFlag, string templateName="New Template")
        {
            string newName = templateName;
            if (m_FilterType == CustomNotificationType.CustomNotificationLetter)
                newName = "New Notification";
            
                
            // Names shorter than the base are excluded before Substring runs, so Substring never
            // goes out of range.
            int length = newName.Length;
            // get a list of all the new templates
            List<ICustomNotificationTemplate> list = m_TemplateList.FindAll
            (
                delegate(ICustomNotificationTemplate cmpData)
                { return cmpData.Name.Length >= length && string.Compare(cmpData.Name.Substring(0, length), newName, caseInsensitiveFlag) == 0 && cmpData.IsDeleted == false; }
            );

            if (list == null || list.Count == 0)
                return newName;

            int index = 1;
            foreach (ICustomNotificationTemplate t in list)
            {
                string tempName = t.Name.Substring(length);
                int newIndex = 0;
                bool convertSuccess = Int32.TryParse(tempName, out newIndex);
                if (convertSuccess && index < newIndex)
                {
                    index = newIndex;
                }
            }

            if (index > 0)
                newName += (++index).ToString();

            return newName;
        }

        /// <summary>
        /// Creates a blank template of the current filter type with a fresh id and three empty web
        /// texts. It then clears the search so the new item passes the filter, refreshes both
        /// lists, and selects the new item.
        /// </summary>
        private void AddNewTemplate(string name)
        {
            CustomNotificationTemplate template = new CustomNotificationTemplate();
            template.Name = name;
            template.Id = Guid.NewGuid().ToString();
            template.NxPracticeId = m_NxPracticeId;
            template.IsDirty = true;
            template.Comments = string.Empty;
            template.NotificationTemplateType = m_FilterType;


            AddNewWebText(ref template);

            m_TemplateList.Add(template);
            m_IsDirty = true;
            m_SearchText = string.Empty;
            m_Presenter.SearchText = string.Empty;
            RefreshTemplateList(m_FilterType);
            RefreshTemplateTemplateList();
            m_Presenter.SelectedTemplate = template;
        }

        /// <summary>
        /// A new template gets all three web-text records at once. Deletion sets IsDeleted on each
        /// of them, and saving collects each of them.
        /// </summary>
        private void AddNewWebText(ref CustomNotificationTemplate template)
        {
            // create and add the new web text (HTML EMail Template)
            template.TextHTMLEmailTemplate = template.TextPlainTextTemplate = template.TextTextMessageTemplate = string.Empty;
            PracticeWebText webText = new PracticeWebText();
            webText.Id = Guid.NewGuid().ToString();
            webText.NxPracticeId = template.NxPracticeId;
            webText.IsDeleted = false;
            webText.Name = webText.Description = webText.ItemValue = webText.DefaultValue = string.Empty;
            webText.ItemId = -9999;
            webText.EmailTemplateType = EmailTemplateType.HTMLEmailTemplate;
            template.NotificationTextHtml = webText;
            template.HTMLEmailTemplateId = webText.Id;
            
            // create and add the new web text (Text Message Template)
            webText = new PracticeWebText();
            webText.Id = Guid.NewGuid().ToString();
            webText.IsDeleted = false;
            webText.Name = webText.Description = webText.ItemValue = webText.DefaultValue = string.Empty;
            webText.ItemId = -9999;
            webText.NxPracticeId = template.NxPracticeId;
            webText.EmailTemplateType = EmailTemplateType.TextMessageTemplate;
            template.NotificationTextMessage = webText;
            template.TextMessageTemplateId = webText.Id;

            // create and add the new web text (Plain Text Template)
            webText = new PracticeWebText();
            webText.Id = Guid.NewGuid().ToString();
            webText.IsDeleted = false;
            webText.Name = webText.Description = webText.ItemValue = webText.DefaultValue = string.Empty;
            webText.ItemId = -9999;
            webText.NxPracticeId = template.NxPracticeId;
            webText.EmailTemplateType = EmailTemplateType.PlainTextTemplate;
            template.NotificationPlainText = webText;
            template.PlainTextTemplateId = webText.Id;
        }

        /// <summary>
        /// Gives the copy three new web-text records with new ids. Only ItemValue, the edited text,
        /// and the practice id come from the source; name, description and default value start
        /// empty. The source must have all three web texts, because they are read without null
        /// checks.
        /// </summary>
        private void CopyWebText(ref CustomNotificationTemplate copyTo, ICustomNotificationTemplate copyFrom)
        {
            // create and add the new web text (HTML EMail Template)
            PracticeWebText webText = new PracticeWebText();
            webText.Id = Guid.NewGuid().ToString();
            webText.IsDeleted = false;
            webText.Name = webText.Description = webText.DefaultValue = string.Empty;
            webText.ItemValue = copyFrom.NotificationTextHtml.ItemValue;
            webText.NxPracticeId = copyFrom.NxPracticeId;
            webText.ItemId = -9999;
            webText.EmailTemplateType = EmailTemplateType.HTMLEmailTemplate;
            copyTo.NotificationTextHtml = webText;
            copyTo.HTMLEmailTemplateId = webText.Id;

            // create and add the new web text (Text Message Template)
            webText = new PracticeWebText();
            webText.Id = Guid.NewGuid().ToString();
            webText.IsDeleted = false;
            webText.Name = webText.Description = webText.DefaultValue = string.Empty;
            webText.ItemValue = copyFrom.NotificationTextMessage.ItemValue;
            webText.NxPracticeId = copyFrom.NxPracticeId;
            webText.ItemId = -9999;
            webText.EmailTemplateType = EmailTemplateType.TextMessageTemplate;
            copyTo.NotificationTextMessage = webText;
            copyTo.TextMessageTemplateId = webText.Id;

            // create and add the new web text (Plain Text Template)
            webText = new PracticeWebText();
            webText.Id = Guid.NewGuid().ToString();
            webText.IsDeleted = false;
            webText.Name = webText.Description = webText.DefaultValue = string.Empty;
            webText.ItemValue = copyFrom.NotificationPlainText.ItemValue;
            webText.NxPracticeId = copyFrom.NxPracticeId;
            webText.ItemId = -9999;
            webText.EmailTemplateType = EmailTemplateType.PlainTextTemplate;
            copyTo.NotificationPlainText = webText;
            copyTo.PlainTextTemplateId = webText.Id;
        }

        /// <summary>
        /// Adds the HTML, plain-text and text-message records in that order. Null entries are not
        /// filtered out.
        /// </summary>
        private void AddToWebTextList(ICustomNotificationTemplate template)
        {
            m_Webtext.Add(template.NotificationTextHtml);
            m_Webtext.Add(template.NotificationPlainText);
            m_Webtext.Add(template.NotificationTextMessage);
        }

        /// <summary>
        /// Empties only the three text panes; the default-value fields set on selection keep their
        /// values.
        /// </summary>
        private void ClearTemplates()
        {
            m_Presenter.TextHTMLTemplate = string.Empty;
            m_Presenter.TextPlainTextTemplate = string.Empty;
            m_Presenter.TextTextMessageTemplate = string.Empty;
        }

        /// <summary>
        /// Keeps the flag and the status text in step. Handlers that change only a template's data
        /// use this instead of a full refresh.
        /// </summary>
        private void SetDirtyFlag(bool isDirty)
        {
            m_IsDirty = isDirty;
            m_Presenter.CurrentStatus = m_IsDirty ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// Copies exactly one selected template and keeps its type. An empty selection does
        /// nothing, and a multiple selection shows a message.
        /// </summary>
        private void m_Presenter_OnTemplateCopied(ICustomNotificationTemplate[] templates)
        {
            if (templates.Length == 0)
                return;
            if (templates.Length > 1)
            {
                m_Presenter.ShowMessage("Please select one template to copy at a time.");
                return;
            }

            CopyTemplate(templates[0], CustomNotificationType.CustomNotificationCopy, PRE_COPY_NAME);
        }

        private void m_Presenter_OnMarkAsTemplate(ICustomNotificationTemplate template, string name)
        {
            MarkTemplate(template, CustomNotificationType.CustomNotificationTemplate, name);
        }

        /// <summary>
        /// Creates a template-type item from the given one, using the name the presenter supplied
        /// with no uniqueness check. Unlike CopyTemplate, it refreshes only the source list and
        /// leaves the main list and the selection unchanged.
        /// </summary>
        private void MarkTemplate(ICustomNotificationTemplate template, CustomNotificationType type, string name)
        {
            CustomNotificationTemplate newTemplate = new CustomNotificationTemplate();
            newTemplate.Name = name;
            newTemplate.Id = Guid.NewGuid().ToString();
            newTemplate.NxPracticeId = template.NxPracticeId;
            newTemplate.IsDirty = true;
            newTemplate.Comments = string.Empty;
            newTemplate.NotificationTemplateType = type;

            CopyWebText(ref newTemplate, template);

            m_TemplateList.Add(newTemplate);
            m_IsDirty = true;
            RefreshTemplateTemplateList();
        }

        /// <summary>
        /// A name equal to PRE_COPY_NAME (ignoring case) makes the method generate a numbered name
        /// from the prefix and the source name; any other name is used as given. The type is mapped
        /// as follows: reminder letter becomes template, copy keeps the source's type, and anything
        /// else becomes letter. For example, OnTemplateAddedFromTemplate passes letter, so its
        /// result is always a letter.
        /// </summary>
        private void CopyTemplate(ICustomNotificationTemplate template, CustomNotificationType type, string name = PRE_COPY_NAME)
        {
            CustomNotificationTemplate newTemplate = new CustomNotificationTemplate();
            newTemplate.Name = string.Compare(name, PRE_COPY_NAME, true) == 0 ? GetNewTemplateName(true, string.Format("{0} {1}", PRE_COPY_NAME, template.Name))
                                                                   : name;
            newTemplate.Id = Guid.NewGuid().ToString();
            newTemplate.NxPracticeId = template.NxPracticeId;
            newTemplate.IsDirty = true;
            newTemplate.Comments = string.Empty;
            if (type == CustomNotificationType.CustomNotificationReminderLetter)
            {
                newTemplate.NotificationTemplateType = CustomNotificationType.CustomNotificationTemplate;
            }
            else if (type == CustomNotificationType.CustomNotificationCopy)
            {
                newTemplate.NotificationTemplateType = template.NotificationTemplateType;
            }
            else
            {
                newTemplate.NotificationTemplateType = CustomNotificationType.CustomNotificationLetter;
            }

            CopyWebText(ref newTemplate, template);

            m_TemplateList.Add(newTemplate);
            m_IsDirty = true;
            RefreshTemplateList(m_FilterType);
            RefreshTemplateTemplateList();
            m_Presenter.SelectedTemplate = newTemplate;
        }

        #endregion

        #region Model events
        
        /// <summary>
        /// The selection argument is not used; a new blank item is always added.
        /// </summary>
        private void m_Presenter_OnTemplatedAdded(ICustomNotificationTemplate[] template)
        {
            string templateName = GetNewTemplateName(true);
            AddNewTemplate(templateName);
        }

        private void m_Presenter_OnTemplateAddedFromTemplate(ICustomNotificationTemplate[] template)
        {
            // An empty selection is ignored silently.
            if (template.Length == 0)
                return;
            if (template.Length > 1)
            {
                m_Presenter.ShowMessage("Please select one template at a time.");
                return;
            }

            // This generated name is not PRE_COPY_NAME, so CopyTemplate uses it unchanged.
            string templateName = GetNewTemplateName(true);
            CopyTemplate(template[0], CustomNotificationType.CustomNotificationLetter, templateName);
        }

        /// <summary>
        /// Soft delete. The items stay in m_TemplateList, flagged deleted and dirty along with
        /// their three web texts, so the next save sends them on while both filters hide them.
        /// Answering no to the confirmation changes nothing.
        /// </summary>
        private void m_Presenter_OnTemplateDeleted(ICustomNotificationTemplate[] template)
        {
            if (template.Length <= 0)
                return;

            if (!m_Presenter.ShowYesNoMessage("Are you sure you want to mark the selected items as deleted?"))
                return;

            foreach (ICustomNotificationTemplate t in template)
            {
                t.IsDeleted = true;
                t.IsDirty = true;
                t.NotificationTextHtml.IsDeleted = true;
                t.NotificationPlainText.IsDeleted = true;
                t.NotificationTextMessage.IsDeleted = true;
            }

            m_IsDirty = true;
            RefreshTemplateList(m_FilterType);
            ClearTemplates();
        }

        /// <summary>
        /// Only the matching web text's ItemValue is replaced. An EmailTemplateType outside these
        /// three cases is ignored and marks nothing dirty.
        /// </summary>
        void m_Presenter_OnTemplateTextUpdated(ICustomNotificationTemplate template, EmailTemplateType type, string text)
        {
            switch (type)
            {
                case EmailTemplateType.HTMLEmailTemplate:
                    template.NotificationTextHtml.ItemValue = text;
                    template.IsDirty = true;
                    SetDirtyFlag(true);
                    break;
                case EmailTemplateType.PlainTextTemplate:
                    template.NotificationPlainText.ItemValue = text;
                    template.IsDirty = true;
                    SetDirtyFlag(true);
                    break;
                case EmailTemplateType.TextMessageTemplate:
                    template.NotificationTextMessage.ItemValue = text;
                    template.IsDirty = true;
                    SetDirtyFlag(true);
                    break;
            }
        }

        /// <summary>
        /// The text is normalised once here so RefreshTemplateList can compare it with lowercased
        /// names. Only the main list is filtered again.
        /// </summary>
        void m_Presenter_OnTemplateSearch(string text)
        {
            m_SearchText = text.ToLower().Trim();
            RefreshTemplateList(m_FilterType);
        }

        /// <summary>
        /// The current user's id and name go to both managers with the save. If either Save throws,
        /// the dirty flag, the status and the success message are all left as they were.
        /// </summary>
        void m_Presenter_OnTemplateSaved()
        {
            NGWebEntity obj = new NGWebEntity();
            obj.Id = Session.User.Id;
            obj.Name = Session.User.Name;

            m_Webtext = new List<IPracticeWebText>();

            // update the template web text fields
            foreach (ICustomNotificationTemplate n in m_TemplateList.Where(n => n.IsDirty == true).ToArray<ICustomNotificationTemplate>())
            {
                AddToWebTextList(n);
            }
           
            m_Manager.Save(m_TemplateList, obj);
            m_Webtextmanager.Save(m_Webtext, obj);

            m_IsDirty = false;
            m_Presenter.CurrentStatus = "Ready";
            m_Presenter.ShowMessage("The changes have been saved successfully.");
        }

        /// <summary>
        /// Any of the three web texts may be null here; a missing one shows an empty text and an
        /// empty default.
        /// </summary>
        void m_Presenter_OnTemplateSelectedIndexChanged(ICustomNotificationTemplate template)
        {
            if (template.NotificationTextHtml != null)
            {
                m_Presenter.TextHTMLTemplate = template.NotificationTextHtml.ItemValue;
                m_Presenter.DefaultTextHTML = template.NotificationTextHtml.DefaultValue;
            }
            else
            {
                m_Presenter.TextHTMLTemplate = string.Empty;
                m_Presenter.DefaultTextHTML = string.Empty;
            }

            if (template.NotificationPlainText != null)
            {
                m_Presenter.TextPlainTextTemplate = template.NotificationPlainText.ItemValue;
                m_Presenter.DefaultTextPlainText = template.NotificationPlainText.DefaultValue;
            }
            else
            {
                m_Presenter.TextPlainTextTemplate = string.Empty;
                m_Presenter.DefaultTextPlainText = string.Empty;
            }

            if (template.NotificationTextMessage != null)
            {
                m_Presenter.TextTextMessageTemplate = template.NotificationTextMessage.ItemValue;
                m_Presenter.DefaultTextTextMessage = template.NotificationTextMessage.DefaultValue;
            }
            else
            {
                m_Presenter.TextTextMessageTemplate = string.Empty;
                m_Presenter.DefaultTextTextMessage = string.Empty;
            }

            m_Presenter.SelectedTemplate = template;
        }

        void m_Presenter_OnTemplateTypeSelectedIndexChanged(EmailTemplateType type)
        {
            return;
        }
        #endregion
    }
}
