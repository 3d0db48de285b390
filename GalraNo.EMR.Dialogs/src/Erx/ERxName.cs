// The refill details screen's name and address boxes: a person's name, or an address, from a SCRIPT message.
using System.Windows.Forms;
using GalraNo.Erx.Data;

namespace GalraNo.Erx
{
    /// <summary>Shows a last, first and middle name.</summary>
    public class ERxName : UserControl
    {
        private readonly TextBox txtLastName = new TextBox();
        private readonly TextBox txtFirstName = new TextBox();
        private readonly TextBox txtMiddleName = new TextBox();

        public ERxName()
        {
            FlowLayoutPanel panel = new FlowLayoutPanel();
            panel.Dock = DockStyle.Fill;
            foreach (TextBox box in new TextBox[] { txtLastName, txtFirstName, txtMiddleName })
            {
                box.ReadOnly = true;
                panel.Controls.Add(box);
            }
            Controls.Add(panel);
        }

        public string LastName { get { return txtLastName.Text; } set { txtLastName.Text = value; } }
        public string FirstName { get { return txtFirstName.Text; } set { txtFirstName.Text = value; } }
        public string MiddleName { get { return txtMiddleName.Text; } set { txtMiddleName.Text = value; } }

        public void SetName(Name name)
        {
            LastName = name == null ? string.Empty : name.LastName;
            FirstName = name == null ? string.Empty : name.FirstName;
            MiddleName = name == null ? string.Empty : name.MiddleName;
        }
    }

    /// <summary>Shows two address lines, city, state and zip.</summary>
    public class ERxAddress : UserControl
    {
        private readonly TextBox txtAddressLine1 = new TextBox();
        private readonly TextBox txtAddressLine2 = new TextBox();
        private readonly TextBox txtCity = new TextBox();
        private readonly TextBox txtState = new TextBox();
        private readonly TextBox txtZip = new TextBox();

        public ERxAddress()
        {
            FlowLayoutPanel panel = new FlowLayoutPanel();
            panel.Dock = DockStyle.Fill;
            foreach (TextBox box in new TextBox[] { txtAddressLine1, txtAddressLine2, txtCity, txtState, txtZip })
            {
                box.ReadOnly = true;
                panel.Controls.Add(box);
            }
            Controls.Add(panel);
        }

        public string AddressLine1 { get { return txtAddressLine1.Text; } set { txtAddressLine1.Text = value; } }
        public string AddressLine2 { get { return txtAddressLine2.Text; } set { txtAddressLine2.Text = value; } }
        public string City { get { return txtCity.Text; } set { txtCity.Text = value; } }
        public string State { get { return txtState.Text; } set { txtState.Text = value; } }
        public string Zip { get { return txtZip.Text; } set { txtZip.Text = value; } }

        public void SetAddress(Address address)
        {
            AddressLine1 = address == null ? string.Empty : address.AddressLine1;
            AddressLine2 = address == null ? string.Empty : address.AddressLine2;
            City = address == null ? string.Empty : address.City;
            State = address == null ? string.Empty : address.State;
            Zip = address == null ? string.Empty : address.Zip;
        }
    }
}
