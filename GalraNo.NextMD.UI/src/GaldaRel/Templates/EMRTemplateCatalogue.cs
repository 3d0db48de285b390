using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    // The EHR's catalogue of templates as the template screens read it: the templates (table emr_template:
    // name, whether demographic, size and background), the sets they are grouped in (emr_template_set,
    // emr_template_set_member) and their fields (emr_template_field).

    /// <summary>A set of EHR templates.</summary>
    [Serializable]
    public class EMRTemplateSet : NGWebRowObject
    {
        public EMRTemplateSet() { }

        public EMRTemplateSet(IDataReader reader) : base(reader) { }
    }

    /// <summary>The EHR's template sets, by name.</summary>
    public class EMRTemplateSetCollection : NGWebArrayList<EMRTemplateSet>
    {
        public EMRTemplateSetCollection(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT * FROM emr_template_set WHERE delete_ind = 'N' ORDER BY name")
        { }
    }

    /// <summary>The names of EHR templates: of a set (or all, with none) whose name holds a text, or those of a portal set's members.</summary>
    public class EMRTemplateNamesCollection : NGWebArrayList<EMRTemplateName>
    {
        private const string SQL_SELECT = "SELECT t.row_id, t.name, t.is_demographic_template FROM emr_template t";

        public EMRTemplateNamesCollection(ClientDatabaseConnection cdb, EMRTemplateSet templateSet, string filter)
            : base(cdb, SQL_SELECT + (templateSet == null ? " WHERE" : " JOIN emr_template_set_member m ON m.template_id = t.row_id WHERE m.template_set_id = @template_set_id AND") +
                " t.delete_ind = 'N' AND UPPER(t.name) LIKE @name ORDER BY t.name",
                new SmartParam("@template_set_id", templateSet == null ? string.Empty : templateSet.Id),
                new SmartParam("@name", "%" + (filter ?? string.Empty).ToUpper() + "%"))
        { }

        public EMRTemplateNamesCollection(ClientDatabaseConnection cdb, IEnumerable<GaldaRelTemplateSetMember> members)
        {
            foreach (GaldaRelTemplateSetMember member in members)
                AddRange(new NGWebArrayList<EMRTemplateName>(cdb, SQL_SELECT + " WHERE t.row_id = @row_id", new SmartParam("@row_id", member.EMRTemplateId ?? string.Empty)));
        }

        /// <summary>True where every template of the list is a demographic template.</summary>
        public bool AreAllDemographicTemplates
        {
            get { return this.All(n => n.IsDemographicTemplate); }
        }
    }

    /// <summary>The templates of a name, with their fields; a background image is looked for in the images folder given.</summary>
    public class EMRTemplatesCollection : List<EMRTemplate>
    {
        public EMRTemplatesCollection(ClientDatabaseConnection cdb, EMRTemplateName name, string imagesDirectory)
        {
            using (IDataReader reader = cdb.Query("SELECT row_id, name, width, height, background_image FROM emr_template WHERE row_id = @row_id",
                CommandBehavior.Default, new SmartParam("@row_id", name.Id)))
            {
                while (reader.Read())
                {
                    EMRTemplate template = new EMRTemplate();
                    template.Id = Convert.ToString(reader.GetValue(0));
                    template.Name = Convert.ToString(reader.GetValue(1));
                    template.Width = reader.IsDBNull(2) ? 0 : Convert.ToInt32(reader.GetValue(2));
                    template.Height = reader.IsDBNull(3) ? 0 : Convert.ToInt32(reader.GetValue(3));
                    string image = reader.IsDBNull(4) ? string.Empty : Convert.ToString(reader.GetValue(4));
                    template.BackGroundImage = string.IsNullOrEmpty(image) ? string.Empty : Path.Combine(imagesDirectory ?? string.Empty, image);
                    Add(template);
                }
            }
            foreach (EMRTemplate template in this)
                foreach (EMRTemplateField field in new EMRTemplateFieldsCollection(cdb, template.Id, null))
                    template.Fields[field.Id] = field;
        }
    }

    /// <summary>The fields of an EHR template (of one name, where a name is given).</summary>
    public class EMRTemplateFieldsCollection : List<EMRTemplateField>
    {
        public EMRTemplateFieldsCollection(ClientDatabaseConnection cdb, string templateId, string fieldName)
        {
            using (IDataReader reader = cdb.Query("SELECT row_id, name, table_name, field_type, display_as, default_value, picture, x, y, width, height " +
                "FROM emr_template_field WHERE template_id = @template_id" + (fieldName == null ? string.Empty : " AND name = @name") + " ORDER BY tab_order",
                CommandBehavior.Default, new SmartParam("@template_id", templateId ?? string.Empty), new SmartParam("@name", fieldName ?? string.Empty)))
            {
                while (reader.Read())
                {
                    EMRTemplateField field = new EMRTemplateField();
                    field.Id = Convert.ToString(reader.GetValue(0));
                    field.Name = Convert.ToString(reader.GetValue(1));
                    field.TableName = reader.IsDBNull(2) ? string.Empty : Convert.ToString(reader.GetValue(2));
                    field.FieldType = reader.IsDBNull(3) ? string.Empty : Convert.ToString(reader.GetValue(3));
                    field.DisplayAs = reader.IsDBNull(4) ? string.Empty : Convert.ToString(reader.GetValue(4));
                    field.DefaultValue = reader.IsDBNull(5) ? string.Empty : Convert.ToString(reader.GetValue(5));
                    field.Picture = reader.IsDBNull(6) ? string.Empty : Convert.ToString(reader.GetValue(6));
                    field.X = reader.IsDBNull(7) ? 0 : Convert.ToInt32(reader.GetValue(7));
                    field.Y = reader.IsDBNull(8) ? 0 : Convert.ToInt32(reader.GetValue(8));
                    field.Width = reader.IsDBNull(9) ? 0 : Convert.ToInt32(reader.GetValue(9));
                    field.Height = reader.IsDBNull(10) ? 0 : Convert.ToInt32(reader.GetValue(10));
                    Add(field);
                }
            }
        }
    }
}

namespace GalraNo.GaldaRel.Templates
{
    using System;
    using GalraNo.NextMD.Data;

    public partial class EMRTemplate
    {
        /// <summary>
        /// The EHR customizes a template of a practice's specialty for the practice; that step of the EHR is not
        /// part of the portal, so this refuses and the screen previews the template as it is.
        /// </summary>
        public void CustomizeSpecTypeTemplate(ClientDatabaseConnection cdb, string emrPracticeId)
        {
            throw new NotSupportedException("The EHR's customization of a template for a practice is not part of the portal.");
        }
    }
}
