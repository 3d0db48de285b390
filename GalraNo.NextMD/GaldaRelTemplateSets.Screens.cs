using GalraNo.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    // The template set of an id, and a set assigned to a person of a practice (the screens that assign a set).
    public partial class GaldaRelTemplateSetCollection
    {
        public GaldaRelTemplateSetCollection(ClientDatabaseConnection cdb, string templateSetId)
            : base(cdb, "SELECT * FROM nx_template_set WHERE row_id = @row_id", new SmartParam("@row_id", templateSetId ?? string.Empty))
        { }
    }

    public partial class GaldaRelTemplateAssignment
    {
        /// <summary>The set assigned to the person at the practice.</summary>
        public GaldaRelTemplateAssignment(GaldaRelTemplateSet templateSet, NGWebPerson person, GaldaRelPractice practice)
            : this()
        {
            TemplateSetId = templateSet.Id;
            TemplateSetName = templateSet.Name;
            PersonId = person.Id;
            PatientFirstName = person.FirstName;
            PatientLastName = person.LastName;
            NxPracticeId = practice.Id;
            EMRPracticeId = practice.PracticeId;
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    using GalraNo.GaldaRel.Templates;

    public partial class GaldaRelTemplateMemberCollection
    {
        /// <summary>The templates of a set.</summary>
        public GaldaRelTemplateMemberCollection(ClientDatabaseConnection cdb, GaldaRelTemplateSet templateSet)
            : this(cdb, templateSet.Id)
        { }
    }
}
