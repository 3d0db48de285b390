using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Utilities
{
    /// <summary>
    /// Chooses where "Get Devices" looks for signature pads: HID (USB) pads, serial ports, and up to four
    /// HID-over-IP addresses. SetDeviceList turns the choice into the port list the pad control takes
    /// (entries separated by ';') and counts its entries.
    /// </summary>
    public class SearchConfig : Form
    {
        public CheckBox CheckBoxHID;
        public CheckBox CheckBoxSerial;
        public CheckBox CheckBoxIP1;
        public CheckBox CheckBoxIP2;
        public CheckBox CheckBoxIP3;
        public CheckBox CheckBoxIP4;
        private TextBox[] m_IPAddresses;

        public string m_strSearchList = string.Empty;
        public int m_nCount;

        public SearchConfig()
        {
            Text = "Search Configuration";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ClientSize = new System.Drawing.Size(260, 200);
            CheckBoxHID = AddCheckBox("HID devices", 10, true);
            CheckBoxSerial = AddCheckBox("Serial devices", 35, true);
            CheckBoxIP1 = AddCheckBox("IP 1", 60, false);
            CheckBoxIP2 = AddCheckBox("IP 2", 85, false);
            CheckBoxIP3 = AddCheckBox("IP 3", 110, false);
            CheckBoxIP4 = AddCheckBox("IP 4", 135, false);
            m_IPAddresses = new TextBox[4];
            for (int i = 0; i < 4; i++)
            {
                m_IPAddresses[i] = new TextBox { Left = 90, Top = 58 + 25 * i, Width = 150 };
                Controls.Add(m_IPAddresses[i]);
            }
            var ok = new Button { Text = "OK", Left = 165, Top = 165, DialogResult = DialogResult.OK };
            Controls.Add(ok);
            AcceptButton = ok;
            SetDeviceList();
        }

        private CheckBox AddCheckBox(string text, int top, bool isChecked)
        {
            var box = new CheckBox { Text = text, Left = 10, Top = top, Width = 80, Checked = isChecked };
            Controls.Add(box);
            return box;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            SetDeviceList();
            base.OnFormClosed(e);
        }

        public void SetDeviceList()
        {
            var list = new List<string>();
            if (CheckBoxHID.Checked)
                list.Add("HID");
            if (CheckBoxSerial.Checked)
                list.Add("all");
            CheckBox[] ip = { CheckBoxIP1, CheckBoxIP2, CheckBoxIP3, CheckBoxIP4 };
            for (int i = 0; i < ip.Length; i++)
            {
                if (ip[i].Checked && m_IPAddresses[i].Text.Trim().Length > 0)
                    list.Add("IP=" + m_IPAddresses[i].Text.Trim());
            }
            m_strSearchList = string.Join(";", list.ToArray());
            m_nCount = list.Count;
        }
    }
}
