/*
 * Holds one template definition row, filled by DataObjectReflectionHelper.LoadObjects from each
 * Column attribute.
 */
using GalraNo.Data;

namespace GalraNo.EMR.Contracts
{
    public class TemplatesContract
    {
        public TemplatesContract()
        {
        }

        [Column("template_id")]
        public int TemplateId
        {
            get;
            set;
        }

        [Column("template_name")]
        public string TemplateName
        {
            get;
            set;
        }

        [Column("template_type")]
        public string TemplateType
        {
            get;
            set;
        }

        /// <summary>
        /// PermPos and SourceTemplate are int?. IsNullableType unwraps them to int before
        /// conversion, and an empty column leaves them null.
        /// </summary>
        [Column("perm_pos")]
        public int? PermPos
        {
            get;
            set;
        }

        [Column("source_template")]
        public int? SourceTemplate
        {
            get;
            set;
        }

        [Column("template_display_name")]
        public string TemplateDisplayName
        {
            get;
            set;
        }

    }
}
