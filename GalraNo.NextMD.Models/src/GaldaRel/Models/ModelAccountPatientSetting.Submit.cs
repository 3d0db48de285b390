using System.Collections.Generic;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public partial class ModelAccountPatientSetting
    {
        /// <summary>Saves the settings the user submitted.</summary>
        void m_Presenter_OnSubmitButtonClicked(List<IAccountPatientSetting> settings)
        {
            AccountPatientSettingManager _AccountPatientSettingManager = new AccountPatientSettingManager(this.Session, this.ConfigurationProvider, this.SessionState);
            _AccountPatientSettingManager.Save(settings.ToArray());
        }
    }
}
