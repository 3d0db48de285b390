/*
 * State or province lookup that wraps a CodedName; Address prints its code. It also carries a
 * CountryId, and IsEmpty depends only on CodeName, not on CountryId.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class StateOrProvince : ICodableEntity
    {
        public StateOrProvince(string code)
        {
            CodeName = new CodedName(code, "", "");
        }

        public StateOrProvince(string code, string name, string system)
        {
            CodeName = new CodedName(code, name, system);
        }

        public bool IsEmpty
        {
            get { return CodeName.IsEmpty; }
        }

        public StateOrProvince()
        {
            // Only the parameterless constructor sets this default of 233; the constructors that
            // take a code leave CountryId at 0.
            CountryId = 233;
            Addresses = new HashSet<Address>();
            CodeName = new CodedName();
        }

        public int Id { get; set; }

        public int CountryId { get; set; }

        public CodedName CodeName { get; set; }

        public virtual ICollection<Address> Addresses { get; set; }
    }
}
