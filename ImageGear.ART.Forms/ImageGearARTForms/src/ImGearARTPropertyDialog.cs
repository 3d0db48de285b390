// Written for the build from its callers (074's edit processor and ImGearARTForms) and from the dialog helper
// beside them (074's ARTPropertyDialogPrv): the mark property dialog of 074's version. The edit processor opens
// it on the page view for the current mark and, on OK, reports an attribute change. Each colour button opens a
// colour dialog and gives the colour picked to the helper's slot (1 to 4 and the callout line); the opacity bar
// gives its value to the helper. The helper leaves a mark alone where its kind has no such slot.
// 052's ImGearARTPropertyDialog is the later version's copy, written against ART classes no built part holds
// (pop-up text and poly-ruler marks, cap and join styles, measurement-unit objects, mark statistics).
using System;
using System.Drawing;
using System.Windows.Forms;
using ImageGear.ART;
using ImageGear.Windows.Forms;

namespace ImageGear.ART.Forms
{
    public class ImGearARTPropertyDialog : Form
    {
        private ImGearPageView m_PageView;
        private ImGearARTMark m_Mark;

        internal Button btnColor1;
        internal Button btnColor2;
        internal Button btnColor3;
        internal Button btnColor4;
        internal Button btnCalloutColor;
        internal TrackBar trackOpacity;
        internal Button btnOK;
        internal Button btnCancel;
        private ColorDialog dlgColor;

        public ImGearARTPropertyDialog(ImGearPageView pageView, ImGearARTMark mark)
        {
            this.m_PageView = pageView;
            this.m_Mark = mark;

            dlgColor = new ColorDialog();
            btnColor1 = AddColorButton("Color 1", 12);
            btnColor2 = AddColorButton("Color 2", 44);
            btnColor3 = AddColorButton("Color 3", 76);
            btnColor4 = AddColorButton("Color 4", 108);
            btnCalloutColor = AddColorButton("Callout color", 140);
            btnColor1.Click += new EventHandler(btnColor1_Click);
            btnColor2.Click += new EventHandler(btnColor2_Click);
            btnColor3.Click += new EventHandler(btnColor3_Click);
            btnColor4.Click += new EventHandler(btnColor4_Click);
            btnCalloutColor.Click += new EventHandler(btnCalloutColor_Click);

            Label lblOpacity = new Label();
            lblOpacity.Text = "Opacity";
            lblOpacity.SetBounds(12, 178, 100, 20);
            Controls.Add(lblOpacity);
            trackOpacity = new TrackBar();
            trackOpacity.Minimum = 0;
            trackOpacity.Maximum = 255;
            trackOpacity.TickFrequency = 16;
            trackOpacity.Value = 255;
            trackOpacity.SetBounds(12, 198, 240, 45);
            trackOpacity.ValueChanged += new EventHandler(trackOpacity_ValueChanged);
            Controls.Add(trackOpacity);

            btnOK = new Button();
            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            btnOK.SetBounds(96, 252, 75, 25);
            Controls.Add(btnOK);
            btnCancel = new Button();
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(177, 252, 75, 25);
            Controls.Add(btnCancel);

            AcceptButton = btnOK;
            CancelButton = btnCancel;
            Text = "Mark Properties";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(264, 289);
        }

        private Button AddColorButton(string text, int top)
        {
            Button button = new Button();
            button.Text = text;
            button.SetBounds(12, top, 240, 26);
            Controls.Add(button);
            return button;
        }

        private void btnColor1_Click(object sender, EventArgs e)
        {
            if (PickColor(btnColor1))
                ARTPropertyDialogPrv.SetMarkColor1(m_Mark, dlgColor.Color);
        }

        private void btnColor2_Click(object sender, EventArgs e)
        {
            if (PickColor(btnColor2))
                ARTPropertyDialogPrv.SetMarkColor2(m_Mark, dlgColor.Color);
        }

        private void btnColor3_Click(object sender, EventArgs e)
        {
            if (PickColor(btnColor3))
                ARTPropertyDialogPrv.SetMarkColor3(m_Mark, dlgColor.Color);
        }

        private void btnColor4_Click(object sender, EventArgs e)
        {
            if (PickColor(btnColor4))
                ARTPropertyDialogPrv.SetMarkColor4(m_Mark, dlgColor.Color);
        }

        private void btnCalloutColor_Click(object sender, EventArgs e)
        {
            if (PickColor(btnCalloutColor))
                ARTPropertyDialogPrv.SetMarkCalloutColor(m_Mark, dlgColor.Color);
        }

        private void trackOpacity_ValueChanged(object sender, EventArgs e)
        {
            ARTPropertyDialogPrv.SetMarkOpacity(m_Mark, trackOpacity.Value);
            UpdateView();
        }

        private bool PickColor(Button button)
        {
            dlgColor.Color = button.BackColor;
            if (dlgColor.ShowDialog() != DialogResult.OK)
                return false;
            button.BackColor = dlgColor.Color;
            UpdateView();
            return true;
        }

        private void UpdateView()
        {
            if (m_PageView != null)
                m_PageView.Invalidate();
        }
    }
}
