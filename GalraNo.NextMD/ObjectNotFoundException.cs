using System;

namespace GalraNo.GaldaRel.Core
{
    /// <summary>A portal object asked for is not in the database.</summary>
    public class ObjectNotFoundException : Exception
    {
        public ObjectNotFoundException(string message)
            : base(message)
        { }

        /// <summary>The object of an id is not found: the message tells the user so.</summary>
        public ObjectNotFoundException(string objectId, string message)
            : base(message)
        {
            ObjectId = objectId;
        }

        public string ObjectId { get; private set; }
    }
}
