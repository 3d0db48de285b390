/*
 * Country lookup that wraps a CodedName; Address prints its code. The code-only constructor fills
 * name and system with empty strings, and IsEmpty defers to CodeName, so only the code decides
 * emptiness there.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class Country : ICodableEntity
    {
        public Country(string code)
        {
            CodeName = new CodedName(code, "", "");
        }

        public Country(string code, string name, string system)
        {
            CodeName = new CodedName(code, name, system);
        }

        public bool IsEmpty
        {
            get { return CodeName.IsEmpty; }
        }

        /// <summary>
        /// This constructor also creates the Addresses set and a CodedName whose three fields start
        /// null.
        /// </summary>
        public Country()
        {
            Addresses = new HashSet<Address>();
            CodeName = new CodedName();
        }

        public int Id { get; set; }

        public CodedName CodeName { get; set; }

        public virtual ICollection<Address> Addresses { get; set; }
    }
}
