/*
 * Phone type lookup that wraps a CodedName and is linked to many phones. IsEmpty defers to
 * CodeName. The code-only constructor stores empty strings for name and system, so then only the
 * code decides emptiness.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class PhoneType : ICodableEntity
    {
        public PhoneType(string code)
        {
            CodeName = new CodedName(code, "", "");
        }

        public PhoneType(string code, string name, string system)
        {
            CodeName = new CodedName(code, name, system);
        }

        public bool IsEmpty
        {
            get { return CodeName.IsEmpty; }
        }

        /// <summary>
        /// Only this constructor creates the Phones set; its CodedName starts with null fields.
        /// </summary>
        public PhoneType()
        {
            Phones = new HashSet<Phone>();
            CodeName = new CodedName();
        }

        public int Id { get; set; }

        public CodedName CodeName { get; set; }

        public virtual ICollection<Phone> Phones { get; set; }
    }
}
