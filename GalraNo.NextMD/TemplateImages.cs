using System;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

// The images of the portal's templates (table template_images, db/262_template_images.sql), written from their
// caller (210's template image export): the names changed since a time, and the compressed data of one image.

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
            if (reader.GetName(index).Trim().ToUpper() != "IMAGE_DATA")
                return base.SetValue(index, ref reader);
            ImageData = ExtractField(reader, index) as byte[];
            return true;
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
