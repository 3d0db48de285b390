using System;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

// The images of the portal's templates (table template_images, db/262_template_images.sql), written from their
// caller (210's template image export): the names changed since a time, and the compressed data of one image; an
// image the site uploads (TPL_IMG_UP) is saved into it.

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>An image of a template set: its id (ROW_ID), file name (NAME) and set.</summary>
    [Serializable]
    public class GaldaRelTemplateImageName : NGWebObject
    {
        public GaldaRelTemplateImageName()
        {
            TemplateSetId = string.Empty;
        }

        public GaldaRelTemplateImageName(IDataReader reader)
            : base(reader)
        { }

        public string TemplateSetId { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "TEMPLATE_SET_ID":
                    TemplateSetId = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }
    }

    /// <summary>The image names changed since a time.</summary>
    [Serializable]
    public class GaldaRelTemplateImageNamesCollection : NGWebArrayList<GaldaRelTemplateImageName>
    {
        public GaldaRelTemplateImageNamesCollection()
        { }

        public GaldaRelTemplateImageNamesCollection(ClientDatabaseConnection cdb, DateTime changedSince)
        {
            LoadFromDatabase(cdb, "SELECT row_id, name, template_set_id, modify_timestamp FROM template_images WHERE modify_timestamp >= @since ORDER BY modify_timestamp",
                new SmartParam("@since", changedSince));
        }
    }

    /// <summary>The compressed data of an image.</summary>
    [Serializable]
    public class GaldaRelTemplateImage : NGWebObject
    {
        public GaldaRelTemplateImage()
        { }

        public GaldaRelTemplateImage(IDataReader reader)
            : base(reader)
        { }

        public byte[] ImageData { get; set; }

        /// <summary>The template set the image belongs to.</summary>
        public string TemplateSetId { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "IMAGE_DATA":
                    ImageData = ExtractField(reader, index) as byte[];
                    return true;
                case "TEMPLATE_SET_ID":
                    TemplateSetId = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM template_images WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO template_images (row_id, name, template_set_id, image_data, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @template_set_id, @image_data, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE template_images SET name = @Name, template_set_id = @template_set_id, image_data = @image_data, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@template_set_id", TemplateSetId ?? string.Empty));
            parms.Add(new SmartParam("@image_data", ImageData == null ? (object)DBNull.Value : ImageData));
            return parms.ToArray();
        }
    }

    /// <summary>The data of one image name.</summary>
    [Serializable]
    public class GaldaRelTemplateImageCollection : NGWebArrayList<GaldaRelTemplateImage>
    {
        public GaldaRelTemplateImageCollection()
        { }

        public GaldaRelTemplateImageCollection(ClientDatabaseConnection cdb, GaldaRelTemplateImageName imageName)
        {
            LoadFromDatabase(cdb, "SELECT row_id, image_data FROM template_images WHERE row_id = @row_id", new SmartParam("@row_id", imageName.Id));
        }
    }
}
