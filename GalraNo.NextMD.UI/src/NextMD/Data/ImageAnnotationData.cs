using GalraNo.Data;

namespace GalraNo.NextMD.Data
{
    /// <summary>The annotations drawn on the EHR's images (table nx_emr_image_annotation, by image).</summary>
    internal static class ImageAnnotationData
    {
        /// <summary>True where the image has annotations.</summary>
        public static bool EHRImgHasAnnotations(ClientDatabaseConnection cdb, string imageId)
        {
            return cdb.ExecuteSmartValue("SELECT COUNT(*) FROM nx_emr_image_annotation WHERE image_id = @image_id",
                new SmartParam("@image_id", imageId ?? string.Empty)).GetInt32() > 0;
        }
    }
}
