/*
 * Contract for a patient-settings screen. It holds an array of IAccountPatientSetting and takes
 * disabled practices as a two-dimensional string table. Submit hands the settings out as a List,
 * and Redirect takes no arguments.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public delegate void EventOnSubmitButtonClicked(System.Collections.Generic.List<GalraNo.GaldaRel.Contracts.IAccountPatientSetting> settings);

    public interface IAcctPatientSettingPresenter : IPresenterMessage
    {
        event EventOnSubmitButtonClicked OnSubmitButtonClicked;
        GalraNo.GaldaRel.Contracts.IAccountPatientSetting[] PatientSettings { get; set; }
        string[,] DisabledPractices { set; }

        void Redirect();
    }
}
