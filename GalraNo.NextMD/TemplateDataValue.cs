using System;
using System.Collections.Generic;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>The value a patient gave a template field.</summary>
    [Serializable]
    public class TemplateDataValue
    {
        public string Value { get; set; }
    }
}
