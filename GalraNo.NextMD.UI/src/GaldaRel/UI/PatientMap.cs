/*
 * Carries one patient's details as strings for display in a bound grid, giving spaced captions to
 * the multiword columns and keeping the person id out of view.
 */
namespace GalraNo.GaldaRel.UI
{
    using System.ComponentModel;

    internal class PatientMap
    {
        /// <summary>
        /// Hidden from bound views, but it can still be set and read in code.
        /// </summary>
        [Browsable(false)]
        public string PersonId { get; set; }

        [DisplayName("First Name")]
        public string FirstName { get; set; }

        [DisplayName("Last Name")]
        public string LastName { get; set; }

        [DisplayName("Middle Name")]
        public string MiddleName { get; set; }

        public string Address { get; set; }

        public string Sex { get; set; }

        [DisplayName("Birth Date")]
        public string BirthDate { get; set; }
    }
}
