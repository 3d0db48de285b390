using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A task group of the EHR as the user and group pickers list it (told apart from security groups by its type).</summary>
    [Serializable]
    public class EMRTaskGroup : NGWebSecurityValuePair
    {
        public EMRTaskGroup()
        {
            IsGroup = true;
        }

        public EMRTaskGroup(IDataReader reader)
            : base(reader)
        {
            IsGroup = true;
        }
    }

    /// <summary>A security group of the EHR as the user and group pickers list it.</summary>
    [Serializable]
    public class EMRSecurityGroup : NGWebSecurityValuePair
    {
        public EMRSecurityGroup()
        {
            IsGroup = true;
        }

        public EMRSecurityGroup(IDataReader reader)
            : base(reader)
        {
            IsGroup = true;
        }
    }
}
