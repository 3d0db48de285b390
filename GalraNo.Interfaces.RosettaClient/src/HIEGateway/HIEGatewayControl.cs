using System.Windows.Forms;
using GalraNo.Interfaces.RosettaClient.HIEGateway;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>The HIE gateway: its header (options opens its configuration) and its configuration address.</summary>
    public class HIEGatewayControl : UserControl
    {
        private readonly HeaderControl headerControl = new HeaderControl();
        private readonly Label urlLabel = new Label();
        private HIEGatewayWrapper wrapper;

        public HIEGatewayControl()
        {
            headerControl.Dock = DockStyle.Top;
            headerControl.Mode = RosettaEntity.Type.Service;
            urlLabel.Dock = DockStyle.Fill;
            urlLabel.Padding = new Padding(12);
            Controls.Add(urlLabel);
            Controls.Add(headerControl);
            headerControl.OptionsClicked += (s, e) => { if (wrapper != null) wrapper.OpenConfigurationOptions(); };
        }

        public HIEGatewayWrapper HIEGatewayWrapper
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
