/*
 * Marital status lookup that wraps a CodedName and is linked to many patients. IsEmpty defers to
 * CodeName. The code-only constructor stores empty strings for name and system, so then only the
 * code decides emptiness.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class MaritalStatus : ICodableEntity
    {
        public MaritalStatus(string code)
        {
            CodeName = new CodedName(code, "", "");
        }

        public MaritalStatus(string code, string name, string system)
        {
            CodeName = new CodedName(code, name, system);
        }

        public bool IsEmpty
        {
            get { return CodeName.IsEmpty; }
        }

        /// <summary>
        /// Only this constructor creates the Patients set; its CodedName starts with null fields.
        /// </summary>
        public MaritalStatus()
        {
            Patients = new HashSet<Patient>();
            CodeName = new CodedName();
        }

        public int Id { get; set; }

        public CodedName CodeName { get; set; }

        public virtual ICollection<Patient> Patients { get; set; }
    }
}
