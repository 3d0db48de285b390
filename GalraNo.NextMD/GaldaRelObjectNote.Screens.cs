using System.Xml;

namespace GalraNo.GaldaRel.Practice
{
    // What the screens show of a note besides: who wrote it, and the note as HTML.
    public partial class GaldaRelObjectNote
    {
        public string CreatedByFirstName { get; set; }
        public string CreatedByLastName { get; set; }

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
