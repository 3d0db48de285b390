using System;

namespace GalraNo.NextMD.Core
{
    /// <summary>
    /// The identity of a portal object (user, document, profile...) as the managers and sessions pass it
    /// around: its id and display name.
    /// </summary>
    [Serializable]
    public class NGWebEntity
    {
        public NGWebEntity()
        {
            Id = string.Empty;
            Name = string.Empty;
        }

        public NGWebEntity(string id, string name)
        {
            Id = id;
            Name = name;
        }

        public virtual string Id { get; set; }

        public virtual string Name { get; set; }

        /// <summary>Set where the user picked the object in a list.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool IsSelected { get; set; }

        public override string ToString()
        {
            return Name;
        }
    }
}
