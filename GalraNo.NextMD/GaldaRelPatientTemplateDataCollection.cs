using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Templates;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A patient's answers to the templates of an assignment (table nx_patient_template_data).</summary>
    [Serializable]
    public partial class GaldaRelPatientTemplateDataCollection : NGWebArrayList<GaldaRelPatientTemplateData>
    {
        public GaldaRelPatientTemplateDataCollection() { }

        public GaldaRelPatientTemplateDataCollection(ClientDatabaseConnection cdb, GaldaRelTemplateAssignment assignment)
            : base(cdb, "SELECT * FROM nx_patient_template_data WHERE assignment_id = @assignment_id AND delete_ind = 'N'",
                new SmartParam("@assignment_id", assignment.Id))
        { }
    }
}
