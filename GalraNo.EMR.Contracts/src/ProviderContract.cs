/*
 * Plain provider record with name parts, a combined display name, two specialty codes and flags.
 * It carries no Column attributes.
 */
using System;

namespace GalraNo.EMR.Contracts
{
    public class ProviderContract
    {
        public Guid ProviderId
        { get; set; }

        public string FirstName
        { get; set; }

        public string LastName
        { get; set; }

        public string MiddleName
        { get; set; }

        public string Degree
        { get; set; }

        public string Description
        { get; set; }

        public string ProviderName
        { get; set; }

        public bool IsDeleted
        { get; set; }

        /// <summary>
        /// The two specialty codes are separate string slots, not a list.
        /// </summary>
        public string SpecialtyCode1
        { get; set; }

        public string SpecialtyCode2
        { get; set; }

        public bool IsPAQEnabled
        { get; set; }
    }
}
