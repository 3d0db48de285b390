/*
 * Shows MatchProviderForm modally with the stored settings and turns the dialog outcome into a
 * ProviderInputResult. The result is Cancelled when the dialog result is not OK, Matched with a
 * Provider built from the form's Selected properties, or Error carrying the exception text.
 */
using System;

using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;

using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    public class ProviderFormInput : IProviderInput
    {
        private FormSetting formSetting;
        
        public ProviderFormInput(FormSetting formSetting)
        {
            this.formSetting = formSetting;
        }

        public ProviderInputResult GetProviderInput()
        {

            try {
                MatchProviderForm form = new MatchProviderForm();
                // The form's constructor has already run its first query by this point. Setting
                // FormSettings applies the stored window state before the dialog is shown.
                form.FormSettings = this.formSetting;
                
                bool selected = form.ShowDialog() == System.Windows.Forms.DialogResult.OK;

                // Only the dialog result is checked here. Whatever the selection fields hold,
                // empty strings included, is copied into the Provider as-is.
                if (!selected)
                {
                	return new ProviderInputResult() { Type = MatchInputType.Cancelled };
                }

                Provider provider = new Provider();
                
                provider.ProviderId = form.SelectedProviderID;
                provider.FirstName = form.SelectedProviderFirstName;
                provider.MiddleName = form.SelectedProviderMiddleName;
                provider.LastName = form.SelectedProviderLastName;
                    
                return new ProviderInputResult()
                {
                    Type = MatchInputType.Matched,
                    Input = provider
                };
            }
             catch (Exception ex)
            {
                // This also catches query failures thrown by the MatchProviderForm constructor;
                // the exception text is returned without being logged.
                return new ProviderInputResult()
                { 
                    Type = MatchInputType.Error,
                     Error = ex.ToString()
                };
            }
        }
    }
}
