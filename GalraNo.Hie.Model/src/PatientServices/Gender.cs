/*
 * Gender lookup that wraps a CodedName and is linked to many patients. IsEmpty defers to CodeName.
 * The code-only constructor leaves name and system as empty strings, not null, which matters for
 * CodedName equality.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class Gender : ICodableEntity
    {
        public Gender(string code)
        {
            CodeName = new CodedName(code, "", "");
        }

        public Gender(string code, string name, string system)
        {
            CodeName = new CodedName(code, name, system);
        }

        public bool IsEmpty
        {
            get { return CodeName.IsEmpty; }
        }

        /// <summary>
        /// Only this constructor creates the Patients set; its CodedName starts with all three
        /// fields null.
        /// </summary>
        public Gender()
        {
            Patients = new HashSet<Patient>();
            CodeName = new CodedName();
        }

        public int Id { get; set; }

        public CodedName CodeName { get; set; }

        public virtual ICollection<Patient> Patients { get; set; }
    }
}
