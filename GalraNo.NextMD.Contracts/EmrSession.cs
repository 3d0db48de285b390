using System;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Core;

namespace GalraNo.GaldaRel.Core
{
    /// <summary>A session a manager builds for itself: a user, an environment and a log target it is given.</summary>
    [Serializable]
    public class EmrSession : ISession
    {
        public EmrSession()
        {
            User = new NGWebEntity();
            Environment = string.Empty;
            LogTargetName = string.Empty;
        }

        public NGWebEntity User { get; set; }

        public string CurrentUserId
        {
            get { return User == null ? string.Empty : User.Id; }
        }

        public string Environment { get; set; }

        public string LogTargetName { get; set; }
    }
}
