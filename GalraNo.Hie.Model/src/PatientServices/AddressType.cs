/*
 * Coded type for an address. Like the other coded lookups, it wraps a CodedName and is empty when
 * that name is empty. The parameterless constructor also creates the Addresses set.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class AddressType : ICodableEntity
    {
        public AddressType()
        {
            Addresses = new HashSet<Address>();
            CodeName = new CodedName();
        }

        public AddressType(string code)
        {
            // Name and system are set to empty strings, so whether the value is empty depends only
            // on the code.
            CodeName = new CodedName(code, "", "");
        }

        public AddressType(string code, string name, string system)
        {
            CodeName = new CodedName(code, name, system);
        }

        public int Id { get; set; }

        public CodedName CodeName { get; set; }

        public virtual ICollection<Address> Addresses { get; set; }
        public bool IsEmpty
        {
            get
            {
                return CodeName.IsEmpty;
            }
        }
    }
}
