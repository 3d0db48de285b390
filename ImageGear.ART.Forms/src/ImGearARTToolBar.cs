// Written for the build from its callers (ImGearARTForms and the edit processor of 074, the scanner of 025):
// the annotation toolbar, a tool window owned by the page view's form. It has a select button and one button
// for each kind of mark; a click makes that kind the current tool (Button) and tells the annotator through
// NotifySelect. radART3 is checked for an ART 3.0 toolbar, where the freehand tool draws polylines. The
// Notify delegates are the application's hooks on the marks the processor creates, changes and deletes.
// The toolbar's icons are not in the files: the buttons carry the mark kinds' names.
using System;
using System.Drawing;
using System.Windows.Forms;
using ImageGear.ART;

namespace ImageGear.ART.Forms
{
    public class ImGearARTToolBar : Form
    {
        public delegate void DelegateSelect(ImGearARTMarkType button);
        public delegate void DelegateMark(ImGearARTPage page, ImGearARTMark mark);
        public delegate void DelegateModifyMark(ImGearARTPage page, ImGearARTMark mark, ImGearARTModifyReason reason);

        public DelegateSelect NotifySelect;
        public DelegateMark NotifyPreCreateMark;
        public DelegateMark NotifyCreateMark;
        public DelegateMark NotifyDeleteMark;
        public DelegateModifyMark NotifyModifyMark;

        public Button btnSelect;
        public RadioButton radART3;

        private ImGearARTMarkType m_Button = ImGearARTMarkType.SELECT;

        public ImGearARTToolBar(ImGearARTToolBarModes mode)
        {
            FlowLayoutPanel panel = new FlowLayoutPanel();
            panel.Dock = DockStyle.Fill;
            panel.FlowDirection = FlowDirection.TopDown;
            panel.AutoScroll = true;

            radART3 = new RadioButton();
            radART3.Text = "ART 3.0";
            radART3.Checked = (mode == ImGearARTToolBarModes.ART30);
            panel.Controls.Add(radART3);

            btnSelect = AddButton(panel, ImGearARTMarkType.SELECT);
            foreach (ImGearARTMarkType type in Enum.GetValues(typeof(ImGearARTMarkType)))
            {
                if (type != ImGearARTMarkType.SELECT && type != ImGearARTMarkType.Image3D)
                    AddButton(panel, type);
            }

            Text = "ART";
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            ClientSize = new Size(160, 480);
            Controls.Add(panel);
        }

        /// <summary>
        /// The current tool: SELECT when marks are picked, else the kind of mark the next drag creates.
        /// </summary>
        public ImGearARTMarkType Button
        {
            get { return m_Button; }
            set { m_Button = value; }
        }

        private Button AddButton(FlowLayoutPanel panel, ImGearARTMarkType type)
        {
            Button button = new Button();
            button.Text = type.ToString();
            button.Tag = type;
            button.Width = 130;
            button.Click += new EventHandler(OnButtonClick);
            panel.Controls.Add(button);
            return button;
        }

        private void OnButtonClick(object sender, EventArgs e)
        {
            Button = (ImGearARTMarkType)((Button)sender).Tag;
            if (NotifySelect != null)
                NotifySelect(Button);
        }
    }
}
