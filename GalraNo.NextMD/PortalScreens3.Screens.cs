using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Security.Cryptography;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Guardian
{
    // A copy of a grant (the account access screen edits copies), the address's postal code under the
    // screens' name, and whether a person is enrolled in the portal at a practice (portal_enrollments).
    public partial class NGWebGrant
    {
        public NGWebGrant(NGWebGrant src)
            : this()
        {
            Id = src.Id;
            Name = src.Name;
            EntityType = src.EntityType;
            EntityID = src.EntityID;
            PersonID = src.PersonID;
            SecurableID = src.SecurableID;
            NxPracticeID = src.NxPracticeID;
            Data = src.Data;
            Notes = src.Notes;
            AccessLevel = src.AccessLevel;
            ExpirationDate = src.ExpirationDate;
            Status = src.Status;
            DeleteInd = src.DeleteInd;
        }
    }

    public partial class NGWebPersonAddress
    {
        [XmlIgnore]
        public string Zip
        {
            get { return ZipCode; }
            set { ZipCode = value; }
        }
    }

    public partial class NGWebPersonCollection
    {
        public static bool IsActiveGaldaRelEnrolled(ClientDatabaseConnection cdb, string personId, string nxPracticeId)
        {
            return new GalraNo.GaldaRel.Practice.NGWebEnrollmentCollection(cdb, personId, nxPracticeId).Count > 0;
        }

        public static bool IsActiveNextMDEnrolled(ClientDatabaseConnection cdb, string personId, string nxPracticeId)
        {
            return IsActiveGaldaRelEnrolled(cdb, personId, nxPracticeId);
        }
    }
}

namespace GalraNo.GaldaRel.Contracts
{
    // A provider of the practice system renders care (the provider pickers can list those alone).
    public partial class Provider
    {
        public bool Rendering { get; set; }
    }
}

namespace GalraNo.GaldaRel.Appointments
{
    // What the appointment answer shows of a member of an appointment (its provider), and the patient of an
    // appointment under the screens' name.
    public partial class EPMAppointmentMembers
    {
        public string Description { get; set; }
    }

    public partial class EPMAppointment
    {
        [XmlIgnore]
        public string PatientId
        {
            get { return PersonId; }
            set { PersonId = value; }
        }
    }
}

namespace GalraNo.GaldaRel.Communications
{
    // The categories, the routing rules of one category, and the identities of a sub-category.
    public partial class MessageCategoryCollection
    {
        public MessageCategoryCollection(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT * FROM message_category WHERE delete_ind = 'N' ORDER BY name")
        { }
    }

    public partial class UserRoutingRulesDictionary
    {
        public UserRoutingRulesDictionary(ClientDatabaseConnection cdb, string userId, string nxPracticeId, MessageCategories category)
            : this(cdb, userId, nxPracticeId, new[] { category })
        { }
    }

    public partial class OnlineIdentitiesCollection
    {
        /// <summary>The practice's identities of a category under a sub-category (column msg_sub_category_id).</summary>
        public OnlineIdentitiesCollection(ClientDatabaseConnection cdb, MessageCategories category, string msgSubCategoryId, string nxPracticeId)
            : base(cdb, "SELECT * FROM nx_online_profile WHERE nx_practice_id = @nx_practice_id AND message_category = @message_category AND msg_sub_category_id = @msg_sub_category_id AND delete_ind = 'N'",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@message_category", (int)category), new SmartParam("@msg_sub_category_id", msgSubCategoryId ?? string.Empty))
        { }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    // A block of opening hours added by its times; the templates of a set numbered in their order, and a copy of one.
    public partial class HoursOfOperation
    {
        public void Add(short fromHour, short fromMinute, short toHour, short toMinute)
        {
            Add(new HoursOfOperationTimeBlock(fromHour, fromMinute, toHour, toMinute));
        }
    }

    public partial class GaldaRelTemplateMemberCollection
    {
        /// <summary>Numbers the templates 1, 2, ... in their present order.</summary>
        public void RenormalizeOrder()
        {
            for (int i = 0; i < Count; i++)
            {
                if (this[i].Order != i + 1)
                {
                    this[i].Order = i + 1;
                    this[i].IsDirty = true;
                }
            }
        }
    }

    public partial class GaldaRelTemplateSetMember : ICloneable
    {
        public object Clone()
        {
            return MemberwiseClone();
        }
    }

    // The default responses: those of a sub-category, and whether the list changed.
    public partial class GaldaRelPracticeDefaultResponseCollection
    {
        [XmlIgnore]
        public bool IsDirty { get; set; }

        public List<GaldaRelPracticeDefaultResponse> GetSubCategoryItems(string subCategory, bool ignoreCase)
        {
            StringComparison comparison = ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal;
            return this.Where(r => string.Equals(r.SubCategory ?? string.Empty, subCategory ?? string.Empty, comparison)).ToList();
        }
    }

    /// <summary>An enrollment code the patient claims the account with: random letters and digits.</summary>
    public class GaldaRelEnrollmentCode
    {
        private const string Characters = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789";
        private const int Length = 10;

        private GaldaRelEnrollmentCode(string code)
        {
            Code = code;
        }

        public string Code { get; private set; }

        public static GaldaRelEnrollmentCode CreateRandom()
        {
            byte[] bytes = new byte[Length];
            using (RandomNumberGenerator random = RandomNumberGenerator.Create())
                random.GetBytes(bytes);
            return new GaldaRelEnrollmentCode(new string(bytes.Select(b => Characters[b % Characters.Length]).ToArray()));
        }

        public override string ToString()
        {
            return Code;
        }
    }
}

namespace GalraNo.GaldaRel.Templates
{
    using GalraNo.GaldaRel.Practice;

    // The template sets of a practice (column nx_practice_id), and the assignments ordered by a column.
    public partial class GaldaRelTemplateSetCollection
    {
        public GaldaRelTemplateSetCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice)
            : base(cdb, "SELECT * FROM nx_template_set WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' ORDER BY name",
                new SmartParam("@nx_practice_id", practice.Id))
        { }
    }

    public partial class GaldaRelTemplateAssignmentCollection
    {
        /// <summary>Orders the assignments by the property of that name.</summary>
        public void Sort(string propertyName, ListSortDirection direction)
        {
            System.Reflection.PropertyInfo property = typeof(GaldaRelTemplateAssignment).GetProperty(propertyName);
            if (property == null)
                return;
            Sort((a, b) =>
            {
                int c = Comparer<object>.Default.Compare(property.GetValue(a, null), property.GetValue(b, null));
                return direction == ListSortDirection.Ascending ? c : -c;
            });
        }
    }
}
