/*
 * Plain data holder with no behavior, grouping two Guid identifiers, a parameter string, a Purpose
 * value and a sensitive-data flag.
 */
using GalraNo.Interfaces.Common;
using System;

namespace GalraNo.Hie.Gateway.GalraNoServices.BL
{
    public class GenerateContentRequestBo
    {
        public Guid PersonId { get; set; }

        public string Parameters { get; set; }

        public Purpose Purpose { get; set; }

        public Guid ClinicalId { get; set; }

        public bool IncludeSensitiveData { get; set; }
    }
}
