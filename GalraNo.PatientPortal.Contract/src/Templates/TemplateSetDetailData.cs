/*
 * Row type for template set details, filled through Column mappings and carrying no DataContract
 * or DataMember attributes. Each row pairs a template set with one of its members and that
 * member's order, and adds practice data, template bytes, an image name and a date of birth.
 */
using System;
using GalraNo.iFX.Data.Entity;



namespace GalraNo.PatientPortal.Contract.Templates
{
    public class TemplateSetDetailData
    {
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// The column name is plural (assignments_current_state), while the property name is
        /// singular.
        /// </summary>
        [Column("assignments_current_state")]
        public int AssignmentCurrentState { get; set; }

        [Column("template_set_id")]
        public Guid TemplateSetId { get; set; }

        [Column("template_set_name")]
        public string TemplateSetName { get; set; }

        [Column("comments")]
        public string Comments { get; set; }

        [Column("template_set_member_id")]
        public Guid TemplateSetMemberId { get; set; }

        [Column("template_set_member_name")]
        public string TemplateSetMemberName { get; set; }

        [Column("template_order")]
        public int TemplateOrder { get; set; }

        /// <summary>
        /// Holds the stored compressed_templatedata bytes as they are; nothing in this class
        /// decompresses them.
        /// </summary>
        [Column("compressed_templatedata")]
        public byte[] CompressedTemplateData { get; set; }

        [Column("field_data")]
        public byte[] FieldData { get; set; }

        [Column("image_name")]
        public string ImageName { get; set; }

        [Column("practice_name")]
        public string PracticeName { get; set; }

        /// <summary>
        /// Nullable, so a database NULL date of birth stays null rather than becoming
        /// DateTime.MinValue.
        /// </summary>
        [Column("date_of_birth")]
        public DateTime? DateOfBirth { get; set; }

    }
}
