using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>A set of online forms (templates) that a practice assigns to patients (table template_set).</summary>
    [Serializable]
    public class GaldaRelTemplateSet : NGWebRowObject
    {
        public GaldaRelTemplateSet()
        { }

        public GaldaRelTemplateSet(IDataReader reader)
            : base(reader)
        { }

        public string NxPracticeId { get; set; }
    }
}
