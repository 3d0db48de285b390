/*
 * Describes an author of a document or submission set: person, institution, role, specialty, email
 * address and a Guid id. IsEmpty reports whether nothing identifying is filled in. The static
 * Empty property hands out one shared instance whose strings are all empty.
 */
using System;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class AuthorBo
    {
        /// <summary>
        /// DB:XDS_DOCUMENT:XDS_DOCUMENT_VERSION:XDS_DOCUMENT_ID
        /// XDS_DOCUMENT_VERSION to XDS_DOCUMENT_ID is a 1-1
        /// </summary>
        public Guid Id { get; set; }
        public string Person { get; set; }
        public string Institution { get; set; }
        public string Role { get; set; }
        public string Specialty { get; set; }
        /// <summary>
        /// Returns true only when Id is Guid.Empty and all five strings are null or empty.
        /// EmailAddressSourceDirect is not checked, so an author with only that flag set still
        /// counts as empty.
        /// </summary>
        public bool IsEmpty()
        {
            return Id == Guid.Empty &&
                   (string.IsNullOrEmpty(Institution) &&
                    string.IsNullOrEmpty(Person) &&
                    string.IsNullOrEmpty(Role) &&
                    string.IsNullOrEmpty(Specialty) &&
                    string.IsNullOrEmpty(EmailAddress));
        }

        public string EmailAddress { get; set; }
        /// <summary>
        /// Every read of Empty returns this same object, so a property set on it is seen by every
        /// later caller of Empty.
        /// </summary>
        private static readonly AuthorBo EmptyAuthor = new AuthorBo
                                                    {
                                                        Id = Guid.Empty,
                                                        Institution = String.Empty,
                                                        Person = String.Empty,
                                                        Role = String.Empty,
                                                        Specialty = String.Empty,
                                                        EmailAddress = string.Empty
                                                    };
        public static AuthorBo Empty
        {
            get { return EmptyAuthor; }
        }

        public bool EmailAddressSourceDirect { get; set; }
    }
}
