using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel
{
    // The notes kept on any portal object (table nx_object_note, by the object's id): the screens' note keeper
    // of an item reads them through any object of the item's id. Not sent with the object.
    public partial class NGWebObject
    {
        [System.Xml.Serialization.XmlIgnore]
        public GaldaRelObjectNoteCollection Notes { get; set; }

        /// <summary>Reads the notes kept on the object, oldest first.</summary>
        public void LoadNotes(ClientDatabaseConnection cdb)
        {
            Notes = new GaldaRelObjectNoteCollection();
            using (System.Data.IDataReader reader = cdb.Query("SELECT row_id, note_text, created_by, create_timestamp FROM nx_object_note WHERE object_id = @object_id ORDER BY create_timestamp",
                System.Data.CommandBehavior.Default, new SmartParam("@object_id", Id)))
            {
                while (reader.Read())
                {
                    GaldaRelObjectNote note = new GaldaRelObjectNote();
                    note.Id = Convert.ToString(reader.GetValue(0));
                    note.ObjectId = Id;
                    note.Text = Convert.ToString(reader.GetValue(1));
                    note.CreatedBy = Convert.ToString(reader.GetValue(2));
                    if (!reader.IsDBNull(3))
                        note.CreateTimeStamp = Convert.ToDateTime(reader.GetValue(3));
                    Notes.Add(note);
                }
            }
        }
    }
}
