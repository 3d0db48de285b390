using System.Xml;

namespace GalraNo.GaldaRel.Practice
{
    // What the screens show of a note besides: who wrote it, and the note as HTML.
    public partial class GaldaRelObjectNote
    {
        public string CreatedByFirstName { get; set; }
        public string CreatedByLastName { get; set; }

        /// <summary>A note of a kind on an object, by a user.</summary>
        public GaldaRelObjectNote(NGWebObject onObject, NGWebObject author, string text, GaldaRelObjectNoteTypes type)
            : this()
        {
            ObjectId = onObject.Id;
            CreatedBy = author == null ? null : author.Id;
            Text = text;
            Type = type;
        }

        /// <summary>Writes "First Last (time): text" into the writer's current element, the name in bold.</summary>
        public void WriteHTML(XmlWriter w)
        {
            w.WriteStartElement("b");
            w.WriteString(CreatedByFirstName + " " + CreatedByLastName + " (" + CreateTimeStamp.ToString() + "):");
            w.WriteEndElement();
            w.WriteString(" " + Text);
        }
    }
}
