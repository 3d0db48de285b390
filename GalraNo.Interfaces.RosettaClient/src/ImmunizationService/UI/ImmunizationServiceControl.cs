using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient.ImmunizationService.UI
{
    /// <summary>The immunization service: its header (options opens its admin site) and its address.</summary>
    public class ImmunizationServiceControl : UserControl
    {
        private readonly HeaderControl headerControl = new HeaderControl();
        private readonly Label urlLabel = new Label();
        private ImmunizationServiceWrapper wrapper;

        public ImmunizationServiceControl()
        {
            headerControl.Dock = DockStyle.Top;
            headerControl.Mode = RosettaEntity.Type.Service;
            urlLabel.Dock = DockStyle.Fill;
            urlLabel.Padding = new Padding(12);
            Controls.Add(urlLabel);
            Controls.Add(headerControl);
            headerControl.OptionsClicked += (s, e) => { if (wrapper != null) wrapper.OpenConfigurationOptions(); };
        }

        public ImmunizationServiceWrapper ImmunizationServiceWrapper
        {
            get { return wrapper; }
            set
            {
                wrapper = value;
                headerControl.NameText = wrapper == null ? string.Empty : wrapper.Name;
                headerControl.Status = wrapper == null ? RosettaEntity.Status.Unknown : RosettaEntity.Status.Running;
                urlLabel.Text = wrapper == null ? string.Empty : "Configuration: " + wrapper.ConfigUrl;
            }
        }
    }
}
