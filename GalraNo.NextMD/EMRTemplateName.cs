using System;
using System.Data;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>An EHR template as its catalogue lists it: id, name, and whether it is a demographic template.</summary>
    [Serializable]
    public class EMRTemplateName : GalraNo.GaldaRel.Core.NGWebRowObject
    {
        public EMRTemplateName() { }

        public EMRTemplateName(IDataReader reader)
            : base(reader)
        { }

        public bool IsDemographicTemplate { get; set; }
    }
}
