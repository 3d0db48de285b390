/*
 * Turns a Patient's separate contact fields into a list of PhoneBo, adding at most one entry each
 * for home, work, second home, mobile and email, in that order. An entry is added only when its
 * number or address is non-empty, and the comment and extension are attached when present. For
 * example, a home number 555-0100 with no comment plus a work number 555-0199 with extension 12
 * gives two entries: Home 555-0100, then Work 555-0199 with extension 12 and an empty comment.
 */
#region Namespaces

using System.Collections.Generic;

using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;

using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class PhoneBoMapper : NullAwareMapper<Patient, List<PhoneBo>>
    {
        #region Methods

        protected override List<PhoneBo> MapInternal(Patient source)
        {
            List<PhoneBo> datas = new List<PhoneBo>();

            // A home comment is attached only when a home number exists; a comment with no number
            // adds nothing.
            if (!source.HomePhoneNumber.IsNullOrEmpty() && !source.HomePhoneComment.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.HomePhoneNumber, PhoneType.Home, source.HomePhoneComment);
                datas.Add(phone);
            }
            else if (!source.HomePhoneNumber.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.HomePhoneNumber, PhoneType.Home);
                datas.Add(phone);
            }

            // Work has three branches, and a work comment is kept only when an extension is also
            // present; a number plus a comment without an extension falls through to the last
            // branch, which drops the comment.
            if (!source.WorkPhoneNumber.IsNullOrEmpty() && !source.WorkPhoneExtension.IsNullOrEmpty() && !source.WorkPhoneComment.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.WorkPhoneNumber, PhoneType.Work, source.WorkPhoneComment, source.WorkPhoneExtension);
                datas.Add(phone);
            }
            else if (!source.WorkPhoneNumber.IsNullOrEmpty() && !source.WorkPhoneExtension.IsNullOrEmpty())
            {
                // Comment is set to an empty string here, whereas the number-only branch leaves it
                // null.
                PhoneBo phone = new PhoneBo(source.WorkPhoneNumber, PhoneType.Work, string.Empty, source.WorkPhoneExtension);
                datas.Add(phone);
            }
            else if (!source.WorkPhoneNumber.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.WorkPhoneNumber, PhoneType.Work);
                datas.Add(phone);
            }

            if (!source.SecondHomePhoneNumber.IsNullOrEmpty() && !source.SecondHomePhoneComment.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.SecondHomePhoneNumber, PhoneType.SecondHome, source.SecondHomePhoneComment);
                datas.Add(phone);
            }
            else if (!source.SecondHomePhoneNumber.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.SecondHomePhoneNumber, PhoneType.SecondHome);
                datas.Add(phone);
            }

            if (!source.MobilePhoneNumber.IsNullOrEmpty() && !source.MobilePhoneComment.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.MobilePhoneNumber, PhoneType.Mobile, source.MobilePhoneComment);
                datas.Add(phone);
            }
            else if (!source.MobilePhoneNumber.IsNullOrEmpty())
            {
                PhoneBo phone = new PhoneBo(source.MobilePhoneNumber, PhoneType.Mobile);
                datas.Add(phone);
            }

            if (!source.EmailAddress.IsNullOrEmpty())
            {
                // The email address goes into Number with PhoneType.Email, and no extension or
                // comment is set.
                PhoneBo phone = new PhoneBo(source.EmailAddress, PhoneType.Email);
                datas.Add(phone);
            }

            // Returns an empty list, not null, when the patient has no contact values.
            return datas;
        }

        #endregion
    }
}
