/*
 * Contract for per-practice automatic enrollment settings. Each action on a practice is its own
 * event, whose delegate passes the IAutoEnrollConfig node involved. Where needed it also passes a
 * security question id or the chosen ITemplateSet array, and saving is a parameterless event. The
 * node list and template list are pushed in, and CurrentNode is both read and set.
 */
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public delegate void EventOnPracticeSelected(IAutoEnrollConfig node);
    public delegate void EventOnEnablePracticeClicked(IAutoEnrollConfig node);
    public delegate void EventOnForceCredentialChangeClicked(IAutoEnrollConfig node);
    public delegate void EventOnSendEmailNotificationClicked(IAutoEnrollConfig node);
    public delegate void EventOnSecurityQuestionSelected(IAutoEnrollConfig node, string securityQuestionId);
    /// <summary>
    /// templatesSelected carries the chosen templates as an array, while AvailableTemplates pushes
    /// in the full choice as a List.
    /// </summary>
    public delegate void EventOnTemplateClicked(IAutoEnrollConfig node, ITemplateSet[] templatesSelected);
    public delegate void EventOnPracticeConfigSaved();

    public interface IPracticeAutoEnrollConfig : IPresenterMessage
    {
        event EventOnPracticeSelected OnPracticeConfigNodeSelected;
        event EventOnEnablePracticeClicked OnEnablePracticeClicked;
        event EventOnForceCredentialChangeClicked OnForceCredentialClicked;
        event EventOnSendEmailNotificationClicked OnSendEmailNotificationClicked;
        event EventOnSecurityQuestionSelected OnSecurityQuestionSelected;
        event EventOnTemplateClicked OnTemplateClicked;
        event EventOnPracticeConfigSaved OnPracticeConfigSaved;
        List<IAutoEnrollConfig> PracticeConfigSettings { set; }        
        IAutoEnrollConfig CurrentNode { get; set; }
        List<ITemplateSet> AvailableTemplates { set; }
    }
}
