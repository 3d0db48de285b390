using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // The patient's portal enrollment panel (011's ocxNextMDEnrollment).
    public class EnrollmentControlTests
    {
        private static NGWebEnrollment EnrollmentWithoutEmail(string lastName)
        {
            NGWebPerson person = new NGWebPerson();
            person.LastName = lastName;
            person.FirstName = "Jane";
            person.Addresses = new NGWebPersonAddressCollection();
            person.EmailAddresses = new NGWebEmailAddressCollection();
            return new NGWebEnrollment(person, "practice1");
        }

        // The panel shows one patient after another; the second has no e-mail address either.
        [Fact]
        public void TwoPersonsWithoutEmailAddressCanBeShownInTurn()
        {
            Type type = typeof(GalraNo.NextMD.UI.ListViewColumnSorter).Assembly.GetType("GalraNo.NextMD.UI.ocxNextMDEnrollment", true);
            using (Control control = (Control)Activator.CreateInstance(type, true))
            {
                type.GetMethod("SetupControl").Invoke(control, new object[] { EnrollmentWithoutEmail("Doe"), null });
                type.GetMethod("SetupControl").Invoke(control, new object[] { EnrollmentWithoutEmail("Roe"), null });
            }
        }
    }
}
